Partial Public Class frmTable1
    Inherits RTLForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim Appearance123 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance124 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance125 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance126 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance127 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance128 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance129 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance130 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance118 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance119 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance120 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Appearance123.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance123.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance123.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance123.BorderColor = System.Drawing.SystemColors.Window
        Me.dgrange.DisplayLayout.GroupByBox.Appearance = Appearance123
        Appearance124.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dgrange.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance124
        Me.dgrange.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Appearance125.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance125.BackColor2 = System.Drawing.SystemColors.Control
        Appearance125.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance125.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dgrange.DisplayLayout.GroupByBox.PromptAppearance = Appearance125
        Me.dgrange.DisplayLayout.MaxColScrollRegions = 1
        Me.dgrange.DisplayLayout.MaxRowScrollRegions = 1
        Appearance126.BackColor = System.Drawing.SystemColors.Window
        Appearance126.ForeColor = System.Drawing.SystemColors.ControlText
        Me.dgrange.DisplayLayout.Override.ActiveCellAppearance = Appearance126
        Appearance127.BackColor = System.Drawing.SystemColors.Highlight
        Appearance127.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.dgrange.DisplayLayout.Override.ActiveRowAppearance = Appearance127
        Me.dgrange.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid
        Me.dgrange.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance128.BackColor = System.Drawing.SystemColors.Window
        Me.dgrange.DisplayLayout.Override.CardAreaAppearance = Appearance128
        Appearance129.BorderColor = System.Drawing.Color.Silver
        Appearance129.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.dgrange.DisplayLayout.Override.CellAppearance = Appearance129
        Me.dgrange.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.dgrange.DisplayLayout.Override.CellPadding = 0
        Appearance130.BackColor = System.Drawing.SystemColors.Control
        Appearance130.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance130.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance130.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance130.BorderColor = System.Drawing.SystemColors.Window
        Me.dgrange.DisplayLayout.Override.GroupByRowAppearance = Appearance130
        Appearance118.TextHAlign = Infragistics.Win.HAlign.Left
        Me.dgrange.DisplayLayout.Override.HeaderAppearance = Appearance118
        Me.dgrange.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.dgrange.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.XPThemed
        Appearance119.BackColor = System.Drawing.SystemColors.Window
        Appearance119.BorderColor = System.Drawing.Color.Silver
        Me.dgrange.DisplayLayout.Override.RowAppearance = Appearance119
        Me.dgrange.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance120.BackColor = System.Drawing.SystemColors.ControlLight
        Me.dgrange.DisplayLayout.Override.TemplateAddRowAppearance = Appearance120
        Me.dgrange.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.dgrange.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dgrange.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.dgrange.Location = New System.Drawing.Point(5, 130)
        Me.dgrange.Name = "dgrange"
        Me.dgrange.Size = New System.Drawing.Size(677, 136)
        Me.dgrange.TabIndex = 16
        Me.pnlRange.BackColor = System.Drawing.SystemColors.Control
        Me.pnlRange.Controls.Add(Me.nudDecimal)
        Me.pnlRange.Controls.Add(Me.nudBreaks)
        Me.pnlRange.Controls.Add(Me.txtMaximum)
        Me.pnlRange.Controls.Add(Me.txtMinimum)
        Me.pnlRange.Controls.Add(Me.btnApplyRangeSettings)
        Me.pnlRange.Controls.Add(Me.cmbHighGood)
        Me.pnlRange.Controls.Add(Me.cmbBreaks)
        Me.pnlRange.Controls.Add(Me.lblNumBreaks)
        Me.pnlRange.Controls.Add(Me.lblMinimum)
        Me.pnlRange.Controls.Add(Me.lblMaximum)
        Me.pnlRange.Controls.Add(Me.lblDecimal)
        Me.pnlRange.Controls.Add(Me.lblHighGood)
        Me.pnlRange.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRange.Location = New System.Drawing.Point(5, 37)
        Me.pnlRange.Name = "pnlRange"
        Me.pnlRange.Size = New System.Drawing.Size(678, 80)
        Me.pnlRange.TabIndex = 9
        Me.nudDecimal.Location = New System.Drawing.Point(477, 19)
        Me.nudDecimal.Maximum = New Decimal(New Integer() {25, 0, 0, 0})
        Me.nudDecimal.Name = "nudDecimal"
        Me.nudDecimal.Size = New System.Drawing.Size(48, 20)
        Me.nudDecimal.TabIndex = 13
        Me.nudDecimal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudBreaks.Location = New System.Drawing.Point(1, 19)
        Me.nudBreaks.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudBreaks.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudBreaks.Name = "nudBreaks"
        Me.nudBreaks.Size = New System.Drawing.Size(48, 20)
        Me.nudBreaks.TabIndex = 9
        Me.nudBreaks.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudBreaks.Value = New Decimal(New Integer() {4, 0, 0, 0})
        Me.txtMaximum.Location = New System.Drawing.Point(357, 19)
        Me.txtMaximum.MaxLength = 15
        Me.txtMaximum.Name = "txtMaximum"
        Me.txtMaximum.Size = New System.Drawing.Size(114, 20)
        Me.txtMaximum.TabIndex = 12
        Me.txtMinimum.Location = New System.Drawing.Point(237, 19)
        Me.txtMinimum.MaxLength = 15
        Me.txtMinimum.Name = "txtMinimum"
        Me.txtMinimum.Size = New System.Drawing.Size(114, 20)
        Me.txtMinimum.TabIndex = 11
        Me.btnApplyRangeSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApplyRangeSettings.BackColor = System.Drawing.SystemColors.Control
        Me.btnApplyRangeSettings.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApplyRangeSettings.Location = New System.Drawing.Point(600, 19)
        Me.btnApplyRangeSettings.Name = "btnApplyRangeSettings"
        Me.btnApplyRangeSettings.Size = New System.Drawing.Size(73, 21)
        Me.btnApplyRangeSettings.TabIndex = 14
        Me.btnApplyRangeSettings.Text = "Apply"
        Me.btnApplyRangeSettings.UseVisualStyleBackColor = False
        Me.cmbHighGood.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHighGood.Location = New System.Drawing.Point(1, 58)
        Me.cmbHighGood.Name = "cmbHighGood"
        Me.cmbHighGood.Size = New System.Drawing.Size(176, 21)
        Me.cmbHighGood.TabIndex = 15
        Me.cmbBreaks.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBreaks.Location = New System.Drawing.Point(56, 19)
        Me.cmbBreaks.Name = "cmbBreaks"
        Me.cmbBreaks.Size = New System.Drawing.Size(175, 21)
        Me.cmbBreaks.TabIndex = 10
        Me.lblNumBreaks.AutoSize = True
        Me.lblNumBreaks.Location = New System.Drawing.Point(0, 3)
        Me.lblNumBreaks.Name = "lblNumBreaks"
        Me.lblNumBreaks.Size = New System.Drawing.Size(69, 13)
        Me.lblNumBreaks.TabIndex = 17
        Me.lblNumBreaks.Text = "No of Breaks"
        Me.lblMinimum.AutoSize = True
        Me.lblMinimum.Location = New System.Drawing.Point(233, 3)
        Me.lblMinimum.Name = "lblMinimum"
        Me.lblMinimum.Size = New System.Drawing.Size(48, 13)
        Me.lblMinimum.TabIndex = 13
        Me.lblMinimum.Text = "Minimum"
        Me.lblMaximum.AutoSize = True
        Me.lblMaximum.Location = New System.Drawing.Point(353, 3)
        Me.lblMaximum.Name = "lblMaximum"
        Me.lblMaximum.Size = New System.Drawing.Size(51, 13)
        Me.lblMaximum.TabIndex = 15
        Me.lblMaximum.Text = "Maximum"
        Me.lblDecimal.AutoSize = True
        Me.lblDecimal.Location = New System.Drawing.Point(473, 3)
        Me.lblDecimal.Name = "lblDecimal"
        Me.lblDecimal.Size = New System.Drawing.Size(80, 13)
        Me.lblDecimal.TabIndex = 10
        Me.lblDecimal.Text = "Decimal Places"
        Me.lblHighGood.AutoSize = True
        Me.lblHighGood.Location = New System.Drawing.Point(0, 42)
        Me.lblHighGood.Name = "lblHighGood"
        Me.lblHighGood.Size = New System.Drawing.Size(68, 13)
        Me.lblHighGood.TabIndex = 9
        Me.lblHighGood.Text = "High is Good"
        Me.cmbIndicator.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbIndicator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIndicator.Location = New System.Drawing.Point(5, 16)
        Me.cmbIndicator.Name = "cmbIndicator"
        Me.cmbIndicator.Size = New System.Drawing.Size(678, 21)
        Me.cmbIndicator.TabIndex = 8
        Me.lblIndicator.AutoSize = True
        Me.lblIndicator.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblIndicator.Location = New System.Drawing.Point(5, 3)
        Me.lblIndicator.Name = "lblIndicator"
        Me.lblIndicator.Size = New System.Drawing.Size(48, 13)
        Me.lblIndicator.TabIndex = 6
        Me.lblIndicator.Text = "Indicator"
        Me.pnlTitleSubtitle.Controls.Add(Me.Panel1)
        Me.pnlTitleSubtitle.Controls.Add(Me.btnsort)
        Me.pnlTitleSubtitle.Controls.Add(Me.chkSort)
        Me.pnlTitleSubtitle.Controls.Add(Me.txtTitle)
        Me.pnlTitleSubtitle.Controls.Add(Me.txtSubTitle)
        Me.pnlTitleSubtitle.Controls.Add(Me.lblTitle)
        Me.pnlTitleSubtitle.Controls.Add(Me.lblSubTitle)
        Me.pnlTitleSubtitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitleSubtitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlTitleSubtitle.Name = "pnlTitleSubtitle"
        Me.pnlTitleSubtitle.Size = New System.Drawing.Size(692, 176)
        Me.pnlTitleSubtitle.TabIndex = 41
        Me.Panel1.Controls.Add(Me.chkApplyColor)
        Me.Panel1.Controls.Add(Me.chkNotesInline)
        Me.Panel1.Controls.Add(Me.chkFootnotes)
        Me.Panel1.Controls.Add(Me.chkInLine)
        Me.Panel1.Controls.Add(Me.chkNotes)
        Me.Panel1.Location = New System.Drawing.Point(8, 83)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(670, 89)
        Me.Panel1.TabIndex = 42
        Me.chkApplyColor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkApplyColor.Location = New System.Drawing.Point(7, 58)
        Me.chkApplyColor.Name = "chkApplyColor"
        Me.chkApplyColor.Size = New System.Drawing.Size(631, 24)
        Me.chkApplyColor.TabIndex = 7
        Me.chkApplyColor.Text = "Apply Colors"
        Me.chkNotesInline.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkNotesInline.Enabled = False
        Me.chkNotesInline.Location = New System.Drawing.Point(184, 37)
        Me.chkNotesInline.Name = "chkNotesInline"
        Me.chkNotesInline.Size = New System.Drawing.Size(51, 17)
        Me.chkNotesInline.TabIndex = 6
        Me.chkNotesInline.Text = "Inline"
        Me.chkFootnotes.Location = New System.Drawing.Point(7, 9)
        Me.chkFootnotes.Name = "chkFootnotes"
        Me.chkFootnotes.Size = New System.Drawing.Size(149, 24)
        Me.chkFootnotes.TabIndex = 3
        Me.chkFootnotes.Text = "Footnotes"
        Me.chkInLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkInLine.Enabled = False
        Me.chkInLine.Location = New System.Drawing.Point(185, 12)
        Me.chkInLine.Name = "chkInLine"
        Me.chkInLine.Size = New System.Drawing.Size(422, 24)
        Me.chkInLine.TabIndex = 4
        Me.chkInLine.Text = "Inline"
        Me.chkNotes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkNotes.Location = New System.Drawing.Point(7, 33)
        Me.chkNotes.Name = "chkNotes"
        Me.chkNotes.Size = New System.Drawing.Size(149, 24)
        Me.chkNotes.TabIndex = 5
        Me.chkNotes.Text = "Notes"
        Me.chkNotes.Visible = False
        Me.btnsort.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnsort.BackColor = System.Drawing.Color.Transparent
        Me.btnsort.BackColor1 = System.Drawing.Color.Transparent
        Me.btnsort.BackColor2 = System.Drawing.Color.Transparent
        Me.btnsort.BorderHover = True
        Me.btnsort.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnsort.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnsort.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnsort.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnsort.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnsort.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnsort.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnsort.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnsort.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnsort.Location = New System.Drawing.Point(1026, 88)
        Me.btnsort.Name = "btnsort"
        Me.btnsort.Size = New System.Drawing.Size(20, 20)
        Me.btnsort.TabIndex = 40
        Me.btnsort.Visible = False
        Me.chkSort.Location = New System.Drawing.Point(402, 88)
        Me.chkSort.Name = "chkSort"
        Me.chkSort.Size = New System.Drawing.Size(126, 24)
        Me.chkSort.TabIndex = 25
        Me.chkSort.Text = "Sort by Data Value"
        Me.chkSort.Visible = False
        Me.txtTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitle.Location = New System.Drawing.Point(8, 23)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(678, 20)
        Me.txtTitle.TabIndex = 1
        Me.txtSubTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSubTitle.Location = New System.Drawing.Point(8, 63)
        Me.txtSubTitle.Name = "txtSubTitle"
        Me.txtSubTitle.Size = New System.Drawing.Size(678, 20)
        Me.txtSubTitle.TabIndex = 2
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Location = New System.Drawing.Point(8, 7)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(27, 13)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Title"
        Me.lblSubTitle.AutoSize = True
        Me.lblSubTitle.Location = New System.Drawing.Point(8, 47)
        Me.lblSubTitle.Name = "lblSubTitle"
        Me.lblSubTitle.Size = New System.Drawing.Size(46, 13)
        Me.lblSubTitle.TabIndex = 4
        Me.lblSubTitle.Text = "SubTitle"
        Me.pnlStep6.Controls.Add(Me.fraExcel)
        Me.pnlStep6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStep6.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep6.Name = "pnlStep6"
        Me.pnlStep6.Size = New System.Drawing.Size(692, 481)
        Me.pnlStep6.TabIndex = 5
        Me.fraExcel.BackColor = System.Drawing.SystemColors.Control
        Me.fraExcel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraExcel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraExcel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraExcel.Location = New System.Drawing.Point(0, 0)
        Me.fraExcel.Name = "fraExcel"
        Me.fraExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraExcel.Size = New System.Drawing.Size(692, 481)
        Me.fraExcel.TabIndex = 2
        Me.fraExcel.TabStop = False
        Me.pnlStep7.Controls.Add(Me.lstFiles)
        Me.pnlStep7.Controls.Add(Me.txtFileName)
        Me.pnlStep7.Controls.Add(Me.btnBrowse)
        Me.pnlStep7.Controls.Add(Me.txtGalleryLocation)
        Me.pnlStep7.Controls.Add(Me.lblGalleryLocation)
        Me.pnlStep7.Controls.Add(Me.lblPresentationName)
        Me.pnlStep7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStep7.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep7.Name = "pnlStep7"
        Me.pnlStep7.Size = New System.Drawing.Size(692, 481)
        Me.pnlStep7.TabIndex = 6
        Me.lstFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstFiles.Location = New System.Drawing.Point(16, 104)
        Me.lstFiles.Name = "lstFiles"
        Me.lstFiles.Size = New System.Drawing.Size(661, 368)
        Me.lstFiles.TabIndex = 10
        Me.txtFileName.Location = New System.Drawing.Point(18, 76)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(656, 20)
        Me.txtFileName.TabIndex = 9
        Me.btnBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.Location = New System.Drawing.Point(650, 29)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(25, 21)
        Me.btnBrowse.TabIndex = 8
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = False
        Me.txtGalleryLocation.Location = New System.Drawing.Point(17, 29)
        Me.txtGalleryLocation.Name = "txtGalleryLocation"
        Me.txtGalleryLocation.Size = New System.Drawing.Size(628, 20)
        Me.txtGalleryLocation.TabIndex = 7
        Me.lblGalleryLocation.AutoSize = True
        Me.lblGalleryLocation.Location = New System.Drawing.Point(17, 12)
        Me.lblGalleryLocation.Name = "lblGalleryLocation"
        Me.lblGalleryLocation.Size = New System.Drawing.Size(83, 13)
        Me.lblGalleryLocation.TabIndex = 12
        Me.lblGalleryLocation.Text = "Gallery Location"
        Me.lblPresentationName.AutoSize = True
        Me.lblPresentationName.Location = New System.Drawing.Point(18, 59)
        Me.lblPresentationName.Name = "lblPresentationName"
        Me.lblPresentationName.Size = New System.Drawing.Size(97, 13)
        Me.lblPresentationName.TabIndex = 11
        Me.lblPresentationName.Text = "Presentation Name"
        Me.chkh.Location = New System.Drawing.Point(80, 3)
        Me.chkh.Name = "chkh"
        Me.chkh.Size = New System.Drawing.Size(152, 24)
        Me.chkh.TabIndex = 56
        Me.chkh.Text = "Row Arrangement"
        Me.PictureBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox3.BackColor1 = System.Drawing.Color.Transparent
        Me.PictureBox3.BackColor2 = System.Drawing.Color.Transparent
        Me.PictureBox3.BorderHover = True
        Me.PictureBox3.BorderHoverColor = System.Drawing.Color.Gray
        Me.PictureBox3.BorderNormalColor = System.Drawing.Color.Transparent
        Me.PictureBox3.BorderSelectedColor = System.Drawing.Color.Gray
        Me.PictureBox3.ClickColor1 = System.Drawing.Color.Transparent
        Me.PictureBox3.ClickColor2 = System.Drawing.Color.Transparent
        Me.PictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox3.HoverColor1 = System.Drawing.Color.Transparent
        Me.PictureBox3.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PictureBox3.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.PictureBox3.Location = New System.Drawing.Point(295, 51)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox3.TabIndex = 40
        Me.PictureBox4.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox4.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.PictureBox4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PictureBox4.Location = New System.Drawing.Point(295, 107)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(15, 25)
        Me.PictureBox4.TabIndex = 54
        Me.ListView5.AllowDrop = True
        Me.ListView5.FullRowSelect = True
        Me.ListView5.Location = New System.Drawing.Point(151, 27)
        Me.ListView5.Name = "ListView5"
        Me.ListView5.Size = New System.Drawing.Size(135, 120)
        Me.ListView5.TabIndex = 53
        Me.ListView5.UseCompatibleStateImageBehavior = False
        Me.ListView5.View = System.Windows.Forms.View.Details
        Me.ListView3.AllowDrop = True
        Me.ListView3.FullRowSelect = True
        Me.ListView3.Location = New System.Drawing.Point(7, 27)
        Me.ListView3.Name = "ListView3"
        Me.ListView3.Size = New System.Drawing.Size(135, 120)
        Me.ListView3.TabIndex = 52
        Me.ListView3.UseCompatibleStateImageBehavior = False
        Me.ListView3.View = System.Windows.Forms.View.Details
        Me.pnlStep3.Controls.Add(Me.pnlColumnArrange)
        Me.pnlStep3.Controls.Add(Me.pnlRowArrange)
        Me.pnlStep3.Controls.Add(Me.pnlIndiClassi)
        Me.pnlStep3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStep3.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep3.Name = "pnlStep3"
        Me.pnlStep3.Padding = New System.Windows.Forms.Padding(16)
        Me.pnlStep3.Size = New System.Drawing.Size(692, 481)
        Me.pnlStep3.TabIndex = 7
        Me.pnlColumnArrange.Controls.Add(Me.chkColArrang)
        Me.pnlColumnArrange.Controls.Add(Me.lstColVal)
        Me.pnlColumnArrange.Controls.Add(Me.pnlColMove)
        Me.pnlColumnArrange.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlColumnArrange.Location = New System.Drawing.Point(16, 326)
        Me.pnlColumnArrange.Name = "pnlColumnArrange"
        Me.pnlColumnArrange.Size = New System.Drawing.Size(660, 139)
        Me.pnlColumnArrange.TabIndex = 77
        Me.chkColArrang.Checked = True
        Me.chkColArrang.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkColArrang.Location = New System.Drawing.Point(0, 6)
        Me.chkColArrang.Name = "chkColArrang"
        Me.chkColArrang.Size = New System.Drawing.Size(288, 16)
        Me.chkColArrang.TabIndex = 76
        Me.chkColArrang.Text = "Column Arrangement"
        Me.lstColVal.AllowDrop = True
        Me.lstColVal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstColVal.FullRowSelect = True
        Me.lstColVal.Location = New System.Drawing.Point(0, 27)
        Me.lstColVal.MultiSelect = False
        Me.lstColVal.Name = "lstColVal"
        Me.lstColVal.Size = New System.Drawing.Size(660, 112)
        Me.lstColVal.TabIndex = 19
        Me.lstColVal.UseCompatibleStateImageBehavior = False
        Me.lstColVal.View = System.Windows.Forms.View.Details
        Me.pnlColMove.Controls.Add(Me.btnColUp)
        Me.pnlColMove.Controls.Add(Me.btncoldown)
        Me.pnlColMove.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlColMove.Location = New System.Drawing.Point(0, 0)
        Me.pnlColMove.Name = "pnlColMove"
        Me.pnlColMove.Size = New System.Drawing.Size(660, 27)
        Me.pnlColMove.TabIndex = 41
        Me.btnColUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnColUp.BackColor = System.Drawing.Color.Transparent
        Me.btnColUp.BackColor1 = System.Drawing.Color.Transparent
        Me.btnColUp.BackColor2 = System.Drawing.Color.Transparent
        Me.btnColUp.BorderHover = True
        Me.btnColUp.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnColUp.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnColUp.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnColUp.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnColUp.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnColUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnColUp.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnColUp.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnColUp.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnColUp.Location = New System.Drawing.Point(610, 3)
        Me.btnColUp.Name = "btnColUp"
        Me.btnColUp.Size = New System.Drawing.Size(20, 20)
        Me.btnColUp.TabIndex = 40
        Me.btncoldown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btncoldown.BackColor = System.Drawing.Color.Transparent
        Me.btncoldown.BackColor1 = System.Drawing.Color.Transparent
        Me.btncoldown.BackColor2 = System.Drawing.Color.Transparent
        Me.btncoldown.BorderHover = True
        Me.btncoldown.BorderHoverColor = System.Drawing.Color.Gray
        Me.btncoldown.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btncoldown.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btncoldown.ClickColor1 = System.Drawing.Color.Transparent
        Me.btncoldown.ClickColor2 = System.Drawing.Color.Transparent
        Me.btncoldown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btncoldown.HoverColor1 = System.Drawing.Color.Transparent
        Me.btncoldown.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btncoldown.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btncoldown.Location = New System.Drawing.Point(635, 3)
        Me.btncoldown.Name = "btncoldown"
        Me.btncoldown.Size = New System.Drawing.Size(20, 20)
        Me.btncoldown.TabIndex = 40
        Me.pnlRowArrange.Controls.Add(Me.pnlRowLists)
        Me.pnlRowArrange.Controls.Add(Me.pnlRowMove)
        Me.pnlRowArrange.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRowArrange.Location = New System.Drawing.Point(16, 196)
        Me.pnlRowArrange.Name = "pnlRowArrange"
        Me.pnlRowArrange.Size = New System.Drawing.Size(660, 130)
        Me.pnlRowArrange.TabIndex = 75
        Me.pnlRowArrange.Visible = False
        Me.pnlRowLists.Controls.Add(Me.lstRowVal)
        Me.pnlRowLists.Controls.Add(Me.spltRow)
        Me.pnlRowLists.Controls.Add(Me.lstRowSel)
        Me.pnlRowLists.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRowLists.Location = New System.Drawing.Point(0, 27)
        Me.pnlRowLists.Name = "pnlRowLists"
        Me.pnlRowLists.Size = New System.Drawing.Size(660, 103)
        Me.pnlRowLists.TabIndex = 78
        Me.lstRowVal.AllowDrop = True
        Me.lstRowVal.BackColor = System.Drawing.Color.White
        Me.lstRowVal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstRowVal.FullRowSelect = True
        Me.lstRowVal.Location = New System.Drawing.Point(387, 0)
        Me.lstRowVal.MultiSelect = False
        Me.lstRowVal.Name = "lstRowVal"
        Me.lstRowVal.Size = New System.Drawing.Size(273, 103)
        Me.lstRowVal.TabIndex = 23
        Me.lstRowVal.UseCompatibleStateImageBehavior = False
        Me.lstRowVal.View = System.Windows.Forms.View.Details
        Me.spltRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.spltRow.Location = New System.Drawing.Point(384, 0)
        Me.spltRow.Name = "spltRow"
        Me.spltRow.Size = New System.Drawing.Size(3, 103)
        Me.spltRow.TabIndex = 62
        Me.spltRow.TabStop = False
        Me.lstRowSel.AllowDrop = True
        Me.lstRowSel.BackColor = System.Drawing.Color.White
        Me.lstRowSel.Dock = System.Windows.Forms.DockStyle.Left
        Me.lstRowSel.FullRowSelect = True
        Me.lstRowSel.Location = New System.Drawing.Point(0, 0)
        Me.lstRowSel.MultiSelect = False
        Me.lstRowSel.Name = "lstRowSel"
        Me.lstRowSel.Size = New System.Drawing.Size(384, 103)
        Me.lstRowSel.TabIndex = 22
        Me.lstRowSel.UseCompatibleStateImageBehavior = False
        Me.lstRowSel.View = System.Windows.Forms.View.Details
        Me.pnlRowMove.Controls.Add(Me.chkRowArrang)
        Me.pnlRowMove.Controls.Add(Me.btnrowup)
        Me.pnlRowMove.Controls.Add(Me.btnRowDown)
        Me.pnlRowMove.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRowMove.Location = New System.Drawing.Point(0, 0)
        Me.pnlRowMove.Name = "pnlRowMove"
        Me.pnlRowMove.Size = New System.Drawing.Size(660, 27)
        Me.pnlRowMove.TabIndex = 63
        Me.chkRowArrang.Location = New System.Drawing.Point(0, 6)
        Me.chkRowArrang.Name = "chkRowArrang"
        Me.chkRowArrang.Size = New System.Drawing.Size(288, 16)
        Me.chkRowArrang.TabIndex = 73
        Me.chkRowArrang.Text = "Row Arrangement"
        Me.btnrowup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnrowup.BackColor = System.Drawing.Color.Transparent
        Me.btnrowup.BackColor1 = System.Drawing.Color.Transparent
        Me.btnrowup.BackColor2 = System.Drawing.Color.Transparent
        Me.btnrowup.BorderHover = True
        Me.btnrowup.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnrowup.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnrowup.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnrowup.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnrowup.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnrowup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnrowup.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnrowup.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnrowup.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnrowup.Location = New System.Drawing.Point(610, 3)
        Me.btnrowup.Name = "btnrowup"
        Me.btnrowup.Size = New System.Drawing.Size(21, 20)
        Me.btnrowup.TabIndex = 40
        Me.btnRowDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRowDown.BackColor = System.Drawing.Color.Transparent
        Me.btnRowDown.BackColor1 = System.Drawing.Color.Transparent
        Me.btnRowDown.BackColor2 = System.Drawing.Color.Transparent
        Me.btnRowDown.BorderHover = True
        Me.btnRowDown.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnRowDown.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnRowDown.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnRowDown.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnRowDown.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnRowDown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRowDown.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnRowDown.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnRowDown.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnRowDown.Location = New System.Drawing.Point(635, 3)
        Me.btnRowDown.Name = "btnRowDown"
        Me.btnRowDown.Size = New System.Drawing.Size(21, 20)
        Me.btnRowDown.TabIndex = 40
        Me.pnlIndiClassi.Controls.Add(Me.pnlICLists)
        Me.pnlIndiClassi.Controls.Add(Me.pnlClassiMove)
        Me.pnlIndiClassi.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlIndiClassi.Location = New System.Drawing.Point(16, 16)
        Me.pnlIndiClassi.Name = "pnlIndiClassi"
        Me.pnlIndiClassi.Size = New System.Drawing.Size(660, 180)
        Me.pnlIndiClassi.TabIndex = 72
        Me.pnlICLists.Controls.Add(Me.lstClassiVal)
        Me.pnlICLists.Controls.Add(Me.spltClassi)
        Me.pnlICLists.Controls.Add(Me.lstClassi)
        Me.pnlICLists.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlICLists.Enabled = False
        Me.pnlICLists.Location = New System.Drawing.Point(0, 27)
        Me.pnlICLists.Name = "pnlICLists"
        Me.pnlICLists.Size = New System.Drawing.Size(660, 153)
        Me.pnlICLists.TabIndex = 78
        Me.lstClassiVal.AllowDrop = True
        Me.lstClassiVal.CheckBoxes = True
        Me.lstClassiVal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstClassiVal.FullRowSelect = True
        Me.lstClassiVal.Location = New System.Drawing.Point(387, 0)
        Me.lstClassiVal.MultiSelect = False
        Me.lstClassiVal.Name = "lstClassiVal"
        Me.lstClassiVal.Size = New System.Drawing.Size(273, 153)
        Me.lstClassiVal.TabIndex = 69
        Me.lstClassiVal.UseCompatibleStateImageBehavior = False
        Me.lstClassiVal.View = System.Windows.Forms.View.Details
        Me.spltClassi.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.spltClassi.Location = New System.Drawing.Point(384, 0)
        Me.spltClassi.Name = "spltClassi"
        Me.spltClassi.Size = New System.Drawing.Size(3, 153)
        Me.spltClassi.TabIndex = 68
        Me.spltClassi.TabStop = False
        Me.lstClassi.AllowDrop = True
        Me.lstClassi.BackColor = System.Drawing.Color.White
        Me.lstClassi.Dock = System.Windows.Forms.DockStyle.Left
        Me.lstClassi.FullRowSelect = True
        Me.lstClassi.HideSelection = False
        Me.lstClassi.Location = New System.Drawing.Point(0, 0)
        Me.lstClassi.MultiSelect = False
        Me.lstClassi.Name = "lstClassi"
        Me.lstClassi.Size = New System.Drawing.Size(384, 153)
        Me.lstClassi.TabIndex = 67
        Me.lstClassi.UseCompatibleStateImageBehavior = False
        Me.lstClassi.View = System.Windows.Forms.View.Details
        Me.pnlClassiMove.Controls.Add(Me.txtClassiLevel)
        Me.pnlClassiMove.Controls.Add(Me.txtClassiLevel1)
        Me.pnlClassiMove.Controls.Add(Me.btnclassiup)
        Me.pnlClassiMove.Controls.Add(Me.btnClassiDown)
        Me.pnlClassiMove.Controls.Add(Me.chkICArrang)
        Me.pnlClassiMove.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlClassiMove.Location = New System.Drawing.Point(0, 0)
        Me.pnlClassiMove.Name = "pnlClassiMove"
        Me.pnlClassiMove.Size = New System.Drawing.Size(660, 27)
        Me.pnlClassiMove.TabIndex = 70
        Me.txtClassiLevel.Location = New System.Drawing.Point(387, 5)
        Me.txtClassiLevel.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.txtClassiLevel.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtClassiLevel.Name = "txtClassiLevel"
        Me.txtClassiLevel.Size = New System.Drawing.Size(64, 20)
        Me.txtClassiLevel.TabIndex = 76
        Me.txtClassiLevel.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtClassiLevel1.Location = New System.Drawing.Point(387, 6)
        Me.txtClassiLevel1.Name = "txtClassiLevel1"
        Me.txtClassiLevel1.Size = New System.Drawing.Size(121, 20)
        Me.txtClassiLevel1.TabIndex = 75
        Me.txtClassiLevel1.Visible = False
        Me.btnclassiup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnclassiup.BackColor = System.Drawing.Color.Transparent
        Me.btnclassiup.BackColor1 = System.Drawing.Color.Transparent
        Me.btnclassiup.BackColor2 = System.Drawing.Color.Transparent
        Me.btnclassiup.BorderHover = True
        Me.btnclassiup.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnclassiup.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnclassiup.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnclassiup.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnclassiup.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnclassiup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnclassiup.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnclassiup.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnclassiup.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnclassiup.Location = New System.Drawing.Point(610, 3)
        Me.btnclassiup.Name = "btnclassiup"
        Me.btnclassiup.Size = New System.Drawing.Size(21, 20)
        Me.btnclassiup.TabIndex = 40
        Me.btnClassiDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClassiDown.BackColor = System.Drawing.Color.Transparent
        Me.btnClassiDown.BackColor1 = System.Drawing.Color.Transparent
        Me.btnClassiDown.BackColor2 = System.Drawing.Color.Transparent
        Me.btnClassiDown.BorderHover = True
        Me.btnClassiDown.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnClassiDown.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnClassiDown.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnClassiDown.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnClassiDown.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnClassiDown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClassiDown.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnClassiDown.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnClassiDown.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnClassiDown.Location = New System.Drawing.Point(635, 3)
        Me.btnClassiDown.Name = "btnClassiDown"
        Me.btnClassiDown.Size = New System.Drawing.Size(21, 20)
        Me.btnClassiDown.TabIndex = 40
        Me.chkICArrang.Location = New System.Drawing.Point(0, 6)
        Me.chkICArrang.Name = "chkICArrang"
        Me.chkICArrang.Size = New System.Drawing.Size(288, 16)
        Me.chkICArrang.TabIndex = 74
        Me.chkICArrang.Text = "Indicator Classification Arrangement"
        Me.pnlStep4.Controls.Add(Me.pnlRowSortSel)
        Me.pnlStep4.Controls.Add(Me.Splitter1)
        Me.pnlStep4.Controls.Add(Me.pnlRowSortAvl)
        Me.pnlStep4.Controls.Add(Me.pnlSortGrad2)
        Me.pnlStep4.Controls.Add(Me.pnlSortGrad1)
        Me.pnlStep4.Controls.Add(Me.pnlS4Top)
        Me.pnlStep4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStep4.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep4.Name = "pnlStep4"
        Me.pnlStep4.Size = New System.Drawing.Size(692, 481)
        Me.pnlStep4.TabIndex = 78
        Me.pnlRowSortSel.Controls.Add(Me.lstRowsSortSel)
        Me.pnlRowSortSel.Controls.Add(Me.pnlRowSortSelGrad2)
        Me.pnlRowSortSel.Controls.Add(Me.pnlRowSortSelGrad1)
        Me.pnlRowSortSel.Controls.Add(Me.pnlRSSelTop)
        Me.pnlRowSortSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRowSortSel.Location = New System.Drawing.Point(353, 29)
        Me.pnlRowSortSel.Name = "pnlRowSortSel"
        Me.pnlRowSortSel.Size = New System.Drawing.Size(339, 452)
        Me.pnlRowSortSel.TabIndex = 67
        Me.lstRowsSortSel.AllowDrop = True
        Me.lstRowsSortSel.BackColor = System.Drawing.Color.White
        Me.lstRowsSortSel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstRowsSortSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstRowsSortSel.FullRowSelect = True
        Me.lstRowsSortSel.Location = New System.Drawing.Point(0, 29)
        Me.lstRowsSortSel.Name = "lstRowsSortSel"
        Me.lstRowsSortSel.Size = New System.Drawing.Size(339, 423)
        Me.lstRowsSortSel.TabIndex = 64
        Me.lstRowsSortSel.UseCompatibleStateImageBehavior = False
        Me.lstRowsSortSel.View = System.Windows.Forms.View.List
        Me.pnlRowSortSelGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlRowSortSelGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRowSortSelGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlRowSortSelGrad2.Name = "pnlRowSortSelGrad2"
        Me.pnlRowSortSelGrad2.Size = New System.Drawing.Size(339, 1)
        Me.pnlRowSortSelGrad2.TabIndex = 66
        Me.pnlRowSortSelGrad1.BackColor = System.Drawing.Color.DarkGray
        Me.pnlRowSortSelGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRowSortSelGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlRowSortSelGrad1.Name = "pnlRowSortSelGrad1"
        Me.pnlRowSortSelGrad1.Size = New System.Drawing.Size(339, 1)
        Me.pnlRowSortSelGrad1.TabIndex = 65
        Me.pnlRSSelTop.Controls.Add(Me.btnRowsSortSelMoveDown)
        Me.pnlRSSelTop.Controls.Add(Me.btnRowsSortSelMoveUp)
        Me.pnlRSSelTop.Controls.Add(Me.btnRowSortRemove)
        Me.pnlRSSelTop.Controls.Add(Me.btnRowSortRemoveAll)
        Me.pnlRSSelTop.Controls.Add(Me.lblRowSortSelHeader)
        Me.pnlRSSelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRSSelTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlRSSelTop.Name = "pnlRSSelTop"
        Me.pnlRSSelTop.Size = New System.Drawing.Size(339, 27)
        Me.pnlRSSelTop.TabIndex = 0
        Me.btnRowsSortSelMoveDown.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRowsSortSelMoveDown.BackColor = System.Drawing.Color.Transparent
        Me.btnRowsSortSelMoveDown.BackColor1 = System.Drawing.Color.Transparent
        Me.btnRowsSortSelMoveDown.BackColor2 = System.Drawing.Color.Transparent
        Me.btnRowsSortSelMoveDown.BorderHover = True
        Me.btnRowsSortSelMoveDown.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnRowsSortSelMoveDown.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnRowsSortSelMoveDown.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnRowsSortSelMoveDown.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnRowsSortSelMoveDown.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnRowsSortSelMoveDown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRowsSortSelMoveDown.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnRowsSortSelMoveDown.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnRowsSortSelMoveDown.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnRowsSortSelMoveDown.Location = New System.Drawing.Point(292, 3)
        Me.btnRowsSortSelMoveDown.Name = "btnRowsSortSelMoveDown"
        Me.btnRowsSortSelMoveDown.Size = New System.Drawing.Size(20, 20)
        Me.btnRowsSortSelMoveDown.TabIndex = 59
    End Sub

End Class
