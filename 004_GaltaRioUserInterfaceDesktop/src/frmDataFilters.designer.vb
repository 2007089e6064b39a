Partial Class frmDataFilters
    Inherits RTLForm

    'Form overrides dispose to clean up the component list.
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
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chkMRD As System.Windows.Forms.CheckBox
    Friend WithEvents lblFilters As System.Windows.Forms.Label
    Friend WithEvents cmbFilter As System.Windows.Forms.ComboBox
    Friend WithEvents txtFValue As System.Windows.Forms.TextBox
    Friend WithEvents txtSValue As System.Windows.Forms.TextBox
    Friend WithEvents pnlBottom As RTLPanel
    Friend WithEvents pnlFilters As RTLPanel
    Friend WithEvents lblAnd As System.Windows.Forms.Label
    Friend WithEvents pnlIUSFilters As RTLPanel
    Friend WithEvents dgFilters As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents btnShowInd As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents TbFilters As RTLTabControl
    Friend WithEvents tbPgSelections As RTLTabPage
    Friend WithEvents tbpgData As RTLTabPage

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDataFilters))
        Me.pnlBottom = New RTLPanel
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnReset = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.chkMRD = New System.Windows.Forms.CheckBox
        Me.cmbFilter = New System.Windows.Forms.ComboBox
        Me.lblAnd = New System.Windows.Forms.Label
        Me.txtFValue = New System.Windows.Forms.TextBox
        Me.txtSValue = New System.Windows.Forms.TextBox
        Me.lblFilters = New System.Windows.Forms.Label
        Me.pnlFilters = New RTLPanel
        Me.pnlIUSFilters = New RTLPanel
        Me.dgFilters = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.btnShowInd = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.TbFilters = New RTLTabControl
        Me.tbPgSelections = New RTLTabPage
        Me.tbpgData = New RTLTabPage
        Me.pnlBottom.SuspendLayout()
        Me.pnlFilters.SuspendLayout()
        Me.pnlIUSFilters.SuspendLayout()
        CType(Me.dgFilters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TbFilters.SuspendLayout()
        Me.tbPgSelections.SuspendLayout()
        Me.tbpgData.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        Me.pnlBottom.Controls.Add(Me.btnReset)
        Me.pnlBottom.Controls.Add(Me.btnOk)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 380)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(478, 40)
        Me.pnlBottom.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(319, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 21)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'btnReset
        '
        Me.btnReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReset.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnReset.Location = New System.Drawing.Point(398, 8)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(73, 21)
        Me.btnReset.TabIndex = 1
        Me.btnReset.Text = "Reset"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(240, 8)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(73, 21)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "OK"
        '
        'chkMRD
        '
        Me.chkMRD.Location = New System.Drawing.Point(8, 9)
        Me.chkMRD.Name = "chkMRD"
        Me.chkMRD.Size = New System.Drawing.Size(405, 24)
        Me.chkMRD.TabIndex = 1
        Me.chkMRD.Text = "Most Recent Data"
        '
        'cmbFilter
        '
        Me.cmbFilter.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilter.ItemHeight = 13
        Me.cmbFilter.Location = New System.Drawing.Point(16, 24)
        Me.cmbFilter.Name = "cmbFilter"
        Me.cmbFilter.Size = New System.Drawing.Size(121, 21)
        Me.cmbFilter.TabIndex = 22
        '
        'lblAnd
        '
        Me.lblAnd.AutoSize = True
        Me.lblAnd.BackColor = System.Drawing.Color.White
        Me.lblAnd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblAnd.Location = New System.Drawing.Point(248, 24)
        Me.lblAnd.Name = "lblAnd"
        Me.lblAnd.Size = New System.Drawing.Size(25, 13)
        Me.lblAnd.TabIndex = 26
        Me.lblAnd.Text = "and"
        Me.lblAnd.Visible = False
        '
        'txtFValue
        '
        Me.txtFValue.Location = New System.Drawing.Point(144, 24)
        Me.txtFValue.Name = "txtFValue"
        Me.txtFValue.Size = New System.Drawing.Size(100, 20)
        Me.txtFValue.TabIndex = 25
        Me.txtFValue.Visible = False
        '
        'txtSValue
        '
        Me.txtSValue.Location = New System.Drawing.Point(280, 24)
        Me.txtSValue.Name = "txtSValue"
        Me.txtSValue.Size = New System.Drawing.Size(100, 20)
        Me.txtSValue.TabIndex = 27
        Me.txtSValue.Visible = False
        '
        'lblFilters
        '
        Me.lblFilters.AutoSize = True
        Me.lblFilters.Location = New System.Drawing.Point(15, 8)
        Me.lblFilters.Name = "lblFilters"
        Me.lblFilters.Size = New System.Drawing.Size(29, 13)
        Me.lblFilters.TabIndex = 3
        Me.lblFilters.Text = "Filter"
        '
        'pnlFilters
        '
        Me.pnlFilters.Controls.Add(Me.chkMRD)
        Me.pnlFilters.Location = New System.Drawing.Point(16, 24)
        Me.pnlFilters.Name = "pnlFilters"
        Me.pnlFilters.Size = New System.Drawing.Size(440, 32)
        Me.pnlFilters.TabIndex = 5
        '
        'pnlIUSFilters
        '
        Me.pnlIUSFilters.BackColor = System.Drawing.Color.White
        Me.pnlIUSFilters.Controls.Add(Me.dgFilters)
        Me.pnlIUSFilters.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlIUSFilters.Location = New System.Drawing.Point(0, 0)
        Me.pnlIUSFilters.Name = "pnlIUSFilters"
        Me.pnlIUSFilters.Size = New System.Drawing.Size(437, 264)
        Me.pnlIUSFilters.TabIndex = 6
        '
        'dgFilters
        '
        Me.dgFilters.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgFilters.DisplayLayout.MaxColScrollRegions = 1
        Me.dgFilters.DisplayLayout.MaxRowScrollRegions = 1
        Me.dgFilters.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.dgFilters.DisplayLayout.Override.CellPadding = 0
        Me.dgFilters.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.dgFilters.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem
        Me.dgFilters.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dgFilters.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.dgFilters.Location = New System.Drawing.Point(8, 32)
        Me.dgFilters.Name = "dgFilters"
        Me.dgFilters.Size = New System.Drawing.Size(416, 220)
        Me.dgFilters.TabIndex = 19
        '
        'btnShowInd
        '
        Me.btnShowInd.BackColor = System.Drawing.Color.Transparent
        Me.btnShowInd.BackColor1 = System.Drawing.Color.Transparent
        Me.btnShowInd.BackColor2 = System.Drawing.Color.Transparent
        Me.btnShowInd.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnShowInd.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnShowInd.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnShowInd.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnShowInd.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnShowInd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnShowInd.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnShowInd.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnShowInd.Image = CType(resources.GetObject("btnShowInd.Image"), System.Drawing.Image)
        Me.btnShowInd.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnShowInd.Location = New System.Drawing.Point(8, 8)
        Me.btnShowInd.Name = "btnShowInd"
        Me.btnShowInd.Size = New System.Drawing.Size(60, 20)
        Me.btnShowInd.TabIndex = 47
        '
        'TbFilters
        '
        Me.TbFilters.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TbFilters.Controls.Add(Me.tbPgSelections)
        Me.TbFilters.Controls.Add(Me.tbpgData)
        Me.TbFilters.Location = New System.Drawing.Point(16, 72)
        Me.TbFilters.Name = "TbFilters"
        Me.TbFilters.SelectedIndex = 0
        Me.TbFilters.Size = New System.Drawing.Size(445, 290)
        Me.TbFilters.TabIndex = 48
        '
        'tbPgSelections
        '
        Me.tbPgSelections.Controls.Add(Me.btnShowInd)
        Me.tbPgSelections.Controls.Add(Me.pnlIUSFilters)
        Me.tbPgSelections.Location = New System.Drawing.Point(4, 22)
        Me.tbPgSelections.Name = "tbPgSelections"
        Me.tbPgSelections.Size = New System.Drawing.Size(437, 264)
        Me.tbPgSelections.TabIndex = 0
        '
        'tbpgData
        '
        Me.tbpgData.BackColor = System.Drawing.Color.White
        Me.tbpgData.Controls.Add(Me.lblAnd)
        Me.tbpgData.Controls.Add(Me.cmbFilter)
        Me.tbpgData.Controls.Add(Me.txtFValue)
        Me.tbpgData.Controls.Add(Me.txtSValue)
        Me.tbpgData.Location = New System.Drawing.Point(4, 22)
        Me.tbpgData.Name = "tbpgData"
        Me.tbpgData.Size = New System.Drawing.Size(437, 264)
        Me.tbpgData.TabIndex = 1
        '
        'frmDataFilters
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(478, 420)
        Me.ControlBox = False
        Me.Controls.Add(Me.TbFilters)
        Me.Controls.Add(Me.pnlFilters)
        Me.Controls.Add(Me.lblFilters)
        Me.Controls.Add(Me.pnlBottom)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDataFilters"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Apply Filters"
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlFilters.ResumeLayout(False)
        Me.pnlIUSFilters.ResumeLayout(False)
        CType(Me.dgFilters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TbFilters.ResumeLayout(False)
        Me.tbPgSelections.ResumeLayout(False)
        Me.tbpgData.ResumeLayout(False)
        Me.tbpgData.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
