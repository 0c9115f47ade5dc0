''' <summary>
''' The jobs of the global hotkeys: the three volume keys, Save and Apply, and a failed registration.
''' </summary>
Public Class HotKeyTests

    <Fact>
    Public Sub VolumeKeys_StepAlongTheCurveAndShowIt()
        Harness.Seed()
        Using h As New Harness()
            Harness.Xdotool("key XF86AudioRaiseVolume")
            ' From the seeded level 0.5, easing 2.5 and step 3, the position 0.5^0.4 × 100 ≈ 75.79
            ' rises to 78.79, and 0.7879^2.5 ≈ 0.55096 shows as 55.096024%.
            Assert.True(Harness.WaitFor(Function() h.Run(Function() h.Form.lblVolume.Text) = "55.096024%"))
            ' The step down is checked against the level the device actually reached, in single
            ' precision.
            Dim level As Single = Harness.Device.MasterVolumeLevelScalar
            Harness.Xdotool("key XF86AudioLowerVolume")
            Assert.True(Harness.WaitFor(Function() Harness.Device.MasterVolumeLevelScalar < level))
            Assert.Equal(Harness.Eased(level, 2.5, -3), Harness.Device.MasterVolumeLevelScalar, 0.000001)
            ' The backslash makes % literal, so the format does not multiply by 100 a second time.
            Assert.True(Harness.WaitFor(Function() h.Run(Function() h.Form.lblVolume.Text) = (Harness.Device.MasterVolumeLevelScalar * 100.0).ToString("#0.000000\%")))
        End Using
    End Sub

    <Fact>
    Public Sub MuteKey_FlipsMuteAndBackKeepingTheLevel()
        Harness.Seed()
        Using h As New Harness()
            Harness.Xdotool("key XF86AudioMute")
            Assert.True(Harness.WaitFor(Function() Harness.Device.Mute))
            Harness.Xdotool("key XF86AudioMute")
            Assert.True(Harness.WaitFor(Function() Not Harness.Device.Mute))
            ' Muting and unmuting leave the level where it was.
            Assert.Equal(0.5F, Harness.Device.MasterVolumeLevelScalar)
        End Using
    End Sub

    <Fact>
    Public Sub SaveAndApply_MakesTheBoxesTheHotkeysAndKeepsThem()
        Harness.Seed()
        Using h As New Harness()
            h.Run(Function()
                      ' ComboBox3 and ComboBox1 hold Volume Up's modifiers and key, and Button2
                      ' saves and applies them.
                      h.Form.ComboBox3.Text = "Ctrl_Shift"
                      h.Form.ComboBox1.Text = "F1"
                      h.Form.Button2.PerformClick()
                      Return True
                  End Function)
            ' This is Control (&H20000) Or Shift (&H10000) with F1 (112), the layout that Register
            ' splits back into modifiers and key code.
            Assert.Equal(CStr(&H30000 Or 112), GetSetting(Harness.App, "settings", "volumeup"))
            Harness.Xdotool("key ctrl+shift+F1")
            Assert.True(Harness.WaitFor(Function() Harness.Device.MasterVolumeLevelScalar > 0.5F))
            ' This succeeds only if the form has released plain Volume Up, and it is released
            ' again at once for later tests.
            Dim old As New MyHotKey(IntPtr.Zero, Keys.VolumeUp, 99)
            Assert.True(old.Register(), "the old key is still held")
            old.UnRegister()
        End Using
        ' A new form must read the boxes back from storage.
        Using h As New Harness()
            Assert.Equal("Ctrl_Shift F1", h.Run(Function() h.Form.ComboBox3.Text & " " & h.Form.ComboBox1.Text))
        End Using
    End Sub

    <Fact>
    Public Sub SaveAndApply_ShowsAnErrorForAKeyTakenTwiceOrNamedByNoKey()
        Harness.Seed()
        Using h As New Harness()
            ' Post is used, not Run, because the error is a modal box that would keep Invoke
            ' waiting.
            h.Post(Sub()
                       ' ComboBox2 is Volume Down's key, so this repeats Volume Up's.
                       h.Form.ComboBox2.Text = "VolumeUp"
                       h.Form.Button2.PerformClick()
                   End Sub)
            Assert.True(Harness.Answer("^ExponentialVolume$", "Return"), "no error shown")
            h.Post(Sub()
                       h.Form.ComboBox2.Text = "VolumeDown"
                       ' With the space, the text names no Keys member.
                       h.Form.ComboBox1.Text = "Volume Up"
                       h.Form.Button2.PerformClick()
                   End Sub)
            Assert.True(Harness.Answer("^ExponentialVolume$", "Return"), "no error shown for text that names no key")
        End Using
        ' Both stored codes are expected to read 175 after the two clicks.
        Assert.Equal("175 175", GetSetting(Harness.App, "settings", "volumeup") & " " & GetSetting(Harness.App, "settings", "volumedown"))
    End Sub

End Class
