Imports System.IO

''' <summary>
''' The options dialog and the page-number dialog that it and the main window use.
''' </summary>
Public Class OptionsTests

    <Fact>
    Public Sub Options_SavesTheChoicesAndReloadsPage100FromTheChosenSource()
        Using frm As frmMain = ShowMain()
            Try
                ' frmSettings is answered from its own modal loop. Inside that answer, a second
                ' timer is queued for frmControl before btnSelectHomepage opens it modally over
                ' the settings dialog.
                WhenShown(Of frmSettings)(Sub(dlg)
                                              dlg.cboCountry.SelectedValue = TextSources.Italian_RAI.ToString
                                              dlg.cboDoubleTap.Text = "Navigate back"
                                              WhenShown(Of frmControl)(Sub(ctl)
                                                                           ctl.txtPageNumber.Text = "102"
                                                                           ctl.mnuOk.PerformClick()
                                                                       End Sub)
                                              dlg.btnSelectHomepage.PerformClick()
                                              dlg.mnuApply.PerformClick()
                                          End Sub)
                frm.mnuOptions.PerformClick()
                ' After Apply, the window must have swapped to an Italian_RAI provider and loaded
                ' page 100, not the chosen homepage.
                Assert.IsType(Of Italian_RAI)(Shown(frm))
                Assert.Equal(100, Shown(frm).Page)

                ' A new Settings reads Settings.xml from disk. These checks therefore show that
                ' Apply saved the choices rather than only holding them in memory.
                Dim stored As New PocketSettings.Settings
                Assert.Equal("Italian_RAI", stored.getSetting("source"))
                Assert.Equal("102", stored.getSetting("homepage"))
                Assert.Equal("Navigate back", stored.getSetting("doubletap"))
            Finally
                ' The shared settings are reset and the file is deleted even when an assertion
                ' fails, so later tests start with the default source, no homepage and no saved
                ' file.
                For Each strName As String In {"source", "homepage", "doubletap"}
                    ApplicationSettings.setSetting(strName, "")
                Next
                File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Settings.xml"))
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub PageNumberDialog_CancelKeepsTheNumberItWasGiven()
        Using dlg As New frmControl
            ' Setting PageNumber also fills the text box. Typing 5 and then cancelling must leave
            ' PageNumber at 120, because only OK copies the text back.
            dlg.PageNumber = "120"
            dlg.Show()
            Assert.Equal("120", dlg.txtPageNumber.Text)
            dlg.txtPageNumber.Text = "5"
            dlg.mnuCancel.PerformClick()
            Assert.Equal(DialogResult.Cancel, dlg.DialogResult)
            Assert.Equal("120", dlg.PageNumber)
        End Using
    End Sub

End Class
