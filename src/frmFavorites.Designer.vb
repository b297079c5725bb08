<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmFavorites
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private mnuMain As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mnuMain = New System.Windows.Forms.MainMenu()
        Me.mnuOk = New System.Windows.Forms.MenuItem()
        Me.mnuMenu = New System.Windows.Forms.MenuItem()
        Me.mnuAddFavorite = New System.Windows.Forms.MenuItem()
        Me.mnuRemoveFavorite = New System.Windows.Forms.MenuItem()
        Me.mnuSep01 = New System.Windows.Forms.MenuItem()
        Me.mnuCancel = New System.Windows.Forms.MenuItem()
        Me.lstFavorites = New System.Windows.Forms.ListBox()
        Me.mnuRemoveAll = New System.Windows.Forms.MenuItem()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.Add(Me.mnuOk)
        Me.mnuMain.MenuItems.Add(Me.mnuMenu)
        '
        'mnuOk
        '
        Me.mnuOk.Text = "Ok"
        '
        'mnuMenu
        '
        Me.mnuMenu.MenuItems.Add(Me.mnuAddFavorite)
        Me.mnuMenu.MenuItems.Add(Me.mnuRemoveFavorite)
        Me.mnuMenu.MenuItems.Add(Me.mnuRemoveAll)
        Me.mnuMenu.MenuItems.Add(Me.mnuSep01)
        Me.mnuMenu.MenuItems.Add(Me.mnuCancel)
        Me.mnuMenu.Text = "Menu"
        '
        'mnuAddFavorite
        '
        Me.mnuAddFavorite.Text = "Add new favorite"
        '
        'mnuRemoveFavorite
        '
        Me.mnuRemoveFavorite.Text = "Remove"
        '
        'mnuSep01
        '
        Me.mnuSep01.Text = "-"
        '
        'mnuCancel
        '
        Me.mnuCancel.Text = "Cancel"
        '
        'lstFavorites
        '
        Me.lstFavorites.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstFavorites.Location = New System.Drawing.Point(0, 0)
        Me.lstFavorites.Name = "lstFavorites"
        Me.lstFavorites.Size = New System.Drawing.Size(240, 268)
        Me.lstFavorites.TabIndex = 0
        '
        'mnuRemoveAll
        '
        Me.mnuRemoveAll.Text = "Remove all"
        '
        'frmFavorites
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.lstFavorites)
        Me.Menu = Me.mnuMain
        Me.Name = "frmFavorites"
        Me.Text = "Favorites"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mnuOk As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMenu As System.Windows.Forms.MenuItem
    Friend WithEvents lstFavorites As System.Windows.Forms.ListBox
    Friend WithEvents mnuCancel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRemoveFavorite As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddFavorite As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep01 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRemoveAll As System.Windows.Forms.MenuItem

End Class
