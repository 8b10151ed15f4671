' Stand-in for the sound device and the audio library that opened it (neither is in the source).
' fno opens the stand-in device, which is always there; Play sounds the system's own cue through
' System.Media, which plays nothing where the machine has no sound output.
Namespace aj
    Friend NotInheritable Class AudioFormatHelper
        Friend Enum ChannelLayout
            [Default] = 0
        End Enum

        Friend Shared Function fno(ByVal frequency As Integer, ByVal flags As Integer, ByVal layout As ChannelLayout) As Integer
            Return 1
        End Function

        Friend Shared Sub Play(ByVal sound As System.Media.SystemSound)
            Try
                sound.Play()
            Catch ex As Exception
            End Try
        End Sub
    End Class
End Namespace
