<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmControl
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mnuMain = New System.Windows.Forms.MainMenu()
        Me.mnuOk = New System.Windows.Forms.MenuItem()
        Me.mnuCancel = New System.Windows.Forms.MenuItem()
        Me.lblPageNumber = New System.Windows.Forms.Label()
        Me.txtPageNumber = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.Add(Me.mnuOk)
        Me.mnuMain.MenuItems.Add(Me.mnuCancel)
        '
        'mnuOk
        '
        Me.mnuOk.Text = "&Ok"
        '
        'mnuCancel
        '
        Me.mnuCancel.Text = "Cancel"
        '
        'lblPageNumber
        '
        Me.lblPageNumber.Location = New System.Drawing.Point(3, 7)
        Me.lblPageNumber.Name = "lblPageNumber"
        Me.lblPageNumber.Size = New System.Drawing.Size(100, 17)
        Me.lblPageNumber.Text = "Page number:"
        '
        'txtPageNumber
        '
        Me.txtPageNumber.Location = New System.Drawing.Point(108, 3)
        Me.txtPageNumber.MaxLength = 3
        Me.txtPageNumber.Name = "txtPageNumber"
        Me.txtPageNumber.Size = New System.Drawing.Size(84, 21)
        Me.txtPageNumber.TabIndex = 1
        '
        'frmControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.txtPageNumber)
        Me.Controls.Add(Me.lblPageNumber)
        Me.Menu = Me.mnuMain
        Me.Name = "frmControl"
        Me.Text = "Page number"
        Me.ResumeLayout(False)

    End Sub
    Private mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuOk As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCancel As System.Windows.Forms.MenuItem
    Friend WithEvents lblPageNumber As System.Windows.Forms.Label
    Friend WithEvents txtPageNumber As System.Windows.Forms.TextBox

End Class
