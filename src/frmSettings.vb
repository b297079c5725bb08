''' <summary>
''' Acts as the settings dialog, reading the shared ApplicationSettings into its controls on load
''' and writing them back only when Apply is chosen. The country combo is bound to a Text/Value
''' table that EnumToList builds from the TextSources members. The homepage is chosen through a
''' modal frmControl picker. Apply stores the homepage, double-tap action and source under the same
''' keys the load handler reads, saves them, and closes the dialog with OK. Cancel closes it without
''' writing anything.
''' </summary>
Public Class frmSettings

    Private Sub btnSelectHomepage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectHomepage.Click

        Dim frmPageSelect As New frmControl

        frmPageSelect.PageNumber = lblHomepageValue.Text
        frmPageSelect.ShowDialog()

        lblHomepageValue.Text = frmPageSelect.PageNumber
        frmPageSelect.Dispose()

    End Sub


    Private Sub mnuApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuApply.Click

        ApplicationSettings.setSetting("homepage", lblHomepageValue.Text)
        ApplicationSettings.setSetting("doubletap", cboDoubleTap.Text)
        ApplicationSettings.setSetting("source", cboCountry.SelectedValue.ToString)

        ApplicationSettings.SaveSettings()
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lblHomepageValue.Text = ApplicationSettings.getSetting("homepage")

        'set doubletap setting
        If ApplicationSettings.getSetting("doubletap") <> "" Then
            cboDoubleTap.Text = ApplicationSettings.getSetting("doubletap")
        Else
            cboDoubleTap.Text = "No action"
        End If

        cboCountry.DisplayMember = "Text"
        cboCountry.ValueMember = "Value"
        cboCountry.DataSource = EnumToList(New TextSources)

        'set source setting.
        If ApplicationSettings.getSetting("source") <> "" Then
            cboCountry.SelectedValue = ApplicationSettings.getSetting("source")
        Else
            cboCountry.SelectedValue = TextSources.Dutch_NOS.ToString
        End If

    End Sub

    Private Function EnumToList(ByVal enumeration As System.Enum) As DataTable

        Dim dtResult As DataTable, aryItem As System.Reflection.FieldInfo()
        Dim typeEnumeration As Type, drNew As DataRow, intEnumerationTeller As Integer

        dtResult = New DataTable
        typeEnumeration = enumeration.GetType
        aryItem = typeEnumeration.GetFields(System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public)

        dtResult.Columns.Add("Text", GetType(String))
        dtResult.Columns.Add("Value", GetType(String))

        For intEnumerationTeller = 0 To aryItem.Length - 1

            drNew = dtResult.NewRow()
            drNew.Item("Text") = TextSourceToName(aryItem(intEnumerationTeller).GetValue(enumeration))
            drNew.Item("Value") = aryItem(intEnumerationTeller).GetValue(enumeration).ToString
            dtResult.Rows.Add(drNew)

        Next

        Return dtResult

    End Function

    Private Sub mnuCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCancel.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

End Class
