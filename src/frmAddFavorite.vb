''' <summary>
''' Collects a description and a page number for a new favorite and hands the outcome to the caller
''' through DialogResult. The page number can be typed, or picked in a modal frmControl whose
''' PageNumber is copied only when that dialog returns OK; it is disposed in either case. OK is set
''' only when both trimmed fields are non-empty, otherwise a warning appears and the form stays
''' open. Cancel sets Cancel, and the description field gets focus on load.
''' </summary>
Public Class frmAddFavorite

    Private Sub btnSelectNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectNumber.Click
        Dim frmControl As New frmControl
        If frmControl.ShowDialog() = DialogResult.OK Then
            txtPageNumber.Text = frmControl.PageNumber
        End If
        frmControl.Dispose()
    End Sub

    Private Sub mnuCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub mnuOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOk.Click
        If (txtDescription.Text.Trim() <> "" AndAlso txtPageNumber.Text.Trim() <> "") Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            MessageBox.Show("Please fill in all required fields.", _
               "Add favorite", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
               MessageBoxDefaultButton.Button1)
        End If
    End Sub

    Private Sub frmAddFavorite_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtDescription.Focus()
    End Sub

End Class
