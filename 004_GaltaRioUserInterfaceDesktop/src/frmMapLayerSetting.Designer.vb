<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMapLayerSetting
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
        Me.lblLayerType = New System.Windows.Forms.Label
        Me.lblLayerName = New System.Windows.Forms.Label
        Me.pnlPolygon = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.nudPolyBorderSize = New System.Windows.Forms.NumericUpDown
        Me.cboPolyFillStyle = New System.Windows.Forms.ComboBox
        Me.lblPolyFillStyle = New System.Windows.Forms.Label
        Me.lblPolyBorderStyle = New System.Windows.Forms.Label
        Me.cboPolyBorderStyle = New System.Windows.Forms.ComboBox
        Me.lblPolyColor = New System.Windows.Forms.Label
        Me.lblPolyBorderColor = New System.Windows.Forms.Label
        Me.nudPolyFillOpacity = New System.Windows.Forms.NumericUpDown
        Me.lblPolyFillOpacity = New System.Windows.Forms.Label
        Me.pnlPolyline = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.nudLineBorderSize = New System.Windows.Forms.NumericUpDown
        Me.lblLineBorderStyle = New System.Windows.Forms.Label
        Me.cboLineBorderStyle = New System.Windows.Forms.ComboBox
        Me.lblLineBorderColor = New System.Windows.Forms.Label
        Me.pnlPoint = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.cboCustomCharacter = New System.Windows.Forms.ComboBox
        Me.cboCustomFont = New System.Windows.Forms.ComboBox
        Me.cboMarkerStyle = New System.Windows.Forms.ComboBox
        Me.lblCustomFont = New System.Windows.Forms.Label
        Me.nudMarkerSize = New System.Windows.Forms.NumericUpDown
        Me.lblMarkerStyle = New System.Windows.Forms.Label
        Me.lblCustomCharacter = New System.Windows.Forms.Label
        Me.lblMarkerColor = New System.Windows.Forms.Label
        Me.clrDlg = New System.Windows.Forms.ColorDialog
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.pnlMain = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnlPolygon.SuspendLayout()
        CType(Me.nudPolyBorderSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudPolyFillOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPolyline.SuspendLayout()
        CType(Me.nudLineBorderSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPoint.SuspendLayout()
        CType(Me.nudMarkerSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblLayerType
        '
        Me.lblLayerType.BackColor = System.Drawing.Color.Transparent
        Me.lblLayerType.Location = New System.Drawing.Point(10, 8)
        Me.lblLayerType.Name = "lblLayerType"
        Me.lblLayerType.Size = New System.Drawing.Size(16, 16)
        Me.lblLayerType.TabIndex = 0
        '
        'lblLayerName
        '
        Me.lblLayerName.AutoSize = True
        Me.lblLayerName.BackColor = System.Drawing.Color.Transparent
        Me.lblLayerName.Location = New System.Drawing.Point(40, 8)
        Me.lblLayerName.Name = "lblLayerName"
        Me.lblLayerName.Size = New System.Drawing.Size(38, 16)
        Me.lblLayerName.TabIndex = 1
        Me.lblLayerName.Text = "         #"
        '
        'pnlPolygon
        '
        Me.pnlPolygon.Controls.Add(Me.nudPolyBorderSize)
        Me.pnlPolygon.Controls.Add(Me.cboPolyFillStyle)
        Me.pnlPolygon.Controls.Add(Me.lblPolyFillStyle)
        Me.pnlPolygon.Controls.Add(Me.lblPolyBorderStyle)
        Me.pnlPolygon.Controls.Add(Me.cboPolyBorderStyle)
        Me.pnlPolygon.Controls.Add(Me.lblPolyColor)
        Me.pnlPolygon.Controls.Add(Me.lblPolyBorderColor)
        Me.pnlPolygon.Controls.Add(Me.nudPolyFillOpacity)
        Me.pnlPolygon.Controls.Add(Me.lblPolyFillOpacity)
        Me.pnlPolygon.Location = New System.Drawing.Point(8, 34)
        Me.pnlPolygon.Name = "pnlPolygon"
        Me.pnlPolygon.Size = New System.Drawing.Size(280, 112)
        Me.pnlPolygon.TabIndex = 2
        Me.pnlPolygon.Visible = False
        '
        'nudPolyBorderSize
        '
        Me.nudPolyBorderSize.DecimalPlaces = 2
        Me.nudPolyBorderSize.InterceptArrowKeys = False
        Me.nudPolyBorderSize.Location = New System.Drawing.Point(153, 79)
        Me.nudPolyBorderSize.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudPolyBorderSize.Name = "nudPolyBorderSize"
        Me.nudPolyBorderSize.Size = New System.Drawing.Size(48, 20)
        Me.nudPolyBorderSize.TabIndex = 4
        Me.nudPolyBorderSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudPolyBorderSize.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cboPolyFillStyle
        '
        Me.cboPolyFillStyle.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboPolyFillStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPolyFillStyle.Location = New System.Drawing.Point(37, 27)
        Me.cboPolyFillStyle.Name = "cboPolyFillStyle"
        Me.cboPolyFillStyle.Size = New System.Drawing.Size(108, 21)
        Me.cboPolyFillStyle.TabIndex = 1
        '
        'lblPolyFillStyle
        '
        Me.lblPolyFillStyle.AutoSize = True
        Me.lblPolyFillStyle.BackColor = System.Drawing.Color.Transparent
        Me.lblPolyFillStyle.Location = New System.Drawing.Point(8, 8)
        Me.lblPolyFillStyle.Name = "lblPolyFillStyle"
        Me.lblPolyFillStyle.Size = New System.Drawing.Size(47, 16)
        Me.lblPolyFillStyle.TabIndex = 0
        Me.lblPolyFillStyle.Text = "Fill Style"
        '
        'lblPolyBorderStyle
        '
        Me.lblPolyBorderStyle.AutoSize = True
        Me.lblPolyBorderStyle.BackColor = System.Drawing.Color.Transparent
        Me.lblPolyBorderStyle.Location = New System.Drawing.Point(8, 60)
        Me.lblPolyBorderStyle.Name = "lblPolyBorderStyle"
        Me.lblPolyBorderStyle.Size = New System.Drawing.Size(66, 16)
        Me.lblPolyBorderStyle.TabIndex = 0
        Me.lblPolyBorderStyle.Text = "Border Style"
        '
        'cboPolyBorderStyle
        '
        Me.cboPolyBorderStyle.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboPolyBorderStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPolyBorderStyle.Location = New System.Drawing.Point(39, 79)
        Me.cboPolyBorderStyle.Name = "cboPolyBorderStyle"
        Me.cboPolyBorderStyle.Size = New System.Drawing.Size(108, 21)
        Me.cboPolyBorderStyle.TabIndex = 3
        '
        'lblPolyColor
        '
        Me.lblPolyColor.BackColor = System.Drawing.Color.Black
        Me.lblPolyColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPolyColor.Location = New System.Drawing.Point(8, 27)
        Me.lblPolyColor.Name = "lblPolyColor"
        Me.lblPolyColor.Size = New System.Drawing.Size(16, 13)
        Me.lblPolyColor.TabIndex = 0
        '
        'lblPolyBorderColor
        '
        Me.lblPolyBorderColor.BackColor = System.Drawing.Color.Black
        Me.lblPolyBorderColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPolyBorderColor.Location = New System.Drawing.Point(8, 80)
        Me.lblPolyBorderColor.Name = "lblPolyBorderColor"
        Me.lblPolyBorderColor.Size = New System.Drawing.Size(16, 13)
        Me.lblPolyBorderColor.TabIndex = 2
        '
        'nudPolyFillOpacity
        '
        Me.nudPolyFillOpacity.InterceptArrowKeys = False
        Me.nudPolyFillOpacity.Location = New System.Drawing.Point(150, 28)
        Me.nudPolyFillOpacity.Name = "nudPolyFillOpacity"
        Me.nudPolyFillOpacity.Size = New System.Drawing.Size(48, 20)
        Me.nudPolyFillOpacity.TabIndex = 4
        Me.nudPolyFillOpacity.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudPolyFillOpacity.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'lblPolyFillOpacity
        '
        Me.lblPolyFillOpacity.AutoSize = True
        Me.lblPolyFillOpacity.BackColor = System.Drawing.Color.Transparent
        Me.lblPolyFillOpacity.Location = New System.Drawing.Point(152, 8)
        Me.lblPolyFillOpacity.Name = "lblPolyFillOpacity"
        Me.lblPolyFillOpacity.Size = New System.Drawing.Size(43, 16)
        Me.lblPolyFillOpacity.TabIndex = 0
        Me.lblPolyFillOpacity.Text = "Opacity"
        '
        'pnlPolyline
        '
        Me.pnlPolyline.Controls.Add(Me.nudLineBorderSize)
        Me.pnlPolyline.Controls.Add(Me.lblLineBorderStyle)
        Me.pnlPolyline.Controls.Add(Me.cboLineBorderStyle)
        Me.pnlPolyline.Controls.Add(Me.lblLineBorderColor)
        Me.pnlPolyline.Location = New System.Drawing.Point(8, 34)
        Me.pnlPolyline.Name = "pnlPolyline"
        Me.pnlPolyline.Size = New System.Drawing.Size(280, 112)
        Me.pnlPolyline.TabIndex = 2
        Me.pnlPolyline.Visible = False
        '
        'nudLineBorderSize
        '
        Me.nudLineBorderSize.DecimalPlaces = 2
        Me.nudLineBorderSize.InterceptArrowKeys = False
        Me.nudLineBorderSize.Location = New System.Drawing.Point(148, 28)
        Me.nudLineBorderSize.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudLineBorderSize.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.nudLineBorderSize.Name = "nudLineBorderSize"
        Me.nudLineBorderSize.Size = New System.Drawing.Size(48, 20)
        Me.nudLineBorderSize.TabIndex = 7
        Me.nudLineBorderSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudLineBorderSize.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblLineBorderStyle
        '
        Me.lblLineBorderStyle.AutoSize = True
        Me.lblLineBorderStyle.BackColor = System.Drawing.Color.Transparent
        Me.lblLineBorderStyle.Location = New System.Drawing.Point(8, 8)
        Me.lblLineBorderStyle.Name = "lblLineBorderStyle"
        Me.lblLineBorderStyle.Size = New System.Drawing.Size(66, 16)
        Me.lblLineBorderStyle.TabIndex = 6
        Me.lblLineBorderStyle.Text = "Border Style"
        '
        'cboLineBorderStyle
        '
        Me.cboLineBorderStyle.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboLineBorderStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLineBorderStyle.Location = New System.Drawing.Point(36, 28)
        Me.cboLineBorderStyle.Name = "cboLineBorderStyle"
        Me.cboLineBorderStyle.Size = New System.Drawing.Size(104, 21)
        Me.cboLineBorderStyle.TabIndex = 6
        '
        'lblLineBorderColor
        '
        Me.lblLineBorderColor.BackColor = System.Drawing.Color.Black
        Me.lblLineBorderColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblLineBorderColor.Location = New System.Drawing.Point(8, 28)
        Me.lblLineBorderColor.Name = "lblLineBorderColor"
        Me.lblLineBorderColor.Size = New System.Drawing.Size(16, 13)
        Me.lblLineBorderColor.TabIndex = 5
        '
        'pnlPoint
        '
        Me.pnlPoint.Controls.Add(Me.cboCustomCharacter)
        Me.pnlPoint.Controls.Add(Me.cboCustomFont)
        Me.pnlPoint.Controls.Add(Me.cboMarkerStyle)
        Me.pnlPoint.Controls.Add(Me.lblCustomFont)
        Me.pnlPoint.Controls.Add(Me.nudMarkerSize)
        Me.pnlPoint.Controls.Add(Me.lblMarkerStyle)
        Me.pnlPoint.Controls.Add(Me.lblCustomCharacter)
        Me.pnlPoint.Controls.Add(Me.lblMarkerColor)
        Me.pnlPoint.Location = New System.Drawing.Point(8, 34)
        Me.pnlPoint.Name = "pnlPoint"
        Me.pnlPoint.Size = New System.Drawing.Size(280, 112)
        Me.pnlPoint.TabIndex = 2
        Me.pnlPoint.Visible = False
        '
        'cboCustomCharacter
        '
        Me.cboCustomCharacter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCustomCharacter.Location = New System.Drawing.Point(148, 76)
        Me.cboCustomCharacter.MaxLength = 1
        Me.cboCustomCharacter.Name = "cboCustomCharacter"
        Me.cboCustomCharacter.Size = New System.Drawing.Size(44, 21)
        Me.cboCustomCharacter.TabIndex = 12
        '
        'cboCustomFont
        '
        Me.cboCustomFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCustomFont.Location = New System.Drawing.Point(8, 77)
        Me.cboCustomFont.Name = "cboCustomFont"
        Me.cboCustomFont.Size = New System.Drawing.Size(136, 21)
        Me.cboCustomFont.TabIndex = 11
        '
        'cboMarkerStyle
        '
        Me.cboMarkerStyle.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboMarkerStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMarkerStyle.Location = New System.Drawing.Point(34, 26)
        Me.cboMarkerStyle.Name = "cboMarkerStyle"
        Me.cboMarkerStyle.Size = New System.Drawing.Size(110, 21)
        Me.cboMarkerStyle.TabIndex = 9
        '
        'lblCustomFont
        '
        Me.lblCustomFont.AutoSize = True
        Me.lblCustomFont.BackColor = System.Drawing.Color.Transparent
        Me.lblCustomFont.Location = New System.Drawing.Point(8, 60)
        Me.lblCustomFont.Name = "lblCustomFont"
        Me.lblCustomFont.Size = New System.Drawing.Size(69, 16)
        Me.lblCustomFont.TabIndex = 7
        Me.lblCustomFont.Text = "Custom Font"
        '
        'nudMarkerSize
        '
        Me.nudMarkerSize.DecimalPlaces = 1
        Me.nudMarkerSize.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.nudMarkerSize.InterceptArrowKeys = False
        Me.nudMarkerSize.Location = New System.Drawing.Point(148, 26)
        Me.nudMarkerSize.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.nudMarkerSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudMarkerSize.Name = "nudMarkerSize"
        Me.nudMarkerSize.Size = New System.Drawing.Size(44, 20)
        Me.nudMarkerSize.TabIndex = 10
        Me.nudMarkerSize.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblMarkerStyle
        '
        Me.lblMarkerStyle.AutoSize = True
        Me.lblMarkerStyle.BackColor = System.Drawing.Color.Transparent
        Me.lblMarkerStyle.Location = New System.Drawing.Point(8, 8)
        Me.lblMarkerStyle.Name = "lblMarkerStyle"
        Me.lblMarkerStyle.Size = New System.Drawing.Size(68, 16)
        Me.lblMarkerStyle.TabIndex = 7
        Me.lblMarkerStyle.Text = "Marker Style"
        '
        'lblCustomCharacter
        '
        Me.lblCustomCharacter.AutoSize = True
        Me.lblCustomCharacter.BackColor = System.Drawing.Color.Transparent
        Me.lblCustomCharacter.Location = New System.Drawing.Point(148, 59)
        Me.lblCustomCharacter.Name = "lblCustomCharacter"
        Me.lblCustomCharacter.Size = New System.Drawing.Size(54, 16)
        Me.lblCustomCharacter.TabIndex = 7
        Me.lblCustomCharacter.Text = "Character"
        '
        'lblMarkerColor
        '
        Me.lblMarkerColor.BackColor = System.Drawing.Color.Black
        Me.lblMarkerColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblMarkerColor.Location = New System.Drawing.Point(12, 28)
        Me.lblMarkerColor.Name = "lblMarkerColor"
        Me.lblMarkerColor.Size = New System.Drawing.Size(16, 13)
        Me.lblMarkerColor.TabIndex = 8
        '
        'btnOk
        '
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(136, 153)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(73, 21)
        Me.btnOk.TabIndex = 13
        Me.btnOk.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(215, 153)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 21)
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.Text = "Cancel"
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.lblLayerName)
        Me.pnlMain.Controls.Add(Me.lblLayerType)
        Me.pnlMain.Controls.Add(Me.btnOk)
        Me.pnlMain.Controls.Add(Me.btnCancel)
        Me.pnlMain.Controls.Add(Me.pnlPolygon)
        Me.pnlMain.Controls.Add(Me.pnlPolyline)
        Me.pnlMain.Controls.Add(Me.pnlPoint)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(300, 180)
        Me.pnlMain.TabIndex = 4
        '
        'frmMapLayerSetting
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(300, 180)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMapLayerSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Layer Settings"
        Me.pnlPolygon.ResumeLayout(False)
        CType(Me.nudPolyBorderSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPolyFillOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPolyline.ResumeLayout(False)
        CType(Me.nudLineBorderSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPoint.ResumeLayout(False)
        CType(Me.nudMarkerSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlPolygon As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlPolyline As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlPoint As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents lblPolyFillStyle As System.Windows.Forms.Label
    Friend WithEvents lblPolyBorderStyle As System.Windows.Forms.Label
    Friend WithEvents cboPolyFillStyle As System.Windows.Forms.ComboBox
    Friend WithEvents cboPolyBorderStyle As System.Windows.Forms.ComboBox
    Friend WithEvents nudPolyBorderSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents clrDlg As System.Windows.Forms.ColorDialog
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents nudLineBorderSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblLineBorderStyle As System.Windows.Forms.Label
    Friend WithEvents cboLineBorderStyle As System.Windows.Forms.ComboBox
    Friend WithEvents nudMarkerSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblCustomFont As System.Windows.Forms.Label
    Friend WithEvents lblMarkerStyle As System.Windows.Forms.Label
    Friend WithEvents lblCustomCharacter As System.Windows.Forms.Label
    Friend WithEvents cboCustomFont As System.Windows.Forms.ComboBox
    Friend WithEvents cboCustomCharacter As System.Windows.Forms.ComboBox
    Friend WithEvents cboMarkerStyle As System.Windows.Forms.ComboBox
    Friend WithEvents lblLayerName As System.Windows.Forms.Label
    Friend WithEvents pnlMain As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents lblMarkerColor As System.Windows.Forms.Label
    Friend WithEvents lblPolyColor As System.Windows.Forms.Label
    Friend WithEvents lblLineBorderColor As System.Windows.Forms.Label
    Friend WithEvents lblPolyBorderColor As System.Windows.Forms.Label
    Friend WithEvents lblLayerType As System.Windows.Forms.Label
    Friend WithEvents nudPolyFillOpacity As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPolyFillOpacity As System.Windows.Forms.Label
End Class
