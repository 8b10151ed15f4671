Namespace ao
    ''' <summary>
    ''' The sound cues of a scan. fyi loads them once the sound device is open (start-up);
    ''' fyj, IsOperationDone and IsExportAllowed sound after a successful write, fyk, IsOperationOk
    ''' and IsActionAuthorized before a warning.
    ''' </summary>
    Friend NotInheritable Class AccessChecker
        Private Shared successCue As System.Media.SystemSound
        Private Shared failureCue As System.Media.SystemSound

        Friend Shared Sub fyi()
            successCue = System.Media.SystemSounds.Asterisk
            failureCue = System.Media.SystemSounds.Hand
        End Sub

        Friend Shared Sub fyj()
            If successCue IsNot Nothing Then aj.AudioFormatHelper.Play(successCue)
        End Sub

        Friend Shared Sub fyk()
            If failureCue IsNot Nothing Then aj.AudioFormatHelper.Play(failureCue)
        End Sub

        Friend Shared Sub IsOperationDone()
            fyj()
        End Sub

        Friend Shared Sub IsExportAllowed()
            fyj()
        End Sub

        Friend Shared Sub IsOperationOk()
            fyk()
        End Sub

        Friend Shared Sub IsActionAuthorized()
            fyk()
        End Sub
    End Class
End Namespace
