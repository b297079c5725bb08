<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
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
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuCancel = New System.Windows.Forms.MenuItem
        Me.mnuApply = New System.Windows.Forms.MenuItem
        Me.lblHomepage = New System.Windows.Forms.Label
        Me.lblHomepageValue = New System.Windows.Forms.Label
        Me.btnSelectHomepage = New System.Windows.Forms.Button
        Me.lblOptionsHomepage = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboDoubleTap = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cboCountry = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.Add(Me.mnuCancel)
        Me.mnuMain.MenuItems.Add(Me.mnuApply)
        '
        'mnuCancel
        '
        Me.mnuCancel.Text = "Cancel"
        '
        'mnuApply
        '
        Me.mnuApply.Text = "Apply"
        '
        'lblHomepage
        '
        Me.lblHomepage.Location = New System.Drawing.Point(3, 84)
        Me.lblHomepage.Name = "lblHomepage"
        Me.lblHomepage.Size = New System.Drawing.Size(84, 20)
        Me.lblHomepage.Text = "Homepage:"
        '
        'lblHomepageValue
        '
        Me.lblHomepageValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHomepageValue.Location = New System.Drawing.Point(93, 84)
        Me.lblHomepageValue.Name = "lblHomepageValue"
        Me.lblHomepageValue.Size = New System.Drawing.Size(106, 20)
        '
        'btnSelectHomepage
        '
        Me.btnSelectHomepage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectHomepage.Location = New System.Drawing.Point(205, 84)
        Me.btnSelectHomepage.Name = "btnSelectHomepage"
        Me.btnSelectHomepage.Size = New System.Drawing.Size(32, 20)
        Me.btnSelectHomepage.TabIndex = 2
        Me.btnSelectHomepage.Text = "..."
        '
        'lblOptionsHomepage
        '
        Me.lblOptionsHomepage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOptionsHomepage.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblOptionsHomepage.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.lblOptionsHomepage.Location = New System.Drawing.Point(3, 61)
        Me.lblOptionsHomepage.Name = "lblOptionsHomepage"
        Me.lblOptionsHomepage.Size = New System.Drawing.Size(234, 20)
        Me.lblOptionsHomepage.Text = "Options"
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Location = New System.Drawing.Point(6, 81)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(234, 1)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 109)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 20)
        Me.Label1.Text = "Double tap:"
        '
        'cboDoubleTap
        '
        Me.cboDoubleTap.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboDoubleTap.Items.Add("No action")
        Me.cboDoubleTap.Items.Add("Navigate home")
        Me.cboDoubleTap.Items.Add("Navigate back")
        Me.cboDoubleTap.Items.Add("Enter pagenumber")
        Me.cboDoubleTap.Items.Add("Go to favorites")
        Me.cboDoubleTap.Items.Add("Add to favorites")
        Me.cboDoubleTap.Location = New System.Drawing.Point(93, 107)
        Me.cboDoubleTap.Name = "cboDoubleTap"
        Me.cboDoubleTap.Size = New System.Drawing.Size(144, 22)
        Me.cboDoubleTap.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label2.Location = New System.Drawing.Point(3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(234, 20)
        Me.Label2.Text = "TV Text source"
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Location = New System.Drawing.Point(3, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(234, 1)
        '
        'cboCountry
        '
        Me.cboCountry.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboCountry.Location = New System.Drawing.Point(93, 24)
        Me.cboCountry.Name = "cboCountry"
        Me.cboCountry.Size = New System.Drawing.Size(144, 22)
        Me.cboCountry.TabIndex = 17
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(3, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(84, 20)
        Me.Label5.Text = "Source:"
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.cboCountry)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboDoubleTap)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblOptionsHomepage)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnSelectHomepage)
        Me.Controls.Add(Me.lblHomepageValue)
        Me.Controls.Add(Me.lblHomepage)
        Me.KeyPreview = True
        Me.Menu = Me.mnuMain
        Me.Name = "frmSettings"
        Me.Text = "Settings"
        Me.ResumeLayout(False)

	End Sub
    Private mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuCancel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuApply As System.Windows.Forms.MenuItem
    Friend WithEvents lblHomepage As System.Windows.Forms.Label
    Friend WithEvents lblHomepageValue As System.Windows.Forms.Label
    Friend WithEvents btnSelectHomepage As System.Windows.Forms.Button
    Friend WithEvents lblOptionsHomepage As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboDoubleTap As System.Windows.Forms.ComboBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents cboCountry As System.Windows.Forms.ComboBox
	Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
