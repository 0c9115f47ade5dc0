''' <summary>
''' The eased rule's edges, through SoundVolume as MainForm calls it.
''' </summary>
Public Class SoundVolumeTests

    ''' <summary>
    ''' A position of about 99.6 plus 3 clamps to 100, giving level 1.
    ''' </summary>
    <Fact>
    Public Sub Steps_StopAtTheEndsAndAreExactAtEasingOne()
        Harness.Device.MasterVolumeLevelScalar = 0.99F
        SoundVolume.BumpUpVolume(2.5, 3)
        Assert.Equal(100.0, SoundVolume.GetVolume())
        ' A position of about 2.51 minus 3 clamps to 0.
        Harness.Device.MasterVolumeLevelScalar = 0.0001F
        SoundVolume.BumpDownVolume(2.5, 3)
        Assert.Equal(0.0, SoundVolume.GetVolume())
        Harness.Device.MasterVolumeLevelScalar = 0.5F
        ' Easing 1 is linear, so 50 − 3 = 47.
        SoundVolume.BumpDownVolume(1.0, 3)
        Assert.Equal(47.0, SoundVolume.GetVolume(), 0.00001)
    End Sub

End Class
