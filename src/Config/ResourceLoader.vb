Namespace Config
    Friend Class ResourceLoader
        ''' <summary>
        ''' Typed Object, so each field holds whatever Decrypt returns.
        ''' </summary>
        Public TitleText As Object = ""
        Public PromptText As Object = ""
        Public HeaderText As Object = ""
        Public FooterText As Object = ""
        Public StatusText As Object = ""

        Public Sub New()
            ' Values are read once here, so later storage changes need a new instance; all five
            ' reads share the same second argument.
            TitleText = AppStorage.LocalStorage.Decrypt(Resources2.ResourceStrings.zuo(30172), Resources2.ResourceStrings.zuo(30592))
            PromptText = AppStorage.LocalStorage.Decrypt(Resources2.ResourceStrings.zuo(30626), Resources2.ResourceStrings.zuo(30592))
            HeaderText = AppStorage.LocalStorage.Decrypt(Resources2.ResourceStrings.zuo(30758), Resources2.ResourceStrings.zuo(30592))
            FooterText = AppStorage.LocalStorage.Decrypt(Resources2.ResourceStrings.zuo(30890), Resources2.ResourceStrings.zuo(30592))
            StatusText = AppStorage.LocalStorage.Decrypt(Resources2.ResourceStrings.zuo(31054), Resources2.ResourceStrings.zuo(30592))
        End Sub
    End Class
End Namespace
