' Stand-in for the NAudio.Wasapi package (Windows' Core Audio through COM), where Windows is
' missing: only the members SoundVolume calls, on one default playback device per process that
' keeps its level and mute and writes a line to standard output when either changes.

Public Enum DataFlow
    Render
End Enum

Public Enum Role
    Multimedia = 1
End Enum

Public Class MMDeviceEnumerator

    Private Shared ReadOnly device As New MMDevice()

    Public Function GetDefaultAudioEndpoint(ByVal dataFlow As DataFlow, ByVal role As Role) As MMDevice
        Return device
    End Function

End Class

Public Class MMDevice

    Public ReadOnly Property AudioEndpointVolume As New AudioEndpointVolume()

End Class

Public Class AudioEndpointVolume

    Private level As Single = 0.5F
    Private muted As Boolean

    Public Property MasterVolumeLevelScalar As Single
        Get
            Return level
        End Get
        Set(value As Single)
            level = value
            Report()
        End Set
    End Property

    Public Property Mute As Boolean
        Get
            Return muted
        End Get
        Set(value As Boolean)
            muted = value
            Report()
        End Set
    End Property

    Private Sub Report()
        Console.WriteLine("device: volume {0:0.000000}% mute {1}", CDbl(level) * 100.0, muted)
        Console.Out.Flush()
    End Sub

End Class
