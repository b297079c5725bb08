''' <summary>
''' The jobs of the main window, with the default source (NOS) served by the stand-in.
''' </summary>
Public Class MainWindowTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new instance for each test, so every test starts with a freshly shown
    ''' window, which Dispose releases.
    ''' </summary>
    Private ReadOnly frm As frmMain = ShowMain()

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Goes through the form's protected OnKeyUp, the same path a hardware key takes, so the form's
    ''' own KeyUp handling runs.
    ''' </summary>
    Private Sub Press(ByVal Key As Keys)
        Raise(frm, "OnKeyUp", New KeyEventArgs(Key))
    End Sub

    <Fact>
    Public Sub Start_ShowsTheWelcomePageWithHomeAndAbout()
        ' Before any page is fetched, the window reports page 999, with WelcomeText as its
        ' contents.
        Assert.Equal(999, Shown(frm).Page)
        Assert.Equal(WelcomeText, Shown(frm).Contents)
        Assert.Equal("Home", frm.mnuButton1.Text)
        Assert.Equal("About", frm.mnuButton2.Text)
    End Sub

    <Fact>
    Public Sub About_ShowsTheApplicationName()
        Dim strName As String = ""
        WhenShown(Of frmAbout)(Sub(dlg)
                                   strName = dlg.lblProductName.Text
                                   dlg.mnuClose.PerformClick()
                               End Sub)
        ' The click opens frmAbout modally. The answer queued above reads the label, then closes
        ' the dialog so that the click returns.
        frm.mnuButton2.PerformClick()
        Assert.Equal("PocketText 1.54", strName)
    End Sub

    <Fact>
    Public Sub Home_LoadsPage100WhenNoHomepageIsSet()
        ' The homepage setting is empty here, so Home must load page 100, which the test server
        ' serves from its pages folder.
        frm.mnuButton1.PerformClick()
        Assert.Equal(100, Shown(frm).Page)
        Assert.Contains("INDEX", Shown(frm).Contents)
    End Sub

    <Fact>
    Public Sub RightAndLeft_LoadTheNextAndPreviousPageWithin100To899()
        frm.mnuHome.PerformClick()
        ' On page 100, Previous is disabled because 100 is the lowest page the window steps to.
        ' Stepping right to 101 enables it.
        Assert.False(frm.mnuPreviousPage.Enabled)
        Press(Keys.Right)
        Assert.Equal(101, Shown(frm).Page)
        Assert.True(frm.mnuPreviousPage.Enabled)
        Press(Keys.Left)
        Assert.Equal(100, Shown(frm).Page)
    End Sub

    <Fact>
    Public Sub DownAndUp_StepThroughTheSubpages()
        frm.mnuHome.PerformClick()
        Press(Keys.Right)
        ' Page 101 has more subpages, so the second soft key reads Down. On subpage 2 the first
        ' key reads Up, and back on subpage 1 it reads Home again.
        Assert.Equal("Down", frm.mnuButton2.Text)
        frm.mnuButton2.PerformClick()
        Assert.Equal(2, Shown(frm).SubPage)
        Assert.Contains("Trains run late", Shown(frm).Contents)
        Assert.Equal("Up", frm.mnuButton1.Text)
        frm.mnuButton1.PerformClick()
        Assert.Equal(1, Shown(frm).SubPage)
        Assert.Equal("Home", frm.mnuButton1.Text)
    End Sub

    <Fact>
    Public Sub EnterPage_LoadsTheTypedPage()
        ' The page-number dialog is answered with 102 before the menu click opens it modally.
        WhenShown(Of frmControl)(Sub(dlg)
                                     dlg.txtPageNumber.Text = "102"
                                     dlg.mnuOk.PerformClick()
                                 End Sub)
        frm.mnuEnterPage.PerformClick()
        Assert.Equal(102, Shown(frm).Page)
        Assert.Contains("WEATHER", Shown(frm).Contents)
    End Sub

    <Fact>
    Public Sub TapOnAPageNumber_LoadsThatPage()
        frm.mnuHome.PerformClick()
        ' Row 8 of page 100 reads " 102 Weather"; the tap is on its second digit.
        Tap(2, 8)
        Assert.Equal(102, Shown(frm).Page)
        frm.mnuBack.PerformClick()
        Assert.Equal(100, Shown(frm).Page)
        ' Row 24, the last one the window shows, is below the page's 24 rows.
        Tap(0, 24)
        Assert.Equal(100, Shown(frm).Page)
    End Sub

    ''' <summary>
    ''' A tap on the cell at Column and Row of the page.
    ''' </summary>
    Private Sub Tap(ByVal Column As Integer, ByVal Row As Integer)
        ' The point is the cell's corner in page pixels, moved by 3 and 5 to fall inside the cell.
        ' For example, Tap(2, 8) aims at x = 2 × CHAR_WIDTH + 3 and y = 8 × CHAR_HEIGHT + 5. A
        ' Click event carries no position, so the cursor is placed there first.
        Cursor.Position = frm.picPage.PointToScreen(New Point(Column * TeletekstProvider.CHAR_WIDTH + 3, Row * TeletekstProvider.CHAR_HEIGHT + 5))
        Raise(frm.picPage, "OnClick", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub TapOnAPageNumberAfterAColourChange_LoadsThatPageFromYLE()
        ' The source and homepage are changed in the shared ApplicationSettings and reset in
        ' Finally, so later tests get the default source again even if an assertion fails.
        ApplicationSettings.setSetting("source", TextSources.Finish_YLE.ToString)
        ApplicationSettings.setSetting("homepage", "102")
        Try
            frm.mnuHome.PerformClick()
            ' Row 12 of page 102 reads " Back to the index: 100", with "100" in another colour.
            Tap(21, 12)
            Assert.Equal(100, Shown(frm).Page)
        Finally
            ApplicationSettings.setSetting("source", "")
            ApplicationSettings.setSetting("homepage", "")
        End Try
    End Sub

    <Fact>
    Public Sub TapBelowTheLastRow_LoadsNothingFromCzech()
        ApplicationSettings.setSetting("source", TextSources.Czech.ToString)
        Try
            frm.mnuHome.PerformClick()
            ' Row 24 is below the page's rows, so with the Czech source the tap must leave page
            ' 100 loaded.
            Tap(0, 24)
            Assert.Equal(100, Shown(frm).Page)
        Finally
            ApplicationSettings.setSetting("source", "")
        End Try
    End Sub

    <Fact>
    Public Sub Swipe_NavigatesByItsDirectionAndATapDoesNot()
        frm.mnuHome.PerformClick()
        ' Moving 2 by 1 pixels counts as a tap and changes nothing. Moving 60 pixels left loads
        ' the next page, and moving 100 pixels up loads the next subpage.
        Swipe(New Point(120, 100), New Point(122, 101))
        Assert.Equal(100, Shown(frm).Page)
        Swipe(New Point(120, 100), New Point(60, 100))
        Assert.Equal(101, Shown(frm).Page)
        Swipe(New Point(120, 200), New Point(120, 100))
        Assert.Equal(2, Shown(frm).SubPage)
    End Sub

    Private Sub Swipe(ByVal ptFrom As Point, ByVal ptTo As Point)
        ' Only the press and the release are raised, with no mouse-move events between them.
        Raise(frm.picPage, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, ptFrom.X, ptFrom.Y, 0))
        Raise(frm.picPage, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, ptTo.X, ptTo.Y, 0))
    End Sub

    <Fact>
    Public Sub Back_ReturnsThroughThePagesVisited()
        frm.mnuHome.PerformClick()
        Press(Keys.Right)
        Press(Keys.Right)
        ' After visiting 100, 101 and 102, two Backs return to 101 and then 100. Back is then
        ' disabled because no earlier page is left.
        frm.mnuBack.PerformClick()
        Assert.Equal(101, Shown(frm).Page)
        frm.mnuBack.PerformClick()
        Assert.Equal(100, Shown(frm).Page)
        Assert.False(frm.mnuBack.Enabled)
    End Sub

    <Fact>
    Public Sub History_ListsThePagesVisitedNewestFirst()
        frm.mnuHome.PerformClick()
        Press(Keys.Right)
        Press(Keys.Right)
        ' The page on screen, 102, is not listed. The list holds the pages left behind as
        ' page-subpage, newest first.
        Assert.Equal(New Object() {"101-1", "100-1"}, HistoryListed())
    End Sub

    ''' <summary>
    ''' What Menu > History lists, read from the dialog before it is closed.
    ''' </summary>
    Private Function HistoryListed() As Object()
        Dim astrListed As Object() = {}
        WhenShown(Of frmHistory)(Sub(dlg)
                                     astrListed = dlg.lstHistory.Items.Cast(Of Object).ToArray()
                                     dlg.mnuClose.PerformClick()
                                 End Sub)
        frm.mnuHistory.PerformClick()
        Return astrListed
    End Function

    <Fact>
    Public Sub History_KeepsOnlyTheTenNewestPages()
        frm.mnuHome.PerformClick()
        ' Eleven steps from 100 end on 111, leaving 100 to 110 visited, which is eleven pages.
        ' Only ten are kept, with 110-1 first, so 100 drops off.
        For i As Integer = 1 To 11
            Press(Keys.Right)
        Next
        Dim astrListed As Object() = HistoryListed()
        Assert.Equal(10, astrListed.Length)
        Assert.Equal("110-1", astrListed(0))
    End Sub

    <Fact>
    Public Sub Refresh_LoadsTheSamePageAndSubpageAgain()
        frm.mnuHome.PerformClick()
        Press(Keys.Right)
        Press(Keys.Down)
        ' Keeping the old image lets the test tell that Refresh drew a new one while staying on
        ' page 101, subpage 2.
        Dim imgBefore As Image = frm.picPage.Image
        frm.mnuRefresh.PerformClick()
        Assert.NotSame(imgBefore, frm.picPage.Image)
        Assert.Equal(101, Shown(frm).Page)
        Assert.Equal(2, Shown(frm).SubPage)
    End Sub

    <Fact>
    Public Sub DoubleTap_DoesWhatTheSettingNames()
        ApplicationSettings.setSetting("doubletap", "Navigate home")
        ApplicationSettings.setSetting("homepage", "102")
        Try
            ' With "Navigate home" and homepage 102, a double tap must load 102, not the default
            ' page 100.
            Raise(frm.picPage, "OnDoubleClick", EventArgs.Empty)
            Assert.Equal(102, Shown(frm).Page)
        Finally
            ApplicationSettings.setSetting("doubletap", "")
            ApplicationSettings.setSetting("homepage", "")
        End Try
    End Sub

End Class
