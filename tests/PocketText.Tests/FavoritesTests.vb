Imports System.IO

''' <summary>
''' Favourites through the main window and its dialogs, and Favorites.xml beside the program.
''' </summary>
Public Class FavoritesTests
    Implements IDisposable

    ''' <summary>
    ''' The folder comes from the CodeBase URI of the assembly that holds Favorites, so the tests
    ''' read and delete the same Favorites.xml that sits beside the program.
    ''' </summary>
    Private ReadOnly strFile As String = Path.Combine(Path.GetDirectoryName(New Uri(GetType(Favorites).Assembly.CodeBase).LocalPath), "Favorites.xml")

    ''' <summary>
    ''' xUnit builds a new instance for each test and disposes it afterwards, so emptying the shared
    ''' module list and deleting the file keeps one test's favourites out of the next.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        modCommon.Favorites.Clear()
        File.Delete(strFile)
    End Sub

    ''' <summary>
    ''' Favourites are compared by their ToString text, in the collection's own order. For example,
    ''' page 100 named Index gives "100 - Index".
    ''' </summary>
    Private Function Listed(ByVal fav As Favorites) As String()
        Return fav.Collection.Select(Function(f) f.ToString).ToArray()
    End Function

    ''' <summary>
    ''' Adds straight to the shared module list without the add dialog, so a test can set up
    ''' favourites without answering a modal form.
    ''' </summary>
    Private Sub AddFavorite(ByVal PageNr As Integer, ByVal Name As String)
        modCommon.Favorites.Add(New Favorites.Favorite With {.PageNr = PageNr, .Name = Name})
    End Sub

    <Fact>
    Public Sub AddToFavorites_AddsTheCurrentPage()
        Using frm As frmMain = ShowMain()
            frm.mnuHome.PerformClick()
            ' The answer is queued before the click because the click opens frmAddFavorite modally
            ' and returns only after the dialog closes. The timer ticks inside that modal loop.
            WhenShown(Of frmAddFavorite)(Sub(dlg)
                                             dlg.txtDescription.Text = "Index"
                                             dlg.mnuOk.PerformClick()
                                         End Sub)
            frm.mnuAddToFavorites.PerformClick()
            Assert.Equal({"100 - Index"}, Listed(modCommon.Favorites))
            ' Once the current page is in the list, the test expects the menu item to be disabled.
            Assert.False(frm.mnuAddToFavorites.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Favorites_ListsThemInPageOrderAndOkOpensTheSelectedOne()
        Using frm As frmMain = ShowMain()
            ' Page 102 is added before page 101, so the expected listing checks that the dialog
            ' orders by page number and not by insertion.
            AddFavorite(102, "Weather")
            AddFavorite(101, "News")
            Dim astrListed As Object() = {}
            WhenShown(Of frmFavorites)(Sub(dlg)
                                           astrListed = dlg.lstFavorites.Items.Cast(Of Object).ToArray()
                                           ' Index 1 of the ordered list is "102 - Weather", so OK
                                           ' must open page 102.
                                           dlg.lstFavorites.SelectedIndex = 1
                                           dlg.mnuOk.PerformClick()
                                       End Sub)
            frm.mnuFavorites.PerformClick()
            Assert.Equal(New Object() {"101 - News", "102 - Weather"}, astrListed)
            Assert.Equal(102, Shown(frm).Page)
        End Using
    End Sub

    <Fact>
    Public Sub RemoveAndRemoveAll_TakeThemOffTheListAndTheFile()
        AddFavorite(101, "News")
        AddFavorite(102, "Weather")
        ' The dialog is shown without a modal loop so the test can drive it directly. Remove,
        ' clicked with the dialog's default selection, must take off the first entry, "101 -
        ' News".
        Using frm As New frmFavorites
            frm.Show()
            frm.mnuRemoveFavorite.PerformClick()
            Assert.Equal(New Object() {"102 - Weather"}, frm.lstFavorites.Items.Cast(Of Object).ToArray())
        End Using
        ' False here shows that the dialog already removed "101 - News" from the shared list, not
        ' only from its list box.
        Assert.False(modCommon.Favorites.Remove("101 - News"))
        Assert.Equal({"102 - Weather"}, Listed(modCommon.Favorites))

        ' The list is cleared and saved, then read back through a new Favorites. This checks that
        ' an empty list survives the trip through the file.
        modCommon.Favorites.Clear()
        modCommon.Favorites.Save()
        Dim fav As New Favorites
        fav.Load()
        Assert.Empty(fav.Collection)
    End Sub

    <Fact>
    Public Sub Exit_SavesTheFavoritesThatTheNextStartReads()
        ' There is no Using block here, because Exit is expected to close the window itself.
        Dim frm As frmMain = ShowMain()
        AddFavorite(102, "Weather")
        AddFavorite(101, "News")
        frm.mnuExit.PerformClick()
        ' Exit leaves a quit message for the message loop, which would end the next dialog at once.
        Application.DoEvents()
        ' After Exit, a fresh Favorites loaded from the file must hold both entries in page order.
        Assert.False(frm.Visible)
        Dim fav As New Favorites
        fav.Load()
        Assert.Equal({"101 - News", "102 - Weather"}, Listed(fav))
    End Sub

End Class
