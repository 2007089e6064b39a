Partial Class frmImport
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
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.pnlBottom = New System.Windows.Forms.Panel
		Me.pnlMain = New System.Windows.Forms.Panel
		Me.pnlTop = New System.Windows.Forms.Panel
		Me.DI5_SelectionList1 = New DI5_SelectionList.DI5_SelectionList
		Me.pnlMiddle = New System.Windows.Forms.Panel
		Me.chkIndicator = New System.Windows.Forms.CheckBox
		Me.chkTime = New System.Windows.Forms.CheckBox
		Me.chkArea = New System.Windows.Forms.CheckBox
		Me.pnlBottom.SuspendLayout()
		Me.pnlMain.SuspendLayout()
		Me.pnlTop.SuspendLayout()
		Me.pnlMiddle.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdOK
		'
		Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdOK.Location = New System.Drawing.Point(397, 10)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(73, 21)
		Me.cmdOK.TabIndex = 12
		Me.cmdOK.Text = "&OK"
		'
		'cmdCancel
		'
		Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdCancel.Location = New System.Drawing.Point(477, 10)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(73, 21)
		Me.cmdCancel.TabIndex = 13
		Me.cmdCancel.Text = "&Cancel"
		'
		'pnlBottom
		'
		Me.pnlBottom.Controls.Add(Me.cmdCancel)
		Me.pnlBottom.Controls.Add(Me.cmdOK)
		Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.pnlBottom.Location = New System.Drawing.Point(0, 467)
		Me.pnlBottom.Name = "pnlBottom"
		Me.pnlBottom.Size = New System.Drawing.Size(562, 41)
		Me.pnlBottom.TabIndex = 14
		'
		'pnlMain
		'
		Me.pnlMain.Controls.Add(Me.pnlTop)
		Me.pnlMain.Controls.Add(Me.pnlMiddle)
		Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlMain.Location = New System.Drawing.Point(0, 0)
		Me.pnlMain.Name = "pnlMain"
		Me.pnlMain.Size = New System.Drawing.Size(562, 467)
		Me.pnlMain.TabIndex = 15
		'
		'pnlTop
		'
		Me.pnlTop.Controls.Add(Me.DI5_SelectionList1)
		Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlTop.Location = New System.Drawing.Point(0, 0)
		Me.pnlTop.Name = "pnlTop"
		Me.pnlTop.Size = New System.Drawing.Size(562, 391)
		Me.pnlTop.TabIndex = 15
		'
		'DI5_SelectionList1
		'
		Me.DI5_SelectionList1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.DI5_SelectionList1.Location = New System.Drawing.Point(0, 0)
		Me.DI5_SelectionList1.Name = "DI5_SelectionList1"
		Me.DI5_SelectionList1.Size = New System.Drawing.Size(562, 391)
		Me.DI5_SelectionList1.TabIndex = 0
		'
		'pnlMiddle
		'
		Me.pnlMiddle.Controls.Add(Me.chkIndicator)
		Me.pnlMiddle.Controls.Add(Me.chkTime)
		Me.pnlMiddle.Controls.Add(Me.chkArea)
		Me.pnlMiddle.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.pnlMiddle.Location = New System.Drawing.Point(0, 391)
		Me.pnlMiddle.Name = "pnlMiddle"
		Me.pnlMiddle.Size = New System.Drawing.Size(562, 76)
		Me.pnlMiddle.TabIndex = 14
		'
		'chkIndicator
		'
		Me.chkIndicator.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.chkIndicator.AutoSize = True
		Me.chkIndicator.Location = New System.Drawing.Point(13, 6)
		Me.chkIndicator.Name = "chkIndicator"
		Me.chkIndicator.Size = New System.Drawing.Size(74, 17)
		Me.chkIndicator.TabIndex = 11
		Me.chkIndicator.Text = "#Indicator"
		Me.chkIndicator.UseVisualStyleBackColor = True
		'
		'chkTime
		'
		Me.chkTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.chkTime.AutoSize = True
		Me.chkTime.Location = New System.Drawing.Point(13, 30)
		Me.chkTime.Name = "chkTime"
		Me.chkTime.Size = New System.Drawing.Size(56, 17)
		Me.chkTime.TabIndex = 12
		Me.chkTime.Text = "#Time"
		Me.chkTime.UseVisualStyleBackColor = True
		'
		'chkArea
		'
		Me.chkArea.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.chkArea.AutoSize = True
		Me.chkArea.Location = New System.Drawing.Point(13, 53)
		Me.chkArea.Name = "chkArea"
		Me.chkArea.Size = New System.Drawing.Size(55, 17)
		Me.chkArea.TabIndex = 13
		Me.chkArea.Text = "#Area"
		Me.chkArea.UseVisualStyleBackColor = True
		'
		'frmImport
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
		Me.ClientSize = New System.Drawing.Size(562, 508)
		Me.ControlBox = False
		Me.Controls.Add(Me.pnlMain)
		Me.Controls.Add(Me.pnlBottom)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmImport"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "#Import"
		Me.pnlBottom.ResumeLayout(False)
		Me.pnlMain.ResumeLayout(False)
		Me.pnlTop.ResumeLayout(False)
		Me.pnlMiddle.ResumeLayout(False)
		Me.pnlMiddle.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents pnlBottom As System.Windows.Forms.Panel
	Friend WithEvents pnlMain As System.Windows.Forms.Panel
	Friend WithEvents pnlTop As System.Windows.Forms.Panel
	Friend WithEvents pnlMiddle As System.Windows.Forms.Panel
	Friend WithEvents chkIndicator As System.Windows.Forms.CheckBox
	Friend WithEvents chkTime As System.Windows.Forms.CheckBox
	Friend WithEvents chkArea As System.Windows.Forms.CheckBox
	Friend WithEvents DI5_SelectionList1 As DI5_SelectionList.DI5_SelectionList
End Class
