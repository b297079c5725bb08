''' <summary>
''' Form for adding/removing favorite pages
''' </summary>
Public Class frmFavorites
    ''' <summary>
    ''' Page number picked when the dialog closes with OK; the caller reads it through SelectedPage
    ''' after ShowDialog returns.
    ''' </summary>
    Private intSelectedPage As Integer

    Public ReadOnly Property SelectedPage() As Integer
        Get
            Return intSelectedPage
        End Get
    End Property

    Private Sub frmFavorites_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ListFavorites()
    End Sub
    ''' <summary>
    ''' Lists all the favorites.
    ''' </summary>
    Private Sub ListFavorites()
        ' The shared collection is sorted before the list is filled, so list rows appear in the
        ' same order as the collection.
        modCommon.Favorites.Sort()
        lstFavorites.Items.Clear()
        Dim favorite As Favorites.Favorite
        For Each favorite In modCommon.Favorites.Collection
            lstFavorites.Items.Add(favorite.ToString)
        Next
        ' Selects the first entry so OK and Remove have a target by default; an empty list leaves
        ' nothing selected.
        If lstFavorites.Items.Count > 0 Then lstFavorites.SelectedIndex = 0
    End Sub

    Private Sub mnuOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOk.Click
        If lstFavorites.SelectedIndex > -1 Then
            ' The page number is parsed back from the displayed text rather than looked up in the
            ' collection, so this depends on each entry's text starting with the page number.
            intSelectedPage = CInt(lstFavorites.Text.Substring(0, 3)) '3 digits
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub mnuCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub mnuRemoveFavorite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveFavorite.Click
        ' The list row is dropped only when Remove on the shared collection reports success, which
        ' keeps the list and the collection in step.
        If (lstFavorites.SelectedItem IsNot Nothing) AndAlso modCommon.Favorites.Remove(lstFavorites.SelectedItem.ToString) Then
            lstFavorites.Items.RemoveAt(lstFavorites.SelectedIndex)
            If lstFavorites.Items.Count > 0 Then lstFavorites.SelectedIndex = 0
        End If
    End Sub

    Private Sub mnuAddFavorite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddFavorite.Click
        Dim frmAdd As New frmAddFavorite
        If frmAdd.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim favorite As New Favorites.Favorite()
            favorite.PageNr = CInt(frmAdd.txtPageNumber.Text)
            favorite.Name = frmAdd.txtDescription.Text
            modCommon.Favorites.Add(favorite)
            ' Rebuilding the list re-sorts it, so the new favorite appears in its sorted position.
            ListFavorites()
        End If
        ' The add dialog is disposed whether it closed with OK or not.
        frmAdd.Dispose()
    End Sub

    Private Sub mnuRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveAll.Click
        Select Case MessageBox.Show("Are you sure you want to delete all the favorites?" _
                , "Confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Case Windows.Forms.DialogResult.Yes
                modCommon.Favorites.Clear()
                ListFavorites()
        End Select
    End Sub
End Class
