Partial Public Class frmMapAddLayer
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

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents pnlBaseLayer As RTLPanel
    Friend WithEvents cboBaseLayer As System.Windows.Forms.ComboBox
    Friend WithEvents pnlLayerList As RTLPanel
    Friend WithEvents lvMapFile As RTLListView
    Friend WithEvents lvSelected As RTLListView
    Friend WithEvents FileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents ilLayerType As System.Windows.Forms.ImageList
    Friend WithEvents lblBaseLayer As System.Windows.Forms.Label
    Friend WithEvents lpnlAvailable As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents lpnlSelected As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents picSelectHighlighted As System.Windows.Forms.PictureBox
    Friend WithEvents picSelectAll As System.Windows.Forms.PictureBox
    Friend WithEvents picRemoveHighlighted As System.Windows.Forms.PictureBox
    Friend WithEvents picRemoveAll As System.Windows.Forms.PictureBox
    Friend WithEvents tcAreaLevel As RTLTabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMapAddLayer))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.pnlLayerList = New RTLPanel
        Me.tcAreaLevel = New RTLTabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.lpnlAvailable = New DI5_LabelPanel.DI5_LabelPanel
        Me.picSelectHighlighted = New System.Windows.Forms.PictureBox
        Me.picSelectAll = New System.Windows.Forms.PictureBox
        Me.lvMapFile = New RTLListView
        Me.lvSelected = New RTLListView
        Me.btnOk = New System.Windows.Forms.Button
        Me.lpnlSelected = New DI5_LabelPanel.DI5_LabelPanel
        Me.picRemoveHighlighted = New System.Windows.Forms.PictureBox
        Me.picRemoveAll = New System.Windows.Forms.PictureBox
        Me.pnlBaseLayer = New RTLPanel
        Me.cboBaseLayer = New System.Windows.Forms.ComboBox
        Me.lblBaseLayer = New System.Windows.Forms.Label
        Me.FileDlg = New System.Windows.Forms.OpenFileDialog
        Me.ilLayerType = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlLayerList.SuspendLayout()
        Me.tcAreaLevel.SuspendLayout()
        Me.pnlBaseLayer.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(504, 330)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 21)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        '
        'btnApply
        '
        Me.btnApply.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApply.Location = New System.Drawing.Point(348, 330)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(73, 21)
        Me.btnApply.TabIndex = 6
        Me.btnApply.Text = "Apply"
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.Location = New System.Drawing.Point(11, 328)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(73, 21)
        Me.btnBrowse.TabIndex = 2
        Me.btnBrowse.Text = "Browse..."
        '
        'pnlLayerList
        '
        Me.pnlLayerList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlLayerList.Controls.Add(Me.tcAreaLevel)
        Me.pnlLayerList.Controls.Add(Me.lpnlAvailable)
        Me.pnlLayerList.Controls.Add(Me.picSelectHighlighted)
        Me.pnlLayerList.Controls.Add(Me.picSelectAll)
        Me.pnlLayerList.Controls.Add(Me.lvMapFile)
        Me.pnlLayerList.Controls.Add(Me.btnBrowse)
        Me.pnlLayerList.Controls.Add(Me.lvSelected)
        Me.pnlLayerList.Controls.Add(Me.btnOk)
        Me.pnlLayerList.Controls.Add(Me.btnApply)
        Me.pnlLayerList.Controls.Add(Me.btnCancel)
        Me.pnlLayerList.Controls.Add(Me.lpnlSelected)
        Me.pnlLayerList.Controls.Add(Me.picRemoveHighlighted)
        Me.pnlLayerList.Controls.Add(Me.picRemoveAll)
        Me.pnlLayerList.Location = New System.Drawing.Point(2, 51)
        Me.pnlLayerList.Name = "pnlLayerList"
        Me.pnlLayerList.Size = New System.Drawing.Size(584, 371)
        Me.pnlLayerList.TabIndex = 13
        '
        'tcAreaLevel
        '
        Me.tcAreaLevel.Controls.Add(Me.TabPage1)
        Me.tcAreaLevel.Location = New System.Drawing.Point(6, 6)
        Me.tcAreaLevel.Multiline = True
        Me.tcAreaLevel.Name = "tcAreaLevel"
        Me.tcAreaLevel.SelectedIndex = 0
        Me.tcAreaLevel.Size = New System.Drawing.Size(570, 22)
        Me.tcAreaLevel.TabIndex = 47
        '
        'TabPage1
        '
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(562, 0)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        '
        'lpnlAvailable
        '
        Me.lpnlAvailable.Location = New System.Drawing.Point(12, 36)
        Me.lpnlAvailable.Name = "lpnlAvailable"
        Me.lpnlAvailable.Size = New System.Drawing.Size(129, 19)
        Me.lpnlAvailable.TabIndex = 46
        '
        'picSelectHighlighted
        '
        Me.picSelectHighlighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picSelectHighlighted.BackColor = System.Drawing.Color.Transparent
        Me.picSelectHighlighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picSelectHighlighted.Image = CType(resources.GetObject("picSelectHighlighted.Image"), System.Drawing.Image)
        Me.picSelectHighlighted.Location = New System.Drawing.Point(524, 36)
        Me.picSelectHighlighted.Name = "picSelectHighlighted"
        Me.picSelectHighlighted.Size = New System.Drawing.Size(20, 20)
        Me.picSelectHighlighted.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picSelectHighlighted.TabIndex = 45
        Me.picSelectHighlighted.TabStop = False
        '
        'picSelectAll
        '
        Me.picSelectAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picSelectAll.BackColor = System.Drawing.Color.Transparent
        Me.picSelectAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picSelectAll.Image = CType(resources.GetObject("picSelectAll.Image"), System.Drawing.Image)
        Me.picSelectAll.Location = New System.Drawing.Point(548, 36)
        Me.picSelectAll.Name = "picSelectAll"
        Me.picSelectAll.Size = New System.Drawing.Size(20, 20)
        Me.picSelectAll.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picSelectAll.TabIndex = 44
        Me.picSelectAll.TabStop = False
        '
        'lvMapFile
        '
        Me.lvMapFile.Location = New System.Drawing.Point(8, 58)
        Me.lvMapFile.Name = "lvMapFile"
        Me.lvMapFile.Size = New System.Drawing.Size(568, 118)
        Me.lvMapFile.TabIndex = 1
        '
        'lvSelected
        '
        Me.lvSelected.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lvSelected.Location = New System.Drawing.Point(8, 210)
        Me.lvSelected.Name = "lvSelected"
        Me.lvSelected.Size = New System.Drawing.Size(568, 110)
        Me.lvSelected.TabIndex = 4
        '
        'btnOk
        '
        Me.btnOk.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(425, 330)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(73, 21)
        Me.btnOk.TabIndex = 7
        Me.btnOk.Text = "OK"
        '
        'lpnlSelected
        '
        Me.lpnlSelected.Location = New System.Drawing.Point(9, 188)
        Me.lpnlSelected.Name = "lpnlSelected"
        Me.lpnlSelected.Size = New System.Drawing.Size(129, 19)
        Me.lpnlSelected.TabIndex = 46
        '
        'picRemoveHighlighted
        '
        Me.picRemoveHighlighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picRemoveHighlighted.BackColor = System.Drawing.Color.Transparent
        Me.picRemoveHighlighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picRemoveHighlighted.Image = CType(resources.GetObject("picRemoveHighlighted.Image"), System.Drawing.Image)
        Me.picRemoveHighlighted.Location = New System.Drawing.Point(524, 184)
        Me.picRemoveHighlighted.Name = "picRemoveHighlighted"
        Me.picRemoveHighlighted.Size = New System.Drawing.Size(20, 20)
        Me.picRemoveHighlighted.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picRemoveHighlighted.TabIndex = 45
        Me.picRemoveHighlighted.TabStop = False
        '
        'picRemoveAll
        '
        Me.picRemoveAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picRemoveAll.BackColor = System.Drawing.Color.Transparent
        Me.picRemoveAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picRemoveAll.Image = CType(resources.GetObject("picRemoveAll.Image"), System.Drawing.Image)
        Me.picRemoveAll.Location = New System.Drawing.Point(548, 184)
        Me.picRemoveAll.Name = "picRemoveAll"
        Me.picRemoveAll.Size = New System.Drawing.Size(20, 20)
        Me.picRemoveAll.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picRemoveAll.TabIndex = 44
        Me.picRemoveAll.TabStop = False
        '
        'pnlBaseLayer
        '
        Me.pnlBaseLayer.Controls.Add(Me.cboBaseLayer)
        Me.pnlBaseLayer.Controls.Add(Me.lblBaseLayer)
        Me.pnlBaseLayer.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBaseLayer.Location = New System.Drawing.Point(0, 0)
        Me.pnlBaseLayer.Name = "pnlBaseLayer"
        Me.pnlBaseLayer.Size = New System.Drawing.Size(586, 52)
        Me.pnlBaseLayer.TabIndex = 14
        '
        'cboBaseLayer
        '
        Me.cboBaseLayer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBaseLayer.Location = New System.Drawing.Point(8, 23)
        Me.cboBaseLayer.Name = "cboBaseLayer"
        Me.cboBaseLayer.Size = New System.Drawing.Size(572, 21)
        Me.cboBaseLayer.TabIndex = 0
        '
        'lblBaseLayer
        '
        Me.lblBaseLayer.AutoSize = True
        Me.lblBaseLayer.Location = New System.Drawing.Point(8, 5)
        Me.lblBaseLayer.Name = "lblBaseLayer"
        Me.lblBaseLayer.Size = New System.Drawing.Size(61, 16)
        Me.lblBaseLayer.TabIndex = 12
        Me.lblBaseLayer.Text = "Base Layer"
        '
        'ilLayerType
        '
        Me.ilLayerType.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilLayerType.ImageStream = CType(resources.GetObject("ilLayerType.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilLayerType.TransparentColor = System.Drawing.Color.Transparent
        '
        'frmMapAddLayer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(251, Byte), CType(251, Byte), CType(252, Byte))
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(586, 408)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlBaseLayer)
        Me.Controls.Add(Me.pnlLayerList)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmMapAddLayer"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Layer"
        Me.pnlLayerList.ResumeLayout(False)
        Me.tcAreaLevel.ResumeLayout(False)
        Me.pnlBaseLayer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
