Partial Class frmReports
    Inherits RTLForm
    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lstReports As System.Windows.Forms.ListBox
    Friend WithEvents TLBRReports As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents pnlReportsBottom As RTLPanel
    Friend WithEvents cmbReportsLevel As System.Windows.Forms.ComboBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents RtlTCReports As RTLTabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents tpStandardReports As System.Windows.Forms.TabPage
    Friend WithEvents TPSR As System.Windows.Forms.TabPage
    Friend WithEvents RtlPanel2 As RTLPanel
    Friend WithEvents RtlSplitter1 As RTLSplitter
    Friend WithEvents RtlPanel1 As RTLPanel
    Friend WithEvents lstAvl As RTLListView
    Friend WithEvents trvReports As RTLTreeView
    Friend WithEvents rbReport As System.Windows.Forms.RadioButton
    Friend WithEvents rbDataView As System.Windows.Forms.RadioButton
    Friend WithEvents rbDatabase As System.Windows.Forms.RadioButton
    Friend WithEvents lnkGenerateDataView As System.Windows.Forms.LinkLabel
    Friend WithEvents lblLevels As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lstReports = New System.Windows.Forms.ListBox
        Me.TLBRReports = New DI5_ToolBar.DI5_ToolBar
        Me.pnlReportsBottom = New RTLPanel
        Me.lnkGenerateDataView = New System.Windows.Forms.LinkLabel
        Me.rbReport = New System.Windows.Forms.RadioButton
        Me.rbDataView = New System.Windows.Forms.RadioButton
        Me.rbDatabase = New System.Windows.Forms.RadioButton
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.cmbReportsLevel = New System.Windows.Forms.ComboBox
        Me.lblLevels = New System.Windows.Forms.Label
        Me.RtlTCReports = New RTLTabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TPSR = New System.Windows.Forms.TabPage
        Me.RtlPanel2 = New RTLPanel
        Me.lstAvl = New RTLListView
        Me.RtlSplitter1 = New RTLSplitter
        Me.RtlPanel1 = New RTLPanel
        Me.trvReports = New RTLTreeView
        Me.pnlReportsBottom.SuspendLayout()
        Me.RtlTCReports.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TPSR.SuspendLayout()
        Me.RtlPanel2.SuspendLayout()
        Me.RtlPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstReports
        '
        Me.lstReports.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstReports.Location = New System.Drawing.Point(3, 3)
        Me.lstReports.Name = "lstReports"
        Me.lstReports.Size = New System.Drawing.Size(678, 368)
        Me.lstReports.TabIndex = 0
        '
        'TLBRReports
        '
        Me.TLBRReports.diprop_BackColor = System.Drawing.Color.Gray
        Me.TLBRReports.diprop_BigToolBar = False
        Me.TLBRReports.diprop_HorizontalSpacing = CType(10, Object)
        Me.TLBRReports.diprop_RTL = False
        Me.TLBRReports.diprop_SearchValue = ""
        Me.TLBRReports.diprop_ShowToolTips = True
        Me.TLBRReports.Dock = System.Windows.Forms.DockStyle.Top
        Me.TLBRReports.Location = New System.Drawing.Point(0, 0)
        Me.TLBRReports.Name = "TLBRReports"
        Me.TLBRReports.Size = New System.Drawing.Size(692, 32)
        Me.TLBRReports.TabIndex = 1
        '
        'pnlReportsBottom
        '
        Me.pnlReportsBottom.Controls.Add(Me.lnkGenerateDataView)
        Me.pnlReportsBottom.Controls.Add(Me.rbReport)
        Me.pnlReportsBottom.Controls.Add(Me.rbDataView)
        Me.pnlReportsBottom.Controls.Add(Me.rbDatabase)
        Me.pnlReportsBottom.Controls.Add(Me.btnCancel)
        Me.pnlReportsBottom.Controls.Add(Me.btnOk)
        Me.pnlReportsBottom.Controls.Add(Me.cmbReportsLevel)
        Me.pnlReportsBottom.Controls.Add(Me.lblLevels)
        Me.pnlReportsBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlReportsBottom.Location = New System.Drawing.Point(0, 436)
        Me.pnlReportsBottom.Name = "pnlReportsBottom"
        Me.pnlReportsBottom.Size = New System.Drawing.Size(692, 90)
        Me.pnlReportsBottom.TabIndex = 2
        '
        'lnkGenerateDataView
        '
        Me.lnkGenerateDataView.AutoSize = True
        Me.lnkGenerateDataView.Location = New System.Drawing.Point(11, 67)
        Me.lnkGenerateDataView.Name = "lnkGenerateDataView"
        Me.lnkGenerateDataView.Size = New System.Drawing.Size(164, 13)
        Me.lnkGenerateDataView.TabIndex = 5
        Me.lnkGenerateDataView.TabStop = True
        Me.lnkGenerateDataView.Text = "#Generate Dataview from Report"
        '
        'rbReport
        '
        Me.rbReport.AutoSize = True
        Me.rbReport.Location = New System.Drawing.Point(12, 43)
        Me.rbReport.Name = "rbReport"
        Me.rbReport.Size = New System.Drawing.Size(133, 17)
        Me.rbReport.TabIndex = 4
        Me.rbReport.TabStop = True
        Me.rbReport.Text = "#Use Report Selection"
        Me.rbReport.UseVisualStyleBackColor = True
        '
        'rbDataView
        '
        Me.rbDataView.AutoSize = True
        Me.rbDataView.Location = New System.Drawing.Point(12, 24)
        Me.rbDataView.Name = "rbDataView"
        Me.rbDataView.Size = New System.Drawing.Size(78, 17)
        Me.rbDataView.TabIndex = 4
        Me.rbDataView.TabStop = True
        Me.rbDataView.Text = "#DataView"
        Me.rbDataView.UseVisualStyleBackColor = True
        '
        'rbDatabase
        '
        Me.rbDatabase.AutoSize = True
        Me.rbDatabase.Location = New System.Drawing.Point(12, 5)
        Me.rbDatabase.Name = "rbDatabase"
        Me.rbDatabase.Size = New System.Drawing.Size(78, 17)
        Me.rbDatabase.TabIndex = 4
        Me.rbDatabase.TabStop = True
        Me.rbDatabase.Text = "#Database"
        Me.rbDatabase.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(608, 62)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 21)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(528, 62)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(73, 21)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "&OK"
        '
        'cmbReportsLevel
        '
        Me.cmbReportsLevel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbReportsLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportsLevel.Location = New System.Drawing.Point(205, 4)
        Me.cmbReportsLevel.Name = "cmbReportsLevel"
        Me.cmbReportsLevel.Size = New System.Drawing.Size(56, 21)
        Me.cmbReportsLevel.TabIndex = 0
        '
        'lblLevels
        '
        Me.lblLevels.AutoSize = True
        Me.lblLevels.Location = New System.Drawing.Point(161, 7)
        Me.lblLevels.Name = "lblLevels"
        Me.lblLevels.Size = New System.Drawing.Size(39, 13)
        Me.lblLevels.TabIndex = 3
        Me.lblLevels.Text = "Label1"
        '
        'RtlTCReports
        '
        Me.RtlTCReports.Controls.Add(Me.TabPage1)
        Me.RtlTCReports.Controls.Add(Me.TPSR)
        Me.RtlTCReports.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlTCReports.Location = New System.Drawing.Point(0, 32)
        Me.RtlTCReports.Name = "RtlTCReports"
        Me.RtlTCReports.SelectedIndex = 0
        Me.RtlTCReports.Size = New System.Drawing.Size(692, 404)
        Me.RtlTCReports.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.lstReports)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(684, 378)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Reports"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TPSR
        '
        Me.TPSR.Controls.Add(Me.RtlPanel2)
        Me.TPSR.Controls.Add(Me.RtlSplitter1)
        Me.TPSR.Controls.Add(Me.RtlPanel1)
        Me.TPSR.Location = New System.Drawing.Point(4, 22)
        Me.TPSR.Name = "TPSR"
        Me.TPSR.Padding = New System.Windows.Forms.Padding(3)
        Me.TPSR.Size = New System.Drawing.Size(684, 378)
        Me.TPSR.TabIndex = 1
        Me.TPSR.Text = "Standard Reports"
        Me.TPSR.UseVisualStyleBackColor = True
        '
        'RtlPanel2
        '
        Me.RtlPanel2.Controls.Add(Me.lstAvl)
        Me.RtlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel2.Location = New System.Drawing.Point(280, 3)
        Me.RtlPanel2.Name = "RtlPanel2"
        Me.RtlPanel2.Size = New System.Drawing.Size(401, 372)
        Me.RtlPanel2.TabIndex = 2
        '
        'lstAvl
        '
        Me.lstAvl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstAvl.HideSelection = False
        Me.lstAvl.Location = New System.Drawing.Point(0, 0)
        Me.lstAvl.Name = "lstAvl"
        Me.lstAvl.Size = New System.Drawing.Size(401, 372)
        Me.lstAvl.TabIndex = 0
        Me.lstAvl.UseCompatibleStateImageBehavior = False
        Me.lstAvl.View = System.Windows.Forms.View.Details
        '
        'RtlSplitter1
        '
        Me.RtlSplitter1.Location = New System.Drawing.Point(277, 3)
        Me.RtlSplitter1.Name = "RtlSplitter1"
        Me.RtlSplitter1.Size = New System.Drawing.Size(3, 372)
        Me.RtlSplitter1.TabIndex = 1
        Me.RtlSplitter1.TabStop = False
        '
        'RtlPanel1
        '
        Me.RtlPanel1.Controls.Add(Me.trvReports)
        Me.RtlPanel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.RtlPanel1.Location = New System.Drawing.Point(3, 3)
        Me.RtlPanel1.Name = "RtlPanel1"
        Me.RtlPanel1.Size = New System.Drawing.Size(274, 372)
        Me.RtlPanel1.TabIndex = 0
        '
        'trvReports
        '
        Me.trvReports.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvReports.HideSelection = False
        Me.trvReports.Location = New System.Drawing.Point(0, 0)
        Me.trvReports.Name = "trvReports"
        Me.trvReports.Size = New System.Drawing.Size(274, 372)
        Me.trvReports.TabIndex = 0
        '
        'frmReports
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(692, 526)
        Me.Controls.Add(Me.RtlTCReports)
        Me.Controls.Add(Me.pnlReportsBottom)
        Me.Controls.Add(Me.TLBRReports)
        Me.Name = "frmReports"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Reports"
        Me.pnlReportsBottom.ResumeLayout(False)
        Me.pnlReportsBottom.PerformLayout()
        Me.RtlTCReports.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TPSR.ResumeLayout(False)
        Me.RtlPanel2.ResumeLayout(False)
        Me.RtlPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
