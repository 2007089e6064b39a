Partial Class frmTableLoadLegend
    Inherits RTLForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblFontName As System.Windows.Forms.Label
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents lstLegend As System.Windows.Forms.ListBox
    Friend WithEvents chkLabel As System.Windows.Forms.CheckBox
    Friend WithEvents chkColor As System.Windows.Forms.CheckBox
    Friend WithEvents chkRange As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstLegend = New System.Windows.Forms.ListBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkLabel = New System.Windows.Forms.CheckBox
        Me.chkColor = New System.Windows.Forms.CheckBox
        Me.chkRange = New System.Windows.Forms.CheckBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblFontName = New System.Windows.Forms.Label
        Me.btnApply = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstLegend
        '
        Me.lstLegend.Location = New System.Drawing.Point(8, 8)
        Me.lstLegend.Name = "lstLegend"
        Me.lstLegend.Size = New System.Drawing.Size(296, 173)
        Me.lstLegend.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkLabel)
        Me.GroupBox1.Controls.Add(Me.chkColor)
        Me.GroupBox1.Controls.Add(Me.chkRange)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 184)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(296, 84)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'chkLabel
        '
        Me.chkLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkLabel.Location = New System.Drawing.Point(7, 12)
        Me.chkLabel.Name = "chkLabel"
        Me.chkLabel.Size = New System.Drawing.Size(285, 16)
        Me.chkLabel.TabIndex = 1
        Me.chkLabel.Text = "Label"
        '
        'chkColor
        '
        Me.chkColor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkColor.Location = New System.Drawing.Point(7, 36)
        Me.chkColor.Name = "chkColor"
        Me.chkColor.Size = New System.Drawing.Size(285, 16)
        Me.chkColor.TabIndex = 2
        Me.chkColor.Text = "Color"
        '
        'chkRange
        '
        Me.chkRange.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRange.Location = New System.Drawing.Point(7, 60)
        Me.chkRange.Name = "chkRange"
        Me.chkRange.Size = New System.Drawing.Size(285, 16)
        Me.chkRange.TabIndex = 3
        Me.chkRange.Text = "Range"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(231, 284)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 21)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        '
        'lblFontName
        '
        Me.lblFontName.AutoSize = True
        Me.lblFontName.Location = New System.Drawing.Point(-177, 52)
        Me.lblFontName.Name = "lblFontName"
        Me.lblFontName.Size = New System.Drawing.Size(60, 16)
        Me.lblFontName.TabIndex = 13
        Me.lblFontName.Text = "Font Name"
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApply.Location = New System.Drawing.Point(152, 284)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(73, 21)
        Me.btnApply.TabIndex = 4
        Me.btnApply.Text = "OK"
        '
        'frmTableLoadLegend
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(312, 314)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblFontName)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lstLegend)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "frmTableLoadLegend"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Load Legend"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
