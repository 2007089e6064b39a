Imports GaltaRio.Lib.DI_LibBAL.UserInterface

Partial Class frmDataSort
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlSort As RTLPanel
    Friend WithEvents pnlSortSel As RTLPanel
    Friend WithEvents lstSortSel As RTLListView
    Friend WithEvents pnlSortSelTop As RTLPanel
    Friend WithEvents btnSortRemove As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnSortRemoveAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents lblSortSep As System.Windows.Forms.Label
    Friend WithEvents btnSortUp As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnSortDown As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents pnlSortAvl As RTLPanel
    Friend WithEvents lstSortAvl As RTLListView
    Friend WithEvents pnlSortAvlTop As RTLPanel
    Friend WithEvents btnSortSelect As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnSortSelectAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents pnlClose As RTLPanel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblSortAvlHeader As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents lblSortSelHeader As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents pnlAvlGrad1 As System.Windows.Forms.Panel
    Friend WithEvents pnlAvlGrad2 As System.Windows.Forms.Panel
    Friend WithEvents pnlSelGrad1 As System.Windows.Forms.Panel
    Friend WithEvents pnlSelGrad2 As System.Windows.Forms.Panel
    Friend WithEvents spltSort As RTLSplitter

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlSort = New RTLPanel
        Me.pnlSortSel = New RTLPanel
        Me.lstSortSel = New RTLListView
        Me.pnlSelGrad2 = New System.Windows.Forms.Panel
        Me.pnlSelGrad1 = New System.Windows.Forms.Panel
        Me.pnlSortSelTop = New RTLPanel
        Me.lblSortSelHeader = New DI5_LabelPanel.DI5_LabelPanel
        Me.btnSortRemove = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnSortRemoveAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.lblSortSep = New System.Windows.Forms.Label
        Me.btnSortUp = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnSortDown = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.spltSort = New RTLSplitter
        Me.pnlSortAvl = New RTLPanel
        Me.lstSortAvl = New RTLListView
        Me.pnlAvlGrad2 = New System.Windows.Forms.Panel
        Me.pnlAvlGrad1 = New System.Windows.Forms.Panel
        Me.pnlSortAvlTop = New RTLPanel
        Me.lblSortAvlHeader = New DI5_LabelPanel.DI5_LabelPanel
        Me.btnSortSelect = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnSortSelectAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.pnlClose = New RTLPanel
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.pnlSort.SuspendLayout()
        Me.pnlSortSel.SuspendLayout()
        Me.pnlSortSelTop.SuspendLayout()
        Me.pnlSortAvl.SuspendLayout()
        Me.pnlSortAvlTop.SuspendLayout()
        Me.pnlClose.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlSort
        '
        Me.pnlSort.Controls.Add(Me.pnlSortSel)
        Me.pnlSort.Controls.Add(Me.spltSort)
        Me.pnlSort.Controls.Add(Me.pnlSortAvl)
        Me.pnlSort.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSort.Location = New System.Drawing.Point(0, 0)
        Me.pnlSort.Name = "pnlSort"
        Me.pnlSort.Size = New System.Drawing.Size(478, 380)
        Me.pnlSort.TabIndex = 16
        '
        'pnlSortSel
        '
        Me.pnlSortSel.Controls.Add(Me.lstSortSel)
        Me.pnlSortSel.Controls.Add(Me.pnlSelGrad2)
        Me.pnlSortSel.Controls.Add(Me.pnlSelGrad1)
        Me.pnlSortSel.Controls.Add(Me.pnlSortSelTop)
        Me.pnlSortSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSortSel.Location = New System.Drawing.Point(252, 0)
        Me.pnlSortSel.Name = "pnlSortSel"
        Me.pnlSortSel.Size = New System.Drawing.Size(226, 380)
        Me.pnlSortSel.TabIndex = 6
        '
        'lstSortSel
        '
        Me.lstSortSel.AllowDrop = True
        Me.lstSortSel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstSortSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSortSel.FullRowSelect = True
        Me.lstSortSel.Location = New System.Drawing.Point(0, 27)
        Me.lstSortSel.Name = "lstSortSel"
        Me.lstSortSel.Size = New System.Drawing.Size(226, 353)
        Me.lstSortSel.TabIndex = 5
        Me.lstSortSel.View = System.Windows.Forms.View.List
        '
        'pnlSelGrad2
        '
        Me.pnlSelGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlSelGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelGrad2.Location = New System.Drawing.Point(0, 26)
        Me.pnlSelGrad2.Name = "pnlSelGrad2"
        Me.pnlSelGrad2.Size = New System.Drawing.Size(226, 1)
        Me.pnlSelGrad2.TabIndex = 10
        '
        'pnlSelGrad1
        '
        Me.pnlSelGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlSelGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelGrad1.Location = New System.Drawing.Point(0, 25)
        Me.pnlSelGrad1.Name = "pnlSelGrad1"
        Me.pnlSelGrad1.Size = New System.Drawing.Size(226, 1)
        Me.pnlSelGrad1.TabIndex = 9
        '
        'pnlSortSelTop
        '
        Me.pnlSortSelTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSortSelTop.Controls.Add(Me.lblSortSelHeader)
        Me.pnlSortSelTop.Controls.Add(Me.btnSortRemove)
        Me.pnlSortSelTop.Controls.Add(Me.btnSortRemoveAll)
        Me.pnlSortSelTop.Controls.Add(Me.lblSortSep)
        Me.pnlSortSelTop.Controls.Add(Me.btnSortUp)
        Me.pnlSortSelTop.Controls.Add(Me.btnSortDown)
        Me.pnlSortSelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSortSelTop.DockPadding.Left = 5
        Me.pnlSortSelTop.DockPadding.Top = 5
        Me.pnlSortSelTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlSortSelTop.Name = "pnlSortSelTop"
        Me.pnlSortSelTop.Size = New System.Drawing.Size(226, 25)
        Me.pnlSortSelTop.TabIndex = 4
        '
        'lblSortSelHeader
        '
        Me.lblSortSelHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblSortSelHeader.Name = "lblSortSelHeader"
        Me.lblSortSelHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblSortSelHeader.TabIndex = 52
        '
        'btnSortRemove
        '
        Me.btnSortRemove.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSortRemove.BackColor = System.Drawing.Color.Transparent
        Me.btnSortRemove.BackColor1 = System.Drawing.Color.Transparent
        Me.btnSortRemove.BackColor2 = System.Drawing.Color.Transparent
        Me.btnSortRemove.BorderHover = True
        Me.btnSortRemove.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnSortRemove.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnSortRemove.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnSortRemove.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnSortRemove.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnSortRemove.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSortRemove.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnSortRemove.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSortRemove.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSortRemove.Location = New System.Drawing.Point(131, 4)
        Me.btnSortRemove.Name = "btnSortRemove"
        Me.btnSortRemove.Size = New System.Drawing.Size(20, 20)
        Me.btnSortRemove.TabIndex = 40
        '
        'btnSortRemoveAll
        '
        Me.btnSortRemoveAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSortRemoveAll.BackColor = System.Drawing.Color.Transparent
        Me.btnSortRemoveAll.BackColor1 = System.Drawing.Color.Transparent
        Me.btnSortRemoveAll.BackColor2 = System.Drawing.Color.Transparent
        Me.btnSortRemoveAll.BorderHover = True
        Me.btnSortRemoveAll.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnSortRemoveAll.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnSortRemoveAll.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnSortRemoveAll.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnSortRemoveAll.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnSortRemoveAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSortRemoveAll.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnSortRemoveAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSortRemoveAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSortRemoveAll.Location = New System.Drawing.Point(157, 4)
        Me.btnSortRemoveAll.Name = "btnSortRemoveAll"
        Me.btnSortRemoveAll.Size = New System.Drawing.Size(20, 20)
        Me.btnSortRemoveAll.TabIndex = 40
        '
        'lblSortSep
        '
        Me.lblSortSep.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSortSep.AutoSize = True
        Me.lblSortSep.Location = New System.Drawing.Point(179, 5)
        Me.lblSortSep.Name = "lblSortSep"
        Me.lblSortSep.Size = New System.Drawing.Size(7, 16)
        Me.lblSortSep.TabIndex = 43
        Me.lblSortSep.Text = "|"
        '
        'btnSortUp
        '
        Me.btnSortUp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSortUp.BackColor = System.Drawing.Color.Transparent
        Me.btnSortUp.BackColor1 = System.Drawing.Color.Transparent
        Me.btnSortUp.BackColor2 = System.Drawing.Color.Transparent
        Me.btnSortUp.BorderHover = True
        Me.btnSortUp.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnSortUp.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnSortUp.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnSortUp.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnSortUp.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnSortUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSortUp.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnSortUp.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSortUp.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSortUp.Location = New System.Drawing.Point(183, 4)
        Me.btnSortUp.Name = "btnSortUp"
        Me.btnSortUp.Size = New System.Drawing.Size(20, 20)
        Me.btnSortUp.TabIndex = 40
        '
        'btnSortDown
        '
        Me.btnSortDown.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSortDown.BackColor = System.Drawing.Color.Transparent
        Me.btnSortDown.BackColor1 = System.Drawing.Color.Transparent
        Me.btnSortDown.BackColor2 = System.Drawing.Color.Transparent
        Me.btnSortDown.BorderHover = True
        Me.btnSortDown.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnSortDown.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnSortDown.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnSortDown.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnSortDown.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnSortDown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSortDown.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnSortDown.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSortDown.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSortDown.Location = New System.Drawing.Point(214, 4)
        Me.btnSortDown.Name = "btnSortDown"
        Me.btnSortDown.Size = New System.Drawing.Size(20, 20)
        Me.btnSortDown.TabIndex = 40
        '
        'spltSort
        '
        Me.spltSort.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.spltSort.Location = New System.Drawing.Point(248, 0)
        Me.spltSort.Name = "spltSort"
        Me.spltSort.Size = New System.Drawing.Size(4, 380)
        Me.spltSort.TabIndex = 5
        Me.spltSort.TabStop = False
        '
        'pnlSortAvl
        '
        Me.pnlSortAvl.Controls.Add(Me.lstSortAvl)
        Me.pnlSortAvl.Controls.Add(Me.pnlAvlGrad2)
        Me.pnlSortAvl.Controls.Add(Me.pnlAvlGrad1)
        Me.pnlSortAvl.Controls.Add(Me.pnlSortAvlTop)
        Me.pnlSortAvl.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSortAvl.Location = New System.Drawing.Point(0, 0)
        Me.pnlSortAvl.Name = "pnlSortAvl"
        Me.pnlSortAvl.Size = New System.Drawing.Size(248, 380)
        Me.pnlSortAvl.TabIndex = 4
        '
        'lstSortAvl
        '
        Me.lstSortAvl.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstSortAvl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSortAvl.FullRowSelect = True
        Me.lstSortAvl.Location = New System.Drawing.Point(0, 27)
        Me.lstSortAvl.Name = "lstSortAvl"
        Me.lstSortAvl.Size = New System.Drawing.Size(248, 353)
        Me.lstSortAvl.TabIndex = 3
        Me.lstSortAvl.View = System.Windows.Forms.View.List
        '
        'pnlAvlGrad2
        '
        Me.pnlAvlGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlAvlGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlGrad2.Location = New System.Drawing.Point(0, 26)
        Me.pnlAvlGrad2.Name = "pnlAvlGrad2"
        Me.pnlAvlGrad2.Size = New System.Drawing.Size(248, 1)
        Me.pnlAvlGrad2.TabIndex = 10
        '
        'pnlAvlGrad1
        '
        Me.pnlAvlGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlAvlGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlGrad1.Location = New System.Drawing.Point(0, 25)
        Me.pnlAvlGrad1.Name = "pnlAvlGrad1"
        Me.pnlAvlGrad1.Size = New System.Drawing.Size(248, 1)
        Me.pnlAvlGrad1.TabIndex = 9
        '
        'pnlSortAvlTop
        '
        Me.pnlSortAvlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSortAvlTop.Controls.Add(Me.lblSortAvlHeader)
        Me.pnlSortAvlTop.Controls.Add(Me.btnSortSelect)
        Me.pnlSortAvlTop.Controls.Add(Me.btnSortSelectAll)
        Me.pnlSortAvlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSortAvlTop.DockPadding.Left = 5
        Me.pnlSortAvlTop.DockPadding.Top = 5
        Me.pnlSortAvlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlSortAvlTop.Name = "pnlSortAvlTop"
        Me.pnlSortAvlTop.Size = New System.Drawing.Size(248, 25)
        Me.pnlSortAvlTop.TabIndex = 2
        '
        'lblSortAvlHeader
        '
        Me.lblSortAvlHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblSortAvlHeader.Name = "lblSortAvlHeader"
        Me.lblSortAvlHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblSortAvlHeader.TabIndex = 42
        '
        'btnSortSelect
        '
        Me.btnSortSelect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSortSelect.BackColor = System.Drawing.Color.Transparent
        Me.btnSortSelect.BackColor1 = System.Drawing.Color.Transparent
        Me.btnSortSelect.BackColor2 = System.Drawing.Color.Transparent
        Me.btnSortSelect.BorderHover = True
        Me.btnSortSelect.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnSortSelect.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnSortSelect.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnSortSelect.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnSortSelect.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnSortSelect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSortSelect.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnSortSelect.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSortSelect.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSortSelect.Location = New System.Drawing.Point(197, 4)
        Me.btnSortSelect.Name = "btnSortSelect"
        Me.btnSortSelect.Size = New System.Drawing.Size(20, 20)
        Me.btnSortSelect.TabIndex = 40
        '
        'btnSortSelectAll
        '
        Me.btnSortSelectAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSortSelectAll.BackColor = System.Drawing.Color.Transparent
        Me.btnSortSelectAll.BackColor1 = System.Drawing.Color.Transparent
        Me.btnSortSelectAll.BackColor2 = System.Drawing.Color.Transparent
        Me.btnSortSelectAll.BorderHover = True
        Me.btnSortSelectAll.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnSortSelectAll.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnSortSelectAll.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnSortSelectAll.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnSortSelectAll.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnSortSelectAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSortSelectAll.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnSortSelectAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSortSelectAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSortSelectAll.Location = New System.Drawing.Point(223, 4)
        Me.btnSortSelectAll.Name = "btnSortSelectAll"
        Me.btnSortSelectAll.Size = New System.Drawing.Size(20, 20)
        Me.btnSortSelectAll.TabIndex = 40
        '
        'pnlClose
        '
        Me.pnlClose.Controls.Add(Me.btnOk)
        Me.pnlClose.Controls.Add(Me.btnCancel)
        Me.pnlClose.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlClose.Location = New System.Drawing.Point(0, 380)
        Me.pnlClose.Name = "pnlClose"
        Me.pnlClose.Size = New System.Drawing.Size(478, 40)
        Me.pnlClose.TabIndex = 17
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(312, 8)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(73, 21)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(392, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 21)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Cancel"
        '
        'frmDataSort
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(478, 420)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlSort)
        Me.Controls.Add(Me.pnlClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmDataSort"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sort"
        Me.pnlSort.ResumeLayout(False)
        Me.pnlSortSel.ResumeLayout(False)
        Me.pnlSortSelTop.ResumeLayout(False)
        Me.pnlSortAvl.ResumeLayout(False)
        Me.pnlSortAvlTop.ResumeLayout(False)
        Me.pnlClose.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
