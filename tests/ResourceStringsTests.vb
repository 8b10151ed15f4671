''' <summary>
''' Loads a two-entry id table and checks that all three lookup methods return its texts, and an
''' empty string for an id the table lacks.
''' </summary>
Public Class ResourceStringsTests
    <Fact>
    Public Sub ReturnsTheTableEntryAndEmptyForAnUnknownId()
        UseTable(New Dictionary(Of Integer, String) From {{616, "alpha"}, {190, "beta"}})
        Assert.Equal("alpha", Resources2.ResourceStrings.zuo(616))
        Assert.Equal("beta", Resources2.ResourceStrings.GetString(190))
        Assert.Equal("", Resources2.ResourceStrings.GetText(17))
    End Sub
End Class
