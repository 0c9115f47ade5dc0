''' <summary>
''' Registers three system-wide hotkeys that raise, lower or mute the sound volume through
''' SoundVolume, using an easing factor and a step size chosen with two trackbars. The settings and
''' key bindings are read from and saved to the Visual Basic GetSetting/SaveSetting store under one
''' application name and section. Each binding is one integer that combines a Keys code with
''' KeysMods bits. UpdateLabels splits it into the combo boxes, and Button2 rebuilds it from them
''' before LoadHotkeys registers it again. Windows reports a press as a WM_HOTKEY message to
''' WndProc, which passes the hotkey id on to HandleHotkey. Load fills the fields before it
''' registers or draws anything, and FormClosed unregisters the keys and saves.
''' </summary>
Public Class MainForm


    ''' <summary>
    ''' The three registrations are for volume up, volume down and mute, with ids 10, 20 and 30.
    ''' LoadHotkeys replaces them, and FormClosed unregisters them.
    ''' </summary>
    Private mhk As MyHotKey
    Private mhk2 As MyHotKey
    Private mhk3 As MyHotKey

    ''' <summary>
    ''' This is the easing factor, kept between 1.0 and 5.0. The trackbar shows it times 100, so 2.5
    ''' appears as 250.
    ''' </summary>
    Private nEasing As Double
    Private nStepSize As Integer

    ''' <summary>
    ''' Each key field holds a Keys value Or-ed with KeysMods bits, in the same form that
    ''' SaveSettings writes out.
    ''' </summary>
    Private volUpKey As Integer
    Private volDownKey As Integer
    Private volMuteKey As Integer

    ''' <summary>
    ''' These values match the modifier bits of Windows Forms Keys (Shift, Control, Alt), so they
    ''' can be Or-ed straight onto a key code and masked back off.
    ''' </summary>
    Public Enum KeysMods
        None = 0
        Shift = &H10000
        Alt = &H40000
        Ctrl = &H20000
        Ctrl_Shift = Ctrl Or Shift
        Shift_Alt = Shift Or Alt
        Ctrl_Alt = Ctrl Or Alt
        Ctrl_Shift_Alt = Ctrl Or Shift Or Alt
    End Enum

    Protected Overrides Sub WndProc(ByRef msg As Message)
        ' &H312 is WM_HOTKEY, and its WParam carries the id given at registration. The message is
        ' still passed to the base class afterwards.
        If msg.Msg = &H312 Then
            HandleHotkey(msg.WParam)
        End If
        MyBase.WndProc(msg)
    End Sub

    Private Sub MainForm_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a close started by the user asks for confirmation. Other close reasons go ahead
        ' without a prompt, and answering No cancels the close.
        If e.CloseReason = CloseReason.UserClosing Then
            If MessageBox.Show("Are you sure you want to close? If you close the program, the volume will revert to its original behavior." & vbNewLine & vbNewLine & "Click the Hide button to hide the window instead.", "Are you sure?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub MainForm_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

        Dim badproc = New Process
        ' If another instance is found and the command line is "/hide", this copy warns and ends.
        ' Otherwise the running copy is killed and awaited, so this one can register the same
        ' hotkeys.
        If OnlyOneInstance.AlreadyRunning(badproc) Then
            If (Command() = "/hide") Then
                MessageBox.Show("Another instance of the Exponential Volume Control is already running.", "Already Running", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End
            Else
                badproc.Kill()
                badproc.WaitForExit(Integer.MaxValue)
            End If
        End If

        ComboBox1.Items.AddRange([Enum].GetNames(GetType(System.Windows.Forms.Keys)))
        ComboBox2.Items.AddRange([Enum].GetNames(GetType(System.Windows.Forms.Keys)))

        ComboBox3.Items.AddRange([Enum].GetNames(GetType(KeysMods)))
        ComboBox4.Items.AddRange([Enum].GetNames(GetType(KeysMods)))
        ComboBox5.Items.AddRange([Enum].GetNames(GetType(KeysMods)))
        ComboBox6.Items.AddRange([Enum].GetNames(GetType(System.Windows.Forms.Keys)))

        nEasing = CDbl(GetSetting("Exponential Volume Control", "settings", "easing", "2.5"))
        nStepSize = CInt(GetSetting("Exponential Volume Control", "settings", "stepsize", "3"))
        ' Stored values are clamped, so a saved easing of 7 loads as 5.0 and a step size of 0
        ' loads as 1.
        nEasing = Math.Min(nEasing, 5.0)
        nEasing = Math.Max(nEasing, 1.0)
        nStepSize = Math.Min(nStepSize, 50)
        nStepSize = Math.Max(nStepSize, 1)

        ' Each key is stored as a Keys code Or-ed with modifier bits. The defaults have no modifier.
        volUpKey = CInt(GetSetting("Exponential Volume Control", "settings", "volumeup", CStr(Keys.VolumeUp)))
        volDownKey = CInt(GetSetting("Exponential Volume Control", "settings", "volumedown", CStr(Keys.VolumeDown)))
        volMuteKey = CInt(GetSetting("Exponential Volume Control", "settings", "volumemute", CStr(Keys.VolumeMute)))

        LoadHotkeys()
        UpdateLabels()

        ' An empty firstrun setting marks the first launch. The welcome text appears once, and
        ' then the flag is written.
        If (GetSetting("Exponential Volume Control", "settings", "firstrun", "") = "") Then
            MsgBox("This is the first time running Exponential Volume." & vbNewLine + vbNewLine +
                   "Increase the 'Easing' slider to give you more precise control at low volumes." & vbNewLine +
                   "Change the 'Step size' slider to make the volume change by less or more for each keystroke." & vbNewLine + vbNewLine +
                    "I find '3.00' for Easing and '2' for Step Size are good settings. Play with the settings and find something you like!")
            SaveSetting("Exponential Volume Control", "settings", "firstrun", "no")
        End If

    End Sub

    Private Sub MainForm_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Releasing the hotkeys frees the key combinations for other programs once this window is
        ' gone.
        mhk.UnRegister()
        mhk2.UnRegister()
        mhk3.UnRegister()

        SaveSettings()
    End Sub

    Sub SaveSettings()
        SaveSetting("Exponential Volume Control", "settings", "easing", nEasing.ToString())
        SaveSetting("Exponential Volume Control", "settings", "stepsize", nStepSize.ToString())
        ' Writing firstrun here as well means that hiding or closing also counts as having run
        ' once.
        SaveSetting("Exponential Volume Control", "settings", "firstrun", "no")
        SaveSetting("Exponential Volume Control", "settings", "volumeup", CStr(volUpKey))
        SaveSetting("Exponential Volume Control", "settings", "volumedown", CStr(volDownKey))
        SaveSetting("Exponential Volume Control", "settings", "volumemute", CStr(volMuteKey))
    End Sub

    Private Sub HandleHotkey(ByVal hotkeyID As Integer)
        ' The ids match those passed to MyHotKey in LoadHotkeys. Any other id changes nothing, but
        ' the labels are still refreshed.
        Select Case hotkeyID
            Case 10
                SoundVolume.BumpUpVolume(nEasing, nStepSize)
            Case 20
                SoundVolume.BumpDownVolume(nEasing, nStepSize)
            Case 30
                SoundVolume.FlipMute()
        End Select
        UpdateLabels()
    End Sub

    Private Sub EasingTrackbar_Scroll(sender As System.Object, e As System.EventArgs) Handles EasingTrackbar.Scroll
        nEasing = EasingTrackbar.Value / 100.0
        UpdateLabels()
    End Sub

    Private Sub StepSizeTrackbar_Scroll(sender As System.Object, e As System.EventArgs) Handles StepSizeTrackbar.Scroll
        nStepSize = StepSizeTrackbar.Value
        UpdateLabels()
    End Sub

    Sub UpdateLabels()
        ' Assigning the trackbar values keeps the sliders in step when nEasing or nStepSize comes
        ' from settings rather than from a scroll.
        EasingTrackbar.Value = CInt(nEasing * 100)
        StepSizeTrackbar.Value = nStepSize
        lblEasing.Text = nEasing.ToString("#0.00")
        lblStepSize.Text = nStepSize.ToString("#0")
        ' The backslash escapes the percent sign, so the value is shown as it is with a literal %,
        ' not multiplied by 100.
        lblVolume.Text = SoundVolume.GetVolume().ToString("#0.000000\%")

        ' Masking with KeysMods.Ctrl_Shift_Alt splits the key from its modifiers. For example,
        ' Ctrl+Shift+F1 is &H30000 Or 112, which shows F1 with Ctrl_Shift.
        ComboBox1.Text = [Enum].GetName(GetType(System.Windows.Forms.Keys), volUpKey And Not KeysMods.Ctrl_Shift_Alt)
        ComboBox2.Text = [Enum].GetName(GetType(System.Windows.Forms.Keys), volDownKey And Not KeysMods.Ctrl_Shift_Alt)
        ComboBox3.Text = [Enum].GetName(GetType(KeysMods), volUpKey And KeysMods.Ctrl_Shift_Alt)
        ComboBox4.Text = [Enum].GetName(GetType(KeysMods), volDownKey And KeysMods.Ctrl_Shift_Alt)
        ComboBox5.Text = [Enum].GetName(GetType(KeysMods), volMuteKey And KeysMods.Ctrl_Shift_Alt)
        ComboBox6.Text = [Enum].GetName(GetType(System.Windows.Forms.Keys), volMuteKey And Not KeysMods.Ctrl_Shift_Alt)

    End Sub

    Sub LoadHotkeys()

        Dim result As Boolean
        ' Old registrations are released before new ones are made, so re-registering an unchanged
        ' key does not clash with its own earlier registration.
        If mhk IsNot Nothing Then
            mhk.UnRegister()
            mhk = Nothing
        End If
        If mhk2 IsNot Nothing Then
            mhk2.UnRegister()
            mhk2 = Nothing
        End If
        If mhk3 IsNot Nothing Then
            mhk3.UnRegister()
            mhk3 = Nothing
        End If

        mhk = New MyHotKey(Me.Handle, volUpKey, 10)
        mhk2 = New MyHotKey(Me.Handle, volDownKey, 20)
        mhk3 = New MyHotKey(Me.Handle, volMuteKey, 30)
        result = mhk.Register()
        ' VB's And does not short-circuit, so all three Register calls run even after one of them
        ' fails.
        result = result And mhk2.Register()
        result = result And mhk3.Register()

        ' The error is shown only while the form is visible, so a failure while hidden raises no
        ' dialog.
        If Not result And Me.Visible Then
            MsgBox("Error registering hotkeys. Maybe the key is invalid, or another program is already using that key.")
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        MsgBox("The program will still run in the background. Call the program with the '/hide' command line parameter to hide it automatically.")
        ' Settings are saved before hiding, since a hidden instance may later be ended without a
        ' normal close.
        SaveSettings()
        HideMe()
    End Sub

    Sub HideMe()
        Hide()
        Me.Visible = False
    End Sub

    Private Sub MainForm_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown
        ' On a first run the window stays visible even with "/hide", so the welcome text is seen.
        If (GetSetting("Exponential Volume Control", "settings", "firstrun", "") <> "") Then
            If (Command() = "/hide") Then HideMe()
        End If
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' Each combo's text must be a name from its enum, or Parse throws.
        ' Text typed into a box may name none, so all six are tried first, and on a failure the
        ' hotkeys stay as they were.
        Dim key As System.Windows.Forms.Keys, mods As KeysMods
        If Not ([Enum].TryParse(ComboBox1.Text, key) AndAlso [Enum].TryParse(ComboBox2.Text, key) AndAlso [Enum].TryParse(ComboBox6.Text, key) AndAlso
                [Enum].TryParse(ComboBox3.Text, mods) AndAlso [Enum].TryParse(ComboBox4.Text, mods) AndAlso [Enum].TryParse(ComboBox5.Text, mods)) Then
            MsgBox("Error registering hotkeys. Maybe the key is invalid, or another program is already using that key.")
            Return
        End If
        ' Parse returns the enum value, which is widened into an Integer. Then the modifier bits
        ' are Or-ed in, so F1 (112) with Ctrl (&H20000) is stored as &H20070.
        volUpKey = System.Enum.Parse(GetType(System.Windows.Forms.Keys), ComboBox1.Text)
        volUpKey = volUpKey Or CInt(System.Enum.Parse(GetType(KeysMods), ComboBox3.Text))
        volDownKey = System.Enum.Parse(GetType(System.Windows.Forms.Keys), ComboBox2.Text)
        volDownKey = volDownKey Or CInt(System.Enum.Parse(GetType(KeysMods), ComboBox4.Text))
        volMuteKey = System.Enum.Parse(GetType(System.Windows.Forms.Keys), ComboBox6.Text)
        volMuteKey = volMuteKey Or CInt(System.Enum.Parse(GetType(KeysMods), ComboBox5.Text))
        ' Registration comes before saving, and the new values are saved whether or not
        ' registration succeeds.
        LoadHotkeys()
        SaveSettings()
    End Sub
End Class
