' Pairs two text values, both starting as empty strings, which LoadWmiSystemRecord fills.
Namespace SystemInfo
    Friend Class SystemRecord
        Public ValueText As Object = ""
        Public AltValueText As Object = ""

    End Class
End Namespace
