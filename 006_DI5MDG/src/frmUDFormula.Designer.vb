<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUDFormula
    Inherits RTLForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ucDI5CaptionBar = New DI5_CaptionBar.DI5_CaptionBar()
        Me.pnlTopBarBottom = New System.Windows.Forms.Panel()
        Me.ucDI5NavigationBar = New DI5_NavigationBar.DI5_NavigationBar()
        Me.pnlMain = New RTLPanel()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.pnlFormula = New RTLPanel()
        Me.Splitter3 = New System.Windows.Forms.Splitter()
        Me.pnlFormulaBottom = New RTLPanel()
        Me.Splitter2 = New System.Windows.Forms.Splitter()
        Me.pnlFormulaBottomRight = New RTLPanel()
        Me.lvwFormulaFunctions = New System.Windows.Forms.ListView()
        Me.pnlFormulaBottomLeft = New RTLPanel()
        Me.lvwFormulaFields = New System.Windows.Forms.ListView()
        Me.pnlFormulaBottomBottom = New RTLPanel()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.chkApplyToAll = New System.Windows.Forms.CheckBox()
        Me.pnlFormulaTop = New RTLPanel()
        Me.RtlTCFormulas = New RTLTabControl()
        Me.tpAR = New System.Windows.Forms.TabPage()
        Me.pnlInTabPage = New RTLPanel()
        Me.pnlInTabPageBottom = New RTLPanel()
        Me.txtAR = New System.Windows.Forms.TextBox()
        Me.pnlInTabPageTop = New RTLPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tpTRGT2015 = New System.Windows.Forms.TabPage()
        Me.RtlPanel1 = New RTLPanel()
        Me.RtlPanel17 = New RTLPanel()
        Me.txtTRGT2015 = New System.Windows.Forms.TextBox()
        Me.RtlPanel2 = New RTLPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tpHT = New System.Windows.Forms.TabPage()
        Me.RtlPanel3 = New RTLPanel()
        Me.RtlPanel18 = New RTLPanel()
        Me.txtHT = New System.Windows.Forms.TextBox()
        Me.RtlPanel4 = New RTLPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tpTR = New System.Windows.Forms.TabPage()
        Me.RtlPanel5 = New RTLPanel()
        Me.RtlPanel19 = New RTLPanel()
        Me.txtTR = New System.Windows.Forms.TextBox()
        Me.RtlPanel6 = New RTLPanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tpHTR = New System.Windows.Forms.TabPage()
        Me.RtlPanel7 = New RTLPanel()
        Me.RtlPanel20 = New RTLPanel()
        Me.txtHTR = New System.Windows.Forms.TextBox()
        Me.RtlPanel8 = New RTLPanel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tpCAT1 = New System.Windows.Forms.TabPage()
        Me.RtlPanel9 = New RTLPanel()
        Me.RtlPanel21 = New RTLPanel()
        Me.txtCAT1 = New System.Windows.Forms.TextBox()
        Me.RtlPanel10 = New RTLPanel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tpCAT2 = New System.Windows.Forms.TabPage()
        Me.RtlPanel11 = New RTLPanel()
        Me.RtlPanel22 = New RTLPanel()
        Me.txtCAT2 = New System.Windows.Forms.TextBox()
        Me.RtlPanel12 = New RTLPanel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tpCAT3 = New System.Windows.Forms.TabPage()
        Me.RtlPanel13 = New RTLPanel()
        Me.RtlPanel23 = New RTLPanel()
        Me.txtCAT3 = New System.Windows.Forms.TextBox()
        Me.RtlPanel14 = New RTLPanel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.tpCAT4 = New System.Windows.Forms.TabPage()
        Me.RtlPanel15 = New RTLPanel()
        Me.RtlPanel24 = New RTLPanel()
        Me.txtCAT4 = New System.Windows.Forms.TextBox()
        Me.RtlPanel16 = New RTLPanel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.pnlIUS = New RTLPanel()
        Me.lvwIndicatorsOrIUS = New System.Windows.Forms.ListView()
        Me.pnlTopToolbar = New RTLPanel()
        Me.pnlCenter = New RTLPanel()
        Me.ucDI5ToolBar = New DI5_ToolBar.DI5_ToolBar()
        Me.pnlMain.SuspendLayout()
        Me.pnlFormula.SuspendLayout()
        Me.pnlFormulaBottom.SuspendLayout()
        Me.pnlFormulaBottomRight.SuspendLayout()
        Me.pnlFormulaBottomLeft.SuspendLayout()
        Me.pnlFormulaBottomBottom.SuspendLayout()
        Me.pnlFormulaTop.SuspendLayout()
        Me.RtlTCFormulas.SuspendLayout()
        Me.tpAR.SuspendLayout()
        Me.pnlInTabPage.SuspendLayout()
        Me.pnlInTabPageBottom.SuspendLayout()
        Me.pnlInTabPageTop.SuspendLayout()
        Me.tpTRGT2015.SuspendLayout()
        Me.RtlPanel1.SuspendLayout()
        Me.RtlPanel17.SuspendLayout()
        Me.RtlPanel2.SuspendLayout()
        Me.tpHT.SuspendLayout()
        Me.RtlPanel3.SuspendLayout()
        Me.RtlPanel18.SuspendLayout()
        Me.RtlPanel4.SuspendLayout()
        Me.tpTR.SuspendLayout()
        Me.RtlPanel5.SuspendLayout()
        Me.RtlPanel19.SuspendLayout()
        Me.RtlPanel6.SuspendLayout()
        Me.tpHTR.SuspendLayout()
        Me.RtlPanel7.SuspendLayout()
        Me.RtlPanel20.SuspendLayout()
        Me.RtlPanel8.SuspendLayout()
        Me.tpCAT1.SuspendLayout()
        Me.RtlPanel9.SuspendLayout()
        Me.RtlPanel21.SuspendLayout()
        Me.RtlPanel10.SuspendLayout()
        Me.tpCAT2.SuspendLayout()
        Me.RtlPanel11.SuspendLayout()
        Me.RtlPanel22.SuspendLayout()
        Me.RtlPanel12.SuspendLayout()
        Me.tpCAT3.SuspendLayout()
        Me.RtlPanel13.SuspendLayout()
        Me.RtlPanel23.SuspendLayout()
        Me.RtlPanel14.SuspendLayout()
        Me.tpCAT4.SuspendLayout()
        Me.RtlPanel15.SuspendLayout()
        Me.RtlPanel24.SuspendLayout()
        Me.RtlPanel16.SuspendLayout()
        Me.pnlIUS.SuspendLayout()
        Me.pnlTopToolbar.SuspendLayout()
        Me.pnlCenter.SuspendLayout()
        Me.SuspendLayout()
        '
        'ucDI5CaptionBar
        '
        Me.ucDI5CaptionBar.BackColor = System.Drawing.Color.White
        Me.ucDI5CaptionBar.diprop_CaptionLeft = ""
        Me.ucDI5CaptionBar.diprop_CaptionRight = ""
        Me.ucDI5CaptionBar.diprop_RTL = False
        Me.ucDI5CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.ucDI5CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.ucDI5CaptionBar.Name = "ucDI5CaptionBar"
        Me.ucDI5CaptionBar.Size = New System.Drawing.Size(647, 27)
        Me.ucDI5CaptionBar.TabIndex = 38
        '
        'pnlTopBarBottom
        '
        Me.pnlTopBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTopBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTopBarBottom.Location = New System.Drawing.Point(0, 20)
        Me.pnlTopBarBottom.Name = "pnlTopBarBottom"
        Me.pnlTopBarBottom.Size = New System.Drawing.Size(647, 1)
        Me.pnlTopBarBottom.TabIndex = 36
        '
        'ucDI5NavigationBar
        '
        Me.ucDI5NavigationBar.BackColor = System.Drawing.Color.White
        Me.ucDI5NavigationBar.diprop_BackText = "Back"
        Me.ucDI5NavigationBar.diprop_ButtonWidthMin = 64
        Me.ucDI5NavigationBar.diprop_CancelText = "Cancel"
        Me.ucDI5NavigationBar.diprop_FinishText = "Finish"
        Me.ucDI5NavigationBar.diprop_GotoText = "Goto"
        Me.ucDI5NavigationBar.diprop_NextText = "Next"
        Me.ucDI5NavigationBar.diprop_RTL = False
        Me.ucDI5NavigationBar.diprop_SelectedItem = Nothing
        Me.ucDI5NavigationBar.diprop_SetForms = Nothing
        Me.ucDI5NavigationBar.diprop_ShowtoolTip = True
        Me.ucDI5NavigationBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ucDI5NavigationBar.Location = New System.Drawing.Point(0, 484)
        Me.ucDI5NavigationBar.Name = "ucDI5NavigationBar"
        Me.ucDI5NavigationBar.Size = New System.Drawing.Size(812, 48)
        Me.ucDI5NavigationBar.TabIndex = 35
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.Splitter1)
        Me.pnlMain.Controls.Add(Me.pnlFormula)
        Me.pnlMain.Controls.Add(Me.pnlIUS)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(812, 439)
        Me.pnlMain.TabIndex = 36
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(303, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 439)
        Me.Splitter1.TabIndex = 2
        Me.Splitter1.TabStop = False
        '
        'pnlFormula
        '
        Me.pnlFormula.Controls.Add(Me.Splitter3)
        Me.pnlFormula.Controls.Add(Me.pnlFormulaBottom)
        Me.pnlFormula.Controls.Add(Me.pnlFormulaTop)
        Me.pnlFormula.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFormula.Location = New System.Drawing.Point(303, 0)
        Me.pnlFormula.Name = "pnlFormula"
        Me.pnlFormula.Size = New System.Drawing.Size(509, 439)
        Me.pnlFormula.TabIndex = 1
        '
        'Splitter3
        '
        Me.Splitter3.Cursor = System.Windows.Forms.Cursors.HSplit
        Me.Splitter3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter3.Location = New System.Drawing.Point(0, 245)
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(509, 3)
        Me.Splitter3.TabIndex = 2
        Me.Splitter3.TabStop = False
        '
        'pnlFormulaBottom
        '
        Me.pnlFormulaBottom.Controls.Add(Me.Splitter2)
        Me.pnlFormulaBottom.Controls.Add(Me.pnlFormulaBottomRight)
        Me.pnlFormulaBottom.Controls.Add(Me.pnlFormulaBottomLeft)
        Me.pnlFormulaBottom.Controls.Add(Me.pnlFormulaBottomBottom)
        Me.pnlFormulaBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFormulaBottom.Location = New System.Drawing.Point(0, 245)
        Me.pnlFormulaBottom.Name = "pnlFormulaBottom"
        Me.pnlFormulaBottom.Size = New System.Drawing.Size(509, 194)
        Me.pnlFormulaBottom.TabIndex = 1
        '
        'Splitter2
        '
        Me.Splitter2.Location = New System.Drawing.Point(268, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(3, 147)
        Me.Splitter2.TabIndex = 3
        Me.Splitter2.TabStop = False
        '
        'pnlFormulaBottomRight
        '
        Me.pnlFormulaBottomRight.Controls.Add(Me.lvwFormulaFunctions)
        Me.pnlFormulaBottomRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFormulaBottomRight.Location = New System.Drawing.Point(268, 0)
        Me.pnlFormulaBottomRight.Name = "pnlFormulaBottomRight"
        Me.pnlFormulaBottomRight.Size = New System.Drawing.Size(241, 147)
        Me.pnlFormulaBottomRight.TabIndex = 2
        '
        'lvwFormulaFunctions
        '
        Me.lvwFormulaFunctions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwFormulaFunctions.FullRowSelect = True
        Me.lvwFormulaFunctions.Location = New System.Drawing.Point(0, 0)
        Me.lvwFormulaFunctions.Name = "lvwFormulaFunctions"
        Me.lvwFormulaFunctions.Size = New System.Drawing.Size(241, 147)
        Me.lvwFormulaFunctions.TabIndex = 0
        Me.lvwFormulaFunctions.UseCompatibleStateImageBehavior = False
        Me.lvwFormulaFunctions.View = System.Windows.Forms.View.Details
        '
        'pnlFormulaBottomLeft
        '
        Me.pnlFormulaBottomLeft.Controls.Add(Me.lvwFormulaFields)
        Me.pnlFormulaBottomLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlFormulaBottomLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlFormulaBottomLeft.Name = "pnlFormulaBottomLeft"
        Me.pnlFormulaBottomLeft.Size = New System.Drawing.Size(268, 147)
        Me.pnlFormulaBottomLeft.TabIndex = 1
        '
        'lvwFormulaFields
        '
        Me.lvwFormulaFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwFormulaFields.FullRowSelect = True
        Me.lvwFormulaFields.Location = New System.Drawing.Point(0, 0)
        Me.lvwFormulaFields.MultiSelect = False
        Me.lvwFormulaFields.Name = "lvwFormulaFields"
        Me.lvwFormulaFields.Size = New System.Drawing.Size(268, 147)
        Me.lvwFormulaFields.TabIndex = 0
        Me.lvwFormulaFields.UseCompatibleStateImageBehavior = False
        Me.lvwFormulaFields.View = System.Windows.Forms.View.Details
        '
        'pnlFormulaBottomBottom
        '
        Me.pnlFormulaBottomBottom.Controls.Add(Me.btnSave)
        Me.pnlFormulaBottomBottom.Controls.Add(Me.chkApplyToAll)
        Me.pnlFormulaBottomBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFormulaBottomBottom.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlFormulaBottomBottom.Location = New System.Drawing.Point(0, 147)
        Me.pnlFormulaBottomBottom.Name = "pnlFormulaBottomBottom"
        Me.pnlFormulaBottomBottom.Size = New System.Drawing.Size(509, 47)
        Me.pnlFormulaBottomBottom.TabIndex = 0
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnSave.Location = New System.Drawing.Point(422, 20)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 2
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'chkApplyToAll
        '
        Me.chkApplyToAll.AutoSize = True
        Me.chkApplyToAll.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkApplyToAll.Location = New System.Drawing.Point(7, 25)
        Me.chkApplyToAll.Name = "chkApplyToAll"
        Me.chkApplyToAll.Size = New System.Drawing.Size(134, 18)
        Me.chkApplyToAll.TabIndex = 0
        Me.chkApplyToAll.Text = "Apply To All Indicators"
        Me.chkApplyToAll.UseVisualStyleBackColor = True
        '
        'pnlFormulaTop
        '
        Me.pnlFormulaTop.Controls.Add(Me.RtlTCFormulas)
        Me.pnlFormulaTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFormulaTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlFormulaTop.Name = "pnlFormulaTop"
        Me.pnlFormulaTop.Size = New System.Drawing.Size(509, 245)
        Me.pnlFormulaTop.TabIndex = 0
        '
        'RtlTCFormulas
        '
        Me.RtlTCFormulas.Controls.Add(Me.tpAR)
        Me.RtlTCFormulas.Controls.Add(Me.tpTRGT2015)
        Me.RtlTCFormulas.Controls.Add(Me.tpHT)
        Me.RtlTCFormulas.Controls.Add(Me.tpTR)
        Me.RtlTCFormulas.Controls.Add(Me.tpHTR)
        Me.RtlTCFormulas.Controls.Add(Me.tpCAT1)
        Me.RtlTCFormulas.Controls.Add(Me.tpCAT2)
        Me.RtlTCFormulas.Controls.Add(Me.tpCAT3)
        Me.RtlTCFormulas.Controls.Add(Me.tpCAT4)
        Me.RtlTCFormulas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlTCFormulas.Location = New System.Drawing.Point(0, 0)
        Me.RtlTCFormulas.Name = "RtlTCFormulas"
        Me.RtlTCFormulas.SelectedIndex = 0
        Me.RtlTCFormulas.Size = New System.Drawing.Size(509, 245)
        Me.RtlTCFormulas.TabIndex = 0
        '
        'tpAR
        '
        Me.tpAR.Controls.Add(Me.pnlInTabPage)
        Me.tpAR.Location = New System.Drawing.Point(4, 22)
        Me.tpAR.Name = "tpAR"
        Me.tpAR.Padding = New System.Windows.Forms.Padding(3)
        Me.tpAR.Size = New System.Drawing.Size(501, 219)
        Me.tpAR.TabIndex = 0
        Me.tpAR.Text = "Actual Rate"
        Me.tpAR.UseVisualStyleBackColor = True
        '
        'pnlInTabPage
        '
        Me.pnlInTabPage.Controls.Add(Me.pnlInTabPageBottom)
        Me.pnlInTabPage.Controls.Add(Me.pnlInTabPageTop)
        Me.pnlInTabPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInTabPage.Location = New System.Drawing.Point(3, 3)
        Me.pnlInTabPage.Name = "pnlInTabPage"
        Me.pnlInTabPage.Size = New System.Drawing.Size(495, 213)
        Me.pnlInTabPage.TabIndex = 2
        '
        'pnlInTabPageBottom
        '
        Me.pnlInTabPageBottom.Controls.Add(Me.txtAR)
        Me.pnlInTabPageBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInTabPageBottom.Location = New System.Drawing.Point(0, 27)
        Me.pnlInTabPageBottom.Name = "pnlInTabPageBottom"
        Me.pnlInTabPageBottom.Size = New System.Drawing.Size(495, 186)
        Me.pnlInTabPageBottom.TabIndex = 2
        '
        'txtAR
        '
        Me.txtAR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAR.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAR.Location = New System.Drawing.Point(0, 0)
        Me.txtAR.Multiline = True
        Me.txtAR.Name = "txtAR"
        Me.txtAR.Size = New System.Drawing.Size(495, 186)
        Me.txtAR.TabIndex = 0
        '
        'pnlInTabPageTop
        '
        Me.pnlInTabPageTop.Controls.Add(Me.Label1)
        Me.pnlInTabPageTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlInTabPageTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlInTabPageTop.Name = "pnlInTabPageTop"
        Me.pnlInTabPageTop.Size = New System.Drawing.Size(495, 27)
        Me.pnlInTabPageTop.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Formula Description"
        '
        'tpTRGT2015
        '
        Me.tpTRGT2015.Controls.Add(Me.RtlPanel1)
        Me.tpTRGT2015.Location = New System.Drawing.Point(4, 22)
        Me.tpTRGT2015.Name = "tpTRGT2015"
        Me.tpTRGT2015.Padding = New System.Windows.Forms.Padding(3)
        Me.tpTRGT2015.Size = New System.Drawing.Size(501, 219)
        Me.tpTRGT2015.TabIndex = 1
        Me.tpTRGT2015.Text = "2015 Target"
        Me.tpTRGT2015.UseVisualStyleBackColor = True
        '
        'RtlPanel1
        '
        Me.RtlPanel1.Controls.Add(Me.RtlPanel17)
        Me.RtlPanel1.Controls.Add(Me.RtlPanel2)
        Me.RtlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel1.Location = New System.Drawing.Point(3, 3)
        Me.RtlPanel1.Name = "RtlPanel1"
        Me.RtlPanel1.Size = New System.Drawing.Size(495, 213)
        Me.RtlPanel1.TabIndex = 3
        '
        'RtlPanel17
        '
        Me.RtlPanel17.Controls.Add(Me.txtTRGT2015)
        Me.RtlPanel17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel17.Location = New System.Drawing.Point(0, 27)
        Me.RtlPanel17.Name = "RtlPanel17"
        Me.RtlPanel17.Size = New System.Drawing.Size(495, 186)
        Me.RtlPanel17.TabIndex = 3
        '
        'txtTRGT2015
        '
        Me.txtTRGT2015.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTRGT2015.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTRGT2015.Location = New System.Drawing.Point(0, 0)
        Me.txtTRGT2015.Multiline = True
        Me.txtTRGT2015.Name = "txtTRGT2015"
        Me.txtTRGT2015.Size = New System.Drawing.Size(495, 186)
        Me.txtTRGT2015.TabIndex = 0
        '
        'RtlPanel2
        '
        Me.RtlPanel2.Controls.Add(Me.Label2)
        Me.RtlPanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.RtlPanel2.Location = New System.Drawing.Point(0, 0)
        Me.RtlPanel2.Name = "RtlPanel2"
        Me.RtlPanel2.Size = New System.Drawing.Size(495, 27)
        Me.RtlPanel2.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Formula Description"
        '
        'tpHT
        '
        Me.tpHT.Controls.Add(Me.RtlPanel3)
        Me.tpHT.Location = New System.Drawing.Point(4, 22)
        Me.tpHT.Name = "tpHT"
        Me.tpHT.Padding = New System.Windows.Forms.Padding(3)
        Me.tpHT.Size = New System.Drawing.Size(501, 219)
        Me.tpHT.TabIndex = 2
        Me.tpHT.Text = "Half Target"
        Me.tpHT.UseVisualStyleBackColor = True
        '
        'RtlPanel3
        '
        Me.RtlPanel3.Controls.Add(Me.RtlPanel18)
        Me.RtlPanel3.Controls.Add(Me.RtlPanel4)
        Me.RtlPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel3.Location = New System.Drawing.Point(3, 3)
        Me.RtlPanel3.Name = "RtlPanel3"
        Me.RtlPanel3.Size = New System.Drawing.Size(495, 213)
        Me.RtlPanel3.TabIndex = 3
        '
        'RtlPanel18
        '
        Me.RtlPanel18.Controls.Add(Me.txtHT)
        Me.RtlPanel18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel18.Location = New System.Drawing.Point(0, 27)
        Me.RtlPanel18.Name = "RtlPanel18"
        Me.RtlPanel18.Size = New System.Drawing.Size(495, 186)
        Me.RtlPanel18.TabIndex = 3
        '
        'txtHT
        '
        Me.txtHT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtHT.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHT.Location = New System.Drawing.Point(0, 0)
        Me.txtHT.Multiline = True
        Me.txtHT.Name = "txtHT"
        Me.txtHT.Size = New System.Drawing.Size(495, 186)
        Me.txtHT.TabIndex = 0
        '
        'RtlPanel4
        '
        Me.RtlPanel4.Controls.Add(Me.Label3)
        Me.RtlPanel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.RtlPanel4.Location = New System.Drawing.Point(0, 0)
        Me.RtlPanel4.Name = "RtlPanel4"
        Me.RtlPanel4.Size = New System.Drawing.Size(495, 27)
        Me.RtlPanel4.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Formula Description"
        '
        'tpTR
        '
        Me.tpTR.Controls.Add(Me.RtlPanel5)
        Me.tpTR.Location = New System.Drawing.Point(4, 22)
        Me.tpTR.Name = "tpTR"
        Me.tpTR.Padding = New System.Windows.Forms.Padding(3)
        Me.tpTR.Size = New System.Drawing.Size(501, 219)
        Me.tpTR.TabIndex = 3
        Me.tpTR.Text = "Target Rate"
        Me.tpTR.UseVisualStyleBackColor = True
        '
        'RtlPanel5
        '
        Me.RtlPanel5.Controls.Add(Me.RtlPanel19)
        Me.RtlPanel5.Controls.Add(Me.RtlPanel6)
        Me.RtlPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel5.Location = New System.Drawing.Point(3, 3)
        Me.RtlPanel5.Name = "RtlPanel5"
        Me.RtlPanel5.Size = New System.Drawing.Size(495, 213)
        Me.RtlPanel5.TabIndex = 3
        '
        'RtlPanel19
        '
        Me.RtlPanel19.Controls.Add(Me.txtTR)
        Me.RtlPanel19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel19.Location = New System.Drawing.Point(0, 27)
        Me.RtlPanel19.Name = "RtlPanel19"
        Me.RtlPanel19.Size = New System.Drawing.Size(495, 186)
        Me.RtlPanel19.TabIndex = 3
        '
        'txtTR
        '
        Me.txtTR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTR.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTR.Location = New System.Drawing.Point(0, 0)
        Me.txtTR.Multiline = True
        Me.txtTR.Name = "txtTR"
        Me.txtTR.Size = New System.Drawing.Size(495, 186)
        Me.txtTR.TabIndex = 0
        '
        'RtlPanel6
        '
        Me.RtlPanel6.Controls.Add(Me.Label4)
        Me.RtlPanel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.RtlPanel6.Location = New System.Drawing.Point(0, 0)
        Me.RtlPanel6.Name = "RtlPanel6"
        Me.RtlPanel6.Size = New System.Drawing.Size(495, 27)
        Me.RtlPanel6.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Formula Description"
        '
        'tpHTR
        '
        Me.tpHTR.Controls.Add(Me.RtlPanel7)
        Me.tpHTR.Location = New System.Drawing.Point(4, 22)
        Me.tpHTR.Name = "tpHTR"
        Me.tpHTR.Padding = New System.Windows.Forms.Padding(3)
        Me.tpHTR.Size = New System.Drawing.Size(501, 219)
        Me.tpHTR.TabIndex = 4
        Me.tpHTR.Text = "Half Target Rate"
        Me.tpHTR.UseVisualStyleBackColor = True
        '
        'RtlPanel7
        '
        Me.RtlPanel7.Controls.Add(Me.RtlPanel20)
        Me.RtlPanel7.Controls.Add(Me.RtlPanel8)
        Me.RtlPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel7.Location = New System.Drawing.Point(3, 3)
        Me.RtlPanel7.Name = "RtlPanel7"
        Me.RtlPanel7.Size = New System.Drawing.Size(495, 213)
        Me.RtlPanel7.TabIndex = 3
        '
        'RtlPanel20
        '
        Me.RtlPanel20.Controls.Add(Me.txtHTR)
        Me.RtlPanel20.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel20.Location = New System.Drawing.Point(0, 27)
        Me.RtlPanel20.Name = "RtlPanel20"
        Me.RtlPanel20.Size = New System.Drawing.Size(495, 186)
        Me.RtlPanel20.TabIndex = 3
        '
        'txtHTR
        '
        Me.txtHTR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtHTR.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHTR.Location = New System.Drawing.Point(0, 0)
        Me.txtHTR.Multiline = True
        Me.txtHTR.Name = "txtHTR"
        Me.txtHTR.Size = New System.Drawing.Size(495, 186)
        Me.txtHTR.TabIndex = 0
        '
        'RtlPanel8
        '
        Me.RtlPanel8.Controls.Add(Me.Label5)
        Me.RtlPanel8.Dock = System.Windows.Forms.DockStyle.Top
        Me.RtlPanel8.Location = New System.Drawing.Point(0, 0)
        Me.RtlPanel8.Name = "RtlPanel8"
        Me.RtlPanel8.Size = New System.Drawing.Size(495, 27)
        Me.RtlPanel8.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 10)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Formula Description"
        '
        'tpCAT1
        '
        Me.tpCAT1.Controls.Add(Me.RtlPanel9)
        Me.tpCAT1.Location = New System.Drawing.Point(4, 22)
        Me.tpCAT1.Name = "tpCAT1"
        Me.tpCAT1.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCAT1.Size = New System.Drawing.Size(501, 219)
        Me.tpCAT1.TabIndex = 5
        Me.tpCAT1.Text = "Cat1"
        Me.tpCAT1.UseVisualStyleBackColor = True
        '
        'RtlPanel9
        '
        Me.RtlPanel9.Controls.Add(Me.RtlPanel21)
        Me.RtlPanel9.Controls.Add(Me.RtlPanel10)
        Me.RtlPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel9.Location = New System.Drawing.Point(3, 3)
        Me.RtlPanel9.Name = "RtlPanel9"
        Me.RtlPanel9.Size = New System.Drawing.Size(495, 213)
        Me.RtlPanel9.TabIndex = 3
        '
        'RtlPanel21
        '
        Me.RtlPanel21.Controls.Add(Me.txtCAT1)
        Me.RtlPanel21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel21.Location = New System.Drawing.Point(0, 27)
        Me.RtlPanel21.Name = "RtlPanel21"
        Me.RtlPanel21.Size = New System.Drawing.Size(495, 186)
        Me.RtlPanel21.TabIndex = 3
        '
        'txtCAT1
        '
        Me.txtCAT1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCAT1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCAT1.Location = New System.Drawing.Point(0, 0)
        Me.txtCAT1.Multiline = True
        Me.txtCAT1.Name = "txtCAT1"
        Me.txtCAT1.Size = New System.Drawing.Size(495, 186)
        Me.txtCAT1.TabIndex = 0
        '
        'RtlPanel10
        '
        Me.RtlPanel10.Controls.Add(Me.Label6)
        Me.RtlPanel10.Dock = System.Windows.Forms.DockStyle.Top
        Me.RtlPanel10.Location = New System.Drawing.Point(0, 0)
        Me.RtlPanel10.Name = "RtlPanel10"
        Me.RtlPanel10.Size = New System.Drawing.Size(495, 27)
        Me.RtlPanel10.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 10)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Formula Description"
        '
        'tpCAT2
        '
        Me.tpCAT2.Controls.Add(Me.RtlPanel11)
        Me.tpCAT2.Location = New System.Drawing.Point(4, 22)
        Me.tpCAT2.Name = "tpCAT2"
        Me.tpCAT2.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCAT2.Size = New System.Drawing.Size(501, 219)
        Me.tpCAT2.TabIndex = 6
        Me.tpCAT2.Text = "Cat2"
        Me.tpCAT2.UseVisualStyleBackColor = True
        '
        'RtlPanel11
        '
        Me.RtlPanel11.Controls.Add(Me.RtlPanel22)
        Me.RtlPanel11.Controls.Add(Me.RtlPanel12)
        Me.RtlPanel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel11.Location = New System.Drawing.Point(3, 3)
        Me.RtlPanel11.Name = "RtlPanel11"
        Me.RtlPanel11.Size = New System.Drawing.Size(495, 213)
        Me.RtlPanel11.TabIndex = 3
        '
        'RtlPanel22
        '
        Me.RtlPanel22.Controls.Add(Me.txtCAT2)
        Me.RtlPanel22.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel22.Location = New System.Drawing.Point(0, 27)
        Me.RtlPanel22.Name = "RtlPanel22"
        Me.RtlPanel22.Size = New System.Drawing.Size(495, 186)
        Me.RtlPanel22.TabIndex = 3
        '
        'txtCAT2
        '
        Me.txtCAT2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCAT2.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCAT2.Location = New System.Drawing.Point(0, 0)
        Me.txtCAT2.Multiline = True
        Me.txtCAT2.Name = "txtCAT2"
        Me.txtCAT2.Size = New System.Drawing.Size(495, 186)
        Me.txtCAT2.TabIndex = 0
        '
        'RtlPanel12
        '
        Me.RtlPanel12.Controls.Add(Me.Label7)
        Me.RtlPanel12.Dock = System.Windows.Forms.DockStyle.Top
        Me.RtlPanel12.Location = New System.Drawing.Point(0, 0)
        Me.RtlPanel12.Name = "RtlPanel12"
        Me.RtlPanel12.Size = New System.Drawing.Size(495, 27)
        Me.RtlPanel12.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 10)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Formula Description"
        '
        'tpCAT3
        '
        Me.tpCAT3.Controls.Add(Me.RtlPanel13)
        Me.tpCAT3.Location = New System.Drawing.Point(4, 22)
        Me.tpCAT3.Name = "tpCAT3"
        Me.tpCAT3.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCAT3.Size = New System.Drawing.Size(501, 219)
        Me.tpCAT3.TabIndex = 7
        Me.tpCAT3.Text = "Cat3"
        Me.tpCAT3.UseVisualStyleBackColor = True
        '
        'RtlPanel13
        '
        Me.RtlPanel13.Controls.Add(Me.RtlPanel23)
        Me.RtlPanel13.Controls.Add(Me.RtlPanel14)
        Me.RtlPanel13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel13.Location = New System.Drawing.Point(3, 3)
        Me.RtlPanel13.Name = "RtlPanel13"
        Me.RtlPanel13.Size = New System.Drawing.Size(495, 213)
        Me.RtlPanel13.TabIndex = 3
        '
        'RtlPanel23
        '
        Me.RtlPanel23.Controls.Add(Me.txtCAT3)
        Me.RtlPanel23.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel23.Location = New System.Drawing.Point(0, 27)
        Me.RtlPanel23.Name = "RtlPanel23"
        Me.RtlPanel23.Size = New System.Drawing.Size(495, 186)
        Me.RtlPanel23.TabIndex = 3
        '
        'txtCAT3
        '
        Me.txtCAT3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCAT3.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCAT3.Location = New System.Drawing.Point(0, 0)
        Me.txtCAT3.Multiline = True
        Me.txtCAT3.Name = "txtCAT3"
        Me.txtCAT3.Size = New System.Drawing.Size(495, 186)
        Me.txtCAT3.TabIndex = 0
        '
        'RtlPanel14
        '
        Me.RtlPanel14.Controls.Add(Me.Label8)
        Me.RtlPanel14.Dock = System.Windows.Forms.DockStyle.Top
        Me.RtlPanel14.Location = New System.Drawing.Point(0, 0)
        Me.RtlPanel14.Name = "RtlPanel14"
        Me.RtlPanel14.Size = New System.Drawing.Size(495, 27)
        Me.RtlPanel14.TabIndex = 1
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 10)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Formula Description"
        '
        'tpCAT4
        '
        Me.tpCAT4.Controls.Add(Me.RtlPanel15)
        Me.tpCAT4.Location = New System.Drawing.Point(4, 22)
        Me.tpCAT4.Name = "tpCAT4"
        Me.tpCAT4.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCAT4.Size = New System.Drawing.Size(501, 219)
        Me.tpCAT4.TabIndex = 8
        Me.tpCAT4.Text = "Cat4"
        Me.tpCAT4.UseVisualStyleBackColor = True
        '
        'RtlPanel15
        '
        Me.RtlPanel15.Controls.Add(Me.RtlPanel24)
        Me.RtlPanel15.Controls.Add(Me.RtlPanel16)
        Me.RtlPanel15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel15.Location = New System.Drawing.Point(3, 3)
        Me.RtlPanel15.Name = "RtlPanel15"
        Me.RtlPanel15.Size = New System.Drawing.Size(495, 213)
        Me.RtlPanel15.TabIndex = 3
        '
        'RtlPanel24
        '
        Me.RtlPanel24.Controls.Add(Me.txtCAT4)
        Me.RtlPanel24.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel24.Location = New System.Drawing.Point(0, 27)
        Me.RtlPanel24.Name = "RtlPanel24"
        Me.RtlPanel24.Size = New System.Drawing.Size(495, 186)
        Me.RtlPanel24.TabIndex = 3
        '
        'txtCAT4
        '
        Me.txtCAT4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCAT4.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCAT4.Location = New System.Drawing.Point(0, 0)
        Me.txtCAT4.Multiline = True
        Me.txtCAT4.Name = "txtCAT4"
        Me.txtCAT4.Size = New System.Drawing.Size(495, 186)
        Me.txtCAT4.TabIndex = 0
        '
        'RtlPanel16
        '
        Me.RtlPanel16.Controls.Add(Me.Label9)
        Me.RtlPanel16.Dock = System.Windows.Forms.DockStyle.Top
        Me.RtlPanel16.Location = New System.Drawing.Point(0, 0)
        Me.RtlPanel16.Name = "RtlPanel16"
        Me.RtlPanel16.Size = New System.Drawing.Size(495, 27)
        Me.RtlPanel16.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(3, 10)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Formula Description"
        '
        'pnlIUS
        '
        Me.pnlIUS.Controls.Add(Me.lvwIndicatorsOrIUS)
        Me.pnlIUS.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlIUS.Location = New System.Drawing.Point(0, 0)
        Me.pnlIUS.Name = "pnlIUS"
        Me.pnlIUS.Size = New System.Drawing.Size(303, 439)
        Me.pnlIUS.TabIndex = 0
        '
        'lvwIndicatorsOrIUS
        '
        Me.lvwIndicatorsOrIUS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwIndicatorsOrIUS.Location = New System.Drawing.Point(0, 0)
        Me.lvwIndicatorsOrIUS.Name = "lvwIndicatorsOrIUS"
        Me.lvwIndicatorsOrIUS.Size = New System.Drawing.Size(303, 439)
        Me.lvwIndicatorsOrIUS.TabIndex = 0
        Me.lvwIndicatorsOrIUS.UseCompatibleStateImageBehavior = False
        Me.lvwIndicatorsOrIUS.View = System.Windows.Forms.View.Details
        '
        'pnlTopToolbar
        '
        Me.pnlTopToolbar.Controls.Add(Me.ucDI5ToolBar)
        Me.pnlTopToolbar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopToolbar.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopToolbar.Name = "pnlTopToolbar"
        Me.pnlTopToolbar.Size = New System.Drawing.Size(812, 45)
        Me.pnlTopToolbar.TabIndex = 37
        '
        'pnlCenter
        '
        Me.pnlCenter.Controls.Add(Me.pnlMain)
        Me.pnlCenter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCenter.Location = New System.Drawing.Point(0, 45)
        Me.pnlCenter.Name = "pnlCenter"
        Me.pnlCenter.Size = New System.Drawing.Size(812, 439)
        Me.pnlCenter.TabIndex = 38
        '
        'ucDI5ToolBar
        '
        Me.ucDI5ToolBar.BackColor = System.Drawing.Color.White
        Me.ucDI5ToolBar.diprop_BackColor = System.Drawing.Color.WhiteSmoke
        Me.ucDI5ToolBar.diprop_BigToolBar = False
        Me.ucDI5ToolBar.diprop_HorizontalSpacing = 1
        Me.ucDI5ToolBar.diprop_RTL = False
        Me.ucDI5ToolBar.diprop_SearchValue = ""
        Me.ucDI5ToolBar.diprop_ShowToolTips = True
        Me.ucDI5ToolBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucDI5ToolBar.Location = New System.Drawing.Point(0, 0)
        Me.ucDI5ToolBar.Name = "ucDI5ToolBar"
        Me.ucDI5ToolBar.Size = New System.Drawing.Size(812, 45)
        Me.ucDI5ToolBar.TabIndex = 60
        '
        'frmUDFormula
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(812, 532)
        Me.Controls.Add(Me.pnlCenter)
        Me.Controls.Add(Me.pnlTopToolbar)
        Me.Controls.Add(Me.ucDI5NavigationBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmUDFormula"
        Me.Text = "frmTimePeriod"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlFormula.ResumeLayout(False)
        Me.pnlFormulaBottom.ResumeLayout(False)
        Me.pnlFormulaBottomRight.ResumeLayout(False)
        Me.pnlFormulaBottomLeft.ResumeLayout(False)
        Me.pnlFormulaBottomBottom.ResumeLayout(False)
        Me.pnlFormulaBottomBottom.PerformLayout()
        Me.pnlFormulaTop.ResumeLayout(False)
        Me.RtlTCFormulas.ResumeLayout(False)
        Me.tpAR.ResumeLayout(False)
        Me.pnlInTabPage.ResumeLayout(False)
        Me.pnlInTabPageBottom.ResumeLayout(False)
        Me.pnlInTabPageBottom.PerformLayout()
        Me.pnlInTabPageTop.ResumeLayout(False)
        Me.pnlInTabPageTop.PerformLayout()
        Me.tpTRGT2015.ResumeLayout(False)
        Me.RtlPanel1.ResumeLayout(False)
        Me.RtlPanel17.ResumeLayout(False)
        Me.RtlPanel17.PerformLayout()
        Me.RtlPanel2.ResumeLayout(False)
        Me.RtlPanel2.PerformLayout()
        Me.tpHT.ResumeLayout(False)
        Me.RtlPanel3.ResumeLayout(False)
        Me.RtlPanel18.ResumeLayout(False)
        Me.RtlPanel18.PerformLayout()
        Me.RtlPanel4.ResumeLayout(False)
        Me.RtlPanel4.PerformLayout()
        Me.tpTR.ResumeLayout(False)
        Me.RtlPanel5.ResumeLayout(False)
        Me.RtlPanel19.ResumeLayout(False)
        Me.RtlPanel19.PerformLayout()
        Me.RtlPanel6.ResumeLayout(False)
        Me.RtlPanel6.PerformLayout()
        Me.tpHTR.ResumeLayout(False)
        Me.RtlPanel7.ResumeLayout(False)
        Me.RtlPanel20.ResumeLayout(False)
        Me.RtlPanel20.PerformLayout()
        Me.RtlPanel8.ResumeLayout(False)
        Me.RtlPanel8.PerformLayout()
        Me.tpCAT1.ResumeLayout(False)
        Me.RtlPanel9.ResumeLayout(False)
        Me.RtlPanel21.ResumeLayout(False)
        Me.RtlPanel21.PerformLayout()
        Me.RtlPanel10.ResumeLayout(False)
        Me.RtlPanel10.PerformLayout()
        Me.tpCAT2.ResumeLayout(False)
        Me.RtlPanel11.ResumeLayout(False)
        Me.RtlPanel22.ResumeLayout(False)
        Me.RtlPanel22.PerformLayout()
        Me.RtlPanel12.ResumeLayout(False)
        Me.RtlPanel12.PerformLayout()
        Me.tpCAT3.ResumeLayout(False)
        Me.RtlPanel13.ResumeLayout(False)
        Me.RtlPanel23.ResumeLayout(False)
        Me.RtlPanel23.PerformLayout()
        Me.RtlPanel14.ResumeLayout(False)
        Me.RtlPanel14.PerformLayout()
        Me.tpCAT4.ResumeLayout(False)
        Me.RtlPanel15.ResumeLayout(False)
        Me.RtlPanel24.ResumeLayout(False)
        Me.RtlPanel24.PerformLayout()
        Me.RtlPanel16.ResumeLayout(False)
        Me.RtlPanel16.PerformLayout()
        Me.pnlIUS.ResumeLayout(False)
        Me.pnlTopToolbar.ResumeLayout(False)
        Me.pnlCenter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ucDI5CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlTopBarBottom As System.Windows.Forms.Panel
    Friend WithEvents ucDI5NavigationBar As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlMain As RTLPanel
    Friend WithEvents pnlFormula As RTLPanel
    Friend WithEvents pnlIUS As RTLPanel
    Friend WithEvents pnlFormulaTop As RTLPanel
    Friend WithEvents pnlFormulaBottom As RTLPanel
    Friend WithEvents pnlFormulaBottomBottom As RTLPanel
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents chkApplyToAll As System.Windows.Forms.CheckBox
    Friend WithEvents pnlFormulaBottomLeft As RTLPanel
    Friend WithEvents pnlFormulaBottomRight As RTLPanel
    Friend WithEvents lvwFormulaFunctions As System.Windows.Forms.ListView
    Friend WithEvents RtlTCFormulas As RTLTabControl
    Friend WithEvents tpAR As System.Windows.Forms.TabPage
    Friend WithEvents tpTRGT2015 As System.Windows.Forms.TabPage
    Friend WithEvents tpHT As System.Windows.Forms.TabPage
    Friend WithEvents tpTR As System.Windows.Forms.TabPage
    Friend WithEvents tpHTR As System.Windows.Forms.TabPage
    Friend WithEvents tpCAT1 As System.Windows.Forms.TabPage
    Friend WithEvents tpCAT2 As System.Windows.Forms.TabPage
    Friend WithEvents tpCAT3 As System.Windows.Forms.TabPage
    Friend WithEvents tpCAT4 As System.Windows.Forms.TabPage
    Friend WithEvents lvwIndicatorsOrIUS As System.Windows.Forms.ListView
    Friend WithEvents txtAR As System.Windows.Forms.TextBox
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Splitter3 As System.Windows.Forms.Splitter
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlInTabPageTop As RTLPanel
    Friend WithEvents pnlInTabPage As RTLPanel
    Friend WithEvents RtlPanel1 As RTLPanel
    Friend WithEvents RtlPanel2 As RTLPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RtlPanel3 As RTLPanel
    Friend WithEvents RtlPanel4 As RTLPanel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RtlPanel5 As RTLPanel
    Friend WithEvents RtlPanel6 As RTLPanel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents RtlPanel7 As RTLPanel
    Friend WithEvents RtlPanel8 As RTLPanel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents RtlPanel9 As RTLPanel
    Friend WithEvents RtlPanel10 As RTLPanel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents RtlPanel11 As RTLPanel
    Friend WithEvents RtlPanel12 As RTLPanel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents RtlPanel13 As RTLPanel
    Friend WithEvents RtlPanel14 As RTLPanel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents RtlPanel15 As RTLPanel
    Friend WithEvents RtlPanel16 As RTLPanel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lvwFormulaFields As System.Windows.Forms.ListView
    Friend WithEvents pnlInTabPageBottom As RTLPanel
    Friend WithEvents RtlPanel17 As RTLPanel
    Friend WithEvents txtTRGT2015 As System.Windows.Forms.TextBox
    Friend WithEvents RtlPanel18 As RTLPanel
    Friend WithEvents txtHT As System.Windows.Forms.TextBox
    Friend WithEvents RtlPanel19 As RTLPanel
    Friend WithEvents txtTR As System.Windows.Forms.TextBox
    Friend WithEvents RtlPanel20 As RTLPanel
    Friend WithEvents txtHTR As System.Windows.Forms.TextBox
    Friend WithEvents RtlPanel21 As RTLPanel
    Friend WithEvents txtCAT1 As System.Windows.Forms.TextBox
    Friend WithEvents RtlPanel22 As RTLPanel
    Friend WithEvents txtCAT2 As System.Windows.Forms.TextBox
    Friend WithEvents RtlPanel23 As RTLPanel
    Friend WithEvents txtCAT3 As System.Windows.Forms.TextBox
    Friend WithEvents RtlPanel24 As RTLPanel
    Friend WithEvents txtCAT4 As System.Windows.Forms.TextBox
    Friend WithEvents pnlTopToolbar As RTLPanel
    Friend WithEvents pnlCenter As RTLPanel
    Friend WithEvents ucDI5ToolBar As DI5_ToolBar.DI5_ToolBar
End Class
