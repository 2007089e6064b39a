Partial Class frmMain
	Inherits System.Windows.Forms.Form
	
	'Form overrides dispose to clean up the component list.
	Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	'Required by the Windows Form Designer
	Private components As ComponentModel.IContainer
	
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
    Friend WithEvents tmrStatusBar As System.Windows.Forms.Timer
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMenu As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents imgIUS As System.Windows.Forms.ImageList
    Friend WithEvents imgLst_16x16 As System.Windows.Forms.ImageList
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.tmrStatusBar = New System.Windows.Forms.Timer(Me.components)
        Me.mnuMenu = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem()
        Me.mnuExit = New System.Windows.Forms.MenuItem()
        Me.imgIUS = New System.Windows.Forms.ImageList(Me.components)
        Me.imgLst_16x16 = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'mnuMenu
        '
        Me.mnuMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 0
        Me.mnuExit.Text = "E&xit"
        '
        'imgIUS
        '
        Me.imgIUS.ImageStream = CType(resources.GetObject("imgIUS.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgIUS.TransparentColor = System.Drawing.Color.Transparent
        Me.imgIUS.Images.SetKeyName(0, "")
        Me.imgIUS.Images.SetKeyName(1, "")
        Me.imgIUS.Images.SetKeyName(2, "")
        Me.imgIUS.Images.SetKeyName(3, "")
        Me.imgIUS.Images.SetKeyName(4, "")
        Me.imgIUS.Images.SetKeyName(5, "")
        Me.imgIUS.Images.SetKeyName(6, "")
        Me.imgIUS.Images.SetKeyName(7, "")
        '
        'imgLst_16x16
        '
        Me.imgLst_16x16.ImageStream = CType(resources.GetObject("imgLst_16x16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgLst_16x16.TransparentColor = System.Drawing.Color.Transparent
        Me.imgLst_16x16.Images.SetKeyName(0, "")
        Me.imgLst_16x16.Images.SetKeyName(1, "")
        Me.imgLst_16x16.Images.SetKeyName(2, "")
        Me.imgLst_16x16.Images.SetKeyName(3, "")
        Me.imgLst_16x16.Images.SetKeyName(4, "")
        Me.imgLst_16x16.Images.SetKeyName(5, "")
        Me.imgLst_16x16.Images.SetKeyName(6, "")
        Me.imgLst_16x16.Images.SetKeyName(7, "")
        Me.imgLst_16x16.Images.SetKeyName(8, "")
        Me.imgLst_16x16.Images.SetKeyName(9, "")
        Me.imgLst_16x16.Images.SetKeyName(10, "")
        Me.imgLst_16x16.Images.SetKeyName(11, "")
        Me.imgLst_16x16.Images.SetKeyName(12, "")
        Me.imgLst_16x16.Images.SetKeyName(13, "")
        Me.imgLst_16x16.Images.SetKeyName(14, "")
        Me.imgLst_16x16.Images.SetKeyName(15, "")
        Me.imgLst_16x16.Images.SetKeyName(16, "")
        Me.imgLst_16x16.Images.SetKeyName(17, "")
        Me.imgLst_16x16.Images.SetKeyName(18, "")
        Me.imgLst_16x16.Images.SetKeyName(19, "Footnote_red.gif")
        Me.imgLst_16x16.Images.SetKeyName(20, "Footnote_black.gif")
        Me.imgLst_16x16.Images.SetKeyName(21, "Footnote_both.gif")
        Me.imgLst_16x16.Images.SetKeyName(22, "pin_vertical.gif")
        Me.imgLst_16x16.Images.SetKeyName(23, "pin_horizontal.gif")
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(472, 390)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Menu = Me.mnuMenu
        Me.Name = "frmMain"
        Me.Text = "MDG Report"
        Me.ResumeLayout(False)

    End Sub
End Class
