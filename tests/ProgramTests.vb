''' <summary>
''' The jobs of the start: the window, the first run, the sliders, Hide, /hide, Close and one copy
''' at a time.
''' </summary>
Public Class ProgramTests

    <Fact>
    Public Sub Start_ShowsClampedSettingsVolumeAndKeys()
        ' Easing 7 and step 60 lie beyond the sliders' ends, which the labels show as 5.00 and 50.
        Harness.Seed(easing:="7", stepSize:="60")
        Using h As New Harness()
            ' The seeded codes 175, 174 and 173 show as VolumeUp, VolumeDown and VolumeMute, with
            ' no modifiers.
            Assert.Equal({"5.00", "50", "50.000000%", "None", "VolumeUp", "None", "VolumeDown", "None", "VolumeMute"},
                         h.Run(Function() {h.Form.lblEasing.Text, h.Form.lblStepSize.Text, h.Form.lblVolume.Text,
                                           h.Form.ComboBox3.Text, h.Form.ComboBox1.Text, h.Form.ComboBox4.Text,
                                           h.Form.ComboBox2.Text, h.Form.ComboBox5.Text, h.Form.ComboBox6.Text}))
        End Using
    End Sub

    <Fact>
    Public Sub FirstStart_ShowsItsMessageOnce()
        Harness.Seed()
        ' Without firstrun, Load shows its message before the window appears, so the harness must
        ' not wait for Shown.
        DeleteSetting(Harness.App, "settings", "firstrun")
        Using h As New Harness(waitShown:=False)
            Assert.True(Harness.Answer("^ExponentialVolume$", "Return"), "no first-run message")
            Assert.True(h.Shown.Wait(20000))
        End Using
        ' The second start must show no message.
        Using h As New Harness()
            Assert.False(Harness.Showing("^ExponentialVolume$"))
        End Using
    End Sub

    <Fact>
    Public Sub Sliders_ChangeLabelsAndTheNextStep()
        Harness.Seed()
        Using h As New Harness()
            ' Control focus picks which slider the keys move, while xdotool gives the window
            ' keyboard focus, since no window manager does.
            h.Run(Function() h.Form.EasingTrackbar.Focus())
            Harness.Focus("^Exponential Volume$")
            ' End and Home drive the sliders to their ends, 5.00 and 1.
            Harness.Xdotool("key End")
            h.Run(Function() h.Form.StepSizeTrackbar.Focus())
            Harness.Xdotool("key Home")
            Assert.True(Harness.WaitFor(Function() h.Run(Function() h.Form.lblEasing.Text & " " & h.Form.lblStepSize.Text) = "5.00 1"))
            Harness.Xdotool("key XF86AudioRaiseVolume")
            Assert.True(Harness.WaitFor(Function() Harness.Device.MasterVolumeLevelScalar <> 0.5F))
            ' One step at easing 5 and step 1 moves the position from 87.06 to 88.06, and 0.8806^5
            ' ≈ 0.5294.
            Assert.Equal(Harness.Eased(0.5F, 5.0, 1), Harness.Device.MasterVolumeLevelScalar, 0.000001)
        End Using
    End Sub

    <Fact>
    Public Sub Hide_SavesAndHidesWhileHotkeysWork()
        Harness.Seed(easing:="7")
        Using h As New Harness()
            ' Button1 is Hide, and its message is modal, so the click is posted.
            h.Post(AddressOf h.Form.Button1.PerformClick)
            Assert.True(Harness.Answer("^ExponentialVolume$", "Return"), "no message")
            Assert.True(Harness.WaitFor(Function() Not h.Run(Function() h.Form.Visible)))
            ' Hide stores the clamped easing, 5, not the seeded 7.
            Assert.Equal("5", GetSetting(Harness.App, "settings", "easing"))
            Harness.Xdotool("key XF86AudioRaiseVolume")
            Assert.True(Harness.WaitFor(Function() Harness.Device.MasterVolumeLevelScalar > 0.5F))
        End Using
    End Sub

    <Fact>
    Public Sub StartWithHide_StartsHiddenWithHotkeys()
        Harness.Seed()
        ' A copy started with /hide has no window to close, so it is killed in Finally.
        Dim hidden As New Copy("/hide")
        Try
            Assert.True(hidden.TakesVolumeUp())
            ' This gives a late window time to appear before checking that none did.
            Thread.Sleep(1000)
            Assert.False(Harness.Showing("^Exponential Volume$"))
        Finally
            hidden.Process.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub Close_AsksNoKeepsItYesUnregistersAndSaves()
        Harness.Seed(easing:="7")
        Using h As New Harness()
            h.Post(AddressOf h.Form.Close)
            ' Answering No keeps the form open and stores nothing yet.
            Assert.True(Harness.Answer("^Are you sure", "n"))
            Assert.True(h.Run(Function() h.Form.Visible))
            Assert.Equal("7", GetSetting(Harness.App, "settings", "easing"))
        End Using ' closes it, answering Yes
        ' The Yes given by Dispose stored the clamped easing and freed Volume Up.
        Assert.Equal("5", GetSetting(Harness.App, "settings", "easing"))
        Dim freed As New MyHotKey(IntPtr.Zero, Keys.VolumeUp, 99)
        Assert.True(freed.Register(), "Volume Up is still held")
        freed.UnRegister()
    End Sub

    <Fact>
    Public Sub SecondStart_HideGivesWayWithoutIsTakesOver()
        Harness.Seed()
        ' The snapshot shows that the rejected copy writes no setting.
        Dim stored As String(,) = GetAllSettings(Harness.App, "settings")
        Dim first As New Copy(""), rejected As Copy = Nothing, second As Copy = Nothing
        Try
            Assert.True(first.TakesVolumeUp())
            rejected = New Copy("/hide")
            ' A second copy with /hide gives way, showing this box and exiting.
            Assert.True(Harness.Answer("^Already Running$", "Return"))
            Assert.True(rejected.Process.WaitForExit(20000))
            Assert.Equal(stored, GetAllSettings(Harness.App, "settings"))
            ' The first copy still holds the hotkeys.
            Assert.True(first.TakesVolumeUp())

            second = New Copy("")
            ' A copy without /hide ends the first one and takes over its keys.
            Assert.True(first.Process.WaitForExit(20000))
            Assert.True(second.TakesVolumeUp())
        Finally
            For Each copy As Copy In {first, rejected, second}
                If copy IsNot Nothing AndAlso Not copy.Process.HasExited Then copy.Process.Kill()
            Next
        End Try
    End Sub

End Class
