''' <summary>
''' Asks for a page number. PageNumber changes only on Ok, and then always holds a number.
''' </summary>
Public Class frmControl
    ''' <summary>
    ''' Starts empty, so PageNumber reads "" until it is set or Ok is pressed.
    ''' </summary>
    Private strPageNumber As String = ""

    Public Property PageNumber() As String
        Get
            Return strPageNumber
        End Get
        Set(ByVal Value As String)
            strPageNumber = Value
            ' The text box shows the value the dialog opens with, and only Ok copies edits back.
            txtPageNumber.Text = Value
        End Set
    End Property

    Private Sub mnuOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOk.Click
        If IsNumeric(txtPageNumber.Text) Then
            strPageNumber = txtPageNumber.Text
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            MessageBox.Show("Please fill in a page number.", _
               "Page number", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
               MessageBoxDefaultButton.Button1)
        End If
    End Sub

    Private Sub mnuCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCancel.Click
        ' Cancel leaves strPageNumber as it was.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
