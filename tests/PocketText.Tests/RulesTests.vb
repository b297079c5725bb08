''' <summary>
''' The rules that drawing a page rests on.
''' </summary>
Public Class RulesTests

    <Fact>
    Public Sub ColorFromName_ReadsNamesRgbAndHexInItsOrder()
        Dim provider As New Dutch_NOS
        provider.ForegroundColor = New SolidBrush(Color.Lime)
        ' The test covers each form the method reads: a name, a letter code with a bg suffix,
        ' comma-separated RGB, and six- or three-digit hex, where "f80" gives 15, 8, 0. Unreadable
        ' text falls back to the ForegroundColor brush's colour.
        Assert.Equal(Color.Yellow, provider.ColorFromName("yellow"))
        Assert.Equal(Color.FromArgb(102, 102, 0), provider.ColorFromName("Y bgB"))
        Assert.Equal(Color.FromArgb(255, 0, 0), provider.ColorFromName("255,000,000"))
        Assert.Equal(Color.FromArgb(255, 128, 0), provider.ColorFromName("ff8000"))
        Assert.Equal(Color.FromArgb(15, 8, 0), provider.ColorFromName("f80"))
        Assert.Equal(Color.Lime, provider.ColorFromName("unknown"))
    End Sub

End Class
