Namespace BS.NavigationBar
    ''' <summary>
    ''' Code tests only for Gradient; any other value paints as Flat.
    ''' </summary>
    Friend Enum NaviLayoutStyle
        Flat = 0
        Gradient = 5
    End Enum
End Namespace
