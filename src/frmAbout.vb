''' <summary>
''' Shows the about box: on load it fills the product name label from ApplicationName, and the close
''' menu item closes the form.
''' </summary>
Public Class frmAbout
    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblProductName.Text = ApplicationName
    End Sub
End Class
