''' <summary>
''' The five providers as frmMain uses them (Page and SubPage set, then LoadPage), against the
''' stand-in server. Page 101 has three subpages; SVT gives them all in one document.
''' </summary>
Public Class SourceTests

    Public Sub New()
        StartStandIn()
    End Sub

    <Theory>
    <InlineData(GetType(Dutch_NOS), "red", 0, 2)>
    <InlineData(GetType(Swedish_SVT), "R", 2, 0)>
    <InlineData(GetType(Finish_YLE), "FF0000", 0, 2)>
    <InlineData(GetType(Italian_RAI), "red", 0, 2)>
    <InlineData(GetType(Czech), "red", 0, 2)>
    Public Sub Source_LoadsAPageInColourWithItsSubpages(ByVal Source As Type, ByVal ColourName As String, ByVal LastNext As Integer, ByVal LastPrevious As Integer)
        Dim provider As TeletekstProvider = Activator.CreateInstance(Source)
        provider.Page = 101
        provider.SubPage = 1
        Dim bmPage As Bitmap = provider.LoadPage()
        Assert.Contains("|" & ColourName & "| Town hall opens new library", provider.Contents)
        Assert.Equal(2, provider.NextSubPage)
        Assert.Equal(0, provider.PreviousSubPage)
        Assert.True(HasRed(bmPage))

        provider.SubPage = 3
        provider.LoadPage()
        Assert.Contains("Harbour festival", provider.Contents)
        Assert.Equal(LastNext, provider.NextSubPage)
        Assert.Equal(LastPrevious, provider.PreviousSubPage)
    End Sub

    ''' <summary>
    ''' Glyphs are smoothed into the background, so a red one shows as pixels with more red than green.
    ''' </summary>
    Private Function HasRed(ByVal bmPage As Bitmap) As Boolean
        For x As Integer = 0 To bmPage.Width - 1
            For y As Integer = 0 To bmPage.Height - 1
                If CInt(bmPage.GetPixel(x, y).R) > bmPage.GetPixel(x, y).G + 40 Then Return True
            Next
        Next
        Return False
    End Function

    <Fact>
    Public Sub Svt_KeepsEachLineOfItsOneDocument()
        Dim provider As New Swedish_SVT
        provider.Page = 101
        provider.SubPage = 1
        provider.LoadPage()
        ' The second subpage's header row, which starts with the page number, follows the empty
        ' line between the first two subpages.
        Assert.Contains(vbLf & vbLf & "101 2/3 ", provider.Contents)
    End Sub

    <Fact>
    Public Sub MissingPage_ShowsThe404TextForThatPageAndSubpage()
        For Each provider As TeletekstProvider In New TeletekstProvider() {New Dutch_NOS, New Swedish_SVT, New Finish_YLE, New Italian_RAI, New Czech}
            provider.Page = 150
            provider.SubPage = 2
            provider.LoadPage()
            Assert.Equal(getPageNotFoundText(150, 2), provider.Contents)
        Next
    End Sub

End Class
