<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMapSymbol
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
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.tcSymbol = New RTLTabControl
        Me.tpSymbol = New System.Windows.Forms.TabPage
        Me.pnlSymbol = New RTLPanel
        Me.cboFont = New System.Windows.Forms.ComboBox
        Me.btnAddSymbol = New System.Windows.Forms.Button
        Me.lblPreviewCaption = New System.Windows.Forms.Label
        Me.lblSymbolPreview = New System.Windows.Forms.Label
        Me.dgRecentSymbol = New System.Windows.Forms.DataGridView
        Me.lblSymbolColor = New System.Windows.Forms.Label
        Me.dgSymbol = New System.Windows.Forms.DataGridView
        Me.nudSymbolSize = New System.Windows.Forms.NumericUpDown
        Me.lblRecentSymbol = New System.Windows.Forms.Label
        Me.tpCustom = New System.Windows.Forms.TabPage
        Me.pnlCustom = New RTLPanel
        Me.dgImage = New System.Windows.Forms.DataGridView
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.lblImgPrevCaption = New System.Windows.Forms.Label
        Me.txtImage = New System.Windows.Forms.TextBox
        Me.lblImagePreview = New System.Windows.Forms.Label
        Me.dgRecentImage = New System.Windows.Forms.DataGridView
        Me.lblRecentImages = New System.Windows.Forms.Label
        Me.clrDlg = New System.Windows.Forms.ColorDialog
        Me.tcSymbol.SuspendLayout()
        Me.tpSymbol.SuspendLayout()
        Me.pnlSymbol.SuspendLayout()
        CType(Me.dgRecentSymbol, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgSymbol, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSymbolSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpCustom.SuspendLayout()
        Me.pnlCustom.SuspendLayout()
        CType(Me.dgImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgRecentImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(479, 353)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 21)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "Cancel"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(399, 353)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(73, 21)
        Me.btnOk.TabIndex = 11
        Me.btnOk.Text = "OK"
        '
        'tcSymbol
        '
        Me.tcSymbol.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tcSymbol.Controls.Add(Me.tpSymbol)
        Me.tcSymbol.Controls.Add(Me.tpCustom)
        Me.tcSymbol.Location = New System.Drawing.Point(6, 5)
        Me.tcSymbol.Name = "tcSymbol"
        Me.tcSymbol.SelectedIndex = 0
        Me.tcSymbol.Size = New System.Drawing.Size(546, 342)
        Me.tcSymbol.TabIndex = 6
        '
        'tpSymbol
        '
        Me.tpSymbol.Controls.Add(Me.pnlSymbol)
        Me.tpSymbol.Location = New System.Drawing.Point(4, 22)
        Me.tpSymbol.Name = "tpSymbol"
        Me.tpSymbol.Padding = New System.Windows.Forms.Padding(3)
        Me.tpSymbol.Size = New System.Drawing.Size(538, 316)
        Me.tpSymbol.TabIndex = 0
        Me.tpSymbol.Text = "#Symbol"
        Me.tpSymbol.UseVisualStyleBackColor = True
        '
        'pnlSymbol
        '
        Me.pnlSymbol.Controls.Add(Me.cboFont)
        Me.pnlSymbol.Controls.Add(Me.btnAddSymbol)
        Me.pnlSymbol.Controls.Add(Me.lblPreviewCaption)
        Me.pnlSymbol.Controls.Add(Me.lblSymbolPreview)
        Me.pnlSymbol.Controls.Add(Me.dgRecentSymbol)
        Me.pnlSymbol.Controls.Add(Me.lblSymbolColor)
        Me.pnlSymbol.Controls.Add(Me.dgSymbol)
        Me.pnlSymbol.Controls.Add(Me.nudSymbolSize)
        Me.pnlSymbol.Controls.Add(Me.lblRecentSymbol)
        Me.pnlSymbol.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSymbol.Location = New System.Drawing.Point(3, 3)
        Me.pnlSymbol.Name = "pnlSymbol"
        Me.pnlSymbol.Size = New System.Drawing.Size(532, 310)
        Me.pnlSymbol.TabIndex = 27
        '
        'cboFont
        '
        Me.cboFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFont.FormattingEnabled = True
        Me.cboFont.Location = New System.Drawing.Point(4, 8)
        Me.cboFont.Name = "cboFont"
        Me.cboFont.Size = New System.Drawing.Size(288, 21)
        Me.cboFont.TabIndex = 1
        '
        'btnAddSymbol
        '
        Me.btnAddSymbol.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddSymbol.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAddSymbol.Location = New System.Drawing.Point(77, 277)
        Me.btnAddSymbol.Name = "btnAddSymbol"
        Me.btnAddSymbol.Size = New System.Drawing.Size(98, 21)
        Me.btnAddSymbol.TabIndex = 26
        Me.btnAddSymbol.Text = "Add to custom"
        '
        'lblPreviewCaption
        '
        Me.lblPreviewCaption.AutoSize = True
        Me.lblPreviewCaption.Location = New System.Drawing.Point(3, 250)
        Me.lblPreviewCaption.Name = "lblPreviewCaption"
        Me.lblPreviewCaption.Size = New System.Drawing.Size(52, 13)
        Me.lblPreviewCaption.TabIndex = 4
        Me.lblPreviewCaption.Text = "#Preview"
        '
        'lblSymbolPreview
        '
        Me.lblSymbolPreview.Location = New System.Drawing.Point(8, 265)
        Me.lblSymbolPreview.Name = "lblSymbolPreview"
        Me.lblSymbolPreview.Size = New System.Drawing.Size(45, 45)
        Me.lblSymbolPreview.TabIndex = 5
        '
        'dgRecentSymbol
        '
        Me.dgRecentSymbol.AllowUserToAddRows = False
        Me.dgRecentSymbol.AllowUserToDeleteRows = False
        Me.dgRecentSymbol.AllowUserToResizeColumns = False
        Me.dgRecentSymbol.AllowUserToResizeRows = False
        Me.dgRecentSymbol.BackgroundColor = System.Drawing.Color.White
        Me.dgRecentSymbol.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgRecentSymbol.ColumnHeadersVisible = False
        Me.dgRecentSymbol.Location = New System.Drawing.Point(3, 210)
        Me.dgRecentSymbol.MultiSelect = False
        Me.dgRecentSymbol.Name = "dgRecentSymbol"
        Me.dgRecentSymbol.ReadOnly = True
        Me.dgRecentSymbol.RowHeadersVisible = False
        Me.dgRecentSymbol.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgRecentSymbol.ShowRowErrors = False
        Me.dgRecentSymbol.Size = New System.Drawing.Size(526, 25)
        Me.dgRecentSymbol.TabIndex = 5
        '
        'lblSymbolColor
        '
        Me.lblSymbolColor.BackColor = System.Drawing.Color.Black
        Me.lblSymbolColor.Location = New System.Drawing.Point(299, 10)
        Me.lblSymbolColor.Name = "lblSymbolColor"
        Me.lblSymbolColor.Size = New System.Drawing.Size(16, 13)
        Me.lblSymbolColor.TabIndex = 2
        '
        'dgSymbol
        '
        Me.dgSymbol.AllowUserToAddRows = False
        Me.dgSymbol.AllowUserToDeleteRows = False
        Me.dgSymbol.AllowUserToResizeColumns = False
        Me.dgSymbol.AllowUserToResizeRows = False
        Me.dgSymbol.BackgroundColor = System.Drawing.Color.White
        Me.dgSymbol.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgSymbol.ColumnHeadersVisible = False
        Me.dgSymbol.Location = New System.Drawing.Point(3, 35)
        Me.dgSymbol.MultiSelect = False
        Me.dgSymbol.Name = "dgSymbol"
        Me.dgSymbol.ReadOnly = True
        Me.dgSymbol.RowHeadersVisible = False
        Me.dgSymbol.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgSymbol.Size = New System.Drawing.Size(526, 150)
        Me.dgSymbol.TabIndex = 4
        '
        'nudSymbolSize
        '
        Me.nudSymbolSize.Location = New System.Drawing.Point(323, 8)
        Me.nudSymbolSize.Name = "nudSymbolSize"
        Me.nudSymbolSize.Size = New System.Drawing.Size(47, 20)
        Me.nudSymbolSize.TabIndex = 3
        '
        'lblRecentSymbol
        '
        Me.lblRecentSymbol.AutoSize = True
        Me.lblRecentSymbol.Location = New System.Drawing.Point(1, 194)
        Me.lblRecentSymbol.Name = "lblRecentSymbol"
        Me.lblRecentSymbol.Size = New System.Drawing.Size(122, 13)
        Me.lblRecentSymbol.TabIndex = 4
        Me.lblRecentSymbol.Text = "#Recently used symbols"
        '
        'tpCustom
        '
        Me.tpCustom.Controls.Add(Me.pnlCustom)
        Me.tpCustom.Location = New System.Drawing.Point(4, 22)
        Me.tpCustom.Name = "tpCustom"
        Me.tpCustom.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCustom.Size = New System.Drawing.Size(538, 316)
        Me.tpCustom.TabIndex = 1
        Me.tpCustom.Text = "#Custom"
        Me.tpCustom.UseVisualStyleBackColor = True
        '
        'pnlCustom
        '
        Me.pnlCustom.Controls.Add(Me.dgImage)
        Me.pnlCustom.Controls.Add(Me.btnBrowse)
        Me.pnlCustom.Controls.Add(Me.lblImgPrevCaption)
        Me.pnlCustom.Controls.Add(Me.txtImage)
        Me.pnlCustom.Controls.Add(Me.lblImagePreview)
        Me.pnlCustom.Controls.Add(Me.dgRecentImage)
        Me.pnlCustom.Controls.Add(Me.lblRecentImages)
        Me.pnlCustom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCustom.Location = New System.Drawing.Point(3, 3)
        Me.pnlCustom.Name = "pnlCustom"
        Me.pnlCustom.Size = New System.Drawing.Size(532, 310)
        Me.pnlCustom.TabIndex = 65
        '
        'dgImage
        '
        Me.dgImage.AllowUserToAddRows = False
        Me.dgImage.AllowUserToDeleteRows = False
        Me.dgImage.AllowUserToResizeColumns = False
        Me.dgImage.AllowUserToResizeRows = False
        Me.dgImage.BackgroundColor = System.Drawing.Color.White
        Me.dgImage.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgImage.ColumnHeadersVisible = False
        Me.dgImage.Location = New System.Drawing.Point(3, 35)
        Me.dgImage.MultiSelect = False
        Me.dgImage.Name = "dgImage"
        Me.dgImage.ReadOnly = True
        Me.dgImage.RowHeadersVisible = False
        Me.dgImage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgImage.Size = New System.Drawing.Size(526, 150)
        Me.dgImage.TabIndex = 9
        '
        'btnBrowse
        '
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.Location = New System.Drawing.Point(503, 7)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(26, 23)
        Me.btnBrowse.TabIndex = 8
        Me.btnBrowse.Text = "..."
        '
        'lblImgPrevCaption
        '
        Me.lblImgPrevCaption.AutoSize = True
        Me.lblImgPrevCaption.Location = New System.Drawing.Point(3, 250)
        Me.lblImgPrevCaption.Name = "lblImgPrevCaption"
        Me.lblImgPrevCaption.Size = New System.Drawing.Size(52, 13)
        Me.lblImgPrevCaption.TabIndex = 11
        Me.lblImgPrevCaption.Text = "#Preview"
        '
        'txtImage
        '
        Me.txtImage.Location = New System.Drawing.Point(4, 8)
        Me.txtImage.Name = "txtImage"
        Me.txtImage.Size = New System.Drawing.Size(492, 20)
        Me.txtImage.TabIndex = 7
        '
        'lblImagePreview
        '
        Me.lblImagePreview.Location = New System.Drawing.Point(8, 265)
        Me.lblImagePreview.Name = "lblImagePreview"
        Me.lblImagePreview.Size = New System.Drawing.Size(45, 45)
        Me.lblImagePreview.TabIndex = 13
        '
        'dgRecentImage
        '
        Me.dgRecentImage.AllowUserToAddRows = False
        Me.dgRecentImage.AllowUserToDeleteRows = False
        Me.dgRecentImage.AllowUserToResizeColumns = False
        Me.dgRecentImage.AllowUserToResizeRows = False
        Me.dgRecentImage.BackgroundColor = System.Drawing.Color.White
        Me.dgRecentImage.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgRecentImage.ColumnHeadersVisible = False
        Me.dgRecentImage.Location = New System.Drawing.Point(3, 210)
        Me.dgRecentImage.MultiSelect = False
        Me.dgRecentImage.Name = "dgRecentImage"
        Me.dgRecentImage.ReadOnly = True
        Me.dgRecentImage.RowHeadersVisible = False
        Me.dgRecentImage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgRecentImage.Size = New System.Drawing.Size(526, 25)
        Me.dgRecentImage.TabIndex = 10
        '
        'lblRecentImages
        '
        Me.lblRecentImages.AutoSize = True
        Me.lblRecentImages.Location = New System.Drawing.Point(1, 194)
        Me.lblRecentImages.Name = "lblRecentImages"
        Me.lblRecentImages.Size = New System.Drawing.Size(122, 13)
        Me.lblRecentImages.TabIndex = 12
        Me.lblRecentImages.Text = "#Recently used symbols"
        '
        'frmMapSymbol
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(560, 379)
        Me.ControlBox = False
        Me.Controls.Add(Me.tcSymbol)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmMapSymbol"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "#Symbol"
        Me.tcSymbol.ResumeLayout(False)
        Me.tpSymbol.ResumeLayout(False)
        Me.pnlSymbol.ResumeLayout(False)
        Me.pnlSymbol.PerformLayout()
        CType(Me.dgRecentSymbol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgSymbol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSymbolSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpCustom.ResumeLayout(False)
        Me.pnlCustom.ResumeLayout(False)
        Me.pnlCustom.PerformLayout()
        CType(Me.dgImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgRecentImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents tcSymbol As RTLTabControl
    Friend WithEvents tpSymbol As System.Windows.Forms.TabPage
    Friend WithEvents tpCustom As System.Windows.Forms.TabPage
    Friend WithEvents nudSymbolSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSymbolColor As System.Windows.Forms.Label
    Friend WithEvents cboFont As System.Windows.Forms.ComboBox
    Friend WithEvents dgSymbol As System.Windows.Forms.DataGridView
    Friend WithEvents clrDlg As System.Windows.Forms.ColorDialog
    Friend WithEvents lblRecentSymbol As System.Windows.Forms.Label
    Friend WithEvents btnAddSymbol As System.Windows.Forms.Button
    Friend WithEvents lblSymbolPreview As System.Windows.Forms.Label
    Friend WithEvents lblPreviewCaption As System.Windows.Forms.Label
    Friend WithEvents lblImagePreview As System.Windows.Forms.Label
    Friend WithEvents dgRecentImage As System.Windows.Forms.DataGridView
    Friend WithEvents dgImage As System.Windows.Forms.DataGridView
    Friend WithEvents lblRecentImages As System.Windows.Forms.Label
    Friend WithEvents lblImgPrevCaption As System.Windows.Forms.Label
    Friend WithEvents txtImage As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents dgRecentSymbol As System.Windows.Forms.DataGridView
    Friend WithEvents pnlCustom As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlSymbol As GaltaRio.UserInterface.Desktop.RTLPanel
End Class
