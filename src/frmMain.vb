Imports PocketSettings
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.ComponentModel

Partial Public Class frmMain
    'Class level variables
    Private CurrentPage As TeletekstProvider
    Const SCREEN_WIDTH As Integer = 240
    Const SCREEN_HEIGHT As Integer = 294
    Const PAGE_ROWS As Integer = 24
    ''' <summary>
    ''' 39 columns of 6 pixels fill 234 of the 240-pixel width, and 24 rows of 11 pixels fill 264
    ''' pixels.
    ''' </summary>
    Const PAGE_COLS As Integer = 39
    Const CHAR_WIDTH As Integer = 6
    Const CHAR_HEIGHT As Integer = 11
    Const MAX_HISTORY As Integer = 10
    ''' <summary>
    ''' A drag shorter than three character cells both ways is a tap, left to the Click handler.
    ''' </summary>
    Const SWIPE_CELLS As Integer = 3
    ''' <summary>
    ''' Entries have the form "page-subpage", newest first, and there are never more than
    ''' MAX_HISTORY of them after AddToHistory returns.
    ''' </summary>
    Private lstHistory As New List(Of String)
    Private blMouseDown As Boolean 'Was the left mouse button pressed down
    Private ptStart As Point 'Start location of the mouse
    Private ptEnd As Point 'End location of the mouse
    Private btButton1 As ButtonTypeEnum 'Button 1 definition
    Private btButton2 As ButtonTypeEnum 'Button 2 definition
    'ENUMs
    Private Enum ButtonTypeEnum
        ''' <summary>
        ''' btButton1 and btButton2 start at 0, which is Home, until SetButtons assigns them.
        ''' </summary>
        Home = 0
        About = 1
        [Exit] = 2
        PreviousPage = 3
        NextPage = 4
        PreviousSubPage = 5
        NextSubPage = 6
        Favorites = 7
        Navigate = 8
        Back = 9
    End Enum

    Private Enum Direction
        None = -1
        LeftToRight = 0
        RightToLeft = 1
        TopToBottom = 2
        BottomToTop = 3
    End Enum

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        AddHandler picPage.MouseUp, AddressOf picPage_MouseUp
        AddHandler picPage.MouseDown, AddressOf picPage_MouseDown
    End Sub

    Public Shared Sub Main()
        Application.Run(My.Forms.frmMain)
    End Sub

    'Functions
    Private Function getProvider() As TeletekstProvider
        ' The existing provider is kept only while the "source" setting still names its type, so
        ' it keeps its page state; a changed source creates a fresh instance. Any value not
        ' listed, including an unknown name, falls back to Dutch_NOS.
        Select Case modCommon.ApplicationSettings.getSetting("source")
            Case TextSources.Dutch_NOS.ToString
                'Load Dutch class
                If CurrentPage Is Nothing OrElse CurrentPage.GetType IsNot GetType(Dutch_NOS) Then
                    CurrentPage = New Dutch_NOS
                End If
            Case TextSources.Swedish_SVT.ToString
                'Load Swedish class
                If CurrentPage Is Nothing OrElse CurrentPage.GetType IsNot GetType(Swedish_SVT) Then
                    CurrentPage = New Swedish_SVT
                End If
            Case TextSources.Italian_RAI.ToString
                'Load Italian class
                If CurrentPage Is Nothing OrElse CurrentPage.GetType IsNot GetType(Italian_RAI) Then
                    CurrentPage = New Italian_RAI
                End If
            Case TextSources.Finish_YLE.ToString
                'Load Finish class
                If CurrentPage Is Nothing OrElse CurrentPage.GetType IsNot GetType(Finish_YLE) Then
                    CurrentPage = New Finish_YLE
                End If
            Case TextSources.Czech.ToString
                'Load Czech Class
                If CurrentPage Is Nothing OrElse CurrentPage.GetType IsNot GetType(Czech) Then
                    CurrentPage = New Czech
                End If
            Case Else
                'Load Dutch class
                If CurrentPage Is Nothing OrElse CurrentPage.GetType IsNot GetType(Dutch_NOS) Then
                    CurrentPage = New Dutch_NOS
                End If
        End Select
        Return CurrentPage
    End Function


    'Event Triggered Methods
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Force picPage to the correct location
        With picPage
            .Left = 0
            .Width = SCREEN_WIDTH
            .Height = 269
        End With
        'Change backcolour of the image control
        picPage.BackColor = Color.Black
        'Create click event for the image control
        AddHandler picPage.Click, AddressOf PicPage_Click
        'Reset current page
        CurrentPage = Nothing
        'Load the homepage
        Call LoadPage(999, 1)
        'Load Favorites
        Call modCommon.Favorites.Load()
        'Set buttons
        Call SetButtons()
        AddHandler Me.KeyUp, AddressOf TeletekstViewer_KeyUp
        AddHandler picPage.KeyUp, AddressOf TeletekstViewer_KeyUp
    End Sub
    Private Sub SetButtons()
        ' Page 999 is the page loaded when the form opens and always gets Home and About. Other
        ' pages read the subpage menu flags, so this must run after LoadPage has set them.
        If CurrentPage.Page = 999 Then
            mnuButton1.Text = "Home"
            mnuButton2.Text = "About"
            btButton1 = ButtonTypeEnum.Home
            btButton2 = ButtonTypeEnum.About
        Else
            If mnuPreviousSubPage.Enabled = True Then
                mnuButton1.Text = "Up"
                btButton1 = ButtonTypeEnum.PreviousSubPage
            Else
                mnuButton1.Text = "Home"
                btButton1 = ButtonTypeEnum.Home
            End If
            If mnuNextSubPage.Enabled = True Then
                mnuButton2.Text = "Down"
                btButton2 = ButtonTypeEnum.NextSubPage
            Else
                mnuButton2.Text = "Favorites"
                btButton2 = ButtonTypeEnum.Favorites
            End If
        End If
    End Sub
    Private Sub PicPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Click somewhere on the screen
        Dim Page As String = CurrentPage.Page.ToString, SubPage As String = CurrentPage.SubPage.ToString
        If getProvider.Click(picPage) Then
            ' Click returning True means the provider now holds the tapped page or subpage, so the
            ' page shown before the tap is recorded here and the new one is loaded without recording.
            Call AddToHistory(Page, SubPage)
            Call LoadPage(getProvider.Page, getProvider.SubPage, False)
        End If
    End Sub
    Private Sub picPage_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles picPage.DoubleClick
        'Faster navigation
        Select Case modCommon.ApplicationSettings.getSetting("doubletap").ToLower
            ' The setting is lowercased before matching; "no action" and any value not listed
            ' leave the tap without effect.
            Case "no action"
            Case "navigate home"
                mnuHome_Click(sender, e) 'Go home
            Case "navigate back"
                mnuBack_Click(sender, e)
            Case "enter pagenumber"
                mnuEnterPage_Click(sender, e) 'Enter pagenumber
            Case "go to favorites"
                mnuFavorites_Click(sender, e) 'Go to favorites
            Case "add to favorites"
                mnuAddToFavorites_Click(sender, e) 'Add page to favorites
        End Select
    End Sub
    Private Sub picPage_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        'Start of a swipe
        If e.Button = MouseButtons.Left Then
            blMouseDown = True
            ptStart = New Point(e.X, e.Y)
        End If
    End Sub
    Private Sub picPage_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        'End of a swipe: navigate the way the arrow keys do
        If blMouseDown Then
            ptEnd = New Point(e.X, e.Y)
            blMouseDown = False
            Select Case getDirection()
                Case Direction.RightToLeft
                    mnuNextPage_Click(Nothing, EventArgs.Empty)
                Case Direction.LeftToRight
                    mnuPreviousPage_Click(Nothing, EventArgs.Empty)
                Case Direction.BottomToTop
                    mnuNextSubPage_Click(Nothing, EventArgs.Empty)
                Case Direction.TopToBottom
                    mnuPreviousSubPage_Click(Nothing, EventArgs.Empty)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' The longer of the horizontal and the vertical movement from ptStart to ptEnd decides.
    ''' </summary>
    Private Function getDirection() As Direction
        Dim intX As Integer = ptEnd.X - ptStart.X
        Dim intY As Integer = ptEnd.Y - ptStart.Y
        If Math.Abs(intX) >= Math.Abs(intY) Then
            If Math.Abs(intX) < SWIPE_CELLS * CHAR_WIDTH Then Return Direction.None
            Return IIf(intX > 0, Direction.LeftToRight, Direction.RightToLeft)
        Else
            If Math.Abs(intY) < SWIPE_CELLS * CHAR_HEIGHT Then Return Direction.None
            Return IIf(intY > 0, Direction.TopToBottom, Direction.BottomToTop)
        End If
    End Function


    Private Sub TeletekstViewer_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Left
                mnuPreviousPage_Click(Nothing, EventArgs.Empty)
                e.Handled = True
            Case Keys.Up
                mnuPreviousSubPage_Click(Nothing, EventArgs.Empty)
                e.Handled = True
            Case Keys.Down
                mnuNextSubPage_Click(Nothing, EventArgs.Empty)
                e.Handled = True
            Case Keys.Right
                mnuNextPage_Click(Nothing, EventArgs.Empty)
                e.Handled = True
            Case Keys.G
                Call mnuHome_Click(Nothing, EventArgs.Empty)
                e.Handled = True
            Case Keys.F
                Call mnuFavorites_Click(Nothing, EventArgs.Empty)
                e.Handled = True
        End Select
    End Sub

    'SubRoutines
    Private Sub LoadPage(ByVal Page As Integer, ByVal SubPage As Integer, Optional ByVal AddToHistory As Boolean = True)
        'Set the cursor
        Cursor.Current = Cursors.WaitCursor
        'Is there a currentpage that can be added to history
        If Not CurrentPage Is Nothing Then
            ' The page being left is recorded here, before getProvider runs and before Page and
            ' SubPage are overwritten below; moving this later would record the new page instead
            ' of the old one.
            If AddToHistory Then
                'Add to history
                Me.AddToHistory(CurrentPage.Page.ToString, CurrentPage.SubPage.ToString)
            End If
        End If
        'Load Current Page
        CurrentPage = getProvider()
        'Set new page-values
        CurrentPage.Page = Page
        ' Page and SubPage are set on the provider before its LoadPage is called. The menu flags
        ' below are read afterwards; a PreviousSubPage or NextSubPage of 0 means there is none.
        ' Previous page is enabled for 101 to 899 and next page for 100 to 898, so page 100 has no
        ' previous and 899 has no next.
        CurrentPage.SubPage = SubPage
        'Store the new page-image
        picPage.Image = CurrentPage.LoadPage
        'Previous page enabled ?
        mnuPreviousPage.Enabled = (CurrentPage.Page > 100 AndAlso CurrentPage.Page < 900)
        'Previous subpage enabled ?
        mnuPreviousSubPage.Enabled = CurrentPage.PreviousSubPage <> 0
        'Next subpage enabled ?
        mnuNextSubPage.Enabled = CurrentPage.NextSubPage <> 0
        'Next page enabled?
        mnuNextPage.Enabled = (CurrentPage.Page < 899 AndAlso CurrentPage.Page > 99)

        'Only enable addtofavorites when the page is not added yet and when the page is within boundaries
        mnuAddToFavorites.Enabled = (modCommon.Favorites.Find(CurrentPage.Page).PageNr = 0 AndAlso CurrentPage.Page < 900 AndAlso CurrentPage.Page > 99)
        'Back enabled ?
        mnuBack.Enabled = lstHistory.Count > 0

        'Redraw the control to match the new page
        picPage.Invalidate()
        'Set the correct buttonvalues
        Call SetButtons()


        'Set the cursor
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Only pages 100 to 899 are recorded, so the start page 999 is never kept. The newest entry
    ''' goes to index 0 as "page-subpage", for example "101-2", and the oldest entries are dropped
    ''' once the list grows past MAX_HISTORY (10).
    ''' </summary>
    Private Sub AddToHistory(ByVal PageNr As String, ByVal SubPageNr As String)
        If CType(PageNr, Integer) < 900 AndAlso CType(PageNr, Integer) > 99 Then
            'Add to history
            lstHistory.Insert(0, PageNr & "-" & SubPageNr)
            'Size of the history
            If lstHistory.Count > MAX_HISTORY Then
                While lstHistory.Count > MAX_HISTORY
                    lstHistory.RemoveAt(lstHistory.Count - 1)
                End While
            End If
        End If
    End Sub

    'MenuRoutines 
    Private Sub mnuAddToFavorites_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddToFavorites.Click
        'Add current page to favorites
        Dim frm As New frmAddFavorite
        Dim Favorite As Favorites.Favorite
        'Set the current pagenumber
        frm.txtPageNumber.Text = CurrentPage.Page.ToString
        'Show the add favorites dialog
        If frm.ShowDialog = DialogResult.OK Then
            'Add the Favorite to the list of favorites
            Favorite = New Favorites.Favorite
            Favorite.PageNr = CInt(frm.txtPageNumber.Text)
            Favorite.Name = frm.txtDescription.Text
            modCommon.Favorites.Add(Favorite)
            'Cannot add next time
            mnuAddToFavorites.Enabled = False
        End If
        frm.Dispose()
    End Sub
    Private Sub mnuHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHome.Click
        Dim strHome As String = modCommon.ApplicationSettings.getSetting("homepage")
        ' An empty or missing "homepage" setting falls back to page 100.
        If strHome = Nothing Then
            strHome = "100"
        End If
        'Load the homepage
        LoadPage(CType(strHome, Integer), 1)
    End Sub
    Private Sub mnuBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBack.Click
        If lstHistory.Count > 0 Then
            'Load the page based on the lasthistory item
            Dim Page As String = lstHistory(0).Split("-"c)(0)
            ' Entries have the form "page-subpage" written by AddToHistory, so field 0 is the page
            ' and field 1 the subpage. LoadPage is called with AddToHistory False, so entry 0 is
            ' still the same entry when it is removed afterwards. LoadPage set mnuBack.Enabled
            ' from the count before that removal, so it is set again below.
            Dim SubPage As String = lstHistory(0).Split("-"c)(1)
            'Load the page
            LoadPage(CType(Page, Integer), CType(SubPage, Integer), False)
            'remove the lasthistoryitem
            lstHistory.RemoveAt(0)
            'Actualise the backEnabled property
            mnuBack.Enabled = lstHistory.Count > 0
        End If
    End Sub
    Private Sub mnuHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHistory.Click
        'Show the pages visited, newest first
        Dim frm As New frmHistory
        frm.lstHistory.Items.AddRange(lstHistory.ToArray)
        frm.ShowDialog()
        frm.Dispose()
    End Sub
    Private Sub mnuRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRefresh.Click
        'Reload the screen
        LoadPage(CurrentPage.Page, CurrentPage.SubPage)
    End Sub
    Private Sub mnuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptions.Click
        'Show the options form
        Dim frm As New frmSettings
        Dim result As DialogResult = frm.ShowDialog
        frm.Dispose()
        ' Reloading page 100 after OK makes getProvider read the "source" setting again, so a
        ' changed source takes effect at once.
        If result = DialogResult.OK Then
            'When the user had OK'ed on the options we let him back on page 100
            Call LoadPage(100, 1)
        End If
    End Sub
    Private Sub mnuEnterPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEnterPage.Click
        'Show the pagenumberfill form
        Dim frm As New frmControl
        ' The dialog is prefilled only for pages 100 to 899; other pages, such as 999, start it
        ' empty.
        If CurrentPage.Page < 900 AndAlso CurrentPage.Page > 99 Then
            frm.PageNumber = CurrentPage.Page.ToString
        Else
            frm.PageNumber = ""
        End If
        If frm.ShowDialog = DialogResult.OK Then
            'user entered a new pagenumber
            LoadPage(CType(frm.PageNumber, Integer), 1)
        End If
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' The subpage number is stepped by one; the menu item is enabled only when the provider
    ''' reports a previous subpage.
    ''' </summary>
    Private Sub mnuPreviousSubPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreviousSubPage.Click
        'Load previous subpage
        If mnuPreviousSubPage.Enabled Then LoadPage(CurrentPage.Page, CurrentPage.SubPage - 1)
    End Sub
    Private Sub mnuNextSubPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNextSubPage.Click
        'Load NextSubPage
        If mnuNextSubPage.Enabled Then LoadPage(CurrentPage.Page, CurrentPage.SubPage + 1)
    End Sub

    Private Sub mnuPreviousPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreviousPage.Click
        'Load PreviousPage
        If mnuPreviousPage.Enabled Then LoadPage(CurrentPage.Page - 1, 1)
    End Sub
    Private Sub mnuNextPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNextPage.Click
        'Load Nextpage
        If mnuNextPage.Enabled Then LoadPage(CurrentPage.Page + 1, 1)
    End Sub

    Private Sub mnuFavorites_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFavorites.Click
        'Select a favorite
        Dim frm As New frmFavorites
        If frm.ShowDialog = DialogResult.OK Then
            'Load the selected favorite
            LoadPage(frm.SelectedPage, 1)
        End If
        frm.Dispose()
    End Sub
    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        'Show about-notification
        With New frmAbout
            .ShowDialog()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Favorites are written out here, and the Exit button type also comes through this handler.
    ''' </summary>
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        'Save the favorites
        modCommon.Favorites.Save()
        'Exit The application
        Application.Exit()
    End Sub
    Private Sub mnuButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuButton1.Click
        'Handle Button1
        HandleButton(btButton1)
    End Sub
    Private Sub mnuButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuButton2.Click
        'Handle Button2
        HandleButton(btButton2)
    End Sub

    ''' <summary>
    ''' SetButtons only ever assigns Home, About, PreviousSubPage, NextSubPage or Favorites, so the
    ''' other cases run only if SetButtons assigns more types.
    ''' </summary>
    Private Sub HandleButton(ByVal Button As ButtonTypeEnum)
        'Handle the action for the specified buttontype
        Select Case Button
            Case ButtonTypeEnum.About
                mnuAbout_Click(Nothing, EventArgs.Empty)
            Case ButtonTypeEnum.Exit
                mnuExit_Click(Nothing, EventArgs.Empty)
            Case ButtonTypeEnum.Favorites
                mnuFavorites_Click(Nothing, EventArgs.Empty)
            Case ButtonTypeEnum.Home
                mnuHome_Click(Nothing, EventArgs.Empty)
            Case ButtonTypeEnum.Navigate
                mnuNextSubPage_Click(Nothing, EventArgs.Empty)
            Case ButtonTypeEnum.NextPage
                mnuNextPage_Click(Nothing, EventArgs.Empty)
            Case ButtonTypeEnum.NextSubPage
                mnuNextSubPage_Click(Nothing, EventArgs.Empty)
            Case ButtonTypeEnum.PreviousPage
                mnuPreviousPage_Click(Nothing, EventArgs.Empty)
            Case ButtonTypeEnum.PreviousSubPage
                mnuPreviousSubPage_Click(Nothing, EventArgs.Empty)
            Case ButtonTypeEnum.Back
                mnuBack_Click(Nothing, EventArgs.Empty)
        End Select
    End Sub

End Class
