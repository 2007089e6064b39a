<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSaveReport
    Inherits RTLForm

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
        Me.ucDI5CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlTopBarBottom = New System.Windows.Forms.Panel
        Me.ucDI5NavigationBar = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlMain = New RTLPanel
        Me.pnlFileDetails = New RTLPanel
        Me.pnlFileBottom = New RTLPanel
        Me.lstfiles = New System.Windows.Forms.ListBox
        Me.pnlFileTop = New RTLPanel
        Me.lblPresentationName = New System.Windows.Forms.Label
        Me.txtFileName = New System.Windows.Forms.TextBox
        Me.PnlSelectPath = New RTLPanel
        Me.txtGalleryLocation = New System.Windows.Forms.TextBox
        Me.lblGalleryLocation = New System.Windows.Forms.Label
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.pnlTopToolbar = New RTLPanel
        Me.ucDI5ToolBar = New DI5_ToolBar.DI5_ToolBar
        Me.pnlCenter = New RTLPanel
        Me.pnlMain.SuspendLayout()
        Me.pnlFileDetails.SuspendLayout()
        Me.pnlFileBottom.SuspendLayout()
        Me.pnlFileTop.SuspendLayout()
        Me.PnlSelectPath.SuspendLayout()
        Me.pnlTopToolbar.SuspendLayout()
        Me.pnlCenter.SuspendLayout()
        Me.SuspendLayout()
        '
        'ucDI5CaptionBar
        '
        Me.ucDI5CaptionBar.BackColor = System.Drawing.Color.White
        Me.ucDI5CaptionBar.diprop_CaptionLeft = ""
        Me.ucDI5CaptionBar.diprop_CaptionRight = ""
        Me.ucDI5CaptionBar.diprop_RTL = False
        Me.ucDI5CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.ucDI5CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.ucDI5CaptionBar.Name = "ucDI5CaptionBar"
        Me.ucDI5CaptionBar.Size = New System.Drawing.Size(647, 27)
        Me.ucDI5CaptionBar.TabIndex = 38
        '
        'pnlTopBarBottom
        '
        Me.pnlTopBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTopBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTopBarBottom.Location = New System.Drawing.Point(0, 20)
        Me.pnlTopBarBottom.Name = "pnlTopBarBottom"
        Me.pnlTopBarBottom.Size = New System.Drawing.Size(647, 1)
        Me.pnlTopBarBottom.TabIndex = 36
        '
        'ucDI5NavigationBar
        '
        Me.ucDI5NavigationBar.BackColor = System.Drawing.Color.White
        Me.ucDI5NavigationBar.diprop_BackText = "Back"
        Me.ucDI5NavigationBar.diprop_ButtonWidthMin = 64
        Me.ucDI5NavigationBar.diprop_CancelText = "Cancel"
        Me.ucDI5NavigationBar.diprop_FinishText = "Finish"
        Me.ucDI5NavigationBar.diprop_GotoText = "Goto"
        Me.ucDI5NavigationBar.diprop_NextText = "Next"
        Me.ucDI5NavigationBar.diprop_RTL = False
        Me.ucDI5NavigationBar.diprop_SelectedItem = Nothing
        Me.ucDI5NavigationBar.diprop_SetForms = Nothing
        Me.ucDI5NavigationBar.diprop_ShowtoolTip = True
        Me.ucDI5NavigationBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ucDI5NavigationBar.Location = New System.Drawing.Point(0, 484)
        Me.ucDI5NavigationBar.Name = "ucDI5NavigationBar"
        Me.ucDI5NavigationBar.Size = New System.Drawing.Size(647, 48)
        Me.ucDI5NavigationBar.TabIndex = 35
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.White
        Me.pnlMain.Controls.Add(Me.pnlFileDetails)
        Me.pnlMain.Controls.Add(Me.PnlSelectPath)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(647, 439)
        Me.pnlMain.TabIndex = 36
        '
        'pnlFileDetails
        '
        Me.pnlFileDetails.Controls.Add(Me.pnlFileBottom)
        Me.pnlFileDetails.Controls.Add(Me.pnlFileTop)
        Me.pnlFileDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFileDetails.Location = New System.Drawing.Point(0, 66)
        Me.pnlFileDetails.Name = "pnlFileDetails"
        Me.pnlFileDetails.Size = New System.Drawing.Size(647, 373)
        Me.pnlFileDetails.TabIndex = 33
        '
        'pnlFileBottom
        '
        Me.pnlFileBottom.Controls.Add(Me.lstfiles)
        Me.pnlFileBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFileBottom.Location = New System.Drawing.Point(0, 53)
        Me.pnlFileBottom.Name = "pnlFileBottom"
        Me.pnlFileBottom.Size = New System.Drawing.Size(647, 320)
        Me.pnlFileBottom.TabIndex = 37
        '
        'lstfiles
        '
        Me.lstfiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstfiles.FormattingEnabled = True
        Me.lstfiles.Location = New System.Drawing.Point(12, 6)
        Me.lstfiles.Name = "lstfiles"
        Me.lstfiles.Size = New System.Drawing.Size(603, 303)
        Me.lstfiles.TabIndex = 0
        '
        'pnlFileTop
        '
        Me.pnlFileTop.Controls.Add(Me.lblPresentationName)
        Me.pnlFileTop.Controls.Add(Me.txtFileName)
        Me.pnlFileTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFileTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlFileTop.Name = "pnlFileTop"
        Me.pnlFileTop.Size = New System.Drawing.Size(647, 53)
        Me.pnlFileTop.TabIndex = 36
        '
        'lblPresentationName
        '
        Me.lblPresentationName.AutoSize = True
        Me.lblPresentationName.Location = New System.Drawing.Point(9, 3)
        Me.lblPresentationName.Name = "lblPresentationName"
        Me.lblPresentationName.Size = New System.Drawing.Size(97, 13)
        Me.lblPresentationName.TabIndex = 33
        Me.lblPresentationName.Text = "Presentation Name"
        '
        'txtFileName
        '
        Me.txtFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFileName.Location = New System.Drawing.Point(12, 24)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(603, 20)
        Me.txtFileName.TabIndex = 34
        '
        'PnlSelectPath
        '
        Me.PnlSelectPath.Controls.Add(Me.txtGalleryLocation)
        Me.PnlSelectPath.Controls.Add(Me.lblGalleryLocation)
        Me.PnlSelectPath.Controls.Add(Me.btnBrowse)
        Me.PnlSelectPath.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlSelectPath.Location = New System.Drawing.Point(0, 0)
        Me.PnlSelectPath.Name = "PnlSelectPath"
        Me.PnlSelectPath.Size = New System.Drawing.Size(647, 66)
        Me.PnlSelectPath.TabIndex = 32
        '
        'txtGalleryLocation
        '
        Me.txtGalleryLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGalleryLocation.Location = New System.Drawing.Point(12, 39)
        Me.txtGalleryLocation.Name = "txtGalleryLocation"
        Me.txtGalleryLocation.Size = New System.Drawing.Size(603, 20)
        Me.txtGalleryLocation.TabIndex = 35
        '
        'lblGalleryLocation
        '
        Me.lblGalleryLocation.AutoSize = True
        Me.lblGalleryLocation.Location = New System.Drawing.Point(12, 9)
        Me.lblGalleryLocation.Name = "lblGalleryLocation"
        Me.lblGalleryLocation.Size = New System.Drawing.Size(83, 13)
        Me.lblGalleryLocation.TabIndex = 32
        Me.lblGalleryLocation.Text = "Gallery Location"
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.Location = New System.Drawing.Point(617, 39)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(25, 21)
        Me.btnBrowse.TabIndex = 31
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = False
        '
        'pnlTopToolbar
        '
        Me.pnlTopToolbar.Controls.Add(Me.ucDI5ToolBar)
        Me.pnlTopToolbar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopToolbar.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopToolbar.Name = "pnlTopToolbar"
        Me.pnlTopToolbar.Size = New System.Drawing.Size(647, 45)
        Me.pnlTopToolbar.TabIndex = 37
        '
        'ucDI5ToolBar
        '
        Me.ucDI5ToolBar.BackColor = System.Drawing.Color.White
        Me.ucDI5ToolBar.diprop_BackColor = System.Drawing.Color.WhiteSmoke
        Me.ucDI5ToolBar.diprop_BigToolBar = False
        Me.ucDI5ToolBar.diprop_HorizontalSpacing = 1
        Me.ucDI5ToolBar.diprop_RTL = False
        Me.ucDI5ToolBar.diprop_SearchValue = ""
        Me.ucDI5ToolBar.diprop_ShowToolTips = True
        Me.ucDI5ToolBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucDI5ToolBar.Location = New System.Drawing.Point(0, 0)
        Me.ucDI5ToolBar.Name = "ucDI5ToolBar"
        Me.ucDI5ToolBar.Size = New System.Drawing.Size(647, 45)
        Me.ucDI5ToolBar.TabIndex = 55
        '
        'pnlCenter
        '
        Me.pnlCenter.Controls.Add(Me.pnlMain)
        Me.pnlCenter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCenter.Location = New System.Drawing.Point(0, 45)
        Me.pnlCenter.Name = "pnlCenter"
        Me.pnlCenter.Size = New System.Drawing.Size(647, 439)
        Me.pnlCenter.TabIndex = 38
        '
        'frmSaveReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(647, 532)
        Me.Controls.Add(Me.pnlCenter)
        Me.Controls.Add(Me.pnlTopToolbar)
        Me.Controls.Add(Me.ucDI5NavigationBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmSaveReport"
        Me.Text = "frmTimePeriod"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlFileDetails.ResumeLayout(False)
        Me.pnlFileBottom.ResumeLayout(False)
        Me.pnlFileTop.ResumeLayout(False)
        Me.pnlFileTop.PerformLayout()
        Me.PnlSelectPath.ResumeLayout(False)
        Me.PnlSelectPath.PerformLayout()
        Me.pnlTopToolbar.ResumeLayout(False)
        Me.pnlCenter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ucDI5CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlTopBarBottom As System.Windows.Forms.Panel
    Friend WithEvents ucDI5NavigationBar As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlMain As RTLPanel
    Friend WithEvents pnlFileDetails As RTLPanel
    Friend WithEvents PnlSelectPath As RTLPanel
    Friend WithEvents lblGalleryLocation As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents lblPresentationName As System.Windows.Forms.Label
    Friend WithEvents pnlFileBottom As RTLPanel
    Friend WithEvents pnlFileTop As RTLPanel
    Friend WithEvents txtGalleryLocation As System.Windows.Forms.TextBox
    Friend WithEvents lstfiles As System.Windows.Forms.ListBox
    Friend WithEvents pnlTopToolbar As RTLPanel
    Friend WithEvents ucDI5ToolBar As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents pnlCenter As RTLPanel
End Class
