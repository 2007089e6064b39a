Partial Public Class frmMapTheme
    Inherits GaltaRio.UserInterface.Desktop.RTLForm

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents txtTheme As System.Windows.Forms.TextBox
    Friend WithEvents lblTheme As System.Windows.Forms.Label
    Friend WithEvents cboSubgroup As System.Windows.Forms.ComboBox
    Friend WithEvents cboUnit As System.Windows.Forms.ComboBox
    Friend WithEvents cboIndicator As System.Windows.Forms.ComboBox
    Friend WithEvents rbColor As System.Windows.Forms.RadioButton
    Friend WithEvents rbHatch As System.Windows.Forms.RadioButton
    Friend WithEvents rbDotDensity As System.Windows.Forms.RadioButton
    Friend WithEvents rbChart As System.Windows.Forms.RadioButton
    Friend WithEvents rbSymbol As System.Windows.Forms.RadioButton
    Friend WithEvents rbLabel As System.Windows.Forms.RadioButton
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents FontDialog As System.Windows.Forms.FontDialog
    Friend WithEvents ColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents lblUnits As System.Windows.Forms.Label
    Friend WithEvents lblIndicator As System.Windows.Forms.Label
    Friend WithEvents lblSubgroups As System.Windows.Forms.Label
    Friend WithEvents lblThemeType As System.Windows.Forms.Label
    Friend WithEvents pnlTheme As RTLPanel
    Friend WithEvents lblCentroid As System.Windows.Forms.Label
    Friend WithEvents nudXOffset As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudYOffset As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblXOffset As System.Windows.Forms.Label
    Friend WithEvents lblYOffset As System.Windows.Forms.Label
    Friend WithEvents pnlOffset As RTLPanel
    Friend WithEvents pnlMultiLegend As RTLPanel
    Friend WithEvents cboMultiLegendCriteria As System.Windows.Forms.ComboBox
    Friend WithEvents lblMultiLegendCriteria As System.Windows.Forms.Label
    Friend WithEvents chkMultiLegend As System.Windows.Forms.CheckBox
    Friend WithEvents dgvMultiLegend As System.Windows.Forms.DataGridView
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMapTheme))
        Me.rbColor = New System.Windows.Forms.RadioButton
        Me.cboSubgroup = New System.Windows.Forms.ComboBox
        Me.cboUnit = New System.Windows.Forms.ComboBox
        Me.cboIndicator = New System.Windows.Forms.ComboBox
        Me.txtTheme = New System.Windows.Forms.TextBox
        Me.lblTheme = New System.Windows.Forms.Label
        Me.lblThemeType = New System.Windows.Forms.Label
        Me.lblUnits = New System.Windows.Forms.Label
        Me.lblIndicator = New System.Windows.Forms.Label
        Me.lblSubgroups = New System.Windows.Forms.Label
        Me.rbDotDensity = New System.Windows.Forms.RadioButton
        Me.rbChart = New System.Windows.Forms.RadioButton
        Me.rbHatch = New System.Windows.Forms.RadioButton
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.FontDialog = New System.Windows.Forms.FontDialog
        Me.ColorDialog = New System.Windows.Forms.ColorDialog
        Me.pnlTheme = New RTLPanel
        Me.rbLabel = New System.Windows.Forms.RadioButton
        Me.rbSymbol = New System.Windows.Forms.RadioButton
        Me.lblCentroid = New System.Windows.Forms.Label
        Me.nudXOffset = New System.Windows.Forms.NumericUpDown
        Me.nudYOffset = New System.Windows.Forms.NumericUpDown
        Me.lblXOffset = New System.Windows.Forms.Label
        Me.lblYOffset = New System.Windows.Forms.Label
        Me.pnlOffset = New RTLPanel
        Me.pnlMultiLegend = New RTLPanel
        Me.dgvMultiLegend = New System.Windows.Forms.DataGridView
        Me.cboMultiLegendCriteria = New System.Windows.Forms.ComboBox
        Me.chkMultiLegend = New System.Windows.Forms.CheckBox
        Me.lblMultiLegendCriteria = New System.Windows.Forms.Label
        Me.pnlTheme.SuspendLayout()
        CType(Me.nudXOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudYOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOffset.SuspendLayout()
        Me.pnlMultiLegend.SuspendLayout()
        CType(Me.dgvMultiLegend, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rbColor
        '
        Me.rbColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbColor.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbColor.BackColor = System.Drawing.Color.White
        Me.rbColor.Image = CType(resources.GetObject("rbColor.Image"), System.Drawing.Image)
        Me.rbColor.Location = New System.Drawing.Point(314, 31)
        Me.rbColor.Name = "rbColor"
        Me.rbColor.Padding = New System.Windows.Forms.Padding(1)
        Me.rbColor.Size = New System.Drawing.Size(23, 23)
        Me.rbColor.TabIndex = 1
        Me.rbColor.UseVisualStyleBackColor = False
        '
        'cboSubgroup
        '
        Me.cboSubgroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSubgroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSubgroup.Location = New System.Drawing.Point(8, 170)
        Me.cboSubgroup.Name = "cboSubgroup"
        Me.cboSubgroup.Size = New System.Drawing.Size(495, 22)
        Me.cboSubgroup.TabIndex = 9
        '
        'cboUnit
        '
        Me.cboUnit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnit.Location = New System.Drawing.Point(8, 125)
        Me.cboUnit.Name = "cboUnit"
        Me.cboUnit.Size = New System.Drawing.Size(495, 22)
        Me.cboUnit.TabIndex = 8
        '
        'cboIndicator
        '
        Me.cboIndicator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboIndicator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIndicator.Location = New System.Drawing.Point(8, 80)
        Me.cboIndicator.Name = "cboIndicator"
        Me.cboIndicator.Size = New System.Drawing.Size(495, 22)
        Me.cboIndicator.TabIndex = 7
        '
        'txtTheme
        '
        Me.txtTheme.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTheme.Location = New System.Drawing.Point(8, 33)
        Me.txtTheme.Name = "txtTheme"
        Me.txtTheme.Size = New System.Drawing.Size(297, 20)
        Me.txtTheme.TabIndex = 0
        '
        'lblTheme
        '
        Me.lblTheme.AutoSize = True
        Me.lblTheme.Location = New System.Drawing.Point(8, 18)
        Me.lblTheme.Name = "lblTheme"
        Me.lblTheme.Size = New System.Drawing.Size(39, 14)
        Me.lblTheme.TabIndex = 7
        Me.lblTheme.Text = "Theme"
        '
        'lblThemeType
        '
        Me.lblThemeType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblThemeType.AutoSize = True
        Me.lblThemeType.Location = New System.Drawing.Point(310, 18)
        Me.lblThemeType.Name = "lblThemeType"
        Me.lblThemeType.Size = New System.Drawing.Size(66, 14)
        Me.lblThemeType.TabIndex = 6
        Me.lblThemeType.Text = "Theme Type"
        '
        'lblUnits
        '
        Me.lblUnits.AutoSize = True
        Me.lblUnits.Location = New System.Drawing.Point(8, 110)
        Me.lblUnits.Name = "lblUnits"
        Me.lblUnits.Size = New System.Drawing.Size(31, 14)
        Me.lblUnits.TabIndex = 8
        Me.lblUnits.Text = "Units"
        '
        'lblIndicator
        '
        Me.lblIndicator.AutoSize = True
        Me.lblIndicator.Location = New System.Drawing.Point(8, 65)
        Me.lblIndicator.Name = "lblIndicator"
        Me.lblIndicator.Size = New System.Drawing.Size(48, 14)
        Me.lblIndicator.TabIndex = 10
        Me.lblIndicator.Text = "Indicator"
        '
        'lblSubgroups
        '
        Me.lblSubgroups.AutoSize = True
        Me.lblSubgroups.Location = New System.Drawing.Point(8, 155)
        Me.lblSubgroups.Name = "lblSubgroups"
        Me.lblSubgroups.Size = New System.Drawing.Size(60, 14)
        Me.lblSubgroups.TabIndex = 9
        Me.lblSubgroups.Text = "Subgroups"
        '
        'rbDotDensity
        '
        Me.rbDotDensity.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbDotDensity.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbDotDensity.BackColor = System.Drawing.Color.White
        Me.rbDotDensity.Image = CType(resources.GetObject("rbDotDensity.Image"), System.Drawing.Image)
        Me.rbDotDensity.Location = New System.Drawing.Point(380, 31)
        Me.rbDotDensity.Name = "rbDotDensity"
        Me.rbDotDensity.Padding = New System.Windows.Forms.Padding(1)
        Me.rbDotDensity.Size = New System.Drawing.Size(23, 23)
        Me.rbDotDensity.TabIndex = 3
        Me.rbDotDensity.UseVisualStyleBackColor = False
        '
        'rbChart
        '
        Me.rbChart.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbChart.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbChart.BackColor = System.Drawing.Color.White
        Me.rbChart.Image = CType(resources.GetObject("rbChart.Image"), System.Drawing.Image)
        Me.rbChart.Location = New System.Drawing.Point(413, 31)
        Me.rbChart.Name = "rbChart"
        Me.rbChart.Padding = New System.Windows.Forms.Padding(1)
        Me.rbChart.Size = New System.Drawing.Size(23, 23)
        Me.rbChart.TabIndex = 4
        Me.rbChart.UseVisualStyleBackColor = False
        '
        'rbHatch
        '
        Me.rbHatch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbHatch.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbHatch.BackColor = System.Drawing.Color.White
        Me.rbHatch.Image = CType(resources.GetObject("rbHatch.Image"), System.Drawing.Image)
        Me.rbHatch.Location = New System.Drawing.Point(347, 31)
        Me.rbHatch.Name = "rbHatch"
        Me.rbHatch.Padding = New System.Windows.Forms.Padding(1)
        Me.rbHatch.Size = New System.Drawing.Size(23, 23)
        Me.rbHatch.TabIndex = 2
        Me.rbHatch.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(440, 469)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 21)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApply.Location = New System.Drawing.Point(360, 469)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(73, 21)
        Me.btnApply.TabIndex = 10
        Me.btnApply.Text = "OK"
        '
        'pnlTheme
        '
        Me.pnlTheme.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTheme.Controls.Add(Me.rbColor)
        Me.pnlTheme.Controls.Add(Me.rbHatch)
        Me.pnlTheme.Controls.Add(Me.rbLabel)
        Me.pnlTheme.Controls.Add(Me.rbSymbol)
        Me.pnlTheme.Controls.Add(Me.rbChart)
        Me.pnlTheme.Controls.Add(Me.rbDotDensity)
        Me.pnlTheme.Controls.Add(Me.txtTheme)
        Me.pnlTheme.Controls.Add(Me.lblThemeType)
        Me.pnlTheme.Controls.Add(Me.lblTheme)
        Me.pnlTheme.Controls.Add(Me.cboIndicator)
        Me.pnlTheme.Controls.Add(Me.cboUnit)
        Me.pnlTheme.Controls.Add(Me.cboSubgroup)
        Me.pnlTheme.Controls.Add(Me.lblSubgroups)
        Me.pnlTheme.Controls.Add(Me.lblIndicator)
        Me.pnlTheme.Controls.Add(Me.lblUnits)
        Me.pnlTheme.Location = New System.Drawing.Point(10, 5)
        Me.pnlTheme.Name = "pnlTheme"
        Me.pnlTheme.Size = New System.Drawing.Size(510, 200)
        Me.pnlTheme.TabIndex = 10
        '
        'rbLabel
        '
        Me.rbLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbLabel.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbLabel.BackColor = System.Drawing.Color.White
        Me.rbLabel.Image = CType(resources.GetObject("rbLabel.Image"), System.Drawing.Image)
        Me.rbLabel.Location = New System.Drawing.Point(479, 31)
        Me.rbLabel.Name = "rbLabel"
        Me.rbLabel.Padding = New System.Windows.Forms.Padding(1)
        Me.rbLabel.Size = New System.Drawing.Size(23, 23)
        Me.rbLabel.TabIndex = 6
        Me.rbLabel.UseVisualStyleBackColor = False
        '
        'rbSymbol
        '
        Me.rbSymbol.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbSymbol.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbSymbol.BackColor = System.Drawing.Color.White
        Me.rbSymbol.Image = CType(resources.GetObject("rbSymbol.Image"), System.Drawing.Image)
        Me.rbSymbol.Location = New System.Drawing.Point(446, 31)
        Me.rbSymbol.Name = "rbSymbol"
        Me.rbSymbol.Padding = New System.Windows.Forms.Padding(1)
        Me.rbSymbol.Size = New System.Drawing.Size(23, 23)
        Me.rbSymbol.TabIndex = 5
        Me.rbSymbol.UseVisualStyleBackColor = False
        '
        'lblCentroid
        '
        Me.lblCentroid.AutoSize = True
        Me.lblCentroid.Location = New System.Drawing.Point(7, 4)
        Me.lblCentroid.Name = "lblCentroid"
        Me.lblCentroid.Size = New System.Drawing.Size(118, 14)
        Me.lblCentroid.TabIndex = 12
        Me.lblCentroid.Text = "#Position from Centroid"
        '
        'nudXOffset
        '
        Me.nudXOffset.Location = New System.Drawing.Point(8, 22)
        Me.nudXOffset.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.nudXOffset.Name = "nudXOffset"
        Me.nudXOffset.Size = New System.Drawing.Size(39, 20)
        Me.nudXOffset.TabIndex = 13
        '
        'nudYOffset
        '
        Me.nudYOffset.Location = New System.Drawing.Point(8, 46)
        Me.nudYOffset.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.nudYOffset.Name = "nudYOffset"
        Me.nudYOffset.Size = New System.Drawing.Size(39, 20)
        Me.nudYOffset.TabIndex = 13
        '
        'lblXOffset
        '
        Me.lblXOffset.AutoSize = True
        Me.lblXOffset.Location = New System.Drawing.Point(53, 25)
        Me.lblXOffset.Name = "lblXOffset"
        Me.lblXOffset.Size = New System.Drawing.Size(48, 14)
        Me.lblXOffset.TabIndex = 14
        Me.lblXOffset.Text = "X Offset"
        '
        'lblYOffset
        '
        Me.lblYOffset.AutoSize = True
        Me.lblYOffset.Location = New System.Drawing.Point(53, 49)
        Me.lblYOffset.Name = "lblYOffset"
        Me.lblYOffset.Size = New System.Drawing.Size(49, 14)
        Me.lblYOffset.TabIndex = 14
        Me.lblYOffset.Text = "Y Offset"
        '
        'pnlOffset
        '
        Me.pnlOffset.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlOffset.Controls.Add(Me.lblYOffset)
        Me.pnlOffset.Controls.Add(Me.nudXOffset)
        Me.pnlOffset.Controls.Add(Me.lblXOffset)
        Me.pnlOffset.Controls.Add(Me.nudYOffset)
        Me.pnlOffset.Controls.Add(Me.lblCentroid)
        Me.pnlOffset.Location = New System.Drawing.Point(10, 211)
        Me.pnlOffset.Name = "pnlOffset"
        Me.pnlOffset.Size = New System.Drawing.Size(510, 71)
        Me.pnlOffset.TabIndex = 15
        '
        'pnlMultiLegend
        '
        Me.pnlMultiLegend.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMultiLegend.Controls.Add(Me.dgvMultiLegend)
        Me.pnlMultiLegend.Controls.Add(Me.cboMultiLegendCriteria)
        Me.pnlMultiLegend.Controls.Add(Me.chkMultiLegend)
        Me.pnlMultiLegend.Controls.Add(Me.lblMultiLegendCriteria)
        Me.pnlMultiLegend.Location = New System.Drawing.Point(10, 288)
        Me.pnlMultiLegend.Name = "pnlMultiLegend"
        Me.pnlMultiLegend.Size = New System.Drawing.Size(510, 175)
        Me.pnlMultiLegend.TabIndex = 16
        '
        'dgvMultiLegend
        '
        Me.dgvMultiLegend.AllowUserToAddRows = False
        Me.dgvMultiLegend.AllowUserToDeleteRows = False
        Me.dgvMultiLegend.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvMultiLegend.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvMultiLegend.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMultiLegend.Location = New System.Drawing.Point(8, 77)
        Me.dgvMultiLegend.Name = "dgvMultiLegend"
        Me.dgvMultiLegend.RowHeadersVisible = False
        Me.dgvMultiLegend.Size = New System.Drawing.Size(495, 95)
        Me.dgvMultiLegend.TabIndex = 7
        '
        'cboMultiLegendCriteria
        '
        Me.cboMultiLegendCriteria.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMultiLegendCriteria.FormattingEnabled = True
        Me.cboMultiLegendCriteria.Location = New System.Drawing.Point(8, 50)
        Me.cboMultiLegendCriteria.Name = "cboMultiLegendCriteria"
        Me.cboMultiLegendCriteria.Size = New System.Drawing.Size(212, 22)
        Me.cboMultiLegendCriteria.TabIndex = 2
        '
        'chkMultiLegend
        '
        Me.chkMultiLegend.AutoSize = True
        Me.chkMultiLegend.Location = New System.Drawing.Point(8, 13)
        Me.chkMultiLegend.Name = "chkMultiLegend"
        Me.chkMultiLegend.Size = New System.Drawing.Size(81, 18)
        Me.chkMultiLegend.TabIndex = 0
        Me.chkMultiLegend.Text = "#Multi Color"
        Me.chkMultiLegend.UseVisualStyleBackColor = True
        '
        'lblMultiLegendCriteria
        '
        Me.lblMultiLegendCriteria.AutoSize = True
        Me.lblMultiLegendCriteria.Location = New System.Drawing.Point(5, 34)
        Me.lblMultiLegendCriteria.Name = "lblMultiLegendCriteria"
        Me.lblMultiLegendCriteria.Size = New System.Drawing.Size(96, 14)
        Me.lblMultiLegendCriteria.TabIndex = 1
        Me.lblMultiLegendCriteria.Text = "#MultiColor Criteria"
        '
        'frmMapTheme
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(532, 495)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.pnlMultiLegend)
        Me.Controls.Add(Me.pnlOffset)
        Me.Controls.Add(Me.pnlTheme)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(538, 290)
        Me.Name = "frmMapTheme"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Theme "
        Me.pnlTheme.ResumeLayout(False)
        Me.pnlTheme.PerformLayout()
        CType(Me.nudXOffset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudYOffset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOffset.ResumeLayout(False)
        Me.pnlOffset.PerformLayout()
        Me.pnlMultiLegend.ResumeLayout(False)
        Me.pnlMultiLegend.PerformLayout()
        CType(Me.dgvMultiLegend, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
