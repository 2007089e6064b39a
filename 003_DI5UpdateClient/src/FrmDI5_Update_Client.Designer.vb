Partial Class FrmDI5_Update_Client
    Inherits System.Windows.Forms.Form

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
    Friend WithEvents btn_update As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblTimeRemain As System.Windows.Forms.Label
    Friend WithEvents tmrTimeRemain As System.Windows.Forms.Timer
    Friend WithEvents lblDownload As System.Windows.Forms.Label
    Friend WithEvents lvListView As System.Windows.Forms.ListView
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents lblDownloadSize As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDI5_Update_Client))
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.btn_update = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblDownloadSize = New System.Windows.Forms.Label
        Me.lblTimeRemain = New System.Windows.Forms.Label
        Me.tmrTimeRemain = New System.Windows.Forms.Timer(Me.components)
        Me.lblDownload = New System.Windows.Forms.Label
        Me.lvListView = New System.Windows.Forms.ListView
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btn_Cancel
        '
        Me.btn_Cancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btn_Cancel.Location = New System.Drawing.Point(567, 296)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(73, 21)
        Me.btn_Cancel.TabIndex = 1
        Me.btn_Cancel.Text = "Cancel"
        '
        'btn_update
        '
        Me.btn_update.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btn_update.Location = New System.Drawing.Point(488, 296)
        Me.btn_update.Name = "btn_update"
        Me.btn_update.Size = New System.Drawing.Size(73, 21)
        Me.btn_update.TabIndex = 0
        Me.btn_update.Text = "Update"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(24, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(150, 37)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 14
        Me.PictureBox1.TabStop = False
        '
        'lblDownloadSize
        '
        Me.lblDownloadSize.Location = New System.Drawing.Point(456, 16)
        Me.lblDownloadSize.Name = "lblDownloadSize"
        Me.lblDownloadSize.Size = New System.Drawing.Size(192, 16)
        Me.lblDownloadSize.TabIndex = 15
        '
        'lblTimeRemain
        '
        Me.lblTimeRemain.Location = New System.Drawing.Point(456, 32)
        Me.lblTimeRemain.Name = "lblTimeRemain"
        Me.lblTimeRemain.Size = New System.Drawing.Size(184, 16)
        Me.lblTimeRemain.TabIndex = 16
        '
        'tmrTimeRemain
        '
        Me.tmrTimeRemain.Interval = 1000
        '
        'lblDownload
        '
        Me.lblDownload.Location = New System.Drawing.Point(200, 16)
        Me.lblDownload.Name = "lblDownload"
        Me.lblDownload.Size = New System.Drawing.Size(112, 23)
        Me.lblDownload.TabIndex = 17
        '
        'lvListView
        '
        Me.lvListView.FullRowSelect = True
        Me.lvListView.Location = New System.Drawing.Point(24, 56)
        Me.lvListView.Name = "lvListView"
        Me.lvListView.Size = New System.Drawing.Size(616, 232)
        Me.lvListView.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvListView.TabIndex = 18
        Me.lvListView.UseCompatibleStateImageBehavior = False
        '
        'FrmDI5_Update_Client
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(650, 344)
        Me.Controls.Add(Me.lvListView)
        Me.Controls.Add(Me.lblDownload)
        Me.Controls.Add(Me.lblTimeRemain)
        Me.Controls.Add(Me.lblDownloadSize)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btn_update)
        Me.Controls.Add(Me.btn_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDI5_Update_Client"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GaltaRio Updates"
        Me.TopMost = True
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
