Imports GaltaRio.Lib.DI_LibDAL.Utility
Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibDAL.Enums
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibBAL.UserInterface
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.UserInterface.Forms
Imports System.Collections.Generic
Imports GaltaRio.Lib.DI_LibBAL.Report
Imports System.Runtime.InteropServices
Imports GaltaRio.Lib.DI_LibBAL.MapObjectSystem
Imports System.Drawing.Imaging
Imports System.Drawing
Imports GaltaRio.Lib.DI_LibBAL.UserInterface.UserControls
Imports GaltaRio.Lib.DI_LibBAL.UserInterface.Objects


Partial Public Class frmTable1
    Inherits RTLForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Me.btnRowsSortSelMoveUp.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
        Me.btnRowsSortSelMoveUp.BackColor = System.Drawing.Color.Transparent
        Me.btnRowsSortSelMoveUp.BackColor1 = System.Drawing.Color.Transparent
        Me.btnRowsSortSelMoveUp.BackColor2 = System.Drawing.Color.Transparent
        Me.btnRowsSortSelMoveUp.BorderHover = True
        Me.btnRowsSortSelMoveUp.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnRowsSortSelMoveUp.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnRowsSortSelMoveUp.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnRowsSortSelMoveUp.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnRowsSortSelMoveUp.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnRowsSortSelMoveUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRowsSortSelMoveUp.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnRowsSortSelMoveUp.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnRowsSortSelMoveUp.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnRowsSortSelMoveUp.Location = New System.Drawing.Point(314, 3)
        Me.btnRowsSortSelMoveUp.Name = "btnRowsSortSelMoveUp"
        Me.btnRowsSortSelMoveUp.Size = New System.Drawing.Size(20, 20)
        Me.btnRowsSortSelMoveUp.TabIndex = 58
        '
        'btnRowSortRemove
        '
        Me.btnRowSortRemove.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
        Me.btnRowSortRemove.BackColor = System.Drawing.Color.Transparent
        Me.btnRowSortRemove.BackColor1 = System.Drawing.Color.Transparent
        Me.btnRowSortRemove.BackColor2 = System.Drawing.Color.Transparent
        Me.btnRowSortRemove.BorderHover = True
        Me.btnRowSortRemove.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnRowSortRemove.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnRowSortRemove.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnRowSortRemove.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnRowSortRemove.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnRowSortRemove.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRowSortRemove.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnRowSortRemove.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnRowSortRemove.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnRowSortRemove.Location = New System.Drawing.Point(240, 3)
        Me.btnRowSortRemove.Name = "btnRowSortRemove"
        Me.btnRowSortRemove.Size = New System.Drawing.Size(20, 20)
        Me.btnRowSortRemove.TabIndex = 57
        '
        'btnRowSortRemoveAll
        '
        Me.btnRowSortRemoveAll.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
        Me.btnRowSortRemoveAll.BackColor = System.Drawing.Color.Transparent
        Me.btnRowSortRemoveAll.BackColor1 = System.Drawing.Color.Transparent
        Me.btnRowSortRemoveAll.BackColor2 = System.Drawing.Color.Transparent
        Me.btnRowSortRemoveAll.BorderHover = True
        Me.btnRowSortRemoveAll.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnRowSortRemoveAll.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnRowSortRemoveAll.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnRowSortRemoveAll.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnRowSortRemoveAll.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnRowSortRemoveAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRowSortRemoveAll.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnRowSortRemoveAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnRowSortRemoveAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnRowSortRemoveAll.Location = New System.Drawing.Point(266, 3)
        Me.btnRowSortRemoveAll.Name = "btnRowSortRemoveAll"
        Me.btnRowSortRemoveAll.Size = New System.Drawing.Size(20, 20)
        Me.btnRowSortRemoveAll.TabIndex = 56
        '
        'lblRowSortSelHeader
        '
        Me.lblRowSortSelHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblRowSortSelHeader.Name = "lblRowSortSelHeader"
        Me.lblRowSortSelHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblRowSortSelHeader.TabIndex = 53
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.Splitter1.Location = New System.Drawing.Point(350, 29)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 452)
        Me.Splitter1.TabIndex = 68
        Me.Splitter1.TabStop = False
        '
        'pnlRowSortAvl
        '
        Me.pnlRowSortAvl.Controls.Add(Me.lstRowsSortAvl)
        Me.pnlRowSortAvl.Controls.Add(Me.pnlRowSortAvlGrad2)
        Me.pnlRowSortAvl.Controls.Add(Me.pnlRowSortAvlGrad1)
        Me.pnlRowSortAvl.Controls.Add(Me.pnlRSAvlTop)
        Me.pnlRowSortAvl.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlRowSortAvl.Location = New System.Drawing.Point(0, 29)
        Me.pnlRowSortAvl.Name = "pnlRowSortAvl"
        Me.pnlRowSortAvl.Size = New System.Drawing.Size(350, 452)
        Me.pnlRowSortAvl.TabIndex = 66
        '
        'lstRowsSortAvl
        '
        Me.lstRowsSortAvl.AllowDrop = True
        Me.lstRowsSortAvl.BackColor = System.Drawing.Color.White
        Me.lstRowsSortAvl.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstRowsSortAvl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstRowsSortAvl.FullRowSelect = True
        Me.lstRowsSortAvl.Location = New System.Drawing.Point(0, 29)
        Me.lstRowsSortAvl.Name = "lstRowsSortAvl"
        Me.lstRowsSortAvl.Size = New System.Drawing.Size(350, 423)
        Me.lstRowsSortAvl.TabIndex = 63
        Me.lstRowsSortAvl.UseCompatibleStateImageBehavior = False
        Me.lstRowsSortAvl.View = System.Windows.Forms.View.List
        '
        'pnlRowSortAvlGrad2
        '
        Me.pnlRowSortAvlGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlRowSortAvlGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRowSortAvlGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlRowSortAvlGrad2.Name = "pnlRowSortAvlGrad2"
        Me.pnlRowSortAvlGrad2.Size = New System.Drawing.Size(350, 1)
        Me.pnlRowSortAvlGrad2.TabIndex = 65
        '
        'pnlRowSortAvlGrad1
        '
        Me.pnlRowSortAvlGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlRowSortAvlGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRowSortAvlGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlRowSortAvlGrad1.Name = "pnlRowSortAvlGrad1"
        Me.pnlRowSortAvlGrad1.Size = New System.Drawing.Size(350, 1)
        Me.pnlRowSortAvlGrad1.TabIndex = 64
        '
        'pnlRSAvlTop
        '
        Me.pnlRSAvlTop.Controls.Add(Me.btnRowSortSel)
        Me.pnlRSAvlTop.Controls.Add(Me.btnRowSortSelAll)
        Me.pnlRSAvlTop.Controls.Add(Me.lblRowSortAvlHeader)
        Me.pnlRSAvlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRSAvlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlRSAvlTop.Name = "pnlRSAvlTop"
        Me.pnlRSAvlTop.Size = New System.Drawing.Size(350, 27)
        Me.pnlRSAvlTop.TabIndex = 0
        '
        'btnRowSortSel
        '
        Me.btnRowSortSel.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
        Me.btnRowSortSel.BackColor = System.Drawing.Color.Transparent
        Me.btnRowSortSel.BackColor1 = System.Drawing.Color.Transparent
        Me.btnRowSortSel.BackColor2 = System.Drawing.Color.Transparent
        Me.btnRowSortSel.BorderHover = True
        Me.btnRowSortSel.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnRowSortSel.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnRowSortSel.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnRowSortSel.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnRowSortSel.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnRowSortSel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRowSortSel.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnRowSortSel.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnRowSortSel.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnRowSortSel.Location = New System.Drawing.Point(300, 3)
        Me.btnRowSortSel.Name = "btnRowSortSel"
        Me.btnRowSortSel.Size = New System.Drawing.Size(20, 20)
        Me.btnRowSortSel.TabIndex = 55
        '
        'btnRowSortSelAll
        '
        Me.btnRowSortSelAll.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
        Me.btnRowSortSelAll.BackColor = System.Drawing.Color.Transparent
        Me.btnRowSortSelAll.BackColor1 = System.Drawing.Color.Transparent
        Me.btnRowSortSelAll.BackColor2 = System.Drawing.Color.Transparent
        Me.btnRowSortSelAll.BorderHover = True
        Me.btnRowSortSelAll.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnRowSortSelAll.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnRowSortSelAll.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnRowSortSelAll.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnRowSortSelAll.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnRowSortSelAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRowSortSelAll.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnRowSortSelAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnRowSortSelAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnRowSortSelAll.Location = New System.Drawing.Point(323, 3)
        Me.btnRowSortSelAll.Name = "btnRowSortSelAll"
        Me.btnRowSortSelAll.Size = New System.Drawing.Size(20, 20)
        Me.btnRowSortSelAll.TabIndex = 54
        '
        'lblRowSortAvlHeader
        '
        Me.lblRowSortAvlHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblRowSortAvlHeader.Name = "lblRowSortAvlHeader"
        Me.lblRowSortAvlHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblRowSortAvlHeader.TabIndex = 53
        '
        'pnlSortGrad2
        '
        Me.pnlSortGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlSortGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSortGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlSortGrad2.Name = "pnlSortGrad2"
        Me.pnlSortGrad2.Size = New System.Drawing.Size(692, 1)
        Me.pnlSortGrad2.TabIndex = 12
        '
        'pnlSortGrad1
        '
        Me.pnlSortGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlSortGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSortGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlSortGrad1.Name = "pnlSortGrad1"
        Me.pnlSortGrad1.Size = New System.Drawing.Size(692, 1)
        Me.pnlSortGrad1.TabIndex = 11
        '
        'pnlS4Top
        '
        Me.pnlS4Top.Controls.Add(Me.lblSortBy)
        Me.pnlS4Top.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlS4Top.Location = New System.Drawing.Point(0, 0)
        Me.pnlS4Top.Name = "pnlS4Top"
        Me.pnlS4Top.Size = New System.Drawing.Size(692, 27)
        Me.pnlS4Top.TabIndex = 69
        '
        'lblSortBy
        '
        Me.lblSortBy.AutoSize = True
        Me.lblSortBy.Location = New System.Drawing.Point(16, 8)
        Me.lblSortBy.Name = "lblSortBy"
        Me.lblSortBy.Size = New System.Drawing.Size(41, 13)
        Me.lblSortBy.TabIndex = 0
        Me.lblSortBy.Text = "Sort By"
        '
        'pnlStep5
        '
        Me.pnlStep5.Controls.Add(Me.chkBorderLines)
        Me.pnlStep5.Controls.Add(Me.btnTemplateDelete)
        Me.pnlStep5.Controls.Add(Me.PnlTemplate)
        Me.pnlStep5.Controls.Add(Me.cmbTemplate)
        Me.pnlStep5.Controls.Add(Me.btnTemplateNew)
        Me.pnlStep5.Controls.Add(Me.btnTemplateSave)
        Me.pnlStep5.Controls.Add(Me.lblTemplate)
        Me.pnlStep5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStep5.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep5.Name = "pnlStep5"
        Me.pnlStep5.Size = New System.Drawing.Size(692, 481)
        Me.pnlStep5.TabIndex = 8
        '
        'chkBorderLines
        '
        Me.chkBorderLines.Location = New System.Drawing.Point(16, 436)
        Me.chkBorderLines.Name = "chkBorderLines"
        Me.chkBorderLines.Size = New System.Drawing.Size(384, 18)
        Me.chkBorderLines.TabIndex = 11
        Me.chkBorderLines.Text = "chkBorderLines"
        '
        'btnTemplateDelete
        '
        Me.btnTemplateDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTemplateDelete.BackColor = System.Drawing.SystemColors.Control
        Me.btnTemplateDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTemplateDelete.Location = New System.Drawing.Point(509, 24)
        Me.btnTemplateDelete.Name = "btnTemplateDelete"
        Me.btnTemplateDelete.Size = New System.Drawing.Size(75, 21)
        Me.btnTemplateDelete.TabIndex = 3
        Me.btnTemplateDelete.Text = "Delete"
        Me.btnTemplateDelete.UseVisualStyleBackColor = False
        '
        'PnlTemplate
        '
        Me.PnlTemplate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlTemplate.Controls.Add(Me.pnlTemplateSettings)
        Me.PnlTemplate.Controls.Add(Me.sptTemplateLst)
        Me.PnlTemplate.Controls.Add(Me.lstTemplate)
        Me.PnlTemplate.Location = New System.Drawing.Point(16, 48)
        Me.PnlTemplate.Name = "PnlTemplate"
        Me.PnlTemplate.Size = New System.Drawing.Size(661, 378)
        Me.PnlTemplate.TabIndex = 36
        '
        'pnlTemplateSettings
        '
        Me.pnlTemplateSettings.Controls.Add(Me.pnlTitle)
        Me.pnlTemplateSettings.Controls.Add(Me.pnlSubTitle)
        Me.pnlTemplateSettings.Controls.Add(Me.pnlFootnotes)
        Me.pnlTemplateSettings.Controls.Add(Me.pnlNotes)
        Me.pnlTemplateSettings.Controls.Add(Me.pnlLegend)
        Me.pnlTemplateSettings.Controls.Add(Me.pnlGrpHdr)
        Me.pnlTemplateSettings.Controls.Add(Me.pnlGAgg)
        Me.pnlTemplateSettings.Controls.Add(Me.pnlAggregate)
        Me.pnlTemplateSettings.Controls.Add(Me.pnlContent)
        Me.pnlTemplateSettings.Controls.Add(Me.pnlRowHdr)
        Me.pnlTemplateSettings.Controls.Add(Me.pnlColHdr)
        Me.pnlTemplateSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTemplateSettings.Location = New System.Drawing.Point(196, 0)
        Me.pnlTemplateSettings.Name = "pnlTemplateSettings"
        Me.pnlTemplateSettings.Size = New System.Drawing.Size(465, 378)
        Me.pnlTemplateSettings.TabIndex = 47
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.btnTitleBackColor)
        Me.pnlTitle.Controls.Add(Me.btnTitleForeColor)
        Me.pnlTitle.Controls.Add(Me.lblTitleForeColor)
        Me.pnlTitle.Controls.Add(Me.lblTitleBackcolor)
        Me.pnlTitle.Controls.Add(Me.cmbTitleFontStyle)
        Me.pnlTitle.Controls.Add(Me.lblTitleFontStyle)
        Me.pnlTitle.Controls.Add(Me.nudTitle)
        Me.pnlTitle.Controls.Add(Me.lblTitleFontSize)
        Me.pnlTitle.Controls.Add(Me.cmbTitlefontName)
        Me.pnlTitle.Controls.Add(Me.lblTitleFontName)
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(465, 378)
        Me.pnlTitle.TabIndex = 42
        '
        'btnTitleBackColor
        '
        Me.btnTitleBackColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnTitleBackColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnTitleBackColor.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnTitleBackColor.Location = New System.Drawing.Point(16, 195)
        Me.btnTitleBackColor.Name = "btnTitleBackColor"
        Me.btnTitleBackColor.Size = New System.Drawing.Size(16, 13)
        Me.btnTitleBackColor.TabIndex = 10
        '
        'btnTitleForeColor
        '
        Me.btnTitleForeColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnTitleForeColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnTitleForeColor.Location = New System.Drawing.Point(16, 158)
        Me.btnTitleForeColor.Name = "btnTitleForeColor"
        Me.btnTitleForeColor.Size = New System.Drawing.Size(16, 13)
        Me.btnTitleForeColor.TabIndex = 9
        '
        'lblTitleForeColor
        '
        Me.lblTitleForeColor.AutoSize = True
        Me.lblTitleForeColor.Location = New System.Drawing.Point(16, 142)
        Me.lblTitleForeColor.Name = "lblTitleForeColor"
        Me.lblTitleForeColor.Size = New System.Drawing.Size(55, 13)
        Me.lblTitleForeColor.TabIndex = 34
        Me.lblTitleForeColor.Text = "Fore Color"
        '
        'lblTitleBackcolor
        '
        Me.lblTitleBackcolor.AutoSize = True
        Me.lblTitleBackcolor.Location = New System.Drawing.Point(16, 178)
        Me.lblTitleBackcolor.Name = "lblTitleBackcolor"
        Me.lblTitleBackcolor.Size = New System.Drawing.Size(58, 13)
        Me.lblTitleBackcolor.TabIndex = 33
        Me.lblTitleBackcolor.Text = "Back color"
        '
        'cmbTitleFontStyle
        '
        Me.cmbTitleFontStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTitleFontStyle.Location = New System.Drawing.Point(16, 74)
        Me.cmbTitleFontStyle.Name = "cmbTitleFontStyle"
        Me.cmbTitleFontStyle.Size = New System.Drawing.Size(232, 21)
        Me.cmbTitleFontStyle.TabIndex = 7
        '
        'lblTitleFontStyle
        '
        Me.lblTitleFontStyle.AutoSize = True
        Me.lblTitleFontStyle.Location = New System.Drawing.Point(16, 59)
        Me.lblTitleFontStyle.Name = "lblTitleFontStyle"
        Me.lblTitleFontStyle.Size = New System.Drawing.Size(54, 13)
        Me.lblTitleFontStyle.TabIndex = 29
        Me.lblTitleFontStyle.Text = "Font Style"
        '
        'nudTitle
        '
        Me.nudTitle.Location = New System.Drawing.Point(16, 116)
        Me.nudTitle.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudTitle.Minimum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.nudTitle.Name = "nudTitle"
        Me.nudTitle.Size = New System.Drawing.Size(48, 20)
        Me.nudTitle.TabIndex = 8
        Me.nudTitle.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'lblTitleFontSize
        '
        Me.lblTitleFontSize.AutoSize = True
        Me.lblTitleFontSize.Location = New System.Drawing.Point(16, 100)
        Me.lblTitleFontSize.Name = "lblTitleFontSize"
        Me.lblTitleFontSize.Size = New System.Drawing.Size(51, 13)
        Me.lblTitleFontSize.TabIndex = 27
        Me.lblTitleFontSize.Text = "Font Size"
        '
        'cmbTitlefontName
        '
        Me.cmbTitlefontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTitlefontName.Location = New System.Drawing.Point(16, 34)
        Me.cmbTitlefontName.Name = "cmbTitlefontName"
        Me.cmbTitlefontName.Size = New System.Drawing.Size(232, 21)
        Me.cmbTitlefontName.TabIndex = 6
        '
        'lblTitleFontName
        '
        Me.lblTitleFontName.AutoSize = True
        Me.lblTitleFontName.Location = New System.Drawing.Point(16, 17)
        Me.lblTitleFontName.Name = "lblTitleFontName"
        Me.lblTitleFontName.Size = New System.Drawing.Size(59, 13)
        Me.lblTitleFontName.TabIndex = 25
        Me.lblTitleFontName.Text = "Font Name"
        '
        'pnlSubTitle
        '
        Me.pnlSubTitle.Controls.Add(Me.btnSubTitleBackColor)
        Me.pnlSubTitle.Controls.Add(Me.btnSubTitleForeColor)
        Me.pnlSubTitle.Controls.Add(Me.lblSubTitleForeColor)
        Me.pnlSubTitle.Controls.Add(Me.lblSubTitleBackcolor)
        Me.pnlSubTitle.Controls.Add(Me.cmbSubTitleFontStyle)
        Me.pnlSubTitle.Controls.Add(Me.lblSubTitleFontStyle)
        Me.pnlSubTitle.Controls.Add(Me.nudSubTitle)
        Me.pnlSubTitle.Controls.Add(Me.lblSubTitleFontSize)
        Me.pnlSubTitle.Controls.Add(Me.cmbSubTitleFontName)
        Me.pnlSubTitle.Controls.Add(Me.lblSubTitleFontName)
        Me.pnlSubTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSubTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlSubTitle.Name = "pnlSubTitle"
        Me.pnlSubTitle.Size = New System.Drawing.Size(465, 378)
        Me.pnlSubTitle.TabIndex = 43
        '
        'btnSubTitleBackColor
        '
        Me.btnSubTitleBackColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnSubTitleBackColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSubTitleBackColor.Location = New System.Drawing.Point(16, 195)
        Me.btnSubTitleBackColor.Name = "btnSubTitleBackColor"
        Me.btnSubTitleBackColor.Size = New System.Drawing.Size(16, 13)
        Me.btnSubTitleBackColor.TabIndex = 32
        '
        'btnSubTitleForeColor
        '
        Me.btnSubTitleForeColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnSubTitleForeColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSubTitleForeColor.Location = New System.Drawing.Point(16, 158)
        Me.btnSubTitleForeColor.Name = "btnSubTitleForeColor"
        Me.btnSubTitleForeColor.Size = New System.Drawing.Size(16, 13)
        Me.btnSubTitleForeColor.TabIndex = 31
        '
        'lblSubTitleForeColor
        '
        Me.lblSubTitleForeColor.AutoSize = True
        Me.lblSubTitleForeColor.Location = New System.Drawing.Point(16, 142)
        Me.lblSubTitleForeColor.Name = "lblSubTitleForeColor"
        Me.lblSubTitleForeColor.Size = New System.Drawing.Size(55, 13)
        Me.lblSubTitleForeColor.TabIndex = 34
        Me.lblSubTitleForeColor.Text = "Fore Color"
        '
        'lblSubTitleBackcolor
        '
        Me.lblSubTitleBackcolor.AutoSize = True
        Me.lblSubTitleBackcolor.Location = New System.Drawing.Point(16, 178)
        Me.lblSubTitleBackcolor.Name = "lblSubTitleBackcolor"
        Me.lblSubTitleBackcolor.Size = New System.Drawing.Size(58, 13)
        Me.lblSubTitleBackcolor.TabIndex = 33
        Me.lblSubTitleBackcolor.Text = "Back color"
        '
        'cmbSubTitleFontStyle
        '
        Me.cmbSubTitleFontStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubTitleFontStyle.Location = New System.Drawing.Point(16, 74)
        Me.cmbSubTitleFontStyle.Name = "cmbSubTitleFontStyle"
        Me.cmbSubTitleFontStyle.Size = New System.Drawing.Size(232, 21)
        Me.cmbSubTitleFontStyle.TabIndex = 30
        '
        'lblSubTitleFontStyle
        '
        Me.lblSubTitleFontStyle.AutoSize = True
        Me.lblSubTitleFontStyle.Location = New System.Drawing.Point(16, 59)
        Me.lblSubTitleFontStyle.Name = "lblSubTitleFontStyle"
        Me.lblSubTitleFontStyle.Size = New System.Drawing.Size(54, 13)
        Me.lblSubTitleFontStyle.TabIndex = 29
        Me.lblSubTitleFontStyle.Text = "Font Style"
        '
        'nudSubTitle
        '
        Me.nudSubTitle.Location = New System.Drawing.Point(16, 116)
        Me.nudSubTitle.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudSubTitle.Minimum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.nudSubTitle.Name = "nudSubTitle"
        Me.nudSubTitle.Size = New System.Drawing.Size(48, 20)
        Me.nudSubTitle.TabIndex = 28
        Me.nudSubTitle.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'lblSubTitleFontSize
        '
        Me.lblSubTitleFontSize.AutoSize = True
        Me.lblSubTitleFontSize.Location = New System.Drawing.Point(16, 100)
        Me.lblSubTitleFontSize.Name = "lblSubTitleFontSize"
        Me.lblSubTitleFontSize.Size = New System.Drawing.Size(51, 13)
        Me.lblSubTitleFontSize.TabIndex = 27
        Me.lblSubTitleFontSize.Text = "Font Size"
        '
        'cmbSubTitleFontName
        '
        Me.cmbSubTitleFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubTitleFontName.Location = New System.Drawing.Point(16, 34)
        Me.cmbSubTitleFontName.Name = "cmbSubTitleFontName"
        Me.cmbSubTitleFontName.Size = New System.Drawing.Size(232, 21)
        Me.cmbSubTitleFontName.TabIndex = 26
        '
        'lblSubTitleFontName
        '
        Me.lblSubTitleFontName.AutoSize = True
        Me.lblSubTitleFontName.Location = New System.Drawing.Point(16, 17)
        Me.lblSubTitleFontName.Name = "lblSubTitleFontName"
        Me.lblSubTitleFontName.Size = New System.Drawing.Size(59, 13)
        Me.lblSubTitleFontName.TabIndex = 25
        Me.lblSubTitleFontName.Text = "Font Name"
        '
        'pnlFootnotes
        '
        Me.pnlFootnotes.Controls.Add(Me.btnFootnotesBgclr)
        Me.pnlFootnotes.Controls.Add(Me.btnFootnotesFClr)
        Me.pnlFootnotes.Controls.Add(Me.lblFootnotesFClr)
        Me.pnlFootnotes.Controls.Add(Me.cmbFootnotesFStyle)
        Me.pnlFootnotes.Controls.Add(Me.nudFootnotesFSize)
        Me.pnlFootnotes.Controls.Add(Me.cmbFootnotesFName)
        Me.pnlFootnotes.Controls.Add(Me.lblFootnotesFStyle)
        Me.pnlFootnotes.Controls.Add(Me.lblFootnotesFName)
        Me.pnlFootnotes.Controls.Add(Me.lblFootnotesFSize)
        Me.pnlFootnotes.Controls.Add(Me.lblFootnotesBgClr)
        Me.pnlFootnotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFootnotes.Location = New System.Drawing.Point(0, 0)
        Me.pnlFootnotes.Name = "pnlFootnotes"
        Me.pnlFootnotes.Size = New System.Drawing.Size(465, 378)
        Me.pnlFootnotes.TabIndex = 48
        '
        'btnFootnotesBgclr
        '
        Me.btnFootnotesBgclr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnFootnotesBgclr.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFootnotesBgclr.Location = New System.Drawing.Point(16, 195)
        Me.btnFootnotesBgclr.Name = "btnFootnotesBgclr"
        Me.btnFootnotesBgclr.Size = New System.Drawing.Size(16, 13)
        Me.btnFootnotesBgclr.TabIndex = 32
        '
        'btnFootnotesFClr
        '
        Me.btnFootnotesFClr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnFootnotesFClr.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFootnotesFClr.Location = New System.Drawing.Point(16, 158)
        Me.btnFootnotesFClr.Name = "btnFootnotesFClr"
        Me.btnFootnotesFClr.Size = New System.Drawing.Size(16, 13)
        Me.btnFootnotesFClr.TabIndex = 31
        '
        'lblFootnotesFClr
        '
        Me.lblFootnotesFClr.AutoSize = True
        Me.lblFootnotesFClr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblFootnotesFClr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFootnotesFClr.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblFootnotesFClr.Location = New System.Drawing.Point(16, 142)
        Me.lblFootnotesFClr.Margin = New System.Windows.Forms.Padding(0)
        Me.lblFootnotesFClr.Name = "lblFootnotesFClr"
        Me.lblFootnotesFClr.Size = New System.Drawing.Size(102, 13)
        Me.lblFootnotesFClr.TabIndex = 34
        Me.lblFootnotesFClr.Text = "Background Color #"
        '
        'cmbFootnotesFStyle
        '
        Me.cmbFootnotesFStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFootnotesFStyle.Location = New System.Drawing.Point(16, 74)
        Me.cmbFootnotesFStyle.Name = "cmbFootnotesFStyle"
        Me.cmbFootnotesFStyle.Size = New System.Drawing.Size(232, 21)
        Me.cmbFootnotesFStyle.TabIndex = 30
        '
        'nudFootnotesFSize
        '
        Me.nudFootnotesFSize.Location = New System.Drawing.Point(16, 116)
        Me.nudFootnotesFSize.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudFootnotesFSize.Minimum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.nudFootnotesFSize.Name = "nudFootnotesFSize"
        Me.nudFootnotesFSize.Size = New System.Drawing.Size(48, 20)
        Me.nudFootnotesFSize.TabIndex = 28
        Me.nudFootnotesFSize.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'cmbFootnotesFName
        '
        Me.cmbFootnotesFName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFootnotesFName.Location = New System.Drawing.Point(16, 34)
        Me.cmbFootnotesFName.Name = "cmbFootnotesFName"
        Me.cmbFootnotesFName.Size = New System.Drawing.Size(232, 21)
        Me.cmbFootnotesFName.TabIndex = 26
        '
        'lblFootnotesFStyle
        '
        Me.lblFootnotesFStyle.AutoSize = True
        Me.lblFootnotesFStyle.Location = New System.Drawing.Point(16, 59)
        Me.lblFootnotesFStyle.Name = "lblFootnotesFStyle"
        Me.lblFootnotesFStyle.Size = New System.Drawing.Size(54, 13)
        Me.lblFootnotesFStyle.TabIndex = 29
        Me.lblFootnotesFStyle.Text = "Font Style"
        '
        'lblFootnotesFName
        '
        Me.lblFootnotesFName.AutoSize = True
        Me.lblFootnotesFName.Location = New System.Drawing.Point(16, 17)
        Me.lblFootnotesFName.Name = "lblFootnotesFName"
        Me.lblFootnotesFName.Size = New System.Drawing.Size(59, 13)
        Me.lblFootnotesFName.TabIndex = 25
        Me.lblFootnotesFName.Text = "Font Name"
        '
        'lblFootnotesFSize
        '
        Me.lblFootnotesFSize.AutoSize = True
        Me.lblFootnotesFSize.Location = New System.Drawing.Point(16, 100)
        Me.lblFootnotesFSize.Name = "lblFootnotesFSize"
        Me.lblFootnotesFSize.Size = New System.Drawing.Size(51, 13)
        Me.lblFootnotesFSize.TabIndex = 27
        Me.lblFootnotesFSize.Text = "Font Size"
        '
        'lblFootnotesBgClr
        '
        Me.lblFootnotesBgClr.AutoSize = True
        Me.lblFootnotesBgClr.Location = New System.Drawing.Point(16, 178)
        Me.lblFootnotesBgClr.Name = "lblFootnotesBgClr"
        Me.lblFootnotesBgClr.Size = New System.Drawing.Size(65, 13)
        Me.lblFootnotesBgClr.TabIndex = 33
        Me.lblFootnotesBgClr.Text = "Font Color #"
        '
        'pnlNotes
        '
        Me.pnlNotes.Controls.Add(Me.btnNotesBgclr)
        Me.pnlNotes.Controls.Add(Me.btnNotesFClr)
        Me.pnlNotes.Controls.Add(Me.lblNotesFClr)
        Me.pnlNotes.Controls.Add(Me.cmbNotesFStyle)
        Me.pnlNotes.Controls.Add(Me.nudNotesFSize)
        Me.pnlNotes.Controls.Add(Me.cmbNotesFName)
        Me.pnlNotes.Controls.Add(Me.lblNotesFStyle)
        Me.pnlNotes.Controls.Add(Me.lblNotesFName)
        Me.pnlNotes.Controls.Add(Me.lblNotesFSize)
        Me.pnlNotes.Controls.Add(Me.lblNotesBgClr)
        Me.pnlNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNotes.Location = New System.Drawing.Point(0, 0)
        Me.pnlNotes.Name = "pnlNotes"
        Me.pnlNotes.Size = New System.Drawing.Size(465, 378)
        Me.pnlNotes.TabIndex = 48
        '
        'btnNotesBgclr
        '
        Me.btnNotesBgclr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnNotesBgclr.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnNotesBgclr.Location = New System.Drawing.Point(16, 195)
        Me.btnNotesBgclr.Name = "btnNotesBgclr"
        Me.btnNotesBgclr.Size = New System.Drawing.Size(16, 13)
        Me.btnNotesBgclr.TabIndex = 32
        '
        'btnNotesFClr
        '
        Me.btnNotesFClr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnNotesFClr.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnNotesFClr.Location = New System.Drawing.Point(16, 158)
        Me.btnNotesFClr.Name = "btnNotesFClr"
        Me.btnNotesFClr.Size = New System.Drawing.Size(16, 13)
        Me.btnNotesFClr.TabIndex = 31
        '
        'lblNotesFClr
        '
        Me.lblNotesFClr.AutoSize = True
        Me.lblNotesFClr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblNotesFClr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotesFClr.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblNotesFClr.Location = New System.Drawing.Point(16, 142)
        Me.lblNotesFClr.Margin = New System.Windows.Forms.Padding(0)
        Me.lblNotesFClr.Name = "lblNotesFClr"
        Me.lblNotesFClr.Size = New System.Drawing.Size(102, 13)
        Me.lblNotesFClr.TabIndex = 34
        Me.lblNotesFClr.Text = "Background Color #"
        '
        'cmbNotesFStyle
        '
        Me.cmbNotesFStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNotesFStyle.Location = New System.Drawing.Point(16, 74)
        Me.cmbNotesFStyle.Name = "cmbNotesFStyle"
        Me.cmbNotesFStyle.Size = New System.Drawing.Size(232, 21)
        Me.cmbNotesFStyle.TabIndex = 30
        '
        'nudNotesFSize
        '
        Me.nudNotesFSize.Location = New System.Drawing.Point(16, 116)
        Me.nudNotesFSize.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudNotesFSize.Minimum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.nudNotesFSize.Name = "nudNotesFSize"
        Me.nudNotesFSize.Size = New System.Drawing.Size(48, 20)
        Me.nudNotesFSize.TabIndex = 28
        Me.nudNotesFSize.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'cmbNotesFName
        '
        Me.cmbNotesFName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNotesFName.Location = New System.Drawing.Point(16, 34)
        Me.cmbNotesFName.Name = "cmbNotesFName"
        Me.cmbNotesFName.Size = New System.Drawing.Size(232, 21)
        Me.cmbNotesFName.TabIndex = 26
        '
        'lblNotesFStyle
        '
        Me.lblNotesFStyle.AutoSize = True
        Me.lblNotesFStyle.Location = New System.Drawing.Point(16, 59)
        Me.lblNotesFStyle.Name = "lblNotesFStyle"
        Me.lblNotesFStyle.Size = New System.Drawing.Size(54, 13)
        Me.lblNotesFStyle.TabIndex = 29
        Me.lblNotesFStyle.Text = "Font Style"
        '
        'lblNotesFName
        '
        Me.lblNotesFName.AutoSize = True
        Me.lblNotesFName.Location = New System.Drawing.Point(16, 17)
        Me.lblNotesFName.Name = "lblNotesFName"
        Me.lblNotesFName.Size = New System.Drawing.Size(59, 13)
        Me.lblNotesFName.TabIndex = 25
        Me.lblNotesFName.Text = "Font Name"
        '
        'lblNotesFSize
        '
        Me.lblNotesFSize.AutoSize = True
        Me.lblNotesFSize.Location = New System.Drawing.Point(16, 100)
        Me.lblNotesFSize.Name = "lblNotesFSize"
        Me.lblNotesFSize.Size = New System.Drawing.Size(51, 13)
        Me.lblNotesFSize.TabIndex = 27
        Me.lblNotesFSize.Text = "Font Size"
        '
        'lblNotesBgClr
        '
        Me.lblNotesBgClr.AutoSize = True
        Me.lblNotesBgClr.Location = New System.Drawing.Point(16, 178)
        Me.lblNotesBgClr.Name = "lblNotesBgClr"
        Me.lblNotesBgClr.Size = New System.Drawing.Size(65, 13)
        Me.lblNotesBgClr.TabIndex = 33
        Me.lblNotesBgClr.Text = "Font Color #"
        '
        'pnlLegend
        '
        Me.pnlLegend.Controls.Add(Me.btnLegendBgClr)
        Me.pnlLegend.Controls.Add(Me.btnLegendForeClr)
        Me.pnlLegend.Controls.Add(Me.lblLegendFClr)
        Me.pnlLegend.Controls.Add(Me.lblLegendBgClr)
        Me.pnlLegend.Controls.Add(Me.cmbLegendFontStyle)
        Me.pnlLegend.Controls.Add(Me.lblLegendFontStyle)
        Me.pnlLegend.Controls.Add(Me.nudLegendFSize)
        Me.pnlLegend.Controls.Add(Me.lblLegendFSize)
        Me.pnlLegend.Controls.Add(Me.cmbLegendFName)
        Me.pnlLegend.Controls.Add(Me.lblLegendFName)
        Me.pnlLegend.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLegend.Location = New System.Drawing.Point(0, 0)
        Me.pnlLegend.Name = "pnlLegend"
        Me.pnlLegend.Size = New System.Drawing.Size(465, 378)
        Me.pnlLegend.TabIndex = 47
        '
        'btnLegendBgClr
        '
        Me.btnLegendBgClr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnLegendBgClr.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnLegendBgClr.Location = New System.Drawing.Point(16, 195)
        Me.btnLegendBgClr.Name = "btnLegendBgClr"
        Me.btnLegendBgClr.Size = New System.Drawing.Size(16, 13)
        Me.btnLegendBgClr.TabIndex = 32
        '
        'btnLegendForeClr
        '
        Me.btnLegendForeClr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnLegendForeClr.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnLegendForeClr.Location = New System.Drawing.Point(16, 158)
        Me.btnLegendForeClr.Name = "btnLegendForeClr"
        Me.btnLegendForeClr.Size = New System.Drawing.Size(16, 13)
        Me.btnLegendForeClr.TabIndex = 31
        '
        'lblLegendFClr
        '
        Me.lblLegendFClr.AutoSize = True
        Me.lblLegendFClr.Location = New System.Drawing.Point(16, 142)
        Me.lblLegendFClr.Name = "lblLegendFClr"
        Me.lblLegendFClr.Size = New System.Drawing.Size(102, 13)
        Me.lblLegendFClr.TabIndex = 34
        Me.lblLegendFClr.Text = "# Background Color"
        '
        'lblLegendBgClr
        '
        Me.lblLegendBgClr.AutoSize = True
        Me.lblLegendBgClr.Location = New System.Drawing.Point(16, 178)
        Me.lblLegendBgClr.Name = "lblLegendBgClr"
        Me.lblLegendBgClr.Size = New System.Drawing.Size(65, 13)
        Me.lblLegendBgClr.TabIndex = 33
        Me.lblLegendBgClr.Text = "# Font Color"
        '
        'cmbLegendFontStyle
        '
        Me.cmbLegendFontStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLegendFontStyle.Location = New System.Drawing.Point(16, 74)
        Me.cmbLegendFontStyle.Name = "cmbLegendFontStyle"
        Me.cmbLegendFontStyle.Size = New System.Drawing.Size(232, 21)
        Me.cmbLegendFontStyle.TabIndex = 30
        '
        'lblLegendFontStyle
        '
        Me.lblLegendFontStyle.AutoSize = True
        Me.lblLegendFontStyle.Location = New System.Drawing.Point(16, 59)
        Me.lblLegendFontStyle.Name = "lblLegendFontStyle"
        Me.lblLegendFontStyle.Size = New System.Drawing.Size(54, 13)
        Me.lblLegendFontStyle.TabIndex = 29
        Me.lblLegendFontStyle.Text = "Font Style"
        '
        'nudLegendFSize
        '
        Me.nudLegendFSize.Location = New System.Drawing.Point(16, 116)
        Me.nudLegendFSize.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudLegendFSize.Minimum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.nudLegendFSize.Name = "nudLegendFSize"
        Me.nudLegendFSize.Size = New System.Drawing.Size(48, 20)
        Me.nudLegendFSize.TabIndex = 28
        Me.nudLegendFSize.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'lblLegendFSize
        '
        Me.lblLegendFSize.AutoSize = True
        Me.lblLegendFSize.Location = New System.Drawing.Point(16, 100)
        Me.lblLegendFSize.Name = "lblLegendFSize"
        Me.lblLegendFSize.Size = New System.Drawing.Size(51, 13)
        Me.lblLegendFSize.TabIndex = 27
        Me.lblLegendFSize.Text = "Font Size"
        '
        'cmbLegendFName
        '
        Me.cmbLegendFName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLegendFName.Location = New System.Drawing.Point(16, 34)
        Me.cmbLegendFName.Name = "cmbLegendFName"
        Me.cmbLegendFName.Size = New System.Drawing.Size(232, 21)
        Me.cmbLegendFName.TabIndex = 26
        '
        'lblLegendFName
        '
        Me.lblLegendFName.AutoSize = True
        Me.lblLegendFName.Location = New System.Drawing.Point(16, 17)
        Me.lblLegendFName.Name = "lblLegendFName"
        Me.lblLegendFName.Size = New System.Drawing.Size(59, 13)
        Me.lblLegendFName.TabIndex = 25
        Me.lblLegendFName.Text = "Font Name"
        '
        'pnlGrpHdr
        '
        Me.pnlGrpHdr.Controls.Add(Me.btnGrpHdrBgColor)
        Me.pnlGrpHdr.Controls.Add(Me.btnGrpHdrFColor)
        Me.pnlGrpHdr.Controls.Add(Me.lblGrpHdrFColor)
        Me.pnlGrpHdr.Controls.Add(Me.lblGrpHdrBgColor)
        Me.pnlGrpHdr.Controls.Add(Me.cmbGrpHdrFontStyle)
        Me.pnlGrpHdr.Controls.Add(Me.lblGrpHdrFontStyle)
        Me.pnlGrpHdr.Controls.Add(Me.nudGrpHdr)
        Me.pnlGrpHdr.Controls.Add(Me.lblGrpHdrFontSize)
        Me.pnlGrpHdr.Controls.Add(Me.cmbGrpHdrFontName)
        Me.pnlGrpHdr.Controls.Add(Me.lblGrpHdrFontName)
        Me.pnlGrpHdr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGrpHdr.Location = New System.Drawing.Point(0, 0)
        Me.pnlGrpHdr.Name = "pnlGrpHdr"
        Me.pnlGrpHdr.Size = New System.Drawing.Size(465, 378)
        Me.pnlGrpHdr.TabIndex = 45
        '
        'btnGrpHdrBgColor
        '
        Me.btnGrpHdrBgColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnGrpHdrBgColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnGrpHdrBgColor.Location = New System.Drawing.Point(16, 195)
        Me.btnGrpHdrBgColor.Name = "btnGrpHdrBgColor"
        Me.btnGrpHdrBgColor.Size = New System.Drawing.Size(16, 13)
        Me.btnGrpHdrBgColor.TabIndex = 32
        '
        'btnGrpHdrFColor
        '
        Me.btnGrpHdrFColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnGrpHdrFColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnGrpHdrFColor.Location = New System.Drawing.Point(16, 158)
        Me.btnGrpHdrFColor.Name = "btnGrpHdrFColor"
        Me.btnGrpHdrFColor.Size = New System.Drawing.Size(16, 13)
        Me.btnGrpHdrFColor.TabIndex = 31
        '
        'lblGrpHdrFColor
        '
        Me.lblGrpHdrFColor.AutoSize = True
        Me.lblGrpHdrFColor.Location = New System.Drawing.Point(16, 142)
        Me.lblGrpHdrFColor.Name = "lblGrpHdrFColor"
        Me.lblGrpHdrFColor.Size = New System.Drawing.Size(55, 13)
        Me.lblGrpHdrFColor.TabIndex = 34
        Me.lblGrpHdrFColor.Text = "Fore Color"
        '
        'lblGrpHdrBgColor
        '
        Me.lblGrpHdrBgColor.AutoSize = True
        Me.lblGrpHdrBgColor.Location = New System.Drawing.Point(16, 178)
        Me.lblGrpHdrBgColor.Name = "lblGrpHdrBgColor"
        Me.lblGrpHdrBgColor.Size = New System.Drawing.Size(58, 13)
        Me.lblGrpHdrBgColor.TabIndex = 33
        Me.lblGrpHdrBgColor.Text = "Back color"
        '
        'cmbGrpHdrFontStyle
        '
        Me.cmbGrpHdrFontStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGrpHdrFontStyle.Location = New System.Drawing.Point(16, 74)
        Me.cmbGrpHdrFontStyle.Name = "cmbGrpHdrFontStyle"
        Me.cmbGrpHdrFontStyle.Size = New System.Drawing.Size(232, 21)
        Me.cmbGrpHdrFontStyle.TabIndex = 30
        '
        'lblGrpHdrFontStyle
        '
        Me.lblGrpHdrFontStyle.AutoSize = True
        Me.lblGrpHdrFontStyle.Location = New System.Drawing.Point(16, 59)
        Me.lblGrpHdrFontStyle.Name = "lblGrpHdrFontStyle"
        Me.lblGrpHdrFontStyle.Size = New System.Drawing.Size(54, 13)
        Me.lblGrpHdrFontStyle.TabIndex = 29
        Me.lblGrpHdrFontStyle.Text = "Font Style"
        '
        'nudGrpHdr
        '
        Me.nudGrpHdr.Location = New System.Drawing.Point(16, 116)
        Me.nudGrpHdr.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudGrpHdr.Minimum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.nudGrpHdr.Name = "nudGrpHdr"
        Me.nudGrpHdr.Size = New System.Drawing.Size(48, 20)
        Me.nudGrpHdr.TabIndex = 28
        Me.nudGrpHdr.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'lblGrpHdrFontSize
        '
        Me.lblGrpHdrFontSize.AutoSize = True
        Me.lblGrpHdrFontSize.Location = New System.Drawing.Point(16, 100)
        Me.lblGrpHdrFontSize.Name = "lblGrpHdrFontSize"
        Me.lblGrpHdrFontSize.Size = New System.Drawing.Size(51, 13)
        Me.lblGrpHdrFontSize.TabIndex = 27
        Me.lblGrpHdrFontSize.Text = "Font Size"
        '
        'cmbGrpHdrFontName
        '
        Me.cmbGrpHdrFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGrpHdrFontName.Location = New System.Drawing.Point(16, 34)
        Me.cmbGrpHdrFontName.Name = "cmbGrpHdrFontName"
        Me.cmbGrpHdrFontName.Size = New System.Drawing.Size(232, 21)
        Me.cmbGrpHdrFontName.TabIndex = 26
        '
        'lblGrpHdrFontName
        '
        Me.lblGrpHdrFontName.AutoSize = True
        Me.lblGrpHdrFontName.Location = New System.Drawing.Point(16, 17)
        Me.lblGrpHdrFontName.Name = "lblGrpHdrFontName"
        Me.lblGrpHdrFontName.Size = New System.Drawing.Size(59, 13)
        Me.lblGrpHdrFontName.TabIndex = 25
        Me.lblGrpHdrFontName.Text = "Font Name"
        '
        'pnlGAgg
        '
        Me.pnlGAgg.Controls.Add(Me.btnGAggBackColor)
        Me.pnlGAgg.Controls.Add(Me.btnGAggForeColor)
        Me.pnlGAgg.Controls.Add(Me.lblGAggForeColor)
        Me.pnlGAgg.Controls.Add(Me.lblGAggBackcolor)
        Me.pnlGAgg.Controls.Add(Me.cmbGAggFontStyle)
        Me.pnlGAgg.Controls.Add(Me.lblGAggFontStyle)
        Me.pnlGAgg.Controls.Add(Me.nudGAgg)
        Me.pnlGAgg.Controls.Add(Me.lblGAggFontSize)
        Me.pnlGAgg.Controls.Add(Me.cmbGAggFontName)
        Me.pnlGAgg.Controls.Add(Me.lblGAggFontName)
        Me.pnlGAgg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGAgg.Location = New System.Drawing.Point(0, 0)
        Me.pnlGAgg.Name = "pnlGAgg"
        Me.pnlGAgg.Size = New System.Drawing.Size(465, 378)
        Me.pnlGAgg.TabIndex = 44
    End Sub

End Class
