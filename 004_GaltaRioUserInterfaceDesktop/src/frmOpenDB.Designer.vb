Partial Class frmOpenDB
    Inherits RTLForm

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

    Friend WithEvents tbpgOnline As RTLTabPage
    Friend WithEvents tbpgOffline As RTLTabPage
    Friend WithEvents pnlOffline As RTLPanel
    Friend WithEvents bntOfflineBrowse As System.Windows.Forms.Button
    Friend WithEvents txtOffline As System.Windows.Forms.TextBox

    Friend WithEvents lstOfflineDB As System.Windows.Forms.ListBox
    Friend WithEvents tbMain As RTLTabControl
    Friend WithEvents DI5_DBConnectOnline1 As DI5_DBConnectOnline.DI5_DBConnectOnline

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnNew As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnNew = New System.Windows.Forms.Button
        Me.tbpgOnline = New GaltaRio.UserInterface.Desktop.RTLTabPage
        Me.DI5_DBConnectOnline1 = New DI5_DBConnectOnline.DI5_DBConnectOnline
        Me.tbpgOffline = New GaltaRio.UserInterface.Desktop.RTLTabPage
        Me.pnlOffline = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.bntOfflineBrowse = New System.Windows.Forms.Button
        Me.txtOffline = New System.Windows.Forms.TextBox
        Me.lstOfflineDB = New System.Windows.Forms.ListBox
        Me.tbMain = New GaltaRio.UserInterface.Desktop.RTLTabControl
        Me.tbpgOnline.SuspendLayout()
        Me.tbpgOffline.SuspendLayout()
        Me.pnlOffline.SuspendLayout()
        Me.tbMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(375, 388)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 21)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(295, 388)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(73, 21)
        Me.btnOk.TabIndex = 3
        Me.btnOk.Text = "&OK"
        '
        'btnNew
        '
        Me.btnNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNew.Location = New System.Drawing.Point(10, 388)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(110, 21)
        Me.btnNew.TabIndex = 5
        Me.btnNew.Text = "New Connection"
        '
        'tbpgOnline
        '
        Me.tbpgOnline.Controls.Add(Me.DI5_DBConnectOnline1)
        Me.tbpgOnline.Location = New System.Drawing.Point(4, 22)
        Me.tbpgOnline.Name = "tbpgOnline"
        Me.tbpgOnline.Size = New System.Drawing.Size(433, 329)
        Me.tbpgOnline.TabIndex = 1
        '
        'DI5_DBConnectOnline1
        '
        Me.DI5_DBConnectOnline1.BackColor = System.Drawing.Color.White
        Me.DI5_DBConnectOnline1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_DBConnectOnline1.Location = New System.Drawing.Point(0, 0)
        Me.DI5_DBConnectOnline1.Name = "DI5_DBConnectOnline1"
        Me.DI5_DBConnectOnline1.Size = New System.Drawing.Size(433, 329)
        Me.DI5_DBConnectOnline1.TabIndex = 0
        '
        'tbpgOffline
        '
        Me.tbpgOffline.Controls.Add(Me.pnlOffline)
        Me.tbpgOffline.Location = New System.Drawing.Point(4, 22)
        Me.tbpgOffline.Name = "tbpgOffline"
        Me.tbpgOffline.Size = New System.Drawing.Size(433, 329)
        Me.tbpgOffline.TabIndex = 0
        '
        'pnlOffline
        '
        Me.pnlOffline.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.pnlOffline.Controls.Add(Me.bntOfflineBrowse)
        Me.pnlOffline.Controls.Add(Me.txtOffline)
        Me.pnlOffline.Controls.Add(Me.lstOfflineDB)
        Me.pnlOffline.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlOffline.Location = New System.Drawing.Point(0, 0)
        Me.pnlOffline.Name = "pnlOffline"
        Me.pnlOffline.Size = New System.Drawing.Size(433, 329)
        Me.pnlOffline.TabIndex = 10
        '
        'bntOfflineBrowse
        '
        Me.bntOfflineBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bntOfflineBrowse.Location = New System.Drawing.Point(390, 9)
        Me.bntOfflineBrowse.Name = "bntOfflineBrowse"
        Me.bntOfflineBrowse.Size = New System.Drawing.Size(26, 23)
        Me.bntOfflineBrowse.TabIndex = 11
        Me.bntOfflineBrowse.Text = "..."
        '
        'txtOffline
        '
        Me.txtOffline.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.txtOffline.Location = New System.Drawing.Point(14, 10)
        Me.txtOffline.Name = "txtOffline"
        Me.txtOffline.ReadOnly = True
        Me.txtOffline.Size = New System.Drawing.Size(368, 20)
        Me.txtOffline.TabIndex = 10
        '
        'lstOfflineDB
        '
        Me.lstOfflineDB.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstOfflineDB.Location = New System.Drawing.Point(14, 42)
        Me.lstOfflineDB.Name = "lstOfflineDB"
        Me.lstOfflineDB.Size = New System.Drawing.Size(403, 277)
        Me.lstOfflineDB.TabIndex = 9
        '
        'tbMain
        '
        Me.tbMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbMain.Controls.Add(Me.tbpgOffline)
        Me.tbMain.Controls.Add(Me.tbpgOnline)
        Me.tbMain.Location = New System.Drawing.Point(10, 10)
        Me.tbMain.Name = "tbMain"
        Me.tbMain.SelectedIndex = 0
        Me.tbMain.Size = New System.Drawing.Size(441, 355)
        Me.tbMain.TabIndex = 14
        '
        'frmOpenDB
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(463, 418)
        Me.ControlBox = False
        Me.Controls.Add(Me.tbMain)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnNew)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmOpenDB"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Open Database"
        Me.tbpgOnline.ResumeLayout(False)
        Me.tbpgOffline.ResumeLayout(False)
        Me.pnlOffline.ResumeLayout(False)
        Me.pnlOffline.PerformLayout()
        Me.tbMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
