''' <summary>
''' History form class
''' </summary>
Public Class frmHistory
    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        ' Only menu item; the list handles no selection, so this just ends the dialog.
        Me.Close()
    End Sub
End Class
