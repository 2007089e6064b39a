<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMapLabel
#Region " Windows Form Designer generated code "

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

    Friend WithEvents pnlLabel As RTLPanel
    Friend WithEvents chkLabel As System.Windows.Forms.CheckBox
    Friend WithEvents chkTimePeriod As System.Windows.Forms.CheckBox
    Friend WithEvents chkSubgroup As System.Windows.Forms.CheckBox
    Friend WithEvents chkUnit As System.Windows.Forms.CheckBox
    Friend WithEvents chkDataValue As System.Windows.Forms.CheckBox
    Friend WithEvents chkAreaName As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAreaId As System.Windows.Forms.CheckBox
    Friend WithEvents chkIndented As System.Windows.Forms.CheckBox
    Friend WithEvents chkMultipleRow As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblForeColor As System.Windows.Forms.Label
    Friend WithEvents nudFontSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboFontName As System.Windows.Forms.ComboBox
    Friend WithEvents lblFontName As System.Windows.Forms.Label
    Friend WithEvents lblFontSize As System.Windows.Forms.Label
    Friend WithEvents lblFontStyle As System.Windows.Forms.Label
    Friend WithEvents cboFontStyle As System.Windows.Forms.ComboBox
    Friend WithEvents lblApply As System.Windows.Forms.Label
    Friend WithEvents lblLeaderSeparator As System.Windows.Forms.Label
    Friend WithEvents chkLeaderLine As System.Windows.Forms.CheckBox
    Friend WithEvents rbActiveTheme As System.Windows.Forms.RadioButton
    Friend WithEvents rbActiveLayer As System.Windows.Forms.RadioButton
    Friend WithEvents rbActiveSelection As System.Windows.Forms.RadioButton
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents fraLabelField As System.Windows.Forms.GroupBox
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents ClrDlg As System.Windows.Forms.ColorDialog
    Friend WithEvents lblSeparator As System.Windows.Forms.Label
    Friend WithEvents lblLeaderColor As System.Windows.Forms.Label
    Friend WithEvents nudLeaderSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblFontColor As System.Windows.Forms.Label
    Friend WithEvents cboLeaderStyle As System.Windows.Forms.ComboBox
    Friend WithEvents btnReset As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlLabel = New RTLPanel()
        Me.fraLabelField = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkDataValue = New System.Windows.Forms.CheckBox()
        Me.chkUnit = New System.Windows.Forms.CheckBox()
        Me.chkSubgroup = New System.Windows.Forms.CheckBox()
        Me.chkIndented = New System.Windows.Forms.CheckBox()
        Me.chkMultipleRow = New System.Windows.Forms.CheckBox()
        Me.ChkAreaId = New System.Windows.Forms.CheckBox()
        Me.chkAreaName = New System.Windows.Forms.CheckBox()
        Me.chkTimePeriod = New System.Windows.Forms.CheckBox()
        Me.lblForeColor = New System.Windows.Forms.Label()
        Me.nudFontSize = New System.Windows.Forms.NumericUpDown()
        Me.cboFontName = New System.Windows.Forms.ComboBox()
        Me.cboFontStyle = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblLeaderSeparator = New System.Windows.Forms.Label()
        Me.chkLabel = New System.Windows.Forms.CheckBox()
        Me.lblLeaderColor = New System.Windows.Forms.Label()
        Me.cboLeaderStyle = New System.Windows.Forms.ComboBox()
        Me.nudLeaderSize = New System.Windows.Forms.NumericUpDown()
        Me.lblFontName = New System.Windows.Forms.Label()
        Me.lblFontStyle = New System.Windows.Forms.Label()
        Me.lblFontSize = New System.Windows.Forms.Label()
        Me.lblFontColor = New System.Windows.Forms.Label()
        Me.chkLeaderLine = New System.Windows.Forms.CheckBox()
        Me.lblApply = New System.Windows.Forms.Label()
        Me.rbActiveTheme = New System.Windows.Forms.RadioButton()
        Me.rbActiveLayer = New System.Windows.Forms.RadioButton()
        Me.rbActiveSelection = New System.Windows.Forms.RadioButton()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.ClrDlg = New System.Windows.Forms.ColorDialog()
        Me.lblSeparator = New System.Windows.Forms.Label()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.pnlLabel.SuspendLayout()
        Me.fraLabelField.SuspendLayout()
        CType(Me.nudFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudLeaderSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlLabel
        '
        Me.pnlLabel.Controls.Add(Me.fraLabelField)
        Me.pnlLabel.Controls.Add(Me.lblForeColor)
        Me.pnlLabel.Controls.Add(Me.nudFontSize)
        Me.pnlLabel.Controls.Add(Me.cboFontName)
        Me.pnlLabel.Controls.Add(Me.cboFontStyle)
        Me.pnlLabel.Controls.Add(Me.Label2)
        Me.pnlLabel.Controls.Add(Me.lblLeaderSeparator)
        Me.pnlLabel.Controls.Add(Me.chkLabel)
        Me.pnlLabel.Controls.Add(Me.lblLeaderColor)
        Me.pnlLabel.Controls.Add(Me.cboLeaderStyle)
        Me.pnlLabel.Controls.Add(Me.nudLeaderSize)
        Me.pnlLabel.Controls.Add(Me.lblFontName)
        Me.pnlLabel.Controls.Add(Me.lblFontStyle)
        Me.pnlLabel.Controls.Add(Me.lblFontSize)
        Me.pnlLabel.Controls.Add(Me.lblFontColor)
        Me.pnlLabel.Controls.Add(Me.chkLeaderLine)
        Me.pnlLabel.Location = New System.Drawing.Point(10, 52)
        Me.pnlLabel.Name = "pnlLabel"
        Me.pnlLabel.Size = New System.Drawing.Size(504, 262)
        Me.pnlLabel.TabIndex = 3
        '
        'fraLabelField
        '
        Me.fraLabelField.Controls.Add(Me.Label1)
        Me.fraLabelField.Controls.Add(Me.chkDataValue)
        Me.fraLabelField.Controls.Add(Me.chkUnit)
        Me.fraLabelField.Controls.Add(Me.chkSubgroup)
        Me.fraLabelField.Controls.Add(Me.chkIndented)
        Me.fraLabelField.Controls.Add(Me.chkMultipleRow)
        Me.fraLabelField.Controls.Add(Me.ChkAreaId)
        Me.fraLabelField.Controls.Add(Me.chkAreaName)
        Me.fraLabelField.Controls.Add(Me.chkTimePeriod)
        Me.fraLabelField.Location = New System.Drawing.Point(8, 24)
        Me.fraLabelField.Name = "fraLabelField"
        Me.fraLabelField.Size = New System.Drawing.Size(216, 232)
        Me.fraLabelField.TabIndex = 4
        Me.fraLabelField.TabStop = False
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(12, 168)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 4)
        Me.Label1.TabIndex = 10
        '
        'chkDataValue
        '
        Me.chkDataValue.Location = New System.Drawing.Point(15, 64)
        Me.chkDataValue.Name = "chkDataValue"
        Me.chkDataValue.Size = New System.Drawing.Size(193, 16)
        Me.chkDataValue.TabIndex = 7
        Me.chkDataValue.Text = "Data Value"
        '
        'chkUnit
        '
        Me.chkUnit.Location = New System.Drawing.Point(15, 88)
        Me.chkUnit.Name = "chkUnit"
        Me.chkUnit.Size = New System.Drawing.Size(193, 16)
        Me.chkUnit.TabIndex = 8
        Me.chkUnit.Text = "Unit"
        '
        'chkSubgroup
        '
        Me.chkSubgroup.Location = New System.Drawing.Point(15, 112)
        Me.chkSubgroup.Name = "chkSubgroup"
        Me.chkSubgroup.Size = New System.Drawing.Size(193, 16)
        Me.chkSubgroup.TabIndex = 9
        Me.chkSubgroup.Text = "Subgroup"
        '
        'chkIndented
        '
        Me.chkIndented.Location = New System.Drawing.Point(15, 204)
        Me.chkIndented.Name = "chkIndented"
        Me.chkIndented.Size = New System.Drawing.Size(193, 16)
        Me.chkIndented.TabIndex = 12
        Me.chkIndented.Text = "Indented"
        '
        'chkMultipleRow
        '
        Me.chkMultipleRow.Location = New System.Drawing.Point(15, 180)
        Me.chkMultipleRow.Name = "chkMultipleRow"
        Me.chkMultipleRow.Size = New System.Drawing.Size(193, 16)
        Me.chkMultipleRow.TabIndex = 11
        Me.chkMultipleRow.Text = "Multiple Row"
        '
        'ChkAreaId
        '
        Me.ChkAreaId.Location = New System.Drawing.Point(15, 16)
        Me.ChkAreaId.Name = "ChkAreaId"
        Me.ChkAreaId.Size = New System.Drawing.Size(193, 16)
        Me.ChkAreaId.TabIndex = 5
        Me.ChkAreaId.Text = "Area ID"
        '
        'chkAreaName
        '
        Me.chkAreaName.Location = New System.Drawing.Point(15, 40)
        Me.chkAreaName.Name = "chkAreaName"
        Me.chkAreaName.Size = New System.Drawing.Size(193, 16)
        Me.chkAreaName.TabIndex = 6
        Me.chkAreaName.Text = "Area Name"
        '
        'chkTimePeriod
        '
        Me.chkTimePeriod.Location = New System.Drawing.Point(15, 136)
        Me.chkTimePeriod.Name = "chkTimePeriod"
        Me.chkTimePeriod.Size = New System.Drawing.Size(193, 16)
        Me.chkTimePeriod.TabIndex = 10
        Me.chkTimePeriod.Text = "Time Period"
        '
        'lblForeColor
        '
        Me.lblForeColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblForeColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblForeColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblForeColor.Location = New System.Drawing.Point(244, 168)
        Me.lblForeColor.Name = "lblForeColor"
        Me.lblForeColor.Size = New System.Drawing.Size(16, 13)
        Me.lblForeColor.TabIndex = 16
        '
        'nudFontSize
        '
        Me.nudFontSize.Location = New System.Drawing.Point(244, 120)
        Me.nudFontSize.Maximum = New Decimal(New Integer() {40, 0, 0, 0})
        Me.nudFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudFontSize.Name = "nudFontSize"
        Me.nudFontSize.Size = New System.Drawing.Size(48, 20)
        Me.nudFontSize.TabIndex = 15
        Me.nudFontSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudFontSize.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'cboFontName
        '
        Me.cboFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFontName.Location = New System.Drawing.Point(244, 28)
        Me.cboFontName.Name = "cboFontName"
        Me.cboFontName.Size = New System.Drawing.Size(232, 21)
        Me.cboFontName.TabIndex = 13
        '
        'cboFontStyle
        '
        Me.cboFontStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFontStyle.Location = New System.Drawing.Point(244, 72)
        Me.cboFontStyle.Name = "cboFontStyle"
        Me.cboFontStyle.Size = New System.Drawing.Size(232, 21)
        Me.cboFontStyle.TabIndex = 14
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Location = New System.Drawing.Point(232, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(3, 272)
        Me.Label2.TabIndex = 11
        '
        'lblLeaderSeparator
        '
        Me.lblLeaderSeparator.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLeaderSeparator.Location = New System.Drawing.Point(252, 192)
        Me.lblLeaderSeparator.Name = "lblLeaderSeparator"
        Me.lblLeaderSeparator.Size = New System.Drawing.Size(236, 3)
        Me.lblLeaderSeparator.TabIndex = 10
        '
        'chkLabel
        '
        Me.chkLabel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.chkLabel.Location = New System.Drawing.Point(8, 4)
        Me.chkLabel.Name = "chkLabel"
        Me.chkLabel.Size = New System.Drawing.Size(136, 16)
        Me.chkLabel.TabIndex = 3
        Me.chkLabel.Text = "Labels On"
        '
        'lblLeaderColor
        '
        Me.lblLeaderColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblLeaderColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblLeaderColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLeaderColor.Location = New System.Drawing.Point(244, 228)
        Me.lblLeaderColor.Name = "lblLeaderColor"
        Me.lblLeaderColor.Size = New System.Drawing.Size(16, 13)
        Me.lblLeaderColor.TabIndex = 18
        '
        'cboLeaderStyle
        '
        Me.cboLeaderStyle.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboLeaderStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLeaderStyle.Location = New System.Drawing.Point(270, 228)
        Me.cboLeaderStyle.Name = "cboLeaderStyle"
        Me.cboLeaderStyle.Size = New System.Drawing.Size(100, 21)
        Me.cboLeaderStyle.TabIndex = 19
        '
        'nudLeaderSize
        '
        Me.nudLeaderSize.Location = New System.Drawing.Point(372, 228)
        Me.nudLeaderSize.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudLeaderSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudLeaderSize.Name = "nudLeaderSize"
        Me.nudLeaderSize.Size = New System.Drawing.Size(48, 20)
        Me.nudLeaderSize.TabIndex = 20
        Me.nudLeaderSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudLeaderSize.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblFontName
        '
        Me.lblFontName.AutoSize = True
        Me.lblFontName.Location = New System.Drawing.Point(244, 12)
        Me.lblFontName.Name = "lblFontName"
        Me.lblFontName.Size = New System.Drawing.Size(59, 13)
        Me.lblFontName.TabIndex = 15
        Me.lblFontName.Text = "Font Name"
        '
        'lblFontStyle
        '
        Me.lblFontStyle.AutoSize = True
        Me.lblFontStyle.Location = New System.Drawing.Point(244, 56)
        Me.lblFontStyle.Name = "lblFontStyle"
        Me.lblFontStyle.Size = New System.Drawing.Size(54, 13)
        Me.lblFontStyle.TabIndex = 13
        Me.lblFontStyle.Text = "Font Style"
        '
        'lblFontSize
        '
        Me.lblFontSize.AutoSize = True
        Me.lblFontSize.Location = New System.Drawing.Point(244, 104)
        Me.lblFontSize.Name = "lblFontSize"
        Me.lblFontSize.Size = New System.Drawing.Size(51, 13)
        Me.lblFontSize.TabIndex = 12
        Me.lblFontSize.Text = "Font Size"
        '
        'lblFontColor
        '
        Me.lblFontColor.AutoSize = True
        Me.lblFontColor.Location = New System.Drawing.Point(244, 148)
        Me.lblFontColor.Name = "lblFontColor"
        Me.lblFontColor.Size = New System.Drawing.Size(55, 13)
        Me.lblFontColor.TabIndex = 12
        Me.lblFontColor.Text = "Font Color"
        '
        'chkLeaderLine
        '
        Me.chkLeaderLine.Location = New System.Drawing.Point(244, 202)
        Me.chkLeaderLine.Name = "chkLeaderLine"
        Me.chkLeaderLine.Size = New System.Drawing.Size(176, 20)
        Me.chkLeaderLine.TabIndex = 17
        Me.chkLeaderLine.Text = "Leader Line"
        '
        'lblApply
        '
        Me.lblApply.AutoSize = True
        Me.lblApply.Location = New System.Drawing.Point(10, 8)
        Me.lblApply.Name = "lblApply"
        Me.lblApply.Size = New System.Drawing.Size(49, 13)
        Me.lblApply.TabIndex = 4
        Me.lblApply.Text = "Apply To"
        '
        'rbActiveTheme
        '
        Me.rbActiveTheme.Location = New System.Drawing.Point(10, 28)
        Me.rbActiveTheme.Name = "rbActiveTheme"
        Me.rbActiveTheme.Size = New System.Drawing.Size(170, 16)
        Me.rbActiveTheme.TabIndex = 0
        Me.rbActiveTheme.Text = "Active Theme"
        '
        'rbActiveLayer
        '
        Me.rbActiveLayer.Location = New System.Drawing.Point(184, 28)
        Me.rbActiveLayer.Name = "rbActiveLayer"
        Me.rbActiveLayer.Size = New System.Drawing.Size(164, 16)
        Me.rbActiveLayer.TabIndex = 1
        Me.rbActiveLayer.Text = "Active Layer"
        '
        'rbActiveSelection
        '
        Me.rbActiveSelection.Location = New System.Drawing.Point(352, 28)
        Me.rbActiveSelection.Name = "rbActiveSelection"
        Me.rbActiveSelection.Size = New System.Drawing.Size(160, 16)
        Me.rbActiveSelection.TabIndex = 2
        Me.rbActiveSelection.Text = "Active Selection"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(439, 323)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 21)
        Me.btnCancel.TabIndex = 24
        Me.btnCancel.Text = "Cancel"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(359, 323)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(73, 21)
        Me.btnOk.TabIndex = 23
        Me.btnOk.Text = "OK"
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApply.Location = New System.Drawing.Point(277, 323)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(73, 21)
        Me.btnApply.TabIndex = 22
        Me.btnApply.Text = "Apply"
        '
        'lblSeparator
        '
        Me.lblSeparator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSeparator.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSeparator.Location = New System.Drawing.Point(12, 48)
        Me.lblSeparator.Name = "lblSeparator"
        Me.lblSeparator.Size = New System.Drawing.Size(496, 3)
        Me.lblSeparator.TabIndex = 14
        '
        'btnReset
        '
        Me.btnReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReset.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnReset.Location = New System.Drawing.Point(10, 323)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(73, 21)
        Me.btnReset.TabIndex = 21
        Me.btnReset.Text = "Reset"
        '
        'frmMapLabel
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(520, 350)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblSeparator)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.rbActiveTheme)
        Me.Controls.Add(Me.lblApply)
        Me.Controls.Add(Me.pnlLabel)
        Me.Controls.Add(Me.rbActiveLayer)
        Me.Controls.Add(Me.rbActiveSelection)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.btnReset)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmMapLabel"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Label"
        Me.pnlLabel.ResumeLayout(False)
        Me.pnlLabel.PerformLayout()
        Me.fraLabelField.ResumeLayout(False)
        CType(Me.nudFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudLeaderSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region
End Class
