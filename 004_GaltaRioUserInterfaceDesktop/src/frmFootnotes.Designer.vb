Partial Class frmFootnotes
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

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer. 
	'Do not modify it using the code editor.
	Friend WithEvents btnDone As System.Windows.Forms.Button
	Friend WithEvents pnlBottom As GaltaRio.UserInterface.Desktop.RTLPanel
	Friend WithEvents pnlFootnotesGrad11 As GaltaRio.UserInterface.Desktop.RTLPanel
	Friend WithEvents Panel1 As GaltaRio.UserInterface.Desktop.RTLPanel
	Friend WithEvents Tabs As GaltaRio.UserInterface.Desktop.RTLTabControl
	Friend WithEvents tbFootnotes As System.Windows.Forms.TabPage
	Friend WithEvents pnlFootNote As GaltaRio.UserInterface.Desktop.RTLPanel
	Friend WithEvents lblfootNote As System.Windows.Forms.Label
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.btnDone = New System.Windows.Forms.Button
        Me.pnlBottom = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.Panel1 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.Tabs = New GaltaRio.UserInterface.Desktop.RTLTabControl
        Me.tbFootnotes = New System.Windows.Forms.TabPage
        Me.pnlFootNote = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lblfootNote = New System.Windows.Forms.Label
        Me.pnlBottom.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Tabs.SuspendLayout()
        Me.tbFootnotes.SuspendLayout()
        Me.pnlFootNote.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnDone
        '
        Me.btnDone.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDone.Location = New System.Drawing.Point(384, 8)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.Size = New System.Drawing.Size(73, 21)
        Me.btnDone.TabIndex = 2
        Me.btnDone.Text = "OK"
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlBottom.Controls.Add(Me.btnDone)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 352)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(474, 40)
        Me.pnlBottom.TabIndex = 4
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Tabs)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(474, 392)
        Me.Panel1.TabIndex = 36
        '
        'Tabs
        '
        Me.Tabs.Controls.Add(Me.tbFootnotes)
        Me.Tabs.Location = New System.Drawing.Point(8, 12)
        Me.Tabs.Name = "Tabs"
        Me.Tabs.SelectedIndex = 0
        Me.Tabs.Size = New System.Drawing.Size(458, 330)
        Me.Tabs.TabIndex = 1
        '
        'tbFootnotes
        '
        Me.tbFootnotes.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.tbFootnotes.Controls.Add(Me.pnlFootNote)
        Me.tbFootnotes.Location = New System.Drawing.Point(4, 22)
        Me.tbFootnotes.Name = "tbFootnotes"
        Me.tbFootnotes.Size = New System.Drawing.Size(450, 304)
        Me.tbFootnotes.TabIndex = 0
        Me.tbFootnotes.Text = "Footnotes"
        '
        'pnlFootNote
        '
        Me.pnlFootNote.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.pnlFootNote.Controls.Add(Me.lblfootNote)
        Me.pnlFootNote.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFootNote.DockPadding.All = 3
        Me.pnlFootNote.Location = New System.Drawing.Point(0, 0)
        Me.pnlFootNote.Name = "pnlFootNote"
        Me.pnlFootNote.Size = New System.Drawing.Size(450, 304)
        Me.pnlFootNote.TabIndex = 5
        '
        'lblfootNote
        '
        Me.lblfootNote.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblfootNote.Location = New System.Drawing.Point(3, 21)
        Me.lblfootNote.Name = "lblfootNote"
        Me.lblfootNote.Size = New System.Drawing.Size(444, 280)
        Me.lblfootNote.TabIndex = 36
        Me.lblfootNote.Text = "## Footnotes"
        '
        'frmFootnotes
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(474, 392)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFootnotes"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Footnotes"
        Me.pnlBottom.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Tabs.ResumeLayout(False)
        Me.tbFootnotes.ResumeLayout(False)
        Me.pnlFootNote.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
