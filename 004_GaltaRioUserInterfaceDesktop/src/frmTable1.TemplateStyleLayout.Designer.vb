Partial Public Class frmTable1
    Inherits RTLForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        '
        'btnGAggBackColor
        '
        Me.btnGAggBackColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnGAggBackColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnGAggBackColor.Location = New System.Drawing.Point(16, 195)
        Me.btnGAggBackColor.Name = "btnGAggBackColor"
        Me.btnGAggBackColor.Size = New System.Drawing.Size(16, 13)
        Me.btnGAggBackColor.TabIndex = 32
        '
        'btnGAggForeColor
        '
        Me.btnGAggForeColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnGAggForeColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnGAggForeColor.Location = New System.Drawing.Point(16, 158)
        Me.btnGAggForeColor.Name = "btnGAggForeColor"
        Me.btnGAggForeColor.Size = New System.Drawing.Size(16, 13)
        Me.btnGAggForeColor.TabIndex = 31
        '
        'lblGAggForeColor
        '
        Me.lblGAggForeColor.AutoSize = True
        Me.lblGAggForeColor.Location = New System.Drawing.Point(16, 142)
        Me.lblGAggForeColor.Name = "lblGAggForeColor"
        Me.lblGAggForeColor.Size = New System.Drawing.Size(55, 13)
        Me.lblGAggForeColor.TabIndex = 34
        Me.lblGAggForeColor.Text = "Fore Color"
        '
        'lblGAggBackcolor
        '
        Me.lblGAggBackcolor.AutoSize = True
        Me.lblGAggBackcolor.Location = New System.Drawing.Point(16, 178)
        Me.lblGAggBackcolor.Name = "lblGAggBackcolor"
        Me.lblGAggBackcolor.Size = New System.Drawing.Size(58, 13)
        Me.lblGAggBackcolor.TabIndex = 33
        Me.lblGAggBackcolor.Text = "Back color"
        '
        'cmbGAggFontStyle
        '
        Me.cmbGAggFontStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGAggFontStyle.Location = New System.Drawing.Point(16, 74)
        Me.cmbGAggFontStyle.Name = "cmbGAggFontStyle"
        Me.cmbGAggFontStyle.Size = New System.Drawing.Size(232, 21)
        Me.cmbGAggFontStyle.TabIndex = 30
        '
        'lblGAggFontStyle
        '
        Me.lblGAggFontStyle.AutoSize = True
        Me.lblGAggFontStyle.Location = New System.Drawing.Point(16, 59)
        Me.lblGAggFontStyle.Name = "lblGAggFontStyle"
        Me.lblGAggFontStyle.Size = New System.Drawing.Size(54, 13)
        Me.lblGAggFontStyle.TabIndex = 29
        Me.lblGAggFontStyle.Text = "Font Style"
        '
        'nudGAgg
        '
        Me.nudGAgg.Location = New System.Drawing.Point(16, 116)
        Me.nudGAgg.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudGAgg.Minimum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.nudGAgg.Name = "nudGAgg"
        Me.nudGAgg.Size = New System.Drawing.Size(48, 20)
        Me.nudGAgg.TabIndex = 28
        Me.nudGAgg.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'lblGAggFontSize
        '
        Me.lblGAggFontSize.AutoSize = True
        Me.lblGAggFontSize.Location = New System.Drawing.Point(16, 100)
        Me.lblGAggFontSize.Name = "lblGAggFontSize"
        Me.lblGAggFontSize.Size = New System.Drawing.Size(51, 13)
        Me.lblGAggFontSize.TabIndex = 27
        Me.lblGAggFontSize.Text = "Font Size"
        '
        'cmbGAggFontName
        '
        Me.cmbGAggFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGAggFontName.Location = New System.Drawing.Point(16, 34)
        Me.cmbGAggFontName.Name = "cmbGAggFontName"
        Me.cmbGAggFontName.Size = New System.Drawing.Size(232, 21)
        Me.cmbGAggFontName.TabIndex = 26
        '
        'lblGAggFontName
        '
        Me.lblGAggFontName.AutoSize = True
        Me.lblGAggFontName.Location = New System.Drawing.Point(16, 17)
        Me.lblGAggFontName.Name = "lblGAggFontName"
        Me.lblGAggFontName.Size = New System.Drawing.Size(59, 13)
        Me.lblGAggFontName.TabIndex = 25
        Me.lblGAggFontName.Text = "Font Name"
        '
        'pnlAggregate
        '
        Me.pnlAggregate.Controls.Add(Me.btnAggBackColor)
        Me.pnlAggregate.Controls.Add(Me.btnAggForeColor)
        Me.pnlAggregate.Controls.Add(Me.lblAggForeColor)
        Me.pnlAggregate.Controls.Add(Me.lblAggBackColor)
        Me.pnlAggregate.Controls.Add(Me.cmbAggFontStyle)
        Me.pnlAggregate.Controls.Add(Me.lblAggFontStyle)
        Me.pnlAggregate.Controls.Add(Me.nudAggFontSize)
        Me.pnlAggregate.Controls.Add(Me.lblAggFontSize)
        Me.pnlAggregate.Controls.Add(Me.cmbAggFontName)
        Me.pnlAggregate.Controls.Add(Me.lblAggFontName)
        Me.pnlAggregate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAggregate.Location = New System.Drawing.Point(0, 0)
        Me.pnlAggregate.Name = "pnlAggregate"
        Me.pnlAggregate.Size = New System.Drawing.Size(465, 378)
        Me.pnlAggregate.TabIndex = 39
        '
        'btnAggBackColor
        '
        Me.btnAggBackColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnAggBackColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAggBackColor.Location = New System.Drawing.Point(16, 195)
        Me.btnAggBackColor.Name = "btnAggBackColor"
        Me.btnAggBackColor.Size = New System.Drawing.Size(16, 13)
        Me.btnAggBackColor.TabIndex = 32
        '
        'btnAggForeColor
        '
        Me.btnAggForeColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnAggForeColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAggForeColor.Location = New System.Drawing.Point(16, 158)
        Me.btnAggForeColor.Name = "btnAggForeColor"
        Me.btnAggForeColor.Size = New System.Drawing.Size(16, 13)
        Me.btnAggForeColor.TabIndex = 31
        '
        'lblAggForeColor
        '
        Me.lblAggForeColor.AutoSize = True
        Me.lblAggForeColor.Location = New System.Drawing.Point(16, 142)
        Me.lblAggForeColor.Name = "lblAggForeColor"
        Me.lblAggForeColor.Size = New System.Drawing.Size(55, 13)
        Me.lblAggForeColor.TabIndex = 34
        Me.lblAggForeColor.Text = "Fore Color"
        '
        'lblAggBackColor
        '
        Me.lblAggBackColor.AutoSize = True
        Me.lblAggBackColor.Location = New System.Drawing.Point(16, 178)
        Me.lblAggBackColor.Name = "lblAggBackColor"
        Me.lblAggBackColor.Size = New System.Drawing.Size(58, 13)
        Me.lblAggBackColor.TabIndex = 33
        Me.lblAggBackColor.Text = "Back color"
        '
        'cmbAggFontStyle
        '
        Me.cmbAggFontStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAggFontStyle.Location = New System.Drawing.Point(16, 74)
        Me.cmbAggFontStyle.Name = "cmbAggFontStyle"
        Me.cmbAggFontStyle.Size = New System.Drawing.Size(232, 21)
        Me.cmbAggFontStyle.TabIndex = 30
        '
        'lblAggFontStyle
        '
        Me.lblAggFontStyle.AutoSize = True
        Me.lblAggFontStyle.Location = New System.Drawing.Point(16, 59)
        Me.lblAggFontStyle.Name = "lblAggFontStyle"
        Me.lblAggFontStyle.Size = New System.Drawing.Size(54, 13)
        Me.lblAggFontStyle.TabIndex = 29
        Me.lblAggFontStyle.Text = "Font Style"
        '
        'nudAggFontSize
        '
        Me.nudAggFontSize.Location = New System.Drawing.Point(16, 116)
        Me.nudAggFontSize.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudAggFontSize.Minimum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.nudAggFontSize.Name = "nudAggFontSize"
        Me.nudAggFontSize.Size = New System.Drawing.Size(48, 20)
        Me.nudAggFontSize.TabIndex = 28
        Me.nudAggFontSize.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'lblAggFontSize
        '
        Me.lblAggFontSize.AutoSize = True
        Me.lblAggFontSize.Location = New System.Drawing.Point(16, 100)
        Me.lblAggFontSize.Name = "lblAggFontSize"
        Me.lblAggFontSize.Size = New System.Drawing.Size(51, 13)
        Me.lblAggFontSize.TabIndex = 27
        Me.lblAggFontSize.Text = "Font Size"
        '
        'cmbAggFontName
        '
        Me.cmbAggFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAggFontName.Location = New System.Drawing.Point(16, 34)
        Me.cmbAggFontName.Name = "cmbAggFontName"
        Me.cmbAggFontName.Size = New System.Drawing.Size(232, 21)
        Me.cmbAggFontName.TabIndex = 26
        '
        'lblAggFontName
        '
        Me.lblAggFontName.AutoSize = True
        Me.lblAggFontName.Location = New System.Drawing.Point(16, 17)
        Me.lblAggFontName.Name = "lblAggFontName"
        Me.lblAggFontName.Size = New System.Drawing.Size(59, 13)
        Me.lblAggFontName.TabIndex = 25
        Me.lblAggFontName.Text = "Font Name"
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.btnContentBgColor)
        Me.pnlContent.Controls.Add(Me.btnContentForeColor)
        Me.pnlContent.Controls.Add(Me.cmbContentAlign)
        Me.pnlContent.Controls.Add(Me.lblContentAlignment)
        Me.pnlContent.Controls.Add(Me.lblContentForeColor)
        Me.pnlContent.Controls.Add(Me.lblContentBgColor)
        Me.pnlContent.Controls.Add(Me.cmbContentFontStyle)
        Me.pnlContent.Controls.Add(Me.lblContentFontStyle)
        Me.pnlContent.Controls.Add(Me.nudContent)
        Me.pnlContent.Controls.Add(Me.lblContentFontSize)
        Me.pnlContent.Controls.Add(Me.cmbContentFName)
        Me.pnlContent.Controls.Add(Me.lblContentFName)
        Me.pnlContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContent.Location = New System.Drawing.Point(0, 0)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(465, 378)
        Me.pnlContent.TabIndex = 46
        '
        'btnContentBgColor
        '
        Me.btnContentBgColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnContentBgColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnContentBgColor.Location = New System.Drawing.Point(16, 195)
        Me.btnContentBgColor.Name = "btnContentBgColor"
        Me.btnContentBgColor.Size = New System.Drawing.Size(16, 13)
        Me.btnContentBgColor.TabIndex = 32
        '
        'btnContentForeColor
        '
        Me.btnContentForeColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnContentForeColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnContentForeColor.Location = New System.Drawing.Point(16, 158)
        Me.btnContentForeColor.Name = "btnContentForeColor"
        Me.btnContentForeColor.Size = New System.Drawing.Size(16, 13)
        Me.btnContentForeColor.TabIndex = 31
        '
        'cmbContentAlign
        '
        Me.cmbContentAlign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbContentAlign.Location = New System.Drawing.Point(16, 234)
        Me.cmbContentAlign.Name = "cmbContentAlign"
        Me.cmbContentAlign.Size = New System.Drawing.Size(232, 21)
        Me.cmbContentAlign.TabIndex = 37
        '
        'lblContentAlignment
        '
        Me.lblContentAlignment.AutoSize = True
        Me.lblContentAlignment.Location = New System.Drawing.Point(16, 216)
        Me.lblContentAlignment.Name = "lblContentAlignment"
        Me.lblContentAlignment.Size = New System.Drawing.Size(63, 13)
        Me.lblContentAlignment.TabIndex = 36
        Me.lblContentAlignment.Text = "# Alignment"
        '
        'lblContentForeColor
        '
        Me.lblContentForeColor.AutoSize = True
        Me.lblContentForeColor.Location = New System.Drawing.Point(16, 142)
        Me.lblContentForeColor.Name = "lblContentForeColor"
        Me.lblContentForeColor.Size = New System.Drawing.Size(102, 13)
        Me.lblContentForeColor.TabIndex = 34
        Me.lblContentForeColor.Text = "# Background Color"
        '
        'lblContentBgColor
        '
        Me.lblContentBgColor.AutoSize = True
        Me.lblContentBgColor.Location = New System.Drawing.Point(16, 178)
        Me.lblContentBgColor.Name = "lblContentBgColor"
        Me.lblContentBgColor.Size = New System.Drawing.Size(65, 13)
        Me.lblContentBgColor.TabIndex = 33
        Me.lblContentBgColor.Text = "# Font Color"
        '
        'cmbContentFontStyle
        '
        Me.cmbContentFontStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbContentFontStyle.Location = New System.Drawing.Point(16, 74)
        Me.cmbContentFontStyle.Name = "cmbContentFontStyle"
        Me.cmbContentFontStyle.Size = New System.Drawing.Size(232, 21)
        Me.cmbContentFontStyle.TabIndex = 30
        '
        'lblContentFontStyle
        '
        Me.lblContentFontStyle.AutoSize = True
        Me.lblContentFontStyle.Location = New System.Drawing.Point(16, 59)
        Me.lblContentFontStyle.Name = "lblContentFontStyle"
        Me.lblContentFontStyle.Size = New System.Drawing.Size(54, 13)
        Me.lblContentFontStyle.TabIndex = 29
        Me.lblContentFontStyle.Text = "Font Style"
        '
        'nudContent
        '
        Me.nudContent.Location = New System.Drawing.Point(16, 116)
        Me.nudContent.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudContent.Minimum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.nudContent.Name = "nudContent"
        Me.nudContent.Size = New System.Drawing.Size(48, 20)
        Me.nudContent.TabIndex = 28
        Me.nudContent.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'lblContentFontSize
        '
        Me.lblContentFontSize.AutoSize = True
        Me.lblContentFontSize.Location = New System.Drawing.Point(16, 100)
        Me.lblContentFontSize.Name = "lblContentFontSize"
        Me.lblContentFontSize.Size = New System.Drawing.Size(51, 13)
        Me.lblContentFontSize.TabIndex = 27
        Me.lblContentFontSize.Text = "Font Size"
        '
        'cmbContentFName
        '
        Me.cmbContentFName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbContentFName.Location = New System.Drawing.Point(16, 34)
        Me.cmbContentFName.Name = "cmbContentFName"
        Me.cmbContentFName.Size = New System.Drawing.Size(232, 21)
        Me.cmbContentFName.TabIndex = 26
        '
        'lblContentFName
        '
        Me.lblContentFName.AutoSize = True
        Me.lblContentFName.Location = New System.Drawing.Point(16, 17)
        Me.lblContentFName.Name = "lblContentFName"
        Me.lblContentFName.Size = New System.Drawing.Size(59, 13)
        Me.lblContentFName.TabIndex = 25
        Me.lblContentFName.Text = "Font Name"
        '
        'pnlRowHdr
        '
        Me.pnlRowHdr.Controls.Add(Me.btnRowHdrBackColor)
        Me.pnlRowHdr.Controls.Add(Me.btnRowHdrForeColor)
        Me.pnlRowHdr.Controls.Add(Me.lblRowHdrForeColor)
        Me.pnlRowHdr.Controls.Add(Me.lblRowHdrBackColor)
        Me.pnlRowHdr.Controls.Add(Me.cmbRowHdrFontStyle)
        Me.pnlRowHdr.Controls.Add(Me.lblRowHdrFontStyle)
        Me.pnlRowHdr.Controls.Add(Me.nudRowHdr)
        Me.pnlRowHdr.Controls.Add(Me.lblRowHdrFontSize)
        Me.pnlRowHdr.Controls.Add(Me.cmbRowHdrFontName)
        Me.pnlRowHdr.Controls.Add(Me.lblRowHdrFontName)
        Me.pnlRowHdr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRowHdr.Location = New System.Drawing.Point(0, 0)
        Me.pnlRowHdr.Name = "pnlRowHdr"
        Me.pnlRowHdr.Size = New System.Drawing.Size(465, 378)
        Me.pnlRowHdr.TabIndex = 41
        '
        'btnRowHdrBackColor
        '
        Me.btnRowHdrBackColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnRowHdrBackColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRowHdrBackColor.Location = New System.Drawing.Point(16, 195)
        Me.btnRowHdrBackColor.Name = "btnRowHdrBackColor"
        Me.btnRowHdrBackColor.Size = New System.Drawing.Size(16, 13)
        Me.btnRowHdrBackColor.TabIndex = 32
        '
        'btnRowHdrForeColor
        '
        Me.btnRowHdrForeColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnRowHdrForeColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRowHdrForeColor.Location = New System.Drawing.Point(16, 158)
        Me.btnRowHdrForeColor.Name = "btnRowHdrForeColor"
        Me.btnRowHdrForeColor.Size = New System.Drawing.Size(16, 13)
        Me.btnRowHdrForeColor.TabIndex = 31
        '
        'lblRowHdrForeColor
        '
        Me.lblRowHdrForeColor.AutoSize = True
        Me.lblRowHdrForeColor.Location = New System.Drawing.Point(16, 142)
        Me.lblRowHdrForeColor.Name = "lblRowHdrForeColor"
        Me.lblRowHdrForeColor.Size = New System.Drawing.Size(55, 13)
        Me.lblRowHdrForeColor.TabIndex = 34
        Me.lblRowHdrForeColor.Text = "Fore Color"
        '
        'lblRowHdrBackColor
        '
        Me.lblRowHdrBackColor.AutoSize = True
        Me.lblRowHdrBackColor.Location = New System.Drawing.Point(16, 178)
        Me.lblRowHdrBackColor.Name = "lblRowHdrBackColor"
        Me.lblRowHdrBackColor.Size = New System.Drawing.Size(58, 13)
        Me.lblRowHdrBackColor.TabIndex = 33
        Me.lblRowHdrBackColor.Text = "Back color"
        '
        'cmbRowHdrFontStyle
        '
        Me.cmbRowHdrFontStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRowHdrFontStyle.Location = New System.Drawing.Point(16, 74)
        Me.cmbRowHdrFontStyle.Name = "cmbRowHdrFontStyle"
        Me.cmbRowHdrFontStyle.Size = New System.Drawing.Size(232, 21)
        Me.cmbRowHdrFontStyle.TabIndex = 30
        '
        'lblRowHdrFontStyle
        '
        Me.lblRowHdrFontStyle.AutoSize = True
        Me.lblRowHdrFontStyle.Location = New System.Drawing.Point(16, 59)
        Me.lblRowHdrFontStyle.Name = "lblRowHdrFontStyle"
        Me.lblRowHdrFontStyle.Size = New System.Drawing.Size(54, 13)
        Me.lblRowHdrFontStyle.TabIndex = 29
        Me.lblRowHdrFontStyle.Text = "Font Style"
        '
        'nudRowHdr
        '
        Me.nudRowHdr.Location = New System.Drawing.Point(16, 116)
        Me.nudRowHdr.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudRowHdr.Minimum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.nudRowHdr.Name = "nudRowHdr"
        Me.nudRowHdr.Size = New System.Drawing.Size(48, 20)
        Me.nudRowHdr.TabIndex = 28
        Me.nudRowHdr.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'lblRowHdrFontSize
        '
        Me.lblRowHdrFontSize.AutoSize = True
        Me.lblRowHdrFontSize.Location = New System.Drawing.Point(16, 100)
        Me.lblRowHdrFontSize.Name = "lblRowHdrFontSize"
        Me.lblRowHdrFontSize.Size = New System.Drawing.Size(51, 13)
        Me.lblRowHdrFontSize.TabIndex = 27
        Me.lblRowHdrFontSize.Text = "Font Size"
        '
        'cmbRowHdrFontName
        '
        Me.cmbRowHdrFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRowHdrFontName.Location = New System.Drawing.Point(16, 34)
        Me.cmbRowHdrFontName.Name = "cmbRowHdrFontName"
        Me.cmbRowHdrFontName.Size = New System.Drawing.Size(232, 21)
        Me.cmbRowHdrFontName.TabIndex = 26
        '
        'lblRowHdrFontName
        '
        Me.lblRowHdrFontName.AutoSize = True
        Me.lblRowHdrFontName.Location = New System.Drawing.Point(16, 17)
        Me.lblRowHdrFontName.Name = "lblRowHdrFontName"
        Me.lblRowHdrFontName.Size = New System.Drawing.Size(59, 13)
        Me.lblRowHdrFontName.TabIndex = 25
        Me.lblRowHdrFontName.Text = "Font Name"
        '
        'pnlColHdr
        '
        Me.pnlColHdr.Controls.Add(Me.btnColHdrBackColor)
        Me.pnlColHdr.Controls.Add(Me.btnColHdrForeColor)
        Me.pnlColHdr.Controls.Add(Me.lblColHdrForeColor)
        Me.pnlColHdr.Controls.Add(Me.lblColHdrBackColor)
        Me.pnlColHdr.Controls.Add(Me.cmbColHdrFontStyle)
        Me.pnlColHdr.Controls.Add(Me.lblColHdrFontStyle)
        Me.pnlColHdr.Controls.Add(Me.nudColHdr)
        Me.pnlColHdr.Controls.Add(Me.lblColHdrFontSize)
        Me.pnlColHdr.Controls.Add(Me.cmbColHdrFontName)
        Me.pnlColHdr.Controls.Add(Me.lblcolHdrFontName)
        Me.pnlColHdr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlColHdr.Location = New System.Drawing.Point(0, 0)
        Me.pnlColHdr.Name = "pnlColHdr"
        Me.pnlColHdr.Size = New System.Drawing.Size(465, 378)
        Me.pnlColHdr.TabIndex = 40
        '
        'btnColHdrBackColor
        '
        Me.btnColHdrBackColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnColHdrBackColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnColHdrBackColor.Location = New System.Drawing.Point(16, 195)
        Me.btnColHdrBackColor.Name = "btnColHdrBackColor"
        Me.btnColHdrBackColor.Size = New System.Drawing.Size(16, 13)
        Me.btnColHdrBackColor.TabIndex = 32
        '
        'btnColHdrForeColor
        '
        Me.btnColHdrForeColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnColHdrForeColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnColHdrForeColor.Location = New System.Drawing.Point(16, 158)
        Me.btnColHdrForeColor.Name = "btnColHdrForeColor"
        Me.btnColHdrForeColor.Size = New System.Drawing.Size(16, 13)
        Me.btnColHdrForeColor.TabIndex = 31
        '
        'lblColHdrForeColor
        '
        Me.lblColHdrForeColor.AutoSize = True
        Me.lblColHdrForeColor.Location = New System.Drawing.Point(16, 142)
        Me.lblColHdrForeColor.Name = "lblColHdrForeColor"
        Me.lblColHdrForeColor.Size = New System.Drawing.Size(55, 13)
        Me.lblColHdrForeColor.TabIndex = 34
        Me.lblColHdrForeColor.Text = "Fore Color"
        '
        'lblColHdrBackColor
        '
        Me.lblColHdrBackColor.AutoSize = True
        Me.lblColHdrBackColor.Location = New System.Drawing.Point(16, 178)
        Me.lblColHdrBackColor.Name = "lblColHdrBackColor"
        Me.lblColHdrBackColor.Size = New System.Drawing.Size(58, 13)
        Me.lblColHdrBackColor.TabIndex = 33
        Me.lblColHdrBackColor.Text = "Back color"
        '
        'cmbColHdrFontStyle
        '
        Me.cmbColHdrFontStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColHdrFontStyle.Location = New System.Drawing.Point(16, 74)
        Me.cmbColHdrFontStyle.Name = "cmbColHdrFontStyle"
        Me.cmbColHdrFontStyle.Size = New System.Drawing.Size(232, 21)
        Me.cmbColHdrFontStyle.TabIndex = 30
        '
        'lblColHdrFontStyle
        '
        Me.lblColHdrFontStyle.AutoSize = True
        Me.lblColHdrFontStyle.Location = New System.Drawing.Point(16, 59)
        Me.lblColHdrFontStyle.Name = "lblColHdrFontStyle"
        Me.lblColHdrFontStyle.Size = New System.Drawing.Size(54, 13)
        Me.lblColHdrFontStyle.TabIndex = 29
        Me.lblColHdrFontStyle.Text = "Font Style"
        '
        'nudColHdr
        '
        Me.nudColHdr.Location = New System.Drawing.Point(16, 116)
        Me.nudColHdr.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudColHdr.Minimum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.nudColHdr.Name = "nudColHdr"
        Me.nudColHdr.Size = New System.Drawing.Size(48, 20)
        Me.nudColHdr.TabIndex = 28
        Me.nudColHdr.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'lblColHdrFontSize
        '
        Me.lblColHdrFontSize.AutoSize = True
        Me.lblColHdrFontSize.Location = New System.Drawing.Point(16, 100)
        Me.lblColHdrFontSize.Name = "lblColHdrFontSize"
        Me.lblColHdrFontSize.Size = New System.Drawing.Size(51, 13)
        Me.lblColHdrFontSize.TabIndex = 27
        Me.lblColHdrFontSize.Text = "Font Size"
        '
        'cmbColHdrFontName
        '
        Me.cmbColHdrFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColHdrFontName.Location = New System.Drawing.Point(16, 34)
        Me.cmbColHdrFontName.Name = "cmbColHdrFontName"
        Me.cmbColHdrFontName.Size = New System.Drawing.Size(232, 21)
        Me.cmbColHdrFontName.TabIndex = 26
        '
        'lblcolHdrFontName
        '
        Me.lblcolHdrFontName.AutoSize = True
        Me.lblcolHdrFontName.Location = New System.Drawing.Point(16, 17)
        Me.lblcolHdrFontName.Name = "lblcolHdrFontName"
        Me.lblcolHdrFontName.Size = New System.Drawing.Size(59, 13)
        Me.lblcolHdrFontName.TabIndex = 25
        Me.lblcolHdrFontName.Text = "Font Name"
        '
        'sptTemplateLst
        '
        Me.sptTemplateLst.Location = New System.Drawing.Point(192, 0)
        Me.sptTemplateLst.Name = "sptTemplateLst"
        Me.sptTemplateLst.Size = New System.Drawing.Size(4, 378)
        Me.sptTemplateLst.TabIndex = 45
        Me.sptTemplateLst.TabStop = False
        '
        'lstTemplate
        '
        Me.lstTemplate.Dock = System.Windows.Forms.DockStyle.Left
        Me.lstTemplate.HideSelection = False
        Me.lstTemplate.Location = New System.Drawing.Point(0, 0)
        Me.lstTemplate.MultiSelect = False
        Me.lstTemplate.Name = "lstTemplate"
        Me.lstTemplate.Size = New System.Drawing.Size(192, 378)
        Me.lstTemplate.TabIndex = 5
        Me.lstTemplate.UseCompatibleStateImageBehavior = False
        Me.lstTemplate.View = System.Windows.Forms.View.Details
        '
        'cmbTemplate
        '
        Me.cmbTemplate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTemplate.Location = New System.Drawing.Point(16, 24)
        Me.cmbTemplate.Name = "cmbTemplate"
        Me.cmbTemplate.Size = New System.Drawing.Size(408, 21)
        Me.cmbTemplate.TabIndex = 1
        '
        'btnTemplateNew
        '
        Me.btnTemplateNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTemplateNew.BackColor = System.Drawing.SystemColors.Control
        Me.btnTemplateNew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTemplateNew.Location = New System.Drawing.Point(428, 24)
        Me.btnTemplateNew.Name = "btnTemplateNew"
        Me.btnTemplateNew.Size = New System.Drawing.Size(75, 21)
        Me.btnTemplateNew.TabIndex = 2
        Me.btnTemplateNew.Text = "New"
        Me.btnTemplateNew.UseVisualStyleBackColor = False
        '
        'btnTemplateSave
        '
        Me.btnTemplateSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTemplateSave.BackColor = System.Drawing.SystemColors.Control
        Me.btnTemplateSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTemplateSave.Location = New System.Drawing.Point(590, 24)
        Me.btnTemplateSave.Name = "btnTemplateSave"
        Me.btnTemplateSave.Size = New System.Drawing.Size(73, 21)
        Me.btnTemplateSave.TabIndex = 4
        Me.btnTemplateSave.Text = "&Save"
        Me.btnTemplateSave.UseVisualStyleBackColor = False
        '
        'lblTemplate
        '
        Me.lblTemplate.AutoSize = True
        Me.lblTemplate.Location = New System.Drawing.Point(16, 8)
        Me.lblTemplate.Name = "lblTemplate"
        Me.lblTemplate.Size = New System.Drawing.Size(39, 13)
        Me.lblTemplate.TabIndex = 23
        Me.lblTemplate.Text = "Format"
        '
        'frmTable1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(692, 526)
        Me.Controls.Add(Me.pnlStep6)
        Me.Controls.Add(Me.pnlStep1)
        Me.Controls.Add(Me.pnlStep2)
        Me.Controls.Add(Me.pnlStep3)
        Me.Controls.Add(Me.pnlStep4)
        Me.Controls.Add(Me.pnlStep5)
        Me.Controls.Add(Me.pnlStep7)
        Me.Controls.Add(Me.pnlNavigation)
        Me.Name = "frmTable1"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.pnlNavigation.ResumeLayout(False)
        Me.pnlStep1.ResumeLayout(False)
        Me.pnlS1RowPrvw.ResumeLayout(False)
        Me.pnlPreview.ResumeLayout(False)
        Me.pnlPreview.PerformLayout()
        Me.pnlS1PreviewTop.ResumeLayout(False)
        Me.pnlRows.ResumeLayout(False)
        Me.pnlS1RowsTop.ResumeLayout(False)
        Me.pnlS1RowsTop.PerformLayout()
        Me.pnlS1AvlCol.ResumeLayout(False)
        Me.pnlCol.ResumeLayout(False)
        Me.pnlS1ColsTop.ResumeLayout(False)
        Me.pnlS1ColsTop.PerformLayout()
        Me.pnlAvl.ResumeLayout(False)
        Me.pnlS1AvlTop.ResumeLayout(False)
        Me.pnlStep2.ResumeLayout(False)
        Me.pnlApplyColor.ResumeLayout(False)
        Me.pnlApplyColor.PerformLayout()
        CType(Me.dgrange, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRange.ResumeLayout(False)
        Me.pnlRange.PerformLayout()
        CType(Me.nudDecimal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudBreaks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTitleSubtitle.ResumeLayout(False)
        Me.pnlTitleSubtitle.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.pnlStep6.ResumeLayout(False)
        Me.pnlStep7.ResumeLayout(False)
        Me.pnlStep7.PerformLayout()
        Me.pnlStep3.ResumeLayout(False)
        Me.pnlColumnArrange.ResumeLayout(False)
        Me.pnlColMove.ResumeLayout(False)
        Me.pnlRowArrange.ResumeLayout(False)
        Me.pnlRowLists.ResumeLayout(False)
        Me.pnlRowMove.ResumeLayout(False)
        Me.pnlIndiClassi.ResumeLayout(False)
        Me.pnlICLists.ResumeLayout(False)
        Me.pnlClassiMove.ResumeLayout(False)
        Me.pnlClassiMove.PerformLayout()
        CType(Me.txtClassiLevel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStep4.ResumeLayout(False)
        Me.pnlRowSortSel.ResumeLayout(False)
        Me.pnlRSSelTop.ResumeLayout(False)
        Me.pnlRowSortAvl.ResumeLayout(False)
        Me.pnlRSAvlTop.ResumeLayout(False)
        Me.pnlS4Top.ResumeLayout(False)
        Me.pnlS4Top.PerformLayout()
        Me.pnlStep5.ResumeLayout(False)
        Me.pnlStep5.PerformLayout()
        Me.PnlTemplate.ResumeLayout(False)
        Me.pnlTemplateSettings.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        CType(Me.nudTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSubTitle.ResumeLayout(False)
        Me.pnlSubTitle.PerformLayout()
        CType(Me.nudSubTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFootnotes.ResumeLayout(False)
        Me.pnlFootnotes.PerformLayout()
        CType(Me.nudFootnotesFSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNotes.ResumeLayout(False)
        Me.pnlNotes.PerformLayout()
        CType(Me.nudNotesFSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLegend.ResumeLayout(False)
        Me.pnlLegend.PerformLayout()
        CType(Me.nudLegendFSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGrpHdr.ResumeLayout(False)
        Me.pnlGrpHdr.PerformLayout()
        CType(Me.nudGrpHdr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGAgg.ResumeLayout(False)
        Me.pnlGAgg.PerformLayout()
        CType(Me.nudGAgg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAggregate.ResumeLayout(False)
        Me.pnlAggregate.PerformLayout()
        CType(Me.nudAggFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlContent.ResumeLayout(False)
        Me.pnlContent.PerformLayout()
        CType(Me.nudContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRowHdr.ResumeLayout(False)
        Me.pnlRowHdr.PerformLayout()
        CType(Me.nudRowHdr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlColHdr.ResumeLayout(False)
        Me.pnlColHdr.PerformLayout()
        CType(Me.nudColHdr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
