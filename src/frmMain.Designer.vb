<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.imgIcons = New System.Windows.Forms.ImageList
        Me.picPage = New System.Windows.Forms.PictureBox
        Me.ctmMain = New System.Windows.Forms.ContextMenu
        Me.mnuHome = New System.Windows.Forms.MenuItem
        Me.mnuBack = New System.Windows.Forms.MenuItem
        Me.mnuHistory = New System.Windows.Forms.MenuItem
        Me.mnuRefresh = New System.Windows.Forms.MenuItem
        Me.mnuAddToFavorites = New System.Windows.Forms.MenuItem
        Me.mnuFavorites = New System.Windows.Forms.MenuItem
        Me.mnuNavigate = New System.Windows.Forms.MenuItem
        Me.mnuEnterPage = New System.Windows.Forms.MenuItem
        Me.mnuSep003 = New System.Windows.Forms.MenuItem
        Me.mnuPreviousSubPage = New System.Windows.Forms.MenuItem
        Me.mnuNextSubPage = New System.Windows.Forms.MenuItem
        Me.mnuSep004 = New System.Windows.Forms.MenuItem
        Me.mnuPreviousPage = New System.Windows.Forms.MenuItem
        Me.mnuNextPage = New System.Windows.Forms.MenuItem
        Me.mnuSep002 = New System.Windows.Forms.MenuItem
        Me.mnuOptions = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.mnuSep001 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuButton1 = New System.Windows.Forms.MenuItem
        Me.mnuButton2 = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'imgIcons
        '
        Me.imgIcons.Images.Clear()
        Me.imgIcons.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Icon))
        Me.imgIcons.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Icon))
        Me.imgIcons.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Icon))
        Me.imgIcons.Images.Add(CType(resources.GetObject("resource3"), System.Drawing.Icon))
        Me.imgIcons.Images.Add(CType(resources.GetObject("resource4"), System.Drawing.Icon))
        Me.imgIcons.Images.Add(CType(resources.GetObject("resource5"), System.Drawing.Icon))
        Me.imgIcons.Images.Add(CType(resources.GetObject("resource6"), System.Drawing.Icon))
        Me.imgIcons.Images.Add(CType(resources.GetObject("resource7"), System.Drawing.Icon))
        Me.imgIcons.Images.Add(CType(resources.GetObject("resource8"), System.Drawing.Icon))
        '
        'picPage
        '
        Me.picPage.ContextMenu = Me.ctmMain
        Me.picPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picPage.Location = New System.Drawing.Point(0, 0)
        Me.picPage.Name = "picPage"
        Me.picPage.Size = New System.Drawing.Size(240, 268)
        '
        'ctmMain
        '
        Me.ctmMain.MenuItems.Add(Me.mnuHome)
        Me.ctmMain.MenuItems.Add(Me.mnuBack)
        Me.ctmMain.MenuItems.Add(Me.mnuHistory)
        Me.ctmMain.MenuItems.Add(Me.mnuRefresh)
        Me.ctmMain.MenuItems.Add(Me.mnuAddToFavorites)
        Me.ctmMain.MenuItems.Add(Me.mnuFavorites)
        Me.ctmMain.MenuItems.Add(Me.mnuNavigate)
        Me.ctmMain.MenuItems.Add(Me.mnuSep002)
        Me.ctmMain.MenuItems.Add(Me.mnuOptions)
        Me.ctmMain.MenuItems.Add(Me.mnuAbout)
        Me.ctmMain.MenuItems.Add(Me.mnuSep001)
        Me.ctmMain.MenuItems.Add(Me.mnuExit)
        '
        'mnuHome
        '
        Me.mnuHome.Text = "Home"
        '
        'mnuBack
        '
        Me.mnuBack.Text = "Back"
        '
        'mnuHistory
        '
        Me.mnuHistory.Text = "History"
        '
        'mnuRefresh
        '
        Me.mnuRefresh.Text = "Refresh"
        '
        'mnuAddToFavorites
        '
        Me.mnuAddToFavorites.Text = "Add to favorites"
        '
        'mnuFavorites
        '
        Me.mnuFavorites.Text = "Favorites"
        '
        'mnuNavigate
        '
        Me.mnuNavigate.MenuItems.Add(Me.mnuEnterPage)
        Me.mnuNavigate.MenuItems.Add(Me.mnuSep003)
        Me.mnuNavigate.MenuItems.Add(Me.mnuPreviousSubPage)
        Me.mnuNavigate.MenuItems.Add(Me.mnuNextSubPage)
        Me.mnuNavigate.MenuItems.Add(Me.mnuSep004)
        Me.mnuNavigate.MenuItems.Add(Me.mnuPreviousPage)
        Me.mnuNavigate.MenuItems.Add(Me.mnuNextPage)
        Me.mnuNavigate.Text = "Navigate"
        '
        'mnuEnterPage
        '
        Me.mnuEnterPage.Text = "Enter page"
        '
        'mnuSep003
        '
        Me.mnuSep003.Text = "-"
        '
        'mnuPreviousSubPage
        '
        Me.mnuPreviousSubPage.Text = "Previous subpage"
        '
        'mnuNextSubPage
        '
        Me.mnuNextSubPage.Text = "Next subpage"
        '
        'mnuSep004
        '
        Me.mnuSep004.Text = "-"
        '
        'mnuPreviousPage
        '
        Me.mnuPreviousPage.Text = "Previous page"
        '
        'mnuNextPage
        '
        Me.mnuNextPage.Text = "Next page"
        '
        'mnuSep002
        '
        Me.mnuSep002.Text = "-"
        '
        'mnuOptions
        '
        Me.mnuOptions.Text = "Options"
        '
        'mnuAbout
        '
        Me.mnuAbout.Text = "About"
        '
        'mnuSep001
        '
        Me.mnuSep001.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Text = "Exit"
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.Add(Me.mnuButton1)
        Me.mnuMain.MenuItems.Add(Me.mnuButton2)
        '
        'mnuButton1
        '
        Me.mnuButton1.Text = "Button 1"
        '
        'mnuButton2
        '
        Me.mnuButton2.Text = "Button 2"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.picPage)
        Me.Menu = Me.mnuMain
        Me.Name = "frmMain"
        Me.Text = "PocketText"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents imgIcons As System.Windows.Forms.ImageList
    Friend WithEvents picPage As System.Windows.Forms.PictureBox
    Friend WithEvents ctmMain As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep002 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHome As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRefresh As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFavorites As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNavigate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep001 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEnterPage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep003 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPreviousSubPage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNextSubPage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep004 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPreviousPage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNextPage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuButton1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuButton2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddToFavorites As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBack As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHistory As System.Windows.Forms.MenuItem

End Class
