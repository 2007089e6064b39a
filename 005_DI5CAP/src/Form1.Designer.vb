<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.RtlTabControl1 = New RTLTabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.RtlTabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'RtlTabControl1
        '
        Me.RtlTabControl1.Controls.Add(Me.TabPage1)
        Me.RtlTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.RtlTabControl1.Name = "RtlTabControl1"
        Me.RtlTabControl1.SelectedIndex = 0
        Me.RtlTabControl1.Size = New System.Drawing.Size(555, 461)
        Me.RtlTabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(547, 435)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(555, 461)
        Me.Controls.Add(Me.RtlTabControl1)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.RtlTabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RtlTabControl1 As RTLTabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage

End Class
