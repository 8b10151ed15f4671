Namespace ao
    ''' <summary>
    ''' The sound cues of a scan. LoadCues loads them once the sound device is open (start-up);
    ''' PlaySuccess sounds after a successful write, PlayFailure before a warning.
    ''' </summary>
    Friend NotInheritable Class ScanCues
        Private Shared successCue As System.Media.SystemSound
        Private Shared failureCue As System.Media.SystemSound

        Friend Shared Sub LoadCues()
            successCue = System.Media.SystemSounds.Asterisk
            failureCue = System.Media.SystemSounds.Hand
        End Sub

        Friend Shared Sub PlaySuccess()
            If successCue IsNot Nothing Then aj.AudioFormatHelper.Play(successCue)
        End Sub

        Friend Shared Sub PlayFailure()
            If failureCue IsNot Nothing Then aj.AudioFormatHelper.Play(failureCue)
        End Sub
    End Class
End Namespace
