Partial Public Class frmSplash
    Inherits System.Windows.Forms.Form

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents picImage As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSplash))
        Me.picImage = New System.Windows.Forms.PictureBox
        Me.pnlProgressParent = New System.Windows.Forms.Panel
        Me.lblAppCompileTimeDate = New System.Windows.Forms.Label
        Me.lblReleaseNumber = New System.Windows.Forms.Label
        Me.lblInitializing = New System.Windows.Forms.Label
        Me.pnlProgress = New System.Windows.Forms.Panel
        Me.picProgress = New System.Windows.Forms.PictureBox
        Me.pnlAdaptationDets = New System.Windows.Forms.Panel
        Me.lblAdapName = New System.Windows.Forms.Label
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProgressParent.SuspendLayout()
        Me.pnlProgress.SuspendLayout()
        CType(Me.picProgress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAdaptationDets.SuspendLayout()
        Me.SuspendLayout()
        '
        'picImage
        '
        Me.picImage.Image = CType(resources.GetObject("picImage.Image"), System.Drawing.Image)
        Me.picImage.Location = New System.Drawing.Point(0, 0)
        Me.picImage.Name = "picImage"
        Me.picImage.Size = New System.Drawing.Size(664, 346)
        Me.picImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picImage.TabIndex = 0
        Me.picImage.TabStop = False
        Me.picImage.Visible = False
        '
        'pnlProgressParent
        '
        Me.pnlProgressParent.BackColor = System.Drawing.Color.Transparent
        Me.pnlProgressParent.Controls.Add(Me.lblAppCompileTimeDate)
        Me.pnlProgressParent.Controls.Add(Me.lblReleaseNumber)
        Me.pnlProgressParent.Controls.Add(Me.lblInitializing)
        Me.pnlProgressParent.Controls.Add(Me.pnlProgress)
        Me.pnlProgressParent.Location = New System.Drawing.Point(517, 197)
        Me.pnlProgressParent.Name = "pnlProgressParent"
        Me.pnlProgressParent.Size = New System.Drawing.Size(139, 67)
        Me.pnlProgressParent.TabIndex = 1
        '
        'lblAppCompileTimeDate
        '
        Me.lblAppCompileTimeDate.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblAppCompileTimeDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAppCompileTimeDate.Location = New System.Drawing.Point(0, 32)
        Me.lblAppCompileTimeDate.Name = "lblAppCompileTimeDate"
        Me.lblAppCompileTimeDate.Size = New System.Drawing.Size(139, 35)
        Me.lblAppCompileTimeDate.TabIndex = 6
        '
        'lblReleaseNumber
        '
        Me.lblReleaseNumber.AutoSize = True
        Me.lblReleaseNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblReleaseNumber.Location = New System.Drawing.Point(1, 31)
        Me.lblReleaseNumber.Name = "lblReleaseNumber"
        Me.lblReleaseNumber.Size = New System.Drawing.Size(0, 13)
        Me.lblReleaseNumber.TabIndex = 5
        '
        'lblInitializing
        '
        Me.lblInitializing.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblInitializing.Location = New System.Drawing.Point(1, 8)
        Me.lblInitializing.Name = "lblInitializing"
        Me.lblInitializing.Size = New System.Drawing.Size(96, 16)
        Me.lblInitializing.TabIndex = 4
        Me.lblInitializing.Text = "Loading..."
        '
        'pnlProgress
        '
        Me.pnlProgress.Controls.Add(Me.picProgress)
        Me.pnlProgress.Location = New System.Drawing.Point(4, 24)
        Me.pnlProgress.Name = "pnlProgress"
        Me.pnlProgress.Size = New System.Drawing.Size(69, 5)
        Me.pnlProgress.TabIndex = 3
        '
        'picProgress
        '
        Me.picProgress.Dock = System.Windows.Forms.DockStyle.Left
        Me.picProgress.Image = CType(resources.GetObject("picProgress.Image"), System.Drawing.Image)
        Me.picProgress.Location = New System.Drawing.Point(0, 0)
        Me.picProgress.Name = "picProgress"
        Me.picProgress.Size = New System.Drawing.Size(16, 5)
        Me.picProgress.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picProgress.TabIndex = 0
        Me.picProgress.TabStop = False
        '
        'pnlAdaptationDets
        '
        Me.pnlAdaptationDets.BackColor = System.Drawing.Color.Transparent
        Me.pnlAdaptationDets.Controls.Add(Me.lblAdapName)
        Me.pnlAdaptationDets.Location = New System.Drawing.Point(208, 24)
        Me.pnlAdaptationDets.Name = "pnlAdaptationDets"
        Me.pnlAdaptationDets.Size = New System.Drawing.Size(320, 64)
        Me.pnlAdaptationDets.TabIndex = 2
        Me.pnlAdaptationDets.Visible = False
        '
        'lblAdapName
        '
        Me.lblAdapName.AutoSize = True
        Me.lblAdapName.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAdapName.Location = New System.Drawing.Point(8, 8)
        Me.lblAdapName.Name = "lblAdapName"
        Me.lblAdapName.Size = New System.Drawing.Size(0, 24)
        Me.lblAdapName.TabIndex = 0
        '
        'frmSplash
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(672, 352)
        Me.Controls.Add(Me.pnlAdaptationDets)
        Me.Controls.Add(Me.pnlProgressParent)
        Me.Controls.Add(Me.picImage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmSplash"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProgressParent.ResumeLayout(False)
        Me.pnlProgressParent.PerformLayout()
        Me.pnlProgress.ResumeLayout(False)
        CType(Me.picProgress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAdaptationDets.ResumeLayout(False)
        Me.pnlAdaptationDets.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents pnlProgressParent As System.Windows.Forms.Panel
    Friend WithEvents lblInitializing As System.Windows.Forms.Label
    Friend WithEvents pnlProgress As System.Windows.Forms.Panel
    Friend WithEvents picProgress As System.Windows.Forms.PictureBox
    Friend WithEvents pnlAdaptationDets As System.Windows.Forms.Panel
    Friend WithEvents lblAdapName As System.Windows.Forms.Label
    Friend WithEvents lblReleaseNumber As System.Windows.Forms.Label
    Friend WithEvents lblAppCompileTimeDate As System.Windows.Forms.Label

#End Region

End Class
