Partial Class frmInformation
    Inherits RTLForm

    'Form overrides dispose to clean up the component list.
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

    Friend WithEvents TabInformation As RTLTabControl
    Friend WithEvents tabInd As RTLTabPage
    Friend WithEvents tabArea As RTLTabPage
    Friend WithEvents tabSource As RTLTabPage
    Friend WithEvents pnlIndHead As RTLPanel
    Friend WithEvents pnlAreaHead As RTLPanel
    Friend WithEvents pnlSrcHead As RTLPanel
    Friend WithEvents lblIndName As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdPrintAll As System.Windows.Forms.Button
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents lblSrcName As System.Windows.Forms.Label
    Friend WithEvents lblAreaPathVal As System.Windows.Forms.Label
    Friend WithEvents lblAreaName As System.Windows.Forms.Label
    Friend WithEvents pnlIndInfo As RTLPanel
    Friend WithEvents picMap As System.Windows.Forms.PictureBox
    Friend WithEvents WBInfo As AxSHDocVw.AxWebBrowser
    Friend WithEvents pnlAreaInfo As System.Windows.Forms.Panel
    Friend WithEvents pnlSrcInfo As System.Windows.Forms.Panel
    Friend WithEvents PnlRTF As System.Windows.Forms.Panel
    Friend WithEvents rtbinfo As System.Windows.Forms.RichTextBox
    Friend WithEvents pnlRTFTop As System.Windows.Forms.Panel
    Friend WithEvents lblInformation As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInformation))
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdPrintAll = New System.Windows.Forms.Button
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.TabInformation = New RTLTabControl
        Me.tabInd = New RTLTabPage
        Me.pnlIndInfo = New RTLPanel
        Me.WBInfo = New AxSHDocVw.AxWebBrowser
        Me.pnlIndHead = New RTLPanel
        Me.lblIndName = New System.Windows.Forms.Label
        Me.tabArea = New RTLTabPage
        Me.pnlAreaInfo = New System.Windows.Forms.Panel
        Me.pnlAreaHead = New RTLPanel
        Me.picMap = New System.Windows.Forms.PictureBox
        Me.lblAreaPathVal = New System.Windows.Forms.Label
        Me.lblAreaName = New System.Windows.Forms.Label
        Me.tabSource = New RTLTabPage
        Me.pnlSrcInfo = New System.Windows.Forms.Panel
        Me.pnlSrcHead = New RTLPanel
        Me.lblSrcName = New System.Windows.Forms.Label
        Me.PnlRTF = New System.Windows.Forms.Panel
        Me.rtbinfo = New System.Windows.Forms.RichTextBox
        Me.pnlRTFTop = New System.Windows.Forms.Panel
        Me.lblInformation = New System.Windows.Forms.Label
        Me.TabInformation.SuspendLayout()
        Me.tabInd.SuspendLayout()
        Me.pnlIndInfo.SuspendLayout()
        CType(Me.WBInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlIndHead.SuspendLayout()
        Me.tabArea.SuspendLayout()
        Me.pnlAreaHead.SuspendLayout()
        CType(Me.picMap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSource.SuspendLayout()
        Me.pnlSrcHead.SuspendLayout()
        Me.PnlRTF.SuspendLayout()
        Me.pnlRTFTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.Location = New System.Drawing.Point(400, 392)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(73, 21)
        Me.cmdOK.TabIndex = 11
        Me.cmdOK.Text = "OK"
        '
        'cmdPrintAll
        '
        Me.cmdPrintAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdPrintAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdPrintAll.Location = New System.Drawing.Point(101, 392)
        Me.cmdPrintAll.Name = "cmdPrintAll"
        Me.cmdPrintAll.Size = New System.Drawing.Size(73, 21)
        Me.cmdPrintAll.TabIndex = 10
        Me.cmdPrintAll.Text = "Print All"
        Me.cmdPrintAll.Visible = False
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdPrint.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdPrint.Location = New System.Drawing.Point(21, 392)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(73, 21)
        Me.cmdPrint.TabIndex = 9
        Me.cmdPrint.Text = "Print"
        '
        'TabInformation
        '
        Me.TabInformation.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabInformation.Controls.Add(Me.tabInd)
        Me.TabInformation.Controls.Add(Me.tabArea)
        Me.TabInformation.Controls.Add(Me.tabSource)
        Me.TabInformation.Location = New System.Drawing.Point(16, 16)
        Me.TabInformation.Name = "TabInformation"
        Me.TabInformation.SelectedIndex = 0
        Me.TabInformation.Size = New System.Drawing.Size(457, 365)
        Me.TabInformation.TabIndex = 12
        '
        'tabInd
        '
        Me.tabInd.Controls.Add(Me.pnlIndInfo)
        Me.tabInd.Controls.Add(Me.pnlIndHead)
        Me.tabInd.Location = New System.Drawing.Point(4, 22)
        Me.tabInd.Name = "tabInd"
        Me.tabInd.Size = New System.Drawing.Size(449, 339)
        Me.tabInd.TabIndex = 0
        Me.tabInd.Text = "Indicator"
        '
        'pnlIndInfo
        '
        Me.pnlIndInfo.Controls.Add(Me.WBInfo)
        Me.pnlIndInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlIndInfo.Location = New System.Drawing.Point(0, 64)
        Me.pnlIndInfo.Name = "pnlIndInfo"
        Me.pnlIndInfo.Size = New System.Drawing.Size(449, 275)
        Me.pnlIndInfo.TabIndex = 1
        '
        'WBInfo
        '
        Me.WBInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WBInfo.Enabled = True
        Me.WBInfo.Location = New System.Drawing.Point(0, 0)
        Me.WBInfo.OcxState = CType(resources.GetObject("WBInfo.OcxState"), System.Windows.Forms.AxHost.State)
        Me.WBInfo.Size = New System.Drawing.Size(449, 275)
        Me.WBInfo.TabIndex = 13
        '
        'pnlIndHead
        '
        Me.pnlIndHead.AutoScroll = True
        Me.pnlIndHead.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.pnlIndHead.Controls.Add(Me.lblIndName)
        Me.pnlIndHead.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlIndHead.Location = New System.Drawing.Point(0, 0)
        Me.pnlIndHead.Name = "pnlIndHead"
        Me.pnlIndHead.Size = New System.Drawing.Size(449, 64)
        Me.pnlIndHead.TabIndex = 0
        '
        'lblIndName
        '
        Me.lblIndName.BackColor = System.Drawing.Color.Transparent
        Me.lblIndName.Location = New System.Drawing.Point(9, 8)
        Me.lblIndName.Name = "lblIndName"
        Me.lblIndName.Size = New System.Drawing.Size(432, 48)
        Me.lblIndName.TabIndex = 0
        Me.lblIndName.Text = "# IndName"
        '
        'tabArea
        '
        Me.tabArea.Controls.Add(Me.pnlAreaInfo)
        Me.tabArea.Controls.Add(Me.pnlAreaHead)
        Me.tabArea.Location = New System.Drawing.Point(4, 22)
        Me.tabArea.Name = "tabArea"
        Me.tabArea.Size = New System.Drawing.Size(449, 339)
        Me.tabArea.TabIndex = 1
        Me.tabArea.Text = "Area"
        '
        'pnlAreaInfo
        '
        Me.pnlAreaInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAreaInfo.Location = New System.Drawing.Point(0, 72)
        Me.pnlAreaInfo.Name = "pnlAreaInfo"
        Me.pnlAreaInfo.Size = New System.Drawing.Size(449, 267)
        Me.pnlAreaInfo.TabIndex = 3
        '
        'pnlAreaHead
        '
        Me.pnlAreaHead.AutoScroll = True
        Me.pnlAreaHead.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.pnlAreaHead.Controls.Add(Me.picMap)
        Me.pnlAreaHead.Controls.Add(Me.lblAreaPathVal)
        Me.pnlAreaHead.Controls.Add(Me.lblAreaName)
        Me.pnlAreaHead.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAreaHead.Location = New System.Drawing.Point(0, 0)
        Me.pnlAreaHead.Name = "pnlAreaHead"
        Me.pnlAreaHead.Size = New System.Drawing.Size(449, 72)
        Me.pnlAreaHead.TabIndex = 2
        '
        'picMap
        '
        Me.picMap.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picMap.Location = New System.Drawing.Point(347, 8)
        Me.picMap.Name = "picMap"
        Me.picMap.Size = New System.Drawing.Size(88, 56)
        Me.picMap.TabIndex = 3
        Me.picMap.TabStop = False
        '
        'lblAreaPathVal
        '
        Me.lblAreaPathVal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAreaPathVal.Location = New System.Drawing.Point(8, 32)
        Me.lblAreaPathVal.Name = "lblAreaPathVal"
        Me.lblAreaPathVal.Size = New System.Drawing.Size(324, 32)
        Me.lblAreaPathVal.TabIndex = 2
        Me.lblAreaPathVal.Text = "# AreaPath"
        '
        'lblAreaName
        '
        Me.lblAreaName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAreaName.Location = New System.Drawing.Point(8, 8)
        Me.lblAreaName.Name = "lblAreaName"
        Me.lblAreaName.Size = New System.Drawing.Size(324, 16)
        Me.lblAreaName.TabIndex = 0
        Me.lblAreaName.Text = "# Area Name"
        Me.lblAreaName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabSource
        '
        Me.tabSource.Controls.Add(Me.pnlSrcInfo)
        Me.tabSource.Controls.Add(Me.pnlSrcHead)
        Me.tabSource.Location = New System.Drawing.Point(4, 22)
        Me.tabSource.Name = "tabSource"
        Me.tabSource.Size = New System.Drawing.Size(449, 339)
        Me.tabSource.TabIndex = 2
        Me.tabSource.Text = "Source"
        '
        'pnlSrcInfo
        '
        Me.pnlSrcInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSrcInfo.Location = New System.Drawing.Point(0, 72)
        Me.pnlSrcInfo.Name = "pnlSrcInfo"
        Me.pnlSrcInfo.Size = New System.Drawing.Size(449, 267)
        Me.pnlSrcInfo.TabIndex = 3
        '
        'pnlSrcHead
        '
        Me.pnlSrcHead.AutoScroll = True
        Me.pnlSrcHead.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.pnlSrcHead.Controls.Add(Me.lblSrcName)
        Me.pnlSrcHead.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSrcHead.Location = New System.Drawing.Point(0, 0)
        Me.pnlSrcHead.Name = "pnlSrcHead"
        Me.pnlSrcHead.Size = New System.Drawing.Size(449, 72)
        Me.pnlSrcHead.TabIndex = 2
        '
        'lblSrcName
        '
        Me.lblSrcName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSrcName.Location = New System.Drawing.Point(3, 8)
        Me.lblSrcName.Name = "lblSrcName"
        Me.lblSrcName.Size = New System.Drawing.Size(432, 56)
        Me.lblSrcName.TabIndex = 0
        Me.lblSrcName.Text = "# Src Name"
        '
        'PnlRTF
        '
        Me.PnlRTF.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlRTF.Controls.Add(Me.rtbinfo)
        Me.PnlRTF.Controls.Add(Me.pnlRTFTop)
        Me.PnlRTF.Location = New System.Drawing.Point(16, 16)
        Me.PnlRTF.Name = "PnlRTF"
        Me.PnlRTF.Size = New System.Drawing.Size(456, 368)
        Me.PnlRTF.TabIndex = 13
        Me.PnlRTF.Visible = False
        '
        'rtbinfo
        '
        Me.rtbinfo.BackColor = System.Drawing.Color.White
        Me.rtbinfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbinfo.Location = New System.Drawing.Point(0, 56)
        Me.rtbinfo.Name = "rtbinfo"
        Me.rtbinfo.ReadOnly = True
        Me.rtbinfo.Size = New System.Drawing.Size(456, 312)
        Me.rtbinfo.TabIndex = 16
        Me.rtbinfo.Text = ""
        '
        'pnlRTFTop
        '
        Me.pnlRTFTop.AutoScroll = True
        Me.pnlRTFTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.pnlRTFTop.Controls.Add(Me.lblInformation)
        Me.pnlRTFTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRTFTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlRTFTop.Name = "pnlRTFTop"
        Me.pnlRTFTop.Size = New System.Drawing.Size(456, 56)
        Me.pnlRTFTop.TabIndex = 15
        '
        'lblInformation
        '
        Me.lblInformation.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInformation.BackColor = System.Drawing.Color.Transparent
        Me.lblInformation.Location = New System.Drawing.Point(13, 8)
        Me.lblInformation.Name = "lblInformation"
        Me.lblInformation.Size = New System.Drawing.Size(432, 40)
        Me.lblInformation.TabIndex = 2
        Me.lblInformation.Text = "#"
        '
        'frmInformation
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(488, 422)
        Me.ControlBox = False
        Me.Controls.Add(Me.PnlRTF)
        Me.Controls.Add(Me.TabInformation)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdPrintAll)
        Me.Controls.Add(Me.cmdPrint)
        Me.MinimizeBox = False
        Me.Name = "frmInformation"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Information"
        Me.TabInformation.ResumeLayout(False)
        Me.tabInd.ResumeLayout(False)
        Me.pnlIndInfo.ResumeLayout(False)
        CType(Me.WBInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlIndHead.ResumeLayout(False)
        Me.tabArea.ResumeLayout(False)
        Me.pnlAreaHead.ResumeLayout(False)
        CType(Me.picMap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSource.ResumeLayout(False)
        Me.pnlSrcHead.ResumeLayout(False)
        Me.PnlRTF.ResumeLayout(False)
        Me.pnlRTFTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
