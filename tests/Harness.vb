<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a MainForm on a thread of its own, since Mono's Windows Forms keeps a message queue per
''' thread, and drives the desktop as a user would, with xdotool.
''' </summary>
Public Class Harness
    Implements IDisposable

    Public Const App As String = "Exponential Volume Control"

    Public Form As MainForm
    Public ReadOnly Shown As New ManualResetEventSlim()
    Private ReadOnly ui As Thread

    Public Shared ReadOnly Property Device As AudioEndpointVolume
        Get
            Return New MMDeviceEnumerator().GetDefaultAudioEndpoint(DataFlow.Render, Role.Multimedia).AudioEndpointVolume
        End Get
    End Property

    ''' <summary>
    ''' Starts the form, with the pointer resting on it as a user's would; when waitShown is False
    ''' the caller answers what Load shows first.
    ''' </summary>
    Public Sub New(Optional waitShown As Boolean = True)
        Dim made As New ManualResetEventSlim()
        ui = New Thread(Sub()
                            Form = New MainForm()
                            AddHandler Form.Shown, Sub() Shown.Set()
                            made.Set()
                            Application.Run(Form)
                        End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        made.Wait()
        If Not waitShown Then Return
        Assert.True(Shown.Wait(20000), "the window did not show")
        Xdotool("search --onlyvisible --name ""^Exponential Volume$"" mousemove --window %1 200 100")
    End Sub

    Public Function Run(Of T)(work As Func(Of T)) As T
        Return CType(Form.Invoke(work), T)
    End Function

    ''' <summary>
    ''' Starts work on the form's thread without waiting, for work that shows a modal message.
    ''' </summary>
    Public Sub Post(work As Action)
        Form.BeginInvoke(work)
    End Sub

    ''' <summary>
    ''' Closes the form as a user does, answering Yes to "Are you sure?", so that FormClosed
    ''' unregisters the hotkeys. (Mono's Application.Exit closes a form without FormClosed.)
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If ui.IsAlive AndAlso Not Form.IsDisposed Then
            Post(AddressOf Form.Close)
            Answer("^Are you sure", "Return")
        End If
        Assert.True(ui.Join(20000), "the form's thread did not end")
    End Sub

    ''' <summary>
    ''' Stores the settings MainForm_Load reads, after the first run, and resets the device.
    ''' </summary>
    Public Shared Sub Seed(Optional easing As String = "2.5", Optional stepSize As String = "3")
        SaveSetting(App, "settings", "firstrun", "no")
        SaveSetting(App, "settings", "easing", easing)
        SaveSetting(App, "settings", "stepsize", stepSize)
        SaveSetting(App, "settings", "volumeup", "175")
        SaveSetting(App, "settings", "volumedown", "174")
        SaveSetting(App, "settings", "volumemute", "173")
        Device.MasterVolumeLevelScalar = 0.5F
        Device.Mute = False
    End Sub

    Public Shared Function Xdotool(args As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim output As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return output
    End Function

    ''' <summary>
    ''' Whether a window whose title fits the pattern is on screen.
    ''' </summary>
    Public Shared Function Showing(pattern As String) As Boolean
        Return Xdotool("search --onlyvisible --name """ & pattern & """") <> ""
    End Function

    ''' <summary>
    ''' Gives the keyboard focus to the window whose title fits the pattern: without a window
    ''' manager keys go to the window under the pointer. (Chained after a search, xdotool's key
    ''' would send its events to that window instead, and Mono ignores sent key events.)
    ''' </summary>
    Public Shared Sub Focus(pattern As String)
        Xdotool("search --onlyvisible --name """ & pattern & """ windowfocus --sync")
    End Sub

    ''' <summary>
    ''' Waits for a message box and answers it from the keyboard, again while it stays: a box
    ''' that has just appeared may miss a key.
    ''' </summary>
    Public Shared Function Answer(pattern As String, key As String) As Boolean
        Return WaitFor(Function() Showing(pattern)) AndAlso
            WaitFor(Function()
                        If Showing(pattern) Then
                            Focus(pattern)
                            Xdotool("key " & key)
                            Thread.Sleep(500)
                        End If
                        Return Not Showing(pattern)
                    End Function)
    End Function

    Public Shared Function WaitFor(condition As Func(Of Boolean)) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(20)
        Do Until condition()
            If Date.Now > deadline Then Return False
            Thread.Sleep(100)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' The level the eased rule gives for one step from the device's level.
    ''' </summary>
    Public Shared Function Eased(level As Single, easing As Double, stepSize As Integer) As Double
        Return Math.Pow((Math.Pow(level, 1 / easing) * 100 + stepSize) / 100, easing)
    End Function

End Class

''' <summary>
''' Another copy of the program, run by the README's start command, with its output (the device's
''' lines) kept.
''' </summary>
Public Class Copy

    Public ReadOnly Process As New Process()
    Private ReadOnly output As New Text.StringBuilder()

    Public Sub New(args As String)
        Dim launcher As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/ExponentialVolume")
        Process.StartInfo = New ProcessStartInfo(launcher, args) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        AddHandler Process.OutputDataReceived, Sub(sender, e)
                                                   SyncLock output
                                                       output.AppendLine(e.Data)
                                                   End SyncLock
                                               End Sub
        Process.Start()
        Process.BeginOutputReadLine()
    End Sub

    Private Function DeviceLines() As Integer
        SyncLock output
            Return output.ToString().Split({"device:"}, StringSplitOptions.None).Length - 1
        End SyncLock
    End Function

    ''' <summary>
    ''' Presses Volume Up until this copy's device answers, which also waits out its start. Keys
    ''' are grabbed in Load, before the window shows, so no press reaches a Mono window ungrabbed.
    ''' </summary>
    Public Function TakesVolumeUp() As Boolean
        Dim before As Integer = DeviceLines()
        Return Harness.WaitFor(Function()
                                   Harness.Xdotool("key XF86AudioRaiseVolume")
                                   Thread.Sleep(300)
                                   Return DeviceLines() > before
                               End Function)
    End Function

End Class
