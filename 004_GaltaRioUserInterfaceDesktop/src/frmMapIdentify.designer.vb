<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMapIdentify
   Inherits RTLForm

   'Form overrides dispose to clean up the component list.
   Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing Then
         If (Not components Is Nothing) Then
            components.Dispose()
         End If
      End If
      MyBase.Dispose(disposing)
   End Sub

   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   Friend WithEvents lvIdentify As RTLListView
   Friend WithEvents lblLayer As System.Windows.Forms.Label
   Friend WithEvents btnOk As System.Windows.Forms.Button

   'NOTE: The following procedure is required by the Windows Form Designer
   'It can be modified using the Windows Form Designer.  
   'Do not modify it using the code editor.
   <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
      Me.lvIdentify = New RTLListView
      Me.lblLayer = New System.Windows.Forms.Label
      Me.btnOk = New System.Windows.Forms.Button
      Me.SuspendLayout()
      '
      'lvIdentify
      '
      Me.lvIdentify.Location = New System.Drawing.Point(4, 24)
      Me.lvIdentify.Name = "lvIdentify"
      Me.lvIdentify.Size = New System.Drawing.Size(290, 184)
      Me.lvIdentify.TabIndex = 1
      '
      'lblLayer
      '
      Me.lblLayer.AutoSize = True
      Me.lblLayer.BackColor = System.Drawing.Color.Transparent
      Me.lblLayer.Location = New System.Drawing.Point(4, 4)
      Me.lblLayer.Name = "lblLayer"
      Me.lblLayer.Size = New System.Drawing.Size(33, 16)
      Me.lblLayer.TabIndex = 0
      Me.lblLayer.Text = "Layer"
      Me.lblLayer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'btnOk
      '
      Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
      Me.btnOk.Location = New System.Drawing.Point(224, 214)
      Me.btnOk.Name = "btnOk"
      Me.btnOk.Size = New System.Drawing.Size(73, 21)
      Me.btnOk.TabIndex = 9
      Me.btnOk.Text = "OK"
      '
      'frmMapIdentify
      '
      Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
      Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
      Me.ClientSize = New System.Drawing.Size(302, 240)
      Me.ControlBox = False
      Me.Controls.Add(Me.btnOk)
      Me.Controls.Add(Me.lvIdentify)
      Me.Controls.Add(Me.lblLayer)
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "frmMapIdentify"
      Me.ShowInTaskbar = False
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
      Me.Text = "Information"
      Me.ResumeLayout(False)

   End Sub

End Class
