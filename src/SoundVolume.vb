''' <summary>
''' The master volume of the default playback device, moved along an eased curve: the device's
''' level v (0 to 1) stands at the linear position p = v^(1/easing) × 100, the steps move p, and
''' v = (p / 100)^easing. Easing 1 is linear; larger easings give small steps near silence.
''' </summary>
Module SoundVolume

    ''' <summary>
    ''' Asked for on every call, so that a change of the default device is followed.
    ''' </summary>
    Private Function Endpoint() As AudioEndpointVolume
        Return New MMDeviceEnumerator().GetDefaultAudioEndpoint(DataFlow.Render, Role.Multimedia).AudioEndpointVolume
    End Function

    ''' <summary>
    ''' In percent, as the label shows it.
    ''' </summary>
    Public Function GetVolume() As Double
        Return Endpoint().MasterVolumeLevelScalar * 100.0
    End Function

    ''' <summary>
    ''' Moves the linear position up by stepSize (down when it is negative), kept within 0 to 100.
    ''' </summary>
    Public Sub BumpUpVolume(ByVal easing As Double, ByVal stepSize As Integer)
        Dim vol As AudioEndpointVolume = Endpoint()
        Dim position As Double = Math.Pow(vol.MasterVolumeLevelScalar, 1.0 / easing) * 100.0 + stepSize
        position = Math.Max(Math.Min(position, 100.0), 0.0)
        vol.MasterVolumeLevelScalar = CSng(Math.Pow(position / 100.0, easing))
    End Sub

    Public Sub BumpDownVolume(ByVal easing As Double, ByVal stepSize As Integer)
        BumpUpVolume(easing, -stepSize)
    End Sub

    Public Sub FlipMute()
        Dim vol As AudioEndpointVolume = Endpoint()
        vol.Mute = Not vol.Mute
    End Sub

End Module
