Partial Class frmMapBuffer
    Inherits RTLForm

    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents nudRadius As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents cboTargetLayer As System.Windows.Forms.ComboBox
    Friend WithEvents rbCustom As System.Windows.Forms.RadioButton
    Friend WithEvents rbLayer As System.Windows.Forms.RadioButton
    Friend WithEvents cboTargetLayerId As System.Windows.Forms.ComboBox
    Friend WithEvents cboReferenceLayer As System.Windows.Forms.ComboBox
    Friend WithEvents cboReferenceLayerId As System.Windows.Forms.ComboBox
    Friend WithEvents lblRadius As System.Windows.Forms.Label
    Friend WithEvents lblKm As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblTarget As System.Windows.Forms.Label
    Friend WithEvents cboStyle As System.Windows.Forms.ComboBox
    Friend WithEvents fraReference As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents lblReference As System.Windows.Forms.Label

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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cboReferenceLayer = New System.Windows.Forms.ComboBox
        Me.nudRadius = New System.Windows.Forms.NumericUpDown
        Me.lblRadius = New System.Windows.Forms.Label
        Me.lblKm = New System.Windows.Forms.Label
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.cboReferenceLayerId = New System.Windows.Forms.ComboBox
        Me.lblName = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.rbCustom = New System.Windows.Forms.RadioButton
        Me.rbLayer = New System.Windows.Forms.RadioButton
        Me.lblTarget = New System.Windows.Forms.Label
        Me.cboTargetLayer = New System.Windows.Forms.ComboBox
        Me.cboTargetLayerId = New System.Windows.Forms.ComboBox
        Me.fraReference = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.cboStyle = New System.Windows.Forms.ComboBox()
        Me.lblReference = New System.Windows.Forms.Label()
        CType(Me.nudRadius, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraReference.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboReferenceLayer
        '
        Me.cboReferenceLayer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReferenceLayer.Location = New System.Drawing.Point(4, 80)
        Me.cboReferenceLayer.Name = "cboReferenceLayer"
        Me.cboReferenceLayer.Size = New System.Drawing.Size(294, 21)
        Me.cboReferenceLayer.TabIndex = 5
        '
        'nudRadius
        '
        Me.nudRadius.DecimalPlaces = 2
        Me.nudRadius.Location = New System.Drawing.Point(10, 67)
        Me.nudRadius.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudRadius.Name = "nudRadius"
        Me.nudRadius.Size = New System.Drawing.Size(68, 20)
        Me.nudRadius.TabIndex = 1
        Me.nudRadius.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblRadius
        '
        Me.lblRadius.AutoSize = True
        Me.lblRadius.Location = New System.Drawing.Point(10, 51)
        Me.lblRadius.Name = "lblRadius"
        Me.lblRadius.Size = New System.Drawing.Size(40, 13)
        Me.lblRadius.TabIndex = 0
        Me.lblRadius.Text = "Radius"
        '
        'lblKm
        '
        Me.lblKm.AutoSize = True
        Me.lblKm.Location = New System.Drawing.Point(86, 69)
        Me.lblKm.Name = "lblKm"
        Me.lblKm.Size = New System.Drawing.Size(25, 13)
        Me.lblKm.TabIndex = 0
        Me.lblKm.Text = "Km."
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(156, 288)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(73, 21)
        Me.btnOk.TabIndex = 7
        Me.btnOk.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(236, 288)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 21)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        '
        'cboReferenceLayerId
        '
        Me.cboReferenceLayerId.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReferenceLayerId.Location = New System.Drawing.Point(280, 81)
        Me.cboReferenceLayerId.Name = "cboReferenceLayerId"
        Me.cboReferenceLayerId.Size = New System.Drawing.Size(20, 21)
        Me.cboReferenceLayerId.TabIndex = 2
        Me.cboReferenceLayerId.Visible = False
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(10, 7)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(35, 13)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "Name"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(10, 23)
        Me.txtName.MaxLength = 100
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(302, 20)
        Me.txtName.TabIndex = 0
        '
        'rbCustom
        '
        Me.rbCustom.Location = New System.Drawing.Point(4, 12)
        Me.rbCustom.Name = "rbCustom"
        Me.rbCustom.Size = New System.Drawing.Size(120, 16)
        Me.rbCustom.TabIndex = 2
        Me.rbCustom.Text = "Custom"
        '
        'rbLayer
        '
        Me.rbLayer.Location = New System.Drawing.Point(5, 62)
        Me.rbLayer.Name = "rbLayer"
        Me.rbLayer.Size = New System.Drawing.Size(120, 16)
        Me.rbLayer.TabIndex = 4
        Me.rbLayer.Text = "Layer"
        '
        'lblTarget
        '
        Me.lblTarget.AutoSize = True
        Me.lblTarget.Location = New System.Drawing.Point(10, 238)
        Me.lblTarget.Name = "lblTarget"
        Me.lblTarget.Size = New System.Drawing.Size(38, 13)
        Me.lblTarget.TabIndex = 0
        Me.lblTarget.Text = "Target"
        '
        'cboTargetLayer
        '
        Me.cboTargetLayer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTargetLayer.Location = New System.Drawing.Point(10, 254)
        Me.cboTargetLayer.Name = "cboTargetLayer"
        Me.cboTargetLayer.Size = New System.Drawing.Size(300, 21)
        Me.cboTargetLayer.TabIndex = 6
        '
        'cboTargetLayerId
        '
        Me.cboTargetLayerId.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTargetLayerId.Location = New System.Drawing.Point(287, 256)
        Me.cboTargetLayerId.Name = "cboTargetLayerId"
        Me.cboTargetLayerId.Size = New System.Drawing.Size(20, 21)
        Me.cboTargetLayerId.TabIndex = 2
        Me.cboTargetLayerId.Visible = False
        '
        'fraReference
        '
        Me.fraReference.Controls.Add(Me.cboStyle)
        Me.fraReference.Controls.Add(Me.rbCustom)
        Me.fraReference.Controls.Add(Me.rbLayer)
        Me.fraReference.Controls.Add(Me.cboReferenceLayer)
        Me.fraReference.Controls.Add(Me.cboReferenceLayerId)
        Me.fraReference.Location = New System.Drawing.Point(7, 116)
        Me.fraReference.Name = "fraReference"
        Me.fraReference.Size = New System.Drawing.Size(309, 112)
        Me.fraReference.TabIndex = 15
        '
        'cboStyle
        '
        Me.cboStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStyle.Location = New System.Drawing.Point(4, 31)
        Me.cboStyle.Name = "cboStyle"
        Me.cboStyle.Size = New System.Drawing.Size(124, 21)
        Me.cboStyle.TabIndex = 6
        '
        'lblReference
        '
        Me.lblReference.AutoSize = True
        Me.lblReference.Location = New System.Drawing.Point(10, 99)
        Me.lblReference.Name = "lblReference"
        Me.lblReference.Size = New System.Drawing.Size(64, 13)
        Me.lblReference.TabIndex = 16
        Me.lblReference.Text = "Reference#"
        '
        'frmMapBuffer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(322, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.fraReference)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.nudRadius)
        Me.Controls.Add(Me.lblKm)
        Me.Controls.Add(Me.cboTargetLayer)
        Me.Controls.Add(Me.cboTargetLayerId)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblRadius)
        Me.Controls.Add(Me.lblReference)
        Me.Controls.Add(Me.lblTarget)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmMapBuffer"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Buffer"
        CType(Me.nudRadius, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraReference.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
