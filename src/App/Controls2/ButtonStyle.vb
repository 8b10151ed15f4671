Namespace App.Controls2
    ''' <summary>
    ''' Two button styles; as an enum without explicit values, Close is 0 and Down is 1.
    ''' </summary>
    Friend Enum ButtonStyle
        Close
        Down
    End Enum
End Namespace
