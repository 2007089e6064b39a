<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMDGReport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMDGReport))
        Me.ucDI5CaptionBar = New DI5_CaptionBar.DI5_CaptionBar()
        Me.pnlTopBarBottom = New System.Windows.Forms.Panel()
        Me.pnlMainTop = New RTLPanel()
        Me.fraExcel = New System.Windows.Forms.GroupBox()
        Me.swf_new = New AxShockwaveFlashObjects.AxShockwaveFlash()
        Me.pnlMainBottom = New RTLPanel()
        Me.btnSaveReport = New System.Windows.Forms.Button()
        Me.ucDI5NavigationBar = New DI5_NavigationBar.DI5_NavigationBar()
        Me.pnlMainTop.SuspendLayout()
        Me.fraExcel.SuspendLayout()
        CType(Me.swf_new, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMainBottom.SuspendLayout()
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
        'pnlMainTop
        '
        Me.pnlMainTop.BackColor = System.Drawing.Color.White
        Me.pnlMainTop.Controls.Add(Me.fraExcel)
        Me.pnlMainTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMainTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlMainTop.Name = "pnlMainTop"
        Me.pnlMainTop.Size = New System.Drawing.Size(647, 486)
        Me.pnlMainTop.TabIndex = 1
        '
        'fraExcel
        '
        Me.fraExcel.Controls.Add(Me.swf_new)
        Me.fraExcel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraExcel.Location = New System.Drawing.Point(0, 0)
        Me.fraExcel.Name = "fraExcel"
        Me.fraExcel.Size = New System.Drawing.Size(647, 486)
        Me.fraExcel.TabIndex = 4
        Me.fraExcel.TabStop = False
        '
        'swf_new
        '
        Me.swf_new.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.swf_new.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.swf_new.Enabled = True
        Me.swf_new.Location = New System.Drawing.Point(88, 44)
        Me.swf_new.Name = "swf_new"
        Me.swf_new.OcxState = CType(resources.GetObject("swf_new.OcxState"), System.Windows.Forms.AxHost.State)
        Me.swf_new.Size = New System.Drawing.Size(264, 323)
        Me.swf_new.TabIndex = 9
        '
        'pnlMainBottom
        '
        Me.pnlMainBottom.Controls.Add(Me.btnSaveReport)
        Me.pnlMainBottom.Controls.Add(Me.ucDI5NavigationBar)
        Me.pnlMainBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlMainBottom.Location = New System.Drawing.Point(0, 486)
        Me.pnlMainBottom.Name = "pnlMainBottom"
        Me.pnlMainBottom.Size = New System.Drawing.Size(647, 46)
        Me.pnlMainBottom.TabIndex = 0
        '
        'btnSaveReport
        '
        Me.btnSaveReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSaveReport.Location = New System.Drawing.Point(12, 11)
        Me.btnSaveReport.Name = "btnSaveReport"
        Me.btnSaveReport.Size = New System.Drawing.Size(75, 23)
        Me.btnSaveReport.TabIndex = 44
        Me.btnSaveReport.Text = "Save Report"
        Me.btnSaveReport.UseVisualStyleBackColor = True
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
        Me.ucDI5NavigationBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucDI5NavigationBar.Location = New System.Drawing.Point(0, 0)
        Me.ucDI5NavigationBar.Name = "ucDI5NavigationBar"
        Me.ucDI5NavigationBar.Size = New System.Drawing.Size(647, 46)
        Me.ucDI5NavigationBar.TabIndex = 37
        '
        'frmMDGReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(647, 532)
        Me.Controls.Add(Me.pnlMainTop)
        Me.Controls.Add(Me.pnlMainBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmMDGReport"
        Me.Text = "frmPARReport"
        Me.pnlMainTop.ResumeLayout(False)
        Me.fraExcel.ResumeLayout(False)
        CType(Me.swf_new, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMainBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ucDI5CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlTopBarBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlMainBottom As RTLPanel
    Friend WithEvents btnSaveReport As System.Windows.Forms.Button
    Friend WithEvents ucDI5NavigationBar As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlMainTop As RTLPanel
    Friend WithEvents fraExcel As System.Windows.Forms.GroupBox
    Friend WithEvents swf_new As AxShockwaveFlashObjects.AxShockwaveFlash
End Class
