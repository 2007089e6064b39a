Partial Public Class frmCalculates
    Inherits RTLForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCalculates))
        Me.lblWizardType = New System.Windows.Forms.Label
        Me.pnlBottomNavigation = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.DI5_NavBar = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnl3 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnl3_3 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.tv3_3_IC = New GaltaRio.UserInterface.Desktop.RTLTreeView
        Me.cbo3_3_IC = New System.Windows.Forms.ComboBox
        Me.nud3_3_Decimals = New System.Windows.Forms.NumericUpDown
        Me.txt3_3_Unit = New System.Windows.Forms.TextBox
        Me.cbo3_3_Indicator = New System.Windows.Forms.ComboBox
        Me.cbo3_3_Subgroup = New System.Windows.Forms.ComboBox
        Me.nud3_3_Min = New System.Windows.Forms.NumericUpDown
        Me.nud3_3_Max = New System.Windows.Forms.NumericUpDown
        Me.lbl3_3_IC = New System.Windows.Forms.Label
        Me.lbl3_3_Indicator = New System.Windows.Forms.Label
        Me.lbl3_3_Unit = New System.Windows.Forms.Label
        Me.lbl3_3_Subgroup = New System.Windows.Forms.Label
        Me.lbl3_3_Decimals = New System.Windows.Forms.Label
        Me.lbl3_3_Min = New System.Windows.Forms.Label
        Me.lbl3_3_Max = New System.Windows.Forms.Label
        Me.pnl3_1 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnl3_1_Selected = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lv3_1_Selected = New GaltaRio.UserInterface.Desktop.RTLListView
        Me.pnl3_1_SubgrpSelTop = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lbl3_1_SelectedCount = New DI5_LabelPanel.DI5_LabelPanel
        Me.btn3_1_RemoveHighlighted = New System.Windows.Forms.PictureBox
        Me.btn3_1_RemoveAll = New System.Windows.Forms.PictureBox
        Me.Splitter1 = New GaltaRio.UserInterface.Desktop.RTLSplitter
        Me.pnl3_1_Available = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lv3_1_Available = New GaltaRio.UserInterface.Desktop.RTLListView
        Me.pnl3_1_SubgrpAvlTop = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.chk3_1_SubGroup = New System.Windows.Forms.CheckBox
        Me.lbl3_1_AvailableCount = New DI5_LabelPanel.DI5_LabelPanel
        Me.btn3_1_SelectHighlighted = New System.Windows.Forms.PictureBox
        Me.btn3_1_SelectAll = New System.Windows.Forms.PictureBox
        Me.pnl3_5 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnl3_4 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnl3_2 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.dg3_2_Weight = New System.Windows.Forms.DataGrid
        Me.pnl1 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnl1_3 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.tv1_3_IC = New GaltaRio.UserInterface.Desktop.RTLTreeView
        Me.cbo1_3_IC = New System.Windows.Forms.ComboBox
        Me.nud1_3_Decimals = New System.Windows.Forms.NumericUpDown
        Me.txt1_3_Unit = New System.Windows.Forms.TextBox
        Me.cbo1_3_Indicator = New System.Windows.Forms.ComboBox
        Me.cbo1_3_Subgroup = New System.Windows.Forms.ComboBox
        Me.lbl1_3_IC = New System.Windows.Forms.Label
        Me.lbl1_3_Indicator = New System.Windows.Forms.Label
        Me.lbl1_3_Unit = New System.Windows.Forms.Label
        Me.lbl1_3_Subgroup = New System.Windows.Forms.Label
        Me.lbl1_3_Decimals = New System.Windows.Forms.Label
        Me.pnl1_1 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnl1_1_Selected = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lv1_1_Selected = New GaltaRio.UserInterface.Desktop.RTLListView
        Me.pnl1_1_SubgrpSelTop = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lbl1_1_SelectedCount = New DI5_LabelPanel.DI5_LabelPanel
        Me.btn1_1_RemoveHighlighted = New System.Windows.Forms.PictureBox
        Me.btn1_1_RemoveAll = New System.Windows.Forms.PictureBox
        Me.Splitter2 = New GaltaRio.UserInterface.Desktop.RTLSplitter
        Me.pnl1_1_Available = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lv1_1_Available = New GaltaRio.UserInterface.Desktop.RTLListView
        Me.pnl1_1_SubgrpAvlTop = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lbl1_1_AvailableCount = New DI5_LabelPanel.DI5_LabelPanel
        Me.btn1_1_SelectHighlighted = New System.Windows.Forms.PictureBox
        Me.btn1_1_SelectAll = New System.Windows.Forms.PictureBox
        Me.pnl1_5 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnl1_4 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnl1_2 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnl1_2_Selected = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lv1_2_Selected = New GaltaRio.UserInterface.Desktop.RTLListView
        Me.pnl1_2_SubgrpSelTop = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lbl1_2_SelectedCount = New DI5_LabelPanel.DI5_LabelPanel
        Me.btn1_2_RemoveHighlighted = New System.Windows.Forms.PictureBox
        Me.btn1_2_RemoveAll = New System.Windows.Forms.PictureBox
        Me.Splitter3 = New GaltaRio.UserInterface.Desktop.RTLSplitter
        Me.pnl1_2_Available = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lv1_2_Available = New GaltaRio.UserInterface.Desktop.RTLListView
        Me.pnl1_2_SubgrpAvlTop = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lbl1_2_AvailableCount = New DI5_LabelPanel.DI5_LabelPanel
        Me.btn1_2_SelectHighlighted = New System.Windows.Forms.PictureBox
        Me.btn1_2_SelectAll = New System.Windows.Forms.PictureBox
        Me.pnl2 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnl2_2 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.tv2_2_IC = New GaltaRio.UserInterface.Desktop.RTLTreeView
        Me.cbo2_2_IC = New System.Windows.Forms.ComboBox
        Me.nud2_2_Decimals = New System.Windows.Forms.NumericUpDown
        Me.txt2_2_Unit = New System.Windows.Forms.TextBox
        Me.cbo2_2_Indicator = New System.Windows.Forms.ComboBox
        Me.cbo2_2_Subgroup = New System.Windows.Forms.ComboBox
        Me.lbl2_2_IC = New System.Windows.Forms.Label
        Me.lbl2_2_Indicator = New System.Windows.Forms.Label
        Me.lbl2_2_Unit = New System.Windows.Forms.Label
        Me.lbl2_2_Subgroup = New System.Windows.Forms.Label
        Me.lbl2_2_Decimals = New System.Windows.Forms.Label
        Me.pnl2_1 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnl2_1_Selected = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lv2_1_Selected = New GaltaRio.UserInterface.Desktop.RTLListView
        Me.pnl2_1_SubgrpSelTop = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lbl2_1_SelectedCount = New DI5_LabelPanel.DI5_LabelPanel
        Me.btn2_1_RemoveHighlighted = New System.Windows.Forms.PictureBox
        Me.btn2_1_RemoveAll = New System.Windows.Forms.PictureBox
        Me.Splitter4 = New GaltaRio.UserInterface.Desktop.RTLSplitter
        Me.pnl2_1_Available = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lv2_1_Available = New GaltaRio.UserInterface.Desktop.RTLListView
        Me.pnl2_1_SubgrpAvlTop = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lbl2_1_AvailableCount = New DI5_LabelPanel.DI5_LabelPanel
        Me.btn2_1_SelectHighlighted = New System.Windows.Forms.PictureBox
        Me.btn2_1_SelectAll = New System.Windows.Forms.PictureBox
        Me.pnl2_4 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnl2_3 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnl4_1 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnl4_1_Selected = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lv4_1_Selected = New GaltaRio.UserInterface.Desktop.RTLListView
        Me.pnl4_1_SubgrpSelTop = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lbl4_1_SelectedCount = New DI5_LabelPanel.DI5_LabelPanel
        Me.btn4_1_RemoveHighlighted = New System.Windows.Forms.PictureBox
        Me.btn4_1_RemoveAll = New System.Windows.Forms.PictureBox
        Me.Splitter6 = New GaltaRio.UserInterface.Desktop.RTLSplitter
        Me.pnl4_1_Available = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lv4_1_Available = New GaltaRio.UserInterface.Desktop.RTLListView
        Me.pnl4_1_SubgrpAvlTop = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lbl4_1_AvailableCount = New DI5_LabelPanel.DI5_LabelPanel
        Me.btn4_1_SelectHighlighted = New System.Windows.Forms.PictureBox
        Me.btn4_1_SelectAll = New System.Windows.Forms.PictureBox
        Me.pnl5 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnl5_2 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.txt5_2_Unit = New System.Windows.Forms.TextBox
        Me.dg5_2_Conversion = New System.Windows.Forms.DataGrid
        Me.lbl5_2_TargetUnit = New System.Windows.Forms.Label
        Me.pnl5_3 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.tv5_3_IC = New GaltaRio.UserInterface.Desktop.RTLTreeView
        Me.cbo5_3_IC = New System.Windows.Forms.ComboBox
        Me.nud5_3_Decimals = New System.Windows.Forms.NumericUpDown
        Me.txt5_3_Unit = New System.Windows.Forms.TextBox
        Me.cbo5_3_Indicator = New System.Windows.Forms.ComboBox
        Me.cbo5_3_Subgroup = New System.Windows.Forms.ComboBox
        Me.lbl5_3_IC = New System.Windows.Forms.Label
        Me.lbl5_3_Indicator = New System.Windows.Forms.Label
        Me.lbl5_3_Unit = New System.Windows.Forms.Label
        Me.lbl5_3_Subgroup = New System.Windows.Forms.Label
        Me.lbl5_3_Decimals = New System.Windows.Forms.Label
        Me.pnl5_5 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnl5_4 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnl5_1 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnl5_1_Selected = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lv5_1_Selected = New GaltaRio.UserInterface.Desktop.RTLListView
        Me.pnl5_1_SubgrpSelTop = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lbl5_1_SelectedCount = New DI5_LabelPanel.DI5_LabelPanel
        Me.btn5_1_RemoveHighlighted = New System.Windows.Forms.PictureBox
        Me.btn5_1_RemoveAll = New System.Windows.Forms.PictureBox
        Me.Splitter5 = New GaltaRio.UserInterface.Desktop.RTLSplitter
        Me.pnl5_1_Available = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lv5_1_Available = New GaltaRio.UserInterface.Desktop.RTLListView
        Me.pnl5_1_SubgrpAvlTop = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lbl5_1_AvailableCount = New DI5_LabelPanel.DI5_LabelPanel
        Me.btn5_1_SelectHighlighted = New System.Windows.Forms.PictureBox
        Me.btn5_1_SelectAll = New System.Windows.Forms.PictureBox
        Me.pnl6 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnl6_2 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.tv6_2_IC = New GaltaRio.UserInterface.Desktop.RTLTreeView
        Me.cbo6_2_IC = New System.Windows.Forms.ComboBox
        Me.nud6_2_Decimals = New System.Windows.Forms.NumericUpDown
        Me.txt6_2_Unit = New System.Windows.Forms.TextBox
        Me.cbo6_2_Indicator = New System.Windows.Forms.ComboBox
        Me.cbo6_2_Subgroup = New System.Windows.Forms.ComboBox
        Me.lbl6_2_IC = New System.Windows.Forms.Label
        Me.lbl6_2_Indicator = New System.Windows.Forms.Label
        Me.lbl6_2_Unit = New System.Windows.Forms.Label
        Me.lbl6_2_Subgroup = New System.Windows.Forms.Label
        Me.lbl6_2_Decimals = New System.Windows.Forms.Label
        Me.pnl6_1 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lv6_1_Available = New GaltaRio.UserInterface.Desktop.RTLListView
        Me.fra6_1_Formula = New System.Windows.Forms.GroupBox
        Me.txt6_1_FullFormula = New System.Windows.Forms.TextBox
        Me.tb6_1_Operator = New GaltaRio.UserInterface.Desktop.RTLToolBar
        Me.tbbAdd = New System.Windows.Forms.ToolBarButton
        Me.tbbSub = New System.Windows.Forms.ToolBarButton
        Me.tbbMul = New System.Windows.Forms.ToolBarButton
        Me.tbbDiv = New System.Windows.Forms.ToolBarButton
        Me.tbbStartBracket = New System.Windows.Forms.ToolBarButton
        Me.tbbCloseBracket = New System.Windows.Forms.ToolBarButton
        Me.tbbClear = New System.Windows.Forms.ToolBarButton
        Me.il6_Formula = New System.Windows.Forms.ImageList(Me.components)
        Me.txt6_1_Formula = New System.Windows.Forms.TextBox
        Me.pnl6_1_SubgrpAvlTop = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lbl6_1_AvailableCount = New DI5_LabelPanel.DI5_LabelPanel
        Me.pnl6_4 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnl6_3 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnl4 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnl4_2 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lv4_2_Level = New GaltaRio.UserInterface.Desktop.RTLListView
        Me.pnl4_4 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnl4_3 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnlTop = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lblNumDen = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.pnlBottomNavigation.SuspendLayout()
        Me.pnl3.SuspendLayout()
        Me.pnl3_3.SuspendLayout()
        CType(Me.nud3_3_Decimals, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nud3_3_Min, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nud3_3_Max, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl3_1.SuspendLayout()
        Me.pnl3_1_Selected.SuspendLayout()
        Me.pnl3_1_SubgrpSelTop.SuspendLayout()
        CType(Me.btn3_1_RemoveHighlighted, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btn3_1_RemoveAll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl3_1_Available.SuspendLayout()
        Me.pnl3_1_SubgrpAvlTop.SuspendLayout()
        CType(Me.btn3_1_SelectHighlighted, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btn3_1_SelectAll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl3_2.SuspendLayout()
        CType(Me.dg3_2_Weight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl1.SuspendLayout()
        Me.pnl1_3.SuspendLayout()
        CType(Me.nud1_3_Decimals, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl1_1.SuspendLayout()
        Me.pnl1_1_Selected.SuspendLayout()
        Me.pnl1_1_SubgrpSelTop.SuspendLayout()
        CType(Me.btn1_1_RemoveHighlighted, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btn1_1_RemoveAll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl1_1_Available.SuspendLayout()
        Me.pnl1_1_SubgrpAvlTop.SuspendLayout()
        CType(Me.btn1_1_SelectHighlighted, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btn1_1_SelectAll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl1_2.SuspendLayout()
        Me.pnl1_2_Selected.SuspendLayout()
        Me.pnl1_2_SubgrpSelTop.SuspendLayout()
        CType(Me.btn1_2_RemoveHighlighted, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btn1_2_RemoveAll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl1_2_Available.SuspendLayout()
        Me.pnl1_2_SubgrpAvlTop.SuspendLayout()
        CType(Me.btn1_2_SelectHighlighted, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btn1_2_SelectAll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl2.SuspendLayout()
        Me.pnl2_2.SuspendLayout()
        CType(Me.nud2_2_Decimals, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl2_1.SuspendLayout()
        Me.pnl2_1_Selected.SuspendLayout()
        Me.pnl2_1_SubgrpSelTop.SuspendLayout()
        CType(Me.btn2_1_RemoveHighlighted, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btn2_1_RemoveAll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl2_1_Available.SuspendLayout()
        Me.pnl2_1_SubgrpAvlTop.SuspendLayout()
        CType(Me.btn2_1_SelectHighlighted, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btn2_1_SelectAll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl4_1.SuspendLayout()
        Me.pnl4_1_Selected.SuspendLayout()
        Me.pnl4_1_SubgrpSelTop.SuspendLayout()
        CType(Me.btn4_1_RemoveHighlighted, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btn4_1_RemoveAll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl4_1_Available.SuspendLayout()
        Me.pnl4_1_SubgrpAvlTop.SuspendLayout()
        CType(Me.btn4_1_SelectHighlighted, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btn4_1_SelectAll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl5.SuspendLayout()
        Me.pnl5_2.SuspendLayout()
        CType(Me.dg5_2_Conversion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl5_3.SuspendLayout()
        CType(Me.nud5_3_Decimals, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl5_1.SuspendLayout()
        Me.pnl5_1_Selected.SuspendLayout()
        Me.pnl5_1_SubgrpSelTop.SuspendLayout()
        CType(Me.btn5_1_RemoveHighlighted, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btn5_1_RemoveAll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl5_1_Available.SuspendLayout()
        Me.pnl5_1_SubgrpAvlTop.SuspendLayout()
        CType(Me.btn5_1_SelectHighlighted, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btn5_1_SelectAll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl6.SuspendLayout()
        Me.pnl6_2.SuspendLayout()
        CType(Me.nud6_2_Decimals, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl6_1.SuspendLayout()
        Me.fra6_1_Formula.SuspendLayout()
        Me.pnl6_1_SubgrpAvlTop.SuspendLayout()
        Me.pnl4.SuspendLayout()
        Me.pnl4_2.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblWizardType
        '
        Me.lblWizardType.AutoSize = True
        Me.lblWizardType.Location = New System.Drawing.Point(4, 15)
        Me.lblWizardType.Name = "lblWizardType"
        Me.lblWizardType.Size = New System.Drawing.Size(85, 13)
        Me.lblWizardType.TabIndex = 0
        Me.lblWizardType.Text = "Composite Index"
        '
        'pnlBottomNavigation
        '
        Me.pnlBottomNavigation.Controls.Add(Me.DI5_NavBar)
        Me.pnlBottomNavigation.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottomNavigation.Location = New System.Drawing.Point(0, 486)
        Me.pnlBottomNavigation.Name = "pnlBottomNavigation"
        Me.pnlBottomNavigation.Size = New System.Drawing.Size(740, 40)
        Me.pnlBottomNavigation.TabIndex = 7
        '
        'DI5_NavBar
        '
        Me.DI5_NavBar.diprop_BackText = "Back"
        Me.DI5_NavBar.diprop_ButtonWidthMin = 64
        Me.DI5_NavBar.diprop_CancelText = "Cancel"
        Me.DI5_NavBar.diprop_FinishText = "Finish"
        Me.DI5_NavBar.diprop_GotoText = "Goto"
        Me.DI5_NavBar.diprop_NextText = "Next"
        Me.DI5_NavBar.diprop_RTL = False
        Me.DI5_NavBar.diprop_SelectedItem = Nothing
        Me.DI5_NavBar.diprop_SetForms = Nothing
        Me.DI5_NavBar.diprop_ShowtoolTip = True
        Me.DI5_NavBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_NavBar.Location = New System.Drawing.Point(0, 0)
        Me.DI5_NavBar.Name = "DI5_NavBar"
        Me.DI5_NavBar.Size = New System.Drawing.Size(740, 40)
        Me.DI5_NavBar.TabIndex = 0
        '
        'pnl3
        '
        Me.pnl3.Controls.Add(Me.pnl3_3)
        Me.pnl3.Controls.Add(Me.pnl3_1)
        Me.pnl3.Controls.Add(Me.pnl3_5)
        Me.pnl3.Controls.Add(Me.pnl3_4)
        Me.pnl3.Controls.Add(Me.pnl3_2)
        Me.pnl3.Location = New System.Drawing.Point(252, 168)
        Me.pnl3.Name = "pnl3"
        Me.pnl3.Size = New System.Drawing.Size(112, 28)
        Me.pnl3.TabIndex = 8
        Me.pnl3.Visible = False
        '
        'pnl3_3
        '
        Me.pnl3_3.Controls.Add(Me.tv3_3_IC)
        Me.pnl3_3.Controls.Add(Me.cbo3_3_IC)
        Me.pnl3_3.Controls.Add(Me.nud3_3_Decimals)
        Me.pnl3_3.Controls.Add(Me.txt3_3_Unit)
        Me.pnl3_3.Controls.Add(Me.cbo3_3_Indicator)
        Me.pnl3_3.Controls.Add(Me.cbo3_3_Subgroup)
        Me.pnl3_3.Controls.Add(Me.nud3_3_Min)
        Me.pnl3_3.Controls.Add(Me.nud3_3_Max)
        Me.pnl3_3.Controls.Add(Me.lbl3_3_IC)
        Me.pnl3_3.Controls.Add(Me.lbl3_3_Indicator)
        Me.pnl3_3.Controls.Add(Me.lbl3_3_Unit)
        Me.pnl3_3.Controls.Add(Me.lbl3_3_Subgroup)
        Me.pnl3_3.Controls.Add(Me.lbl3_3_Decimals)
        Me.pnl3_3.Controls.Add(Me.lbl3_3_Min)
        Me.pnl3_3.Controls.Add(Me.lbl3_3_Max)
        Me.pnl3_3.Location = New System.Drawing.Point(28, 124)
        Me.pnl3_3.Name = "pnl3_3"
        Me.pnl3_3.Size = New System.Drawing.Size(156, 36)
        Me.pnl3_3.TabIndex = 0
        '
        'tv3_3_IC
        '
        Me.tv3_3_IC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tv3_3_IC.HideSelection = False
        Me.tv3_3_IC.Location = New System.Drawing.Point(13, 47)
        Me.tv3_3_IC.Name = "tv3_3_IC"
        Me.tv3_3_IC.Size = New System.Drawing.Size(132, 114)
        Me.tv3_3_IC.TabIndex = 2
        '
        'cbo3_3_IC
        '
        Me.cbo3_3_IC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo3_3_IC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo3_3_IC.Location = New System.Drawing.Point(13, 24)
        Me.cbo3_3_IC.Name = "cbo3_3_IC"
        Me.cbo3_3_IC.Size = New System.Drawing.Size(132, 21)
        Me.cbo3_3_IC.TabIndex = 1
        '
        'nud3_3_Decimals
        '
        Me.nud3_3_Decimals.Location = New System.Drawing.Point(13, 324)
        Me.nud3_3_Decimals.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nud3_3_Decimals.Name = "nud3_3_Decimals"
        Me.nud3_3_Decimals.Size = New System.Drawing.Size(48, 20)
        Me.nud3_3_Decimals.TabIndex = 6
        Me.nud3_3_Decimals.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt3_3_Unit
        '
        Me.txt3_3_Unit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt3_3_Unit.Location = New System.Drawing.Point(13, 235)
        Me.txt3_3_Unit.Name = "txt3_3_Unit"
        Me.txt3_3_Unit.Size = New System.Drawing.Size(132, 20)
        Me.txt3_3_Unit.TabIndex = 4
        '
        'cbo3_3_Indicator
        '
        Me.cbo3_3_Indicator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo3_3_Indicator.Location = New System.Drawing.Point(13, 189)
        Me.cbo3_3_Indicator.Name = "cbo3_3_Indicator"
        Me.cbo3_3_Indicator.Size = New System.Drawing.Size(132, 21)
        Me.cbo3_3_Indicator.TabIndex = 3
        '
        'cbo3_3_Subgroup
        '
        Me.cbo3_3_Subgroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo3_3_Subgroup.Location = New System.Drawing.Point(13, 278)
        Me.cbo3_3_Subgroup.Name = "cbo3_3_Subgroup"
        Me.cbo3_3_Subgroup.Size = New System.Drawing.Size(132, 21)
        Me.cbo3_3_Subgroup.TabIndex = 5
        '
        'nud3_3_Min
        '
        Me.nud3_3_Min.Location = New System.Drawing.Point(13, 370)
        Me.nud3_3_Min.Name = "nud3_3_Min"
        Me.nud3_3_Min.Size = New System.Drawing.Size(48, 20)
        Me.nud3_3_Min.TabIndex = 7
        Me.nud3_3_Min.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'nud3_3_Max
        '
        Me.nud3_3_Max.Location = New System.Drawing.Point(159, 370)
        Me.nud3_3_Max.Name = "nud3_3_Max"
        Me.nud3_3_Max.Size = New System.Drawing.Size(48, 20)
        Me.nud3_3_Max.TabIndex = 8
        Me.nud3_3_Max.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl3_3_IC
        '
        Me.lbl3_3_IC.AutoSize = True
        Me.lbl3_3_IC.Location = New System.Drawing.Point(13, 8)
        Me.lbl3_3_IC.Name = "lbl3_3_IC"
        Me.lbl3_3_IC.Size = New System.Drawing.Size(112, 13)
        Me.lbl3_3_IC.TabIndex = 5
        Me.lbl3_3_IC.Text = "Indicator Classification"
        '
        'lbl3_3_Indicator
        '
        Me.lbl3_3_Indicator.AutoSize = True
        Me.lbl3_3_Indicator.Location = New System.Drawing.Point(13, 173)
        Me.lbl3_3_Indicator.Name = "lbl3_3_Indicator"
        Me.lbl3_3_Indicator.Size = New System.Drawing.Size(48, 13)
        Me.lbl3_3_Indicator.TabIndex = 0
        Me.lbl3_3_Indicator.Text = "Indicator"
        '
        'lbl3_3_Unit
        '
        Me.lbl3_3_Unit.AutoSize = True
        Me.lbl3_3_Unit.Location = New System.Drawing.Point(13, 219)
        Me.lbl3_3_Unit.Name = "lbl3_3_Unit"
        Me.lbl3_3_Unit.Size = New System.Drawing.Size(26, 13)
        Me.lbl3_3_Unit.TabIndex = 0
        Me.lbl3_3_Unit.Text = "Unit"
        '
        'lbl3_3_Subgroup
        '
        Me.lbl3_3_Subgroup.AutoSize = True
        Me.lbl3_3_Subgroup.Location = New System.Drawing.Point(13, 262)
        Me.lbl3_3_Subgroup.Name = "lbl3_3_Subgroup"
        Me.lbl3_3_Subgroup.Size = New System.Drawing.Size(53, 13)
        Me.lbl3_3_Subgroup.TabIndex = 0
        Me.lbl3_3_Subgroup.Text = "Subgroup"
        '
        'lbl3_3_Decimals
        '
        Me.lbl3_3_Decimals.AutoSize = True
        Me.lbl3_3_Decimals.Location = New System.Drawing.Point(13, 308)
        Me.lbl3_3_Decimals.Name = "lbl3_3_Decimals"
        Me.lbl3_3_Decimals.Size = New System.Drawing.Size(50, 13)
        Me.lbl3_3_Decimals.TabIndex = 0
        Me.lbl3_3_Decimals.Text = "Decimals"
        '
        'lbl3_3_Min
        '
        Me.lbl3_3_Min.AutoSize = True
        Me.lbl3_3_Min.Location = New System.Drawing.Point(13, 354)
        Me.lbl3_3_Min.Name = "lbl3_3_Min"
        Me.lbl3_3_Min.Size = New System.Drawing.Size(24, 13)
        Me.lbl3_3_Min.TabIndex = 0
        Me.lbl3_3_Min.Text = "Min"
        '
        'lbl3_3_Max
        '
        Me.lbl3_3_Max.AutoSize = True
        Me.lbl3_3_Max.Location = New System.Drawing.Point(163, 354)
        Me.lbl3_3_Max.Name = "lbl3_3_Max"
        Me.lbl3_3_Max.Size = New System.Drawing.Size(27, 13)
        Me.lbl3_3_Max.TabIndex = 0
        Me.lbl3_3_Max.Text = "Max"
        '
        'pnl3_1
        '
        Me.pnl3_1.Controls.Add(Me.pnl3_1_Selected)
        Me.pnl3_1.Controls.Add(Me.Splitter1)
        Me.pnl3_1.Controls.Add(Me.pnl3_1_Available)
        Me.pnl3_1.Location = New System.Drawing.Point(12, 12)
        Me.pnl3_1.Name = "pnl3_1"
        Me.pnl3_1.Size = New System.Drawing.Size(152, 43)
        Me.pnl3_1.TabIndex = 0
        '
        'pnl3_1_Selected
        '
        Me.pnl3_1_Selected.Controls.Add(Me.lv3_1_Selected)
        Me.pnl3_1_Selected.Controls.Add(Me.pnl3_1_SubgrpSelTop)
        Me.pnl3_1_Selected.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnl3_1_Selected.Location = New System.Drawing.Point(232, 0)
        Me.pnl3_1_Selected.Name = "pnl3_1_Selected"
        Me.pnl3_1_Selected.Size = New System.Drawing.Size(208, 43)
        Me.pnl3_1_Selected.TabIndex = 2
        '
        'lv3_1_Selected
        '
        Me.lv3_1_Selected.AllowDrop = True
        Me.lv3_1_Selected.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv3_1_Selected.Location = New System.Drawing.Point(0, 27)
        Me.lv3_1_Selected.Name = "lv3_1_Selected"
        Me.lv3_1_Selected.Size = New System.Drawing.Size(208, 16)
        Me.lv3_1_Selected.TabIndex = 6
        Me.lv3_1_Selected.UseCompatibleStateImageBehavior = False
        '
        'pnl3_1_SubgrpSelTop
        '
        Me.pnl3_1_SubgrpSelTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnl3_1_SubgrpSelTop.Controls.Add(Me.lbl3_1_SelectedCount)
        Me.pnl3_1_SubgrpSelTop.Controls.Add(Me.btn3_1_RemoveHighlighted)
        Me.pnl3_1_SubgrpSelTop.Controls.Add(Me.btn3_1_RemoveAll)
        Me.pnl3_1_SubgrpSelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl3_1_SubgrpSelTop.Location = New System.Drawing.Point(0, 0)
        Me.pnl3_1_SubgrpSelTop.Name = "pnl3_1_SubgrpSelTop"
        Me.pnl3_1_SubgrpSelTop.Padding = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.pnl3_1_SubgrpSelTop.Size = New System.Drawing.Size(208, 27)
        Me.pnl3_1_SubgrpSelTop.TabIndex = 5
        '
        'lbl3_1_SelectedCount
        '
        Me.lbl3_1_SelectedCount.Location = New System.Drawing.Point(6, 4)
        Me.lbl3_1_SelectedCount.Name = "lbl3_1_SelectedCount"
        Me.lbl3_1_SelectedCount.Size = New System.Drawing.Size(129, 19)
        Me.lbl3_1_SelectedCount.TabIndex = 52
        '
        'btn3_1_RemoveHighlighted
        '
        Me.btn3_1_RemoveHighlighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn3_1_RemoveHighlighted.BackColor = System.Drawing.Color.Transparent
        Me.btn3_1_RemoveHighlighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn3_1_RemoveHighlighted.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn3_1_RemoveHighlighted.Image = CType(resources.GetObject("btn3_1_RemoveHighlighted.Image"), System.Drawing.Image)
        Me.btn3_1_RemoveHighlighted.Location = New System.Drawing.Point(157, 5)
        Me.btn3_1_RemoveHighlighted.Name = "btn3_1_RemoveHighlighted"
        Me.btn3_1_RemoveHighlighted.Size = New System.Drawing.Size(20, 20)
        Me.btn3_1_RemoveHighlighted.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btn3_1_RemoveHighlighted.TabIndex = 40
        Me.btn3_1_RemoveHighlighted.TabStop = False
        '
        'btn3_1_RemoveAll
        '
        Me.btn3_1_RemoveAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn3_1_RemoveAll.BackColor = System.Drawing.Color.Transparent
        Me.btn3_1_RemoveAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn3_1_RemoveAll.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn3_1_RemoveAll.Image = CType(resources.GetObject("btn3_1_RemoveAll.Image"), System.Drawing.Image)
        Me.btn3_1_RemoveAll.Location = New System.Drawing.Point(184, 5)
        Me.btn3_1_RemoveAll.Name = "btn3_1_RemoveAll"
        Me.btn3_1_RemoveAll.Size = New System.Drawing.Size(20, 20)
        Me.btn3_1_RemoveAll.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btn3_1_RemoveAll.TabIndex = 39
        Me.btn3_1_RemoveAll.TabStop = False
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(228, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 43)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'pnl3_1_Available
        '
        Me.pnl3_1_Available.Controls.Add(Me.lv3_1_Available)
        Me.pnl3_1_Available.Controls.Add(Me.pnl3_1_SubgrpAvlTop)
        Me.pnl3_1_Available.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnl3_1_Available.Location = New System.Drawing.Point(0, 0)
        Me.pnl3_1_Available.Name = "pnl3_1_Available"
        Me.pnl3_1_Available.Size = New System.Drawing.Size(228, 43)
        Me.pnl3_1_Available.TabIndex = 0
        '
        'lv3_1_Available
        '
        Me.lv3_1_Available.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv3_1_Available.FullRowSelect = True
        Me.lv3_1_Available.Location = New System.Drawing.Point(0, 27)
        Me.lv3_1_Available.Name = "lv3_1_Available"
        Me.lv3_1_Available.Size = New System.Drawing.Size(228, 16)
        Me.lv3_1_Available.TabIndex = 4
        Me.lv3_1_Available.UseCompatibleStateImageBehavior = False
        '
        'pnl3_1_SubgrpAvlTop
        '
        Me.pnl3_1_SubgrpAvlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnl3_1_SubgrpAvlTop.Controls.Add(Me.chk3_1_SubGroup)
        Me.pnl3_1_SubgrpAvlTop.Controls.Add(Me.lbl3_1_AvailableCount)
        Me.pnl3_1_SubgrpAvlTop.Controls.Add(Me.btn3_1_SelectHighlighted)
        Me.pnl3_1_SubgrpAvlTop.Controls.Add(Me.btn3_1_SelectAll)
        Me.pnl3_1_SubgrpAvlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl3_1_SubgrpAvlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnl3_1_SubgrpAvlTop.Name = "pnl3_1_SubgrpAvlTop"
        Me.pnl3_1_SubgrpAvlTop.Padding = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.pnl3_1_SubgrpAvlTop.Size = New System.Drawing.Size(228, 27)
        Me.pnl3_1_SubgrpAvlTop.TabIndex = 3
        '
        'chk3_1_SubGroup
        '
        Me.chk3_1_SubGroup.Location = New System.Drawing.Point(144, 3)
        Me.chk3_1_SubGroup.Name = "chk3_1_SubGroup"
        Me.chk3_1_SubGroup.Size = New System.Drawing.Size(136, 20)
        Me.chk3_1_SubGroup.TabIndex = 44
        Me.chk3_1_SubGroup.Text = "Show SubGroup"
        '
        'lbl3_1_AvailableCount
        '
        Me.lbl3_1_AvailableCount.Location = New System.Drawing.Point(6, 4)
        Me.lbl3_1_AvailableCount.Name = "lbl3_1_AvailableCount"
        Me.lbl3_1_AvailableCount.Size = New System.Drawing.Size(129, 19)
        Me.lbl3_1_AvailableCount.TabIndex = 43
        '
        'btn3_1_SelectHighlighted
        '
        Me.btn3_1_SelectHighlighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn3_1_SelectHighlighted.BackColor = System.Drawing.Color.Transparent
        Me.btn3_1_SelectHighlighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn3_1_SelectHighlighted.Image = CType(resources.GetObject("btn3_1_SelectHighlighted.Image"), System.Drawing.Image)
        Me.btn3_1_SelectHighlighted.Location = New System.Drawing.Point(178, 5)
        Me.btn3_1_SelectHighlighted.Name = "btn3_1_SelectHighlighted"
        Me.btn3_1_SelectHighlighted.Size = New System.Drawing.Size(20, 20)
        Me.btn3_1_SelectHighlighted.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btn3_1_SelectHighlighted.TabIndex = 41
        Me.btn3_1_SelectHighlighted.TabStop = False
        '
        'btn3_1_SelectAll
        '
        Me.btn3_1_SelectAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn3_1_SelectAll.BackColor = System.Drawing.Color.Transparent
        Me.btn3_1_SelectAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn3_1_SelectAll.Image = CType(resources.GetObject("btn3_1_SelectAll.Image"), System.Drawing.Image)
        Me.btn3_1_SelectAll.Location = New System.Drawing.Point(203, 5)
        Me.btn3_1_SelectAll.Name = "btn3_1_SelectAll"
        Me.btn3_1_SelectAll.Size = New System.Drawing.Size(20, 20)
        Me.btn3_1_SelectAll.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btn3_1_SelectAll.TabIndex = 40
        Me.btn3_1_SelectAll.TabStop = False
        '
        'pnl3_5
        '
        Me.pnl3_5.Location = New System.Drawing.Point(212, 68)
        Me.pnl3_5.Name = "pnl3_5"
        Me.pnl3_5.Size = New System.Drawing.Size(172, 36)
        Me.pnl3_5.TabIndex = 0
        '
        'pnl3_4
        '
        Me.pnl3_4.Location = New System.Drawing.Point(212, 16)
        Me.pnl3_4.Name = "pnl3_4"
        Me.pnl3_4.Size = New System.Drawing.Size(172, 36)
        Me.pnl3_4.TabIndex = 0
        '
        'pnl3_2
        '
        Me.pnl3_2.Controls.Add(Me.dg3_2_Weight)
        Me.pnl3_2.Location = New System.Drawing.Point(12, 68)
        Me.pnl3_2.Name = "pnl3_2"
        Me.pnl3_2.Size = New System.Drawing.Size(162, 41)
        Me.pnl3_2.TabIndex = 0
        '
        'dg3_2_Weight
        '
        Me.dg3_2_Weight.DataMember = ""
        Me.dg3_2_Weight.Dock = System.Windows.Forms.DockStyle.Left
        Me.dg3_2_Weight.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dg3_2_Weight.Location = New System.Drawing.Point(0, 0)
        Me.dg3_2_Weight.Name = "dg3_2_Weight"
        Me.dg3_2_Weight.Size = New System.Drawing.Size(152, 41)
        Me.dg3_2_Weight.TabIndex = 0
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.pnl1_3)
        Me.pnl1.Controls.Add(Me.pnl1_1)
        Me.pnl1.Controls.Add(Me.pnl1_5)
        Me.pnl1.Controls.Add(Me.pnl1_4)
        Me.pnl1.Controls.Add(Me.pnl1_2)
        Me.pnl1.Location = New System.Drawing.Point(16, 160)
        Me.pnl1.Name = "pnl1"
        Me.pnl1.Size = New System.Drawing.Size(84, 44)
        Me.pnl1.TabIndex = 9
        Me.pnl1.Visible = False
        '
        'pnl1_3
        '
        Me.pnl1_3.Controls.Add(Me.tv1_3_IC)
        Me.pnl1_3.Controls.Add(Me.cbo1_3_IC)
        Me.pnl1_3.Controls.Add(Me.nud1_3_Decimals)
        Me.pnl1_3.Controls.Add(Me.txt1_3_Unit)
        Me.pnl1_3.Controls.Add(Me.cbo1_3_Indicator)
        Me.pnl1_3.Controls.Add(Me.cbo1_3_Subgroup)
        Me.pnl1_3.Controls.Add(Me.lbl1_3_IC)
        Me.pnl1_3.Controls.Add(Me.lbl1_3_Indicator)
        Me.pnl1_3.Controls.Add(Me.lbl1_3_Unit)
        Me.pnl1_3.Controls.Add(Me.lbl1_3_Subgroup)
        Me.pnl1_3.Controls.Add(Me.lbl1_3_Decimals)
        Me.pnl1_3.Location = New System.Drawing.Point(24, 128)
        Me.pnl1_3.Name = "pnl1_3"
        Me.pnl1_3.Size = New System.Drawing.Size(376, 176)
        Me.pnl1_3.TabIndex = 2
        '
        'tv1_3_IC
        '
        Me.tv1_3_IC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tv1_3_IC.HideSelection = False
        Me.tv1_3_IC.Location = New System.Drawing.Point(13, 47)
        Me.tv1_3_IC.Name = "tv1_3_IC"
        Me.tv1_3_IC.Size = New System.Drawing.Size(351, 114)
        Me.tv1_3_IC.TabIndex = 2
        '
        'cbo1_3_IC
        '
        Me.cbo1_3_IC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo1_3_IC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo1_3_IC.Location = New System.Drawing.Point(13, 24)
        Me.cbo1_3_IC.Name = "cbo1_3_IC"
        Me.cbo1_3_IC.Size = New System.Drawing.Size(352, 21)
        Me.cbo1_3_IC.TabIndex = 1
        '
        'nud1_3_Decimals
        '
        Me.nud1_3_Decimals.Location = New System.Drawing.Point(13, 324)
        Me.nud1_3_Decimals.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nud1_3_Decimals.Name = "nud1_3_Decimals"
        Me.nud1_3_Decimals.Size = New System.Drawing.Size(48, 20)
        Me.nud1_3_Decimals.TabIndex = 6
        Me.nud1_3_Decimals.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt1_3_Unit
        '
        Me.txt1_3_Unit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt1_3_Unit.Location = New System.Drawing.Point(13, 235)
        Me.txt1_3_Unit.Name = "txt1_3_Unit"
        Me.txt1_3_Unit.Size = New System.Drawing.Size(352, 20)
        Me.txt1_3_Unit.TabIndex = 4
        '
        'cbo1_3_Indicator
        '
        Me.cbo1_3_Indicator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo1_3_Indicator.Location = New System.Drawing.Point(13, 189)
        Me.cbo1_3_Indicator.Name = "cbo1_3_Indicator"
        Me.cbo1_3_Indicator.Size = New System.Drawing.Size(352, 21)
        Me.cbo1_3_Indicator.TabIndex = 3
        '
        'cbo1_3_Subgroup
        '
        Me.cbo1_3_Subgroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo1_3_Subgroup.Location = New System.Drawing.Point(13, 278)
        Me.cbo1_3_Subgroup.Name = "cbo1_3_Subgroup"
        Me.cbo1_3_Subgroup.Size = New System.Drawing.Size(352, 21)
        Me.cbo1_3_Subgroup.TabIndex = 5
        '
        'lbl1_3_IC
        '
        Me.lbl1_3_IC.AutoSize = True
        Me.lbl1_3_IC.Location = New System.Drawing.Point(13, 8)
        Me.lbl1_3_IC.Name = "lbl1_3_IC"
        Me.lbl1_3_IC.Size = New System.Drawing.Size(112, 13)
        Me.lbl1_3_IC.TabIndex = 8
        Me.lbl1_3_IC.Text = "Indicator Classification"
        '
        'lbl1_3_Indicator
        '
        Me.lbl1_3_Indicator.AutoSize = True
        Me.lbl1_3_Indicator.Location = New System.Drawing.Point(13, 173)
        Me.lbl1_3_Indicator.Name = "lbl1_3_Indicator"
        Me.lbl1_3_Indicator.Size = New System.Drawing.Size(48, 13)
        Me.lbl1_3_Indicator.TabIndex = 0
        Me.lbl1_3_Indicator.Text = "Indicator"
        '
        'lbl1_3_Unit
        '
        Me.lbl1_3_Unit.AutoSize = True
        Me.lbl1_3_Unit.Location = New System.Drawing.Point(13, 219)
        Me.lbl1_3_Unit.Name = "lbl1_3_Unit"
        Me.lbl1_3_Unit.Size = New System.Drawing.Size(26, 13)
        Me.lbl1_3_Unit.TabIndex = 0
        Me.lbl1_3_Unit.Text = "Unit"
        '
        'lbl1_3_Subgroup
        '
        Me.lbl1_3_Subgroup.AutoSize = True
        Me.lbl1_3_Subgroup.Location = New System.Drawing.Point(13, 262)
        Me.lbl1_3_Subgroup.Name = "lbl1_3_Subgroup"
        Me.lbl1_3_Subgroup.Size = New System.Drawing.Size(53, 13)
        Me.lbl1_3_Subgroup.TabIndex = 0
        Me.lbl1_3_Subgroup.Text = "Subgroup"
        '
        'lbl1_3_Decimals
        '
        Me.lbl1_3_Decimals.AutoSize = True
        Me.lbl1_3_Decimals.Location = New System.Drawing.Point(13, 308)
        Me.lbl1_3_Decimals.Name = "lbl1_3_Decimals"
        Me.lbl1_3_Decimals.Size = New System.Drawing.Size(50, 13)
        Me.lbl1_3_Decimals.TabIndex = 0
        Me.lbl1_3_Decimals.Text = "Decimals"
        '
        'pnl1_1
        '
        Me.pnl1_1.Controls.Add(Me.pnl1_1_Selected)
        Me.pnl1_1.Controls.Add(Me.Splitter2)
        Me.pnl1_1.Controls.Add(Me.pnl1_1_Available)
        Me.pnl1_1.Location = New System.Drawing.Point(7, 10)
        Me.pnl1_1.Name = "pnl1_1"
        Me.pnl1_1.Size = New System.Drawing.Size(161, 30)
        Me.pnl1_1.TabIndex = 1
        '
        'pnl1_1_Selected
        '
        Me.pnl1_1_Selected.Controls.Add(Me.lv1_1_Selected)
        Me.pnl1_1_Selected.Controls.Add(Me.pnl1_1_SubgrpSelTop)
        Me.pnl1_1_Selected.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnl1_1_Selected.Location = New System.Drawing.Point(220, 0)
        Me.pnl1_1_Selected.Name = "pnl1_1_Selected"
        Me.pnl1_1_Selected.Size = New System.Drawing.Size(200, 30)
        Me.pnl1_1_Selected.TabIndex = 2
        '
        'lv1_1_Selected
        '
        Me.lv1_1_Selected.AllowDrop = True
        Me.lv1_1_Selected.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv1_1_Selected.Location = New System.Drawing.Point(0, 27)
        Me.lv1_1_Selected.Name = "lv1_1_Selected"
        Me.lv1_1_Selected.Size = New System.Drawing.Size(200, 3)
        Me.lv1_1_Selected.TabIndex = 6
        Me.lv1_1_Selected.UseCompatibleStateImageBehavior = False
        '
        'pnl1_1_SubgrpSelTop
        '
        Me.pnl1_1_SubgrpSelTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnl1_1_SubgrpSelTop.Controls.Add(Me.lbl1_1_SelectedCount)
        Me.pnl1_1_SubgrpSelTop.Controls.Add(Me.btn1_1_RemoveHighlighted)
        Me.pnl1_1_SubgrpSelTop.Controls.Add(Me.btn1_1_RemoveAll)
        Me.pnl1_1_SubgrpSelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl1_1_SubgrpSelTop.Location = New System.Drawing.Point(0, 0)
        Me.pnl1_1_SubgrpSelTop.Name = "pnl1_1_SubgrpSelTop"
        Me.pnl1_1_SubgrpSelTop.Padding = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.pnl1_1_SubgrpSelTop.Size = New System.Drawing.Size(200, 27)
        Me.pnl1_1_SubgrpSelTop.TabIndex = 5
        '
        'lbl1_1_SelectedCount
        '
        Me.lbl1_1_SelectedCount.Location = New System.Drawing.Point(6, 4)
        Me.lbl1_1_SelectedCount.Name = "lbl1_1_SelectedCount"
        Me.lbl1_1_SelectedCount.Size = New System.Drawing.Size(129, 19)
        Me.lbl1_1_SelectedCount.TabIndex = 52
        '
        'btn1_1_RemoveHighlighted
        '
        Me.btn1_1_RemoveHighlighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn1_1_RemoveHighlighted.BackColor = System.Drawing.Color.Transparent
        Me.btn1_1_RemoveHighlighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn1_1_RemoveHighlighted.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn1_1_RemoveHighlighted.Image = CType(resources.GetObject("btn1_1_RemoveHighlighted.Image"), System.Drawing.Image)
        Me.btn1_1_RemoveHighlighted.Location = New System.Drawing.Point(149, 5)
        Me.btn1_1_RemoveHighlighted.Name = "btn1_1_RemoveHighlighted"
        Me.btn1_1_RemoveHighlighted.Size = New System.Drawing.Size(20, 20)
        Me.btn1_1_RemoveHighlighted.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btn1_1_RemoveHighlighted.TabIndex = 40
        Me.btn1_1_RemoveHighlighted.TabStop = False
        '
        'btn1_1_RemoveAll
        '
        Me.btn1_1_RemoveAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn1_1_RemoveAll.BackColor = System.Drawing.Color.Transparent
        Me.btn1_1_RemoveAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn1_1_RemoveAll.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn1_1_RemoveAll.Image = CType(resources.GetObject("btn1_1_RemoveAll.Image"), System.Drawing.Image)
        Me.btn1_1_RemoveAll.Location = New System.Drawing.Point(176, 5)
        Me.btn1_1_RemoveAll.Name = "btn1_1_RemoveAll"
        Me.btn1_1_RemoveAll.Size = New System.Drawing.Size(20, 20)
        Me.btn1_1_RemoveAll.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btn1_1_RemoveAll.TabIndex = 39
        Me.btn1_1_RemoveAll.TabStop = False
        '
        'Splitter2
        '
        Me.Splitter2.Location = New System.Drawing.Point(216, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(4, 30)
        Me.Splitter2.TabIndex = 1
        Me.Splitter2.TabStop = False
        '
        'pnl1_1_Available
        '
        Me.pnl1_1_Available.Controls.Add(Me.lv1_1_Available)
        Me.pnl1_1_Available.Controls.Add(Me.pnl1_1_SubgrpAvlTop)
        Me.pnl1_1_Available.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnl1_1_Available.Location = New System.Drawing.Point(0, 0)
        Me.pnl1_1_Available.Name = "pnl1_1_Available"
        Me.pnl1_1_Available.Size = New System.Drawing.Size(216, 30)
        Me.pnl1_1_Available.TabIndex = 0
        '
        'lv1_1_Available
        '
        Me.lv1_1_Available.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv1_1_Available.FullRowSelect = True
        Me.lv1_1_Available.Location = New System.Drawing.Point(0, 27)
        Me.lv1_1_Available.Name = "lv1_1_Available"
        Me.lv1_1_Available.Size = New System.Drawing.Size(216, 3)
        Me.lv1_1_Available.TabIndex = 4
        Me.lv1_1_Available.UseCompatibleStateImageBehavior = False
        '
        'pnl1_1_SubgrpAvlTop
        '
        Me.pnl1_1_SubgrpAvlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnl1_1_SubgrpAvlTop.Controls.Add(Me.lbl1_1_AvailableCount)
        Me.pnl1_1_SubgrpAvlTop.Controls.Add(Me.btn1_1_SelectHighlighted)
        Me.pnl1_1_SubgrpAvlTop.Controls.Add(Me.btn1_1_SelectAll)
        Me.pnl1_1_SubgrpAvlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl1_1_SubgrpAvlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnl1_1_SubgrpAvlTop.Name = "pnl1_1_SubgrpAvlTop"
        Me.pnl1_1_SubgrpAvlTop.Padding = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.pnl1_1_SubgrpAvlTop.Size = New System.Drawing.Size(216, 27)
        Me.pnl1_1_SubgrpAvlTop.TabIndex = 3
        '
        'lbl1_1_AvailableCount
        '
        Me.lbl1_1_AvailableCount.Location = New System.Drawing.Point(6, 4)
        Me.lbl1_1_AvailableCount.Name = "lbl1_1_AvailableCount"
        Me.lbl1_1_AvailableCount.Size = New System.Drawing.Size(129, 19)
        Me.lbl1_1_AvailableCount.TabIndex = 43
        '
        'btn1_1_SelectHighlighted
        '
        Me.btn1_1_SelectHighlighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn1_1_SelectHighlighted.BackColor = System.Drawing.Color.Transparent
        Me.btn1_1_SelectHighlighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn1_1_SelectHighlighted.Image = CType(resources.GetObject("btn1_1_SelectHighlighted.Image"), System.Drawing.Image)
        Me.btn1_1_SelectHighlighted.Location = New System.Drawing.Point(166, 5)
        Me.btn1_1_SelectHighlighted.Name = "btn1_1_SelectHighlighted"
        Me.btn1_1_SelectHighlighted.Size = New System.Drawing.Size(20, 20)
        Me.btn1_1_SelectHighlighted.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btn1_1_SelectHighlighted.TabIndex = 41
        Me.btn1_1_SelectHighlighted.TabStop = False
        '
        'btn1_1_SelectAll
        '
        Me.btn1_1_SelectAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn1_1_SelectAll.BackColor = System.Drawing.Color.Transparent
        Me.btn1_1_SelectAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn1_1_SelectAll.Image = CType(resources.GetObject("btn1_1_SelectAll.Image"), System.Drawing.Image)
        Me.btn1_1_SelectAll.Location = New System.Drawing.Point(191, 5)
        Me.btn1_1_SelectAll.Name = "btn1_1_SelectAll"
        Me.btn1_1_SelectAll.Size = New System.Drawing.Size(20, 20)
        Me.btn1_1_SelectAll.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btn1_1_SelectAll.TabIndex = 40
        Me.btn1_1_SelectAll.TabStop = False
        '
        'pnl1_5
        '
        Me.pnl1_5.Location = New System.Drawing.Point(252, 68)
        Me.pnl1_5.Name = "pnl1_5"
        Me.pnl1_5.Size = New System.Drawing.Size(172, 36)
        Me.pnl1_5.TabIndex = 4
        '
        'pnl1_4
        '
        Me.pnl1_4.Location = New System.Drawing.Point(248, 20)
        Me.pnl1_4.Name = "pnl1_4"
        Me.pnl1_4.Size = New System.Drawing.Size(172, 36)
        Me.pnl1_4.TabIndex = 3
        '
        'pnl1_2
        '
        Me.pnl1_2.Controls.Add(Me.pnl1_2_Selected)
        Me.pnl1_2.Controls.Add(Me.Splitter3)
        Me.pnl1_2.Controls.Add(Me.pnl1_2_Available)
        Me.pnl1_2.Location = New System.Drawing.Point(12, 60)
        Me.pnl1_2.Name = "pnl1_2"
        Me.pnl1_2.Size = New System.Drawing.Size(160, 44)
        Me.pnl1_2.TabIndex = 1
        '
        'pnl1_2_Selected
        '
        Me.pnl1_2_Selected.Controls.Add(Me.lv1_2_Selected)
        Me.pnl1_2_Selected.Controls.Add(Me.pnl1_2_SubgrpSelTop)
        Me.pnl1_2_Selected.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnl1_2_Selected.Location = New System.Drawing.Point(220, 0)
        Me.pnl1_2_Selected.Name = "pnl1_2_Selected"
        Me.pnl1_2_Selected.Size = New System.Drawing.Size(200, 44)
        Me.pnl1_2_Selected.TabIndex = 2
        '
        'lv1_2_Selected
        '
        Me.lv1_2_Selected.AllowDrop = True
        Me.lv1_2_Selected.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv1_2_Selected.Location = New System.Drawing.Point(0, 27)
        Me.lv1_2_Selected.Name = "lv1_2_Selected"
        Me.lv1_2_Selected.Size = New System.Drawing.Size(200, 17)
        Me.lv1_2_Selected.TabIndex = 6
        Me.lv1_2_Selected.UseCompatibleStateImageBehavior = False
        '
        'pnl1_2_SubgrpSelTop
        '
        Me.pnl1_2_SubgrpSelTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnl1_2_SubgrpSelTop.Controls.Add(Me.lbl1_2_SelectedCount)
        Me.pnl1_2_SubgrpSelTop.Controls.Add(Me.btn1_2_RemoveHighlighted)
        Me.pnl1_2_SubgrpSelTop.Controls.Add(Me.btn1_2_RemoveAll)
        Me.pnl1_2_SubgrpSelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl1_2_SubgrpSelTop.Location = New System.Drawing.Point(0, 0)
        Me.pnl1_2_SubgrpSelTop.Name = "pnl1_2_SubgrpSelTop"
        Me.pnl1_2_SubgrpSelTop.Padding = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.pnl1_2_SubgrpSelTop.Size = New System.Drawing.Size(200, 27)
        Me.pnl1_2_SubgrpSelTop.TabIndex = 5
        '
        'lbl1_2_SelectedCount
        '
        Me.lbl1_2_SelectedCount.Location = New System.Drawing.Point(6, 4)
        Me.lbl1_2_SelectedCount.Name = "lbl1_2_SelectedCount"
        Me.lbl1_2_SelectedCount.Size = New System.Drawing.Size(129, 19)
        Me.lbl1_2_SelectedCount.TabIndex = 52
        '
        'btn1_2_RemoveHighlighted
        '
        Me.btn1_2_RemoveHighlighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn1_2_RemoveHighlighted.BackColor = System.Drawing.Color.Transparent
        Me.btn1_2_RemoveHighlighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn1_2_RemoveHighlighted.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn1_2_RemoveHighlighted.Image = CType(resources.GetObject("btn1_2_RemoveHighlighted.Image"), System.Drawing.Image)
        Me.btn1_2_RemoveHighlighted.Location = New System.Drawing.Point(149, 5)
        Me.btn1_2_RemoveHighlighted.Name = "btn1_2_RemoveHighlighted"
        Me.btn1_2_RemoveHighlighted.Size = New System.Drawing.Size(20, 20)
        Me.btn1_2_RemoveHighlighted.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btn1_2_RemoveHighlighted.TabIndex = 40
        Me.btn1_2_RemoveHighlighted.TabStop = False
        '
        'btn1_2_RemoveAll
        '
        Me.btn1_2_RemoveAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn1_2_RemoveAll.BackColor = System.Drawing.Color.Transparent
        Me.btn1_2_RemoveAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn1_2_RemoveAll.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn1_2_RemoveAll.Image = CType(resources.GetObject("btn1_2_RemoveAll.Image"), System.Drawing.Image)
        Me.btn1_2_RemoveAll.Location = New System.Drawing.Point(176, 5)
        Me.btn1_2_RemoveAll.Name = "btn1_2_RemoveAll"
        Me.btn1_2_RemoveAll.Size = New System.Drawing.Size(20, 20)
        Me.btn1_2_RemoveAll.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btn1_2_RemoveAll.TabIndex = 39
        Me.btn1_2_RemoveAll.TabStop = False
        '
        'Splitter3
        '
        Me.Splitter3.Location = New System.Drawing.Point(216, 0)
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(4, 44)
        Me.Splitter3.TabIndex = 1
        Me.Splitter3.TabStop = False
        '
        'pnl1_2_Available
        '
        Me.pnl1_2_Available.Controls.Add(Me.lv1_2_Available)
        Me.pnl1_2_Available.Controls.Add(Me.pnl1_2_SubgrpAvlTop)
        Me.pnl1_2_Available.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnl1_2_Available.Location = New System.Drawing.Point(0, 0)
        Me.pnl1_2_Available.Name = "pnl1_2_Available"
        Me.pnl1_2_Available.Size = New System.Drawing.Size(216, 44)
        Me.pnl1_2_Available.TabIndex = 0
        '
        'lv1_2_Available
        '
        Me.lv1_2_Available.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv1_2_Available.FullRowSelect = True
        Me.lv1_2_Available.Location = New System.Drawing.Point(0, 27)
        Me.lv1_2_Available.Name = "lv1_2_Available"
        Me.lv1_2_Available.Size = New System.Drawing.Size(216, 17)
        Me.lv1_2_Available.TabIndex = 4
        Me.lv1_2_Available.UseCompatibleStateImageBehavior = False
        '
        'pnl1_2_SubgrpAvlTop
        '
        Me.pnl1_2_SubgrpAvlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnl1_2_SubgrpAvlTop.Controls.Add(Me.lbl1_2_AvailableCount)
        Me.pnl1_2_SubgrpAvlTop.Controls.Add(Me.btn1_2_SelectHighlighted)
        Me.pnl1_2_SubgrpAvlTop.Controls.Add(Me.btn1_2_SelectAll)
        Me.pnl1_2_SubgrpAvlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl1_2_SubgrpAvlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnl1_2_SubgrpAvlTop.Name = "pnl1_2_SubgrpAvlTop"
        Me.pnl1_2_SubgrpAvlTop.Padding = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.pnl1_2_SubgrpAvlTop.Size = New System.Drawing.Size(216, 27)
        Me.pnl1_2_SubgrpAvlTop.TabIndex = 3
        '
        'lbl1_2_AvailableCount
        '
        Me.lbl1_2_AvailableCount.Location = New System.Drawing.Point(6, 4)
        Me.lbl1_2_AvailableCount.Name = "lbl1_2_AvailableCount"
        Me.lbl1_2_AvailableCount.Size = New System.Drawing.Size(129, 19)
        Me.lbl1_2_AvailableCount.TabIndex = 43
        '
        'btn1_2_SelectHighlighted
        '
        Me.btn1_2_SelectHighlighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn1_2_SelectHighlighted.BackColor = System.Drawing.Color.Transparent
        Me.btn1_2_SelectHighlighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn1_2_SelectHighlighted.Image = CType(resources.GetObject("btn1_2_SelectHighlighted.Image"), System.Drawing.Image)
        Me.btn1_2_SelectHighlighted.Location = New System.Drawing.Point(166, 5)
        Me.btn1_2_SelectHighlighted.Name = "btn1_2_SelectHighlighted"
        Me.btn1_2_SelectHighlighted.Size = New System.Drawing.Size(20, 20)
        Me.btn1_2_SelectHighlighted.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btn1_2_SelectHighlighted.TabIndex = 41
        Me.btn1_2_SelectHighlighted.TabStop = False
        '
        'btn1_2_SelectAll
        '
        Me.btn1_2_SelectAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn1_2_SelectAll.BackColor = System.Drawing.Color.Transparent
        Me.btn1_2_SelectAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn1_2_SelectAll.Image = CType(resources.GetObject("btn1_2_SelectAll.Image"), System.Drawing.Image)
        Me.btn1_2_SelectAll.Location = New System.Drawing.Point(191, 5)
        Me.btn1_2_SelectAll.Name = "btn1_2_SelectAll"
        Me.btn1_2_SelectAll.Size = New System.Drawing.Size(20, 20)
        Me.btn1_2_SelectAll.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btn1_2_SelectAll.TabIndex = 40
        Me.btn1_2_SelectAll.TabStop = False
        '
        'pnl2
        '
        Me.pnl2.Controls.Add(Me.pnl2_2)
        Me.pnl2.Controls.Add(Me.pnl2_1)
        Me.pnl2.Controls.Add(Me.pnl2_4)
        Me.pnl2.Controls.Add(Me.pnl2_3)
        Me.pnl2.Location = New System.Drawing.Point(124, 164)
        Me.pnl2.Name = "pnl2"
        Me.pnl2.Size = New System.Drawing.Size(124, 44)
        Me.pnl2.TabIndex = 9
        Me.pnl2.Visible = False
        '
        'pnl2_2
        '
        Me.pnl2_2.Controls.Add(Me.tv2_2_IC)
        Me.pnl2_2.Controls.Add(Me.cbo2_2_IC)
        Me.pnl2_2.Controls.Add(Me.nud2_2_Decimals)
        Me.pnl2_2.Controls.Add(Me.txt2_2_Unit)
        Me.pnl2_2.Controls.Add(Me.cbo2_2_Indicator)
        Me.pnl2_2.Controls.Add(Me.cbo2_2_Subgroup)
        Me.pnl2_2.Controls.Add(Me.lbl2_2_IC)
        Me.pnl2_2.Controls.Add(Me.lbl2_2_Indicator)
        Me.pnl2_2.Controls.Add(Me.lbl2_2_Unit)
        Me.pnl2_2.Controls.Add(Me.lbl2_2_Subgroup)
        Me.pnl2_2.Controls.Add(Me.lbl2_2_Decimals)
        Me.pnl2_2.Location = New System.Drawing.Point(12, 176)
        Me.pnl2_2.Name = "pnl2_2"
        Me.pnl2_2.Size = New System.Drawing.Size(124, 44)
        Me.pnl2_2.TabIndex = 3
        '
        'tv2_2_IC
        '
        Me.tv2_2_IC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tv2_2_IC.HideSelection = False
        Me.tv2_2_IC.Location = New System.Drawing.Point(13, 47)
        Me.tv2_2_IC.Name = "tv2_2_IC"
        Me.tv2_2_IC.Size = New System.Drawing.Size(100, 114)
        Me.tv2_2_IC.TabIndex = 2
        '
        'cbo2_2_IC
        '
        Me.cbo2_2_IC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo2_2_IC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo2_2_IC.Location = New System.Drawing.Point(13, 24)
        Me.cbo2_2_IC.Name = "cbo2_2_IC"
        Me.cbo2_2_IC.Size = New System.Drawing.Size(100, 21)
        Me.cbo2_2_IC.TabIndex = 1
        '
        'nud2_2_Decimals
        '
        Me.nud2_2_Decimals.Location = New System.Drawing.Point(13, 324)
        Me.nud2_2_Decimals.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nud2_2_Decimals.Name = "nud2_2_Decimals"
        Me.nud2_2_Decimals.Size = New System.Drawing.Size(48, 20)
        Me.nud2_2_Decimals.TabIndex = 6
        Me.nud2_2_Decimals.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt2_2_Unit
        '
        Me.txt2_2_Unit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt2_2_Unit.Location = New System.Drawing.Point(13, 235)
        Me.txt2_2_Unit.Name = "txt2_2_Unit"
        Me.txt2_2_Unit.Size = New System.Drawing.Size(100, 20)
        Me.txt2_2_Unit.TabIndex = 4
        '
        'cbo2_2_Indicator
        '
        Me.cbo2_2_Indicator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo2_2_Indicator.Location = New System.Drawing.Point(13, 189)
        Me.cbo2_2_Indicator.Name = "cbo2_2_Indicator"
        Me.cbo2_2_Indicator.Size = New System.Drawing.Size(100, 21)
        Me.cbo2_2_Indicator.TabIndex = 3
        '
        'cbo2_2_Subgroup
        '
        Me.cbo2_2_Subgroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo2_2_Subgroup.Location = New System.Drawing.Point(13, 278)
        Me.cbo2_2_Subgroup.Name = "cbo2_2_Subgroup"
        Me.cbo2_2_Subgroup.Size = New System.Drawing.Size(100, 21)
        Me.cbo2_2_Subgroup.TabIndex = 5
        '
        'lbl2_2_IC
        '
        Me.lbl2_2_IC.AutoSize = True
        Me.lbl2_2_IC.Location = New System.Drawing.Point(13, 8)
        Me.lbl2_2_IC.Name = "lbl2_2_IC"
        Me.lbl2_2_IC.Size = New System.Drawing.Size(112, 13)
        Me.lbl2_2_IC.TabIndex = 5
        Me.lbl2_2_IC.Text = "Indicator Classification"
        '
        'lbl2_2_Indicator
        '
        Me.lbl2_2_Indicator.AutoSize = True
        Me.lbl2_2_Indicator.Location = New System.Drawing.Point(13, 173)
        Me.lbl2_2_Indicator.Name = "lbl2_2_Indicator"
        Me.lbl2_2_Indicator.Size = New System.Drawing.Size(48, 13)
        Me.lbl2_2_Indicator.TabIndex = 0
        Me.lbl2_2_Indicator.Text = "Indicator"
        '
        'lbl2_2_Unit
        '
        Me.lbl2_2_Unit.AutoSize = True
        Me.lbl2_2_Unit.Location = New System.Drawing.Point(13, 219)
        Me.lbl2_2_Unit.Name = "lbl2_2_Unit"
        Me.lbl2_2_Unit.Size = New System.Drawing.Size(26, 13)
        Me.lbl2_2_Unit.TabIndex = 0
        Me.lbl2_2_Unit.Text = "Unit"
        '
        'lbl2_2_Subgroup
        '
        Me.lbl2_2_Subgroup.AutoSize = True
        Me.lbl2_2_Subgroup.Location = New System.Drawing.Point(13, 262)
        Me.lbl2_2_Subgroup.Name = "lbl2_2_Subgroup"
        Me.lbl2_2_Subgroup.Size = New System.Drawing.Size(53, 13)
        Me.lbl2_2_Subgroup.TabIndex = 0
        Me.lbl2_2_Subgroup.Text = "Subgroup"
        '
        'lbl2_2_Decimals
        '
        Me.lbl2_2_Decimals.AutoSize = True
        Me.lbl2_2_Decimals.Location = New System.Drawing.Point(13, 308)
        Me.lbl2_2_Decimals.Name = "lbl2_2_Decimals"
        Me.lbl2_2_Decimals.Size = New System.Drawing.Size(50, 13)
        Me.lbl2_2_Decimals.TabIndex = 0
        Me.lbl2_2_Decimals.Text = "Decimals"
        '
        'pnl2_1
        '
        Me.pnl2_1.Controls.Add(Me.pnl2_1_Selected)
        Me.pnl2_1.Controls.Add(Me.Splitter4)
        Me.pnl2_1.Controls.Add(Me.pnl2_1_Available)
        Me.pnl2_1.Location = New System.Drawing.Point(8, 12)
        Me.pnl2_1.Name = "pnl2_1"
        Me.pnl2_1.Size = New System.Drawing.Size(104, 40)
        Me.pnl2_1.TabIndex = 2
        '
        'pnl2_1_Selected
        '
        Me.pnl2_1_Selected.Controls.Add(Me.lv2_1_Selected)
        Me.pnl2_1_Selected.Controls.Add(Me.pnl2_1_SubgrpSelTop)
        Me.pnl2_1_Selected.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnl2_1_Selected.Location = New System.Drawing.Point(220, 0)
        Me.pnl2_1_Selected.Name = "pnl2_1_Selected"
        Me.pnl2_1_Selected.Size = New System.Drawing.Size(200, 40)
        Me.pnl2_1_Selected.TabIndex = 2
        '
        'lv2_1_Selected
        '
        Me.lv2_1_Selected.AllowDrop = True
        Me.lv2_1_Selected.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv2_1_Selected.Location = New System.Drawing.Point(0, 27)
        Me.lv2_1_Selected.Name = "lv2_1_Selected"
        Me.lv2_1_Selected.Size = New System.Drawing.Size(200, 13)
        Me.lv2_1_Selected.TabIndex = 6
        Me.lv2_1_Selected.UseCompatibleStateImageBehavior = False
        '
        'pnl2_1_SubgrpSelTop
        '
        Me.pnl2_1_SubgrpSelTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnl2_1_SubgrpSelTop.Controls.Add(Me.lbl2_1_SelectedCount)
        Me.pnl2_1_SubgrpSelTop.Controls.Add(Me.btn2_1_RemoveHighlighted)
        Me.pnl2_1_SubgrpSelTop.Controls.Add(Me.btn2_1_RemoveAll)
        Me.pnl2_1_SubgrpSelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl2_1_SubgrpSelTop.Location = New System.Drawing.Point(0, 0)
        Me.pnl2_1_SubgrpSelTop.Name = "pnl2_1_SubgrpSelTop"
        Me.pnl2_1_SubgrpSelTop.Padding = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.pnl2_1_SubgrpSelTop.Size = New System.Drawing.Size(200, 27)
        Me.pnl2_1_SubgrpSelTop.TabIndex = 5
        '
        'lbl2_1_SelectedCount
        '
        Me.lbl2_1_SelectedCount.Location = New System.Drawing.Point(6, 4)
        Me.lbl2_1_SelectedCount.Name = "lbl2_1_SelectedCount"
        Me.lbl2_1_SelectedCount.Size = New System.Drawing.Size(129, 19)
        Me.lbl2_1_SelectedCount.TabIndex = 52
        '
        'btn2_1_RemoveHighlighted
        '
        Me.btn2_1_RemoveHighlighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn2_1_RemoveHighlighted.BackColor = System.Drawing.Color.Transparent
        Me.btn2_1_RemoveHighlighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn2_1_RemoveHighlighted.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn2_1_RemoveHighlighted.Image = CType(resources.GetObject("btn2_1_RemoveHighlighted.Image"), System.Drawing.Image)
        Me.btn2_1_RemoveHighlighted.Location = New System.Drawing.Point(149, 5)
        Me.btn2_1_RemoveHighlighted.Name = "btn2_1_RemoveHighlighted"
        Me.btn2_1_RemoveHighlighted.Size = New System.Drawing.Size(20, 20)
        Me.btn2_1_RemoveHighlighted.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btn2_1_RemoveHighlighted.TabIndex = 40
        Me.btn2_1_RemoveHighlighted.TabStop = False
        '
        'btn2_1_RemoveAll
        '
        Me.btn2_1_RemoveAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn2_1_RemoveAll.BackColor = System.Drawing.Color.Transparent
        Me.btn2_1_RemoveAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn2_1_RemoveAll.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn2_1_RemoveAll.Image = CType(resources.GetObject("btn2_1_RemoveAll.Image"), System.Drawing.Image)
        Me.btn2_1_RemoveAll.Location = New System.Drawing.Point(176, 5)
        Me.btn2_1_RemoveAll.Name = "btn2_1_RemoveAll"
        Me.btn2_1_RemoveAll.Size = New System.Drawing.Size(20, 20)
        Me.btn2_1_RemoveAll.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btn2_1_RemoveAll.TabIndex = 39
        Me.btn2_1_RemoveAll.TabStop = False
        '
        'Splitter4
        '
        Me.Splitter4.Location = New System.Drawing.Point(216, 0)
        Me.Splitter4.Name = "Splitter4"
        Me.Splitter4.Size = New System.Drawing.Size(4, 40)
        Me.Splitter4.TabIndex = 1
        Me.Splitter4.TabStop = False
        '
        'pnl2_1_Available
        '
        Me.pnl2_1_Available.Controls.Add(Me.lv2_1_Available)
        Me.pnl2_1_Available.Controls.Add(Me.pnl2_1_SubgrpAvlTop)
        Me.pnl2_1_Available.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnl2_1_Available.Location = New System.Drawing.Point(0, 0)
        Me.pnl2_1_Available.Name = "pnl2_1_Available"
        Me.pnl2_1_Available.Size = New System.Drawing.Size(216, 40)
        Me.pnl2_1_Available.TabIndex = 0
        '
        'lv2_1_Available
        '
        Me.lv2_1_Available.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv2_1_Available.FullRowSelect = True
        Me.lv2_1_Available.Location = New System.Drawing.Point(0, 27)
        Me.lv2_1_Available.Name = "lv2_1_Available"
        Me.lv2_1_Available.Size = New System.Drawing.Size(216, 13)
        Me.lv2_1_Available.TabIndex = 4
        Me.lv2_1_Available.UseCompatibleStateImageBehavior = False
        '
        'pnl2_1_SubgrpAvlTop
        '
        Me.pnl2_1_SubgrpAvlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnl2_1_SubgrpAvlTop.Controls.Add(Me.lbl2_1_AvailableCount)
        Me.pnl2_1_SubgrpAvlTop.Controls.Add(Me.btn2_1_SelectHighlighted)
        Me.pnl2_1_SubgrpAvlTop.Controls.Add(Me.btn2_1_SelectAll)
        Me.pnl2_1_SubgrpAvlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl2_1_SubgrpAvlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnl2_1_SubgrpAvlTop.Name = "pnl2_1_SubgrpAvlTop"
        Me.pnl2_1_SubgrpAvlTop.Padding = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.pnl2_1_SubgrpAvlTop.Size = New System.Drawing.Size(216, 27)
        Me.pnl2_1_SubgrpAvlTop.TabIndex = 3
        '
        'lbl2_1_AvailableCount
        '
        Me.lbl2_1_AvailableCount.Location = New System.Drawing.Point(6, 4)
        Me.lbl2_1_AvailableCount.Name = "lbl2_1_AvailableCount"
        Me.lbl2_1_AvailableCount.Size = New System.Drawing.Size(129, 19)
        Me.lbl2_1_AvailableCount.TabIndex = 43
        '
        'btn2_1_SelectHighlighted
        '
        Me.btn2_1_SelectHighlighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn2_1_SelectHighlighted.BackColor = System.Drawing.Color.Transparent
        Me.btn2_1_SelectHighlighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn2_1_SelectHighlighted.Image = CType(resources.GetObject("btn2_1_SelectHighlighted.Image"), System.Drawing.Image)
        Me.btn2_1_SelectHighlighted.Location = New System.Drawing.Point(166, 5)
        Me.btn2_1_SelectHighlighted.Name = "btn2_1_SelectHighlighted"
        Me.btn2_1_SelectHighlighted.Size = New System.Drawing.Size(20, 20)
        Me.btn2_1_SelectHighlighted.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btn2_1_SelectHighlighted.TabIndex = 41
        Me.btn2_1_SelectHighlighted.TabStop = False
        '
        'btn2_1_SelectAll
        '
        Me.btn2_1_SelectAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn2_1_SelectAll.BackColor = System.Drawing.Color.Transparent
        Me.btn2_1_SelectAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn2_1_SelectAll.Image = CType(resources.GetObject("btn2_1_SelectAll.Image"), System.Drawing.Image)
        Me.btn2_1_SelectAll.Location = New System.Drawing.Point(191, 5)
        Me.btn2_1_SelectAll.Name = "btn2_1_SelectAll"
        Me.btn2_1_SelectAll.Size = New System.Drawing.Size(20, 20)
        Me.btn2_1_SelectAll.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btn2_1_SelectAll.TabIndex = 40
        Me.btn2_1_SelectAll.TabStop = False
        '
        'pnl2_4
        '
        Me.pnl2_4.Location = New System.Drawing.Point(8, 120)
        Me.pnl2_4.Name = "pnl2_4"
        Me.pnl2_4.Size = New System.Drawing.Size(124, 36)
        Me.pnl2_4.TabIndex = 6
        '
        'pnl2_3
        '
        Me.pnl2_3.Location = New System.Drawing.Point(8, 72)
        Me.pnl2_3.Name = "pnl2_3"
        Me.pnl2_3.Size = New System.Drawing.Size(108, 36)
        Me.pnl2_3.TabIndex = 5
        '
        'pnl4_1
        '
        Me.pnl4_1.BackColor = System.Drawing.SystemColors.Control
        Me.pnl4_1.Controls.Add(Me.pnl4_1_Selected)
        Me.pnl4_1.Controls.Add(Me.Splitter6)
        Me.pnl4_1.Controls.Add(Me.pnl4_1_Available)
        Me.pnl4_1.Location = New System.Drawing.Point(13, 9)
        Me.pnl4_1.Name = "pnl4_1"
        Me.pnl4_1.Size = New System.Drawing.Size(87, 31)
        Me.pnl4_1.TabIndex = 9
        '
        'pnl4_1_Selected
        '
        Me.pnl4_1_Selected.Controls.Add(Me.lv4_1_Selected)
        Me.pnl4_1_Selected.Controls.Add(Me.pnl4_1_SubgrpSelTop)
        Me.pnl4_1_Selected.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnl4_1_Selected.Location = New System.Drawing.Point(204, 0)
        Me.pnl4_1_Selected.Name = "pnl4_1_Selected"
        Me.pnl4_1_Selected.Size = New System.Drawing.Size(200, 31)
        Me.pnl4_1_Selected.TabIndex = 5
        '
        'lv4_1_Selected
        '
        Me.lv4_1_Selected.AllowDrop = True
        Me.lv4_1_Selected.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv4_1_Selected.Location = New System.Drawing.Point(0, 27)
        Me.lv4_1_Selected.Name = "lv4_1_Selected"
        Me.lv4_1_Selected.Size = New System.Drawing.Size(200, 4)
        Me.lv4_1_Selected.TabIndex = 6
        Me.lv4_1_Selected.UseCompatibleStateImageBehavior = False
        '
        'pnl4_1_SubgrpSelTop
        '
        Me.pnl4_1_SubgrpSelTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnl4_1_SubgrpSelTop.Controls.Add(Me.lbl4_1_SelectedCount)
        Me.pnl4_1_SubgrpSelTop.Controls.Add(Me.btn4_1_RemoveHighlighted)
        Me.pnl4_1_SubgrpSelTop.Controls.Add(Me.btn4_1_RemoveAll)
        Me.pnl4_1_SubgrpSelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl4_1_SubgrpSelTop.Location = New System.Drawing.Point(0, 0)
        Me.pnl4_1_SubgrpSelTop.Name = "pnl4_1_SubgrpSelTop"
        Me.pnl4_1_SubgrpSelTop.Padding = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.pnl4_1_SubgrpSelTop.Size = New System.Drawing.Size(200, 27)
        Me.pnl4_1_SubgrpSelTop.TabIndex = 5
        '
        'lbl4_1_SelectedCount
        '
        Me.lbl4_1_SelectedCount.Location = New System.Drawing.Point(6, 4)
        Me.lbl4_1_SelectedCount.Name = "lbl4_1_SelectedCount"
        Me.lbl4_1_SelectedCount.Size = New System.Drawing.Size(129, 19)
        Me.lbl4_1_SelectedCount.TabIndex = 52
        '
        'btn4_1_RemoveHighlighted
        '
        Me.btn4_1_RemoveHighlighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn4_1_RemoveHighlighted.BackColor = System.Drawing.Color.Transparent
        Me.btn4_1_RemoveHighlighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn4_1_RemoveHighlighted.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn4_1_RemoveHighlighted.Image = CType(resources.GetObject("btn4_1_RemoveHighlighted.Image"), System.Drawing.Image)
        Me.btn4_1_RemoveHighlighted.Location = New System.Drawing.Point(149, 5)
        Me.btn4_1_RemoveHighlighted.Name = "btn4_1_RemoveHighlighted"
        Me.btn4_1_RemoveHighlighted.Size = New System.Drawing.Size(20, 20)
        Me.btn4_1_RemoveHighlighted.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btn4_1_RemoveHighlighted.TabIndex = 40
        Me.btn4_1_RemoveHighlighted.TabStop = False
        '
        'btn4_1_RemoveAll
        '
        Me.btn4_1_RemoveAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn4_1_RemoveAll.BackColor = System.Drawing.Color.Transparent
        Me.btn4_1_RemoveAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn4_1_RemoveAll.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn4_1_RemoveAll.Image = CType(resources.GetObject("btn4_1_RemoveAll.Image"), System.Drawing.Image)
        Me.btn4_1_RemoveAll.Location = New System.Drawing.Point(176, 5)
        Me.btn4_1_RemoveAll.Name = "btn4_1_RemoveAll"
        Me.btn4_1_RemoveAll.Size = New System.Drawing.Size(20, 20)
        Me.btn4_1_RemoveAll.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btn4_1_RemoveAll.TabIndex = 39
        Me.btn4_1_RemoveAll.TabStop = False
        '
        'Splitter6
        '
        Me.Splitter6.Location = New System.Drawing.Point(200, 0)
        Me.Splitter6.Name = "Splitter6"
        Me.Splitter6.Size = New System.Drawing.Size(4, 31)
        Me.Splitter6.TabIndex = 4
        Me.Splitter6.TabStop = False
        '
        'pnl4_1_Available
        '
        Me.pnl4_1_Available.Controls.Add(Me.lv4_1_Available)
        Me.pnl4_1_Available.Controls.Add(Me.pnl4_1_SubgrpAvlTop)
        Me.pnl4_1_Available.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnl4_1_Available.Location = New System.Drawing.Point(0, 0)
        Me.pnl4_1_Available.Name = "pnl4_1_Available"
        Me.pnl4_1_Available.Size = New System.Drawing.Size(200, 31)
        Me.pnl4_1_Available.TabIndex = 3
        '
        'lv4_1_Available
        '
        Me.lv4_1_Available.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv4_1_Available.FullRowSelect = True
        Me.lv4_1_Available.Location = New System.Drawing.Point(0, 27)
        Me.lv4_1_Available.Name = "lv4_1_Available"
        Me.lv4_1_Available.Size = New System.Drawing.Size(200, 4)
        Me.lv4_1_Available.TabIndex = 4
        Me.lv4_1_Available.UseCompatibleStateImageBehavior = False
        '
        'pnl4_1_SubgrpAvlTop
        '
        Me.pnl4_1_SubgrpAvlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnl4_1_SubgrpAvlTop.Controls.Add(Me.lbl4_1_AvailableCount)
        Me.pnl4_1_SubgrpAvlTop.Controls.Add(Me.btn4_1_SelectHighlighted)
        Me.pnl4_1_SubgrpAvlTop.Controls.Add(Me.btn4_1_SelectAll)
        Me.pnl4_1_SubgrpAvlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl4_1_SubgrpAvlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnl4_1_SubgrpAvlTop.Name = "pnl4_1_SubgrpAvlTop"
        Me.pnl4_1_SubgrpAvlTop.Padding = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.pnl4_1_SubgrpAvlTop.Size = New System.Drawing.Size(200, 27)
        Me.pnl4_1_SubgrpAvlTop.TabIndex = 3
        '
        'lbl4_1_AvailableCount
        '
        Me.lbl4_1_AvailableCount.Location = New System.Drawing.Point(6, 4)
        Me.lbl4_1_AvailableCount.Name = "lbl4_1_AvailableCount"
        Me.lbl4_1_AvailableCount.Size = New System.Drawing.Size(129, 19)
        Me.lbl4_1_AvailableCount.TabIndex = 43
        '
        'btn4_1_SelectHighlighted
        '
        Me.btn4_1_SelectHighlighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn4_1_SelectHighlighted.BackColor = System.Drawing.Color.Transparent
        Me.btn4_1_SelectHighlighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn4_1_SelectHighlighted.Image = CType(resources.GetObject("btn4_1_SelectHighlighted.Image"), System.Drawing.Image)
        Me.btn4_1_SelectHighlighted.Location = New System.Drawing.Point(150, 5)
        Me.btn4_1_SelectHighlighted.Name = "btn4_1_SelectHighlighted"
        Me.btn4_1_SelectHighlighted.Size = New System.Drawing.Size(20, 20)
        Me.btn4_1_SelectHighlighted.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btn4_1_SelectHighlighted.TabIndex = 41
        Me.btn4_1_SelectHighlighted.TabStop = False
        '
        'btn4_1_SelectAll
        '
        Me.btn4_1_SelectAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn4_1_SelectAll.BackColor = System.Drawing.Color.Transparent
        Me.btn4_1_SelectAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn4_1_SelectAll.Image = CType(resources.GetObject("btn4_1_SelectAll.Image"), System.Drawing.Image)
        Me.btn4_1_SelectAll.Location = New System.Drawing.Point(175, 5)
        Me.btn4_1_SelectAll.Name = "btn4_1_SelectAll"
        Me.btn4_1_SelectAll.Size = New System.Drawing.Size(20, 20)
        Me.btn4_1_SelectAll.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btn4_1_SelectAll.TabIndex = 40
        Me.btn4_1_SelectAll.TabStop = False
        '
        'pnl5
        '
        Me.pnl5.Controls.Add(Me.pnl5_2)
        Me.pnl5.Controls.Add(Me.pnl5_3)
        Me.pnl5.Controls.Add(Me.pnl5_5)
        Me.pnl5.Controls.Add(Me.pnl5_4)
        Me.pnl5.Controls.Add(Me.pnl5_1)
        Me.pnl5.Location = New System.Drawing.Point(484, 164)
        Me.pnl5.Name = "pnl5"
        Me.pnl5.Size = New System.Drawing.Size(104, 36)
        Me.pnl5.TabIndex = 9
        Me.pnl5.Visible = False
        '
        'pnl5_2
        '
        Me.pnl5_2.Controls.Add(Me.txt5_2_Unit)
        Me.pnl5_2.Controls.Add(Me.dg5_2_Conversion)
        Me.pnl5_2.Controls.Add(Me.lbl5_2_TargetUnit)
        Me.pnl5_2.Location = New System.Drawing.Point(8, 92)
        Me.pnl5_2.Name = "pnl5_2"
        Me.pnl5_2.Size = New System.Drawing.Size(112, 32)
        Me.pnl5_2.TabIndex = 5
        '
        'txt5_2_Unit
        '
        Me.txt5_2_Unit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt5_2_Unit.Location = New System.Drawing.Point(10, 24)
        Me.txt5_2_Unit.Name = "txt5_2_Unit"
        Me.txt5_2_Unit.Size = New System.Drawing.Size(92, 20)
        Me.txt5_2_Unit.TabIndex = 2
        '
        'dg5_2_Conversion
        '
        Me.dg5_2_Conversion.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dg5_2_Conversion.DataMember = ""
        Me.dg5_2_Conversion.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dg5_2_Conversion.Location = New System.Drawing.Point(10, 51)
        Me.dg5_2_Conversion.Name = "dg5_2_Conversion"
        Me.dg5_2_Conversion.Size = New System.Drawing.Size(92, 0)
        Me.dg5_2_Conversion.TabIndex = 0
        '
        'lbl5_2_TargetUnit
        '
        Me.lbl5_2_TargetUnit.AutoSize = True
        Me.lbl5_2_TargetUnit.Location = New System.Drawing.Point(10, 8)
        Me.lbl5_2_TargetUnit.Name = "lbl5_2_TargetUnit"
        Me.lbl5_2_TargetUnit.Size = New System.Drawing.Size(70, 13)
        Me.lbl5_2_TargetUnit.TabIndex = 1
        Me.lbl5_2_TargetUnit.Text = "Target Unit #"
        '
        'pnl5_3
        '
        Me.pnl5_3.Controls.Add(Me.tv5_3_IC)
        Me.pnl5_3.Controls.Add(Me.cbo5_3_IC)
        Me.pnl5_3.Controls.Add(Me.nud5_3_Decimals)
        Me.pnl5_3.Controls.Add(Me.txt5_3_Unit)
        Me.pnl5_3.Controls.Add(Me.cbo5_3_Indicator)
        Me.pnl5_3.Controls.Add(Me.cbo5_3_Subgroup)
        Me.pnl5_3.Controls.Add(Me.lbl5_3_IC)
        Me.pnl5_3.Controls.Add(Me.lbl5_3_Indicator)
        Me.pnl5_3.Controls.Add(Me.lbl5_3_Unit)
        Me.pnl5_3.Controls.Add(Me.lbl5_3_Subgroup)
        Me.pnl5_3.Controls.Add(Me.lbl5_3_Decimals)
        Me.pnl5_3.Location = New System.Drawing.Point(168, 8)
        Me.pnl5_3.Name = "pnl5_3"
        Me.pnl5_3.Size = New System.Drawing.Size(136, 52)
        Me.pnl5_3.TabIndex = 4
        '
        'tv5_3_IC
        '
        Me.tv5_3_IC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tv5_3_IC.HideSelection = False
        Me.tv5_3_IC.Location = New System.Drawing.Point(13, 47)
        Me.tv5_3_IC.Name = "tv5_3_IC"
        Me.tv5_3_IC.Size = New System.Drawing.Size(112, 114)
        Me.tv5_3_IC.TabIndex = 2
        '
        'cbo5_3_IC
        '
        Me.cbo5_3_IC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo5_3_IC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo5_3_IC.Location = New System.Drawing.Point(13, 24)
        Me.cbo5_3_IC.Name = "cbo5_3_IC"
        Me.cbo5_3_IC.Size = New System.Drawing.Size(112, 21)
        Me.cbo5_3_IC.TabIndex = 1
        '
        'nud5_3_Decimals
        '
        Me.nud5_3_Decimals.Location = New System.Drawing.Point(13, 324)
        Me.nud5_3_Decimals.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nud5_3_Decimals.Name = "nud5_3_Decimals"
        Me.nud5_3_Decimals.Size = New System.Drawing.Size(48, 20)
        Me.nud5_3_Decimals.TabIndex = 6
        Me.nud5_3_Decimals.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt5_3_Unit
        '
        Me.txt5_3_Unit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt5_3_Unit.Location = New System.Drawing.Point(13, 235)
        Me.txt5_3_Unit.Name = "txt5_3_Unit"
        Me.txt5_3_Unit.Size = New System.Drawing.Size(112, 20)
        Me.txt5_3_Unit.TabIndex = 4
        '
        'cbo5_3_Indicator
        '
        Me.cbo5_3_Indicator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo5_3_Indicator.Location = New System.Drawing.Point(13, 189)
        Me.cbo5_3_Indicator.Name = "cbo5_3_Indicator"
        Me.cbo5_3_Indicator.Size = New System.Drawing.Size(112, 21)
        Me.cbo5_3_Indicator.TabIndex = 3
        '
        'cbo5_3_Subgroup
        '
        Me.cbo5_3_Subgroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo5_3_Subgroup.Location = New System.Drawing.Point(13, 278)
        Me.cbo5_3_Subgroup.Name = "cbo5_3_Subgroup"
        Me.cbo5_3_Subgroup.Size = New System.Drawing.Size(112, 21)
        Me.cbo5_3_Subgroup.TabIndex = 5
        '
        'lbl5_3_IC
        '
        Me.lbl5_3_IC.AutoSize = True
        Me.lbl5_3_IC.Location = New System.Drawing.Point(13, 8)
        Me.lbl5_3_IC.Name = "lbl5_3_IC"
        Me.lbl5_3_IC.Size = New System.Drawing.Size(112, 13)
        Me.lbl5_3_IC.TabIndex = 5
        Me.lbl5_3_IC.Text = "Indicator Classification"
        '
        'lbl5_3_Indicator
        '
        Me.lbl5_3_Indicator.AutoSize = True
        Me.lbl5_3_Indicator.Location = New System.Drawing.Point(13, 173)
        Me.lbl5_3_Indicator.Name = "lbl5_3_Indicator"
        Me.lbl5_3_Indicator.Size = New System.Drawing.Size(48, 13)
        Me.lbl5_3_Indicator.TabIndex = 0
        Me.lbl5_3_Indicator.Text = "Indicator"
        '
        'lbl5_3_Unit
        '
        Me.lbl5_3_Unit.AutoSize = True
        Me.lbl5_3_Unit.Location = New System.Drawing.Point(13, 219)
        Me.lbl5_3_Unit.Name = "lbl5_3_Unit"
        Me.lbl5_3_Unit.Size = New System.Drawing.Size(26, 13)
        Me.lbl5_3_Unit.TabIndex = 0
        Me.lbl5_3_Unit.Text = "Unit"
        '
        'lbl5_3_Subgroup
        '
        Me.lbl5_3_Subgroup.AutoSize = True
        Me.lbl5_3_Subgroup.Location = New System.Drawing.Point(13, 262)
        Me.lbl5_3_Subgroup.Name = "lbl5_3_Subgroup"
        Me.lbl5_3_Subgroup.Size = New System.Drawing.Size(53, 13)
        Me.lbl5_3_Subgroup.TabIndex = 0
        Me.lbl5_3_Subgroup.Text = "Subgroup"
        '
        'lbl5_3_Decimals
        '
        Me.lbl5_3_Decimals.AutoSize = True
        Me.lbl5_3_Decimals.Location = New System.Drawing.Point(13, 308)
        Me.lbl5_3_Decimals.Name = "lbl5_3_Decimals"
        Me.lbl5_3_Decimals.Size = New System.Drawing.Size(50, 13)
        Me.lbl5_3_Decimals.TabIndex = 0
        Me.lbl5_3_Decimals.Text = "Decimals"
        '
        'pnl5_5
        '
        Me.pnl5_5.Location = New System.Drawing.Point(17, 184)
        Me.pnl5_5.Name = "pnl5_5"
        Me.pnl5_5.Size = New System.Drawing.Size(128, 24)
        Me.pnl5_5.TabIndex = 8
        '
        'pnl5_4
        '
        Me.pnl5_4.Location = New System.Drawing.Point(21, 140)
        Me.pnl5_4.Name = "pnl5_4"
        Me.pnl5_4.Size = New System.Drawing.Size(120, 32)
        Me.pnl5_4.TabIndex = 7
        '
        'pnl5_1
        '
        Me.pnl5_1.Controls.Add(Me.pnl5_1_Selected)
        Me.pnl5_1.Controls.Add(Me.Splitter5)
        Me.pnl5_1.Controls.Add(Me.pnl5_1_Available)
        Me.pnl5_1.Location = New System.Drawing.Point(9, 24)
        Me.pnl5_1.Name = "pnl5_1"
        Me.pnl5_1.Size = New System.Drawing.Size(140, 52)
        Me.pnl5_1.TabIndex = 3
        '
        'pnl5_1_Selected
        '
        Me.pnl5_1_Selected.Controls.Add(Me.lv5_1_Selected)
        Me.pnl5_1_Selected.Controls.Add(Me.pnl5_1_SubgrpSelTop)
        Me.pnl5_1_Selected.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnl5_1_Selected.Location = New System.Drawing.Point(244, 0)
        Me.pnl5_1_Selected.Name = "pnl5_1_Selected"
        Me.pnl5_1_Selected.Size = New System.Drawing.Size(200, 52)
        Me.pnl5_1_Selected.TabIndex = 2
        '
        'lv5_1_Selected
        '
        Me.lv5_1_Selected.AllowDrop = True
        Me.lv5_1_Selected.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv5_1_Selected.Location = New System.Drawing.Point(0, 27)
        Me.lv5_1_Selected.Name = "lv5_1_Selected"
        Me.lv5_1_Selected.Size = New System.Drawing.Size(200, 25)
        Me.lv5_1_Selected.TabIndex = 6
        Me.lv5_1_Selected.UseCompatibleStateImageBehavior = False
        '
        'pnl5_1_SubgrpSelTop
        '
        Me.pnl5_1_SubgrpSelTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnl5_1_SubgrpSelTop.Controls.Add(Me.lbl5_1_SelectedCount)
        Me.pnl5_1_SubgrpSelTop.Controls.Add(Me.btn5_1_RemoveHighlighted)
        Me.pnl5_1_SubgrpSelTop.Controls.Add(Me.btn5_1_RemoveAll)
        Me.pnl5_1_SubgrpSelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl5_1_SubgrpSelTop.Location = New System.Drawing.Point(0, 0)
        Me.pnl5_1_SubgrpSelTop.Name = "pnl5_1_SubgrpSelTop"
        Me.pnl5_1_SubgrpSelTop.Padding = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.pnl5_1_SubgrpSelTop.Size = New System.Drawing.Size(200, 27)
        Me.pnl5_1_SubgrpSelTop.TabIndex = 5
        '
        'lbl5_1_SelectedCount
        '
        Me.lbl5_1_SelectedCount.Location = New System.Drawing.Point(6, 4)
        Me.lbl5_1_SelectedCount.Name = "lbl5_1_SelectedCount"
        Me.lbl5_1_SelectedCount.Size = New System.Drawing.Size(129, 19)
        Me.lbl5_1_SelectedCount.TabIndex = 52
        '
        'btn5_1_RemoveHighlighted
        '
        Me.btn5_1_RemoveHighlighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn5_1_RemoveHighlighted.BackColor = System.Drawing.Color.Transparent
        Me.btn5_1_RemoveHighlighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn5_1_RemoveHighlighted.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn5_1_RemoveHighlighted.Image = CType(resources.GetObject("btn5_1_RemoveHighlighted.Image"), System.Drawing.Image)
        Me.btn5_1_RemoveHighlighted.Location = New System.Drawing.Point(149, 5)
        Me.btn5_1_RemoveHighlighted.Name = "btn5_1_RemoveHighlighted"
        Me.btn5_1_RemoveHighlighted.Size = New System.Drawing.Size(20, 20)
        Me.btn5_1_RemoveHighlighted.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btn5_1_RemoveHighlighted.TabIndex = 40
        Me.btn5_1_RemoveHighlighted.TabStop = False
        '
        'btn5_1_RemoveAll
        '
        Me.btn5_1_RemoveAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn5_1_RemoveAll.BackColor = System.Drawing.Color.Transparent
        Me.btn5_1_RemoveAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn5_1_RemoveAll.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn5_1_RemoveAll.Image = CType(resources.GetObject("btn5_1_RemoveAll.Image"), System.Drawing.Image)
        Me.btn5_1_RemoveAll.Location = New System.Drawing.Point(176, 5)
        Me.btn5_1_RemoveAll.Name = "btn5_1_RemoveAll"
        Me.btn5_1_RemoveAll.Size = New System.Drawing.Size(20, 20)
        Me.btn5_1_RemoveAll.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btn5_1_RemoveAll.TabIndex = 39
        Me.btn5_1_RemoveAll.TabStop = False
        '
        'Splitter5
        '
        Me.Splitter5.Location = New System.Drawing.Point(240, 0)
        Me.Splitter5.Name = "Splitter5"
        Me.Splitter5.Size = New System.Drawing.Size(4, 52)
        Me.Splitter5.TabIndex = 1
        Me.Splitter5.TabStop = False
        '
        'pnl5_1_Available
        '
        Me.pnl5_1_Available.Controls.Add(Me.lv5_1_Available)
        Me.pnl5_1_Available.Controls.Add(Me.pnl5_1_SubgrpAvlTop)
        Me.pnl5_1_Available.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnl5_1_Available.Location = New System.Drawing.Point(0, 0)
        Me.pnl5_1_Available.Name = "pnl5_1_Available"
        Me.pnl5_1_Available.Size = New System.Drawing.Size(240, 52)
        Me.pnl5_1_Available.TabIndex = 0
        '
        'lv5_1_Available
        '
        Me.lv5_1_Available.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv5_1_Available.FullRowSelect = True
        Me.lv5_1_Available.Location = New System.Drawing.Point(0, 27)
        Me.lv5_1_Available.Name = "lv5_1_Available"
        Me.lv5_1_Available.Size = New System.Drawing.Size(240, 25)
        Me.lv5_1_Available.TabIndex = 4
        Me.lv5_1_Available.UseCompatibleStateImageBehavior = False
        '
        'pnl5_1_SubgrpAvlTop
        '
        Me.pnl5_1_SubgrpAvlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnl5_1_SubgrpAvlTop.Controls.Add(Me.lbl5_1_AvailableCount)
        Me.pnl5_1_SubgrpAvlTop.Controls.Add(Me.btn5_1_SelectHighlighted)
        Me.pnl5_1_SubgrpAvlTop.Controls.Add(Me.btn5_1_SelectAll)
        Me.pnl5_1_SubgrpAvlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl5_1_SubgrpAvlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnl5_1_SubgrpAvlTop.Name = "pnl5_1_SubgrpAvlTop"
        Me.pnl5_1_SubgrpAvlTop.Padding = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.pnl5_1_SubgrpAvlTop.Size = New System.Drawing.Size(240, 27)
        Me.pnl5_1_SubgrpAvlTop.TabIndex = 3
        '
        'lbl5_1_AvailableCount
        '
        Me.lbl5_1_AvailableCount.Location = New System.Drawing.Point(6, 4)
        Me.lbl5_1_AvailableCount.Name = "lbl5_1_AvailableCount"
        Me.lbl5_1_AvailableCount.Size = New System.Drawing.Size(129, 19)
        Me.lbl5_1_AvailableCount.TabIndex = 43
        '
        'btn5_1_SelectHighlighted
        '
        Me.btn5_1_SelectHighlighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn5_1_SelectHighlighted.BackColor = System.Drawing.Color.Transparent
        Me.btn5_1_SelectHighlighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn5_1_SelectHighlighted.Image = CType(resources.GetObject("btn5_1_SelectHighlighted.Image"), System.Drawing.Image)
        Me.btn5_1_SelectHighlighted.Location = New System.Drawing.Point(190, 5)
        Me.btn5_1_SelectHighlighted.Name = "btn5_1_SelectHighlighted"
        Me.btn5_1_SelectHighlighted.Size = New System.Drawing.Size(20, 20)
        Me.btn5_1_SelectHighlighted.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btn5_1_SelectHighlighted.TabIndex = 41
        Me.btn5_1_SelectHighlighted.TabStop = False
        '
        'btn5_1_SelectAll
        '
        Me.btn5_1_SelectAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn5_1_SelectAll.BackColor = System.Drawing.Color.Transparent
        Me.btn5_1_SelectAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn5_1_SelectAll.Image = CType(resources.GetObject("btn5_1_SelectAll.Image"), System.Drawing.Image)
        Me.btn5_1_SelectAll.Location = New System.Drawing.Point(215, 5)
        Me.btn5_1_SelectAll.Name = "btn5_1_SelectAll"
        Me.btn5_1_SelectAll.Size = New System.Drawing.Size(20, 20)
        Me.btn5_1_SelectAll.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btn5_1_SelectAll.TabIndex = 40
        Me.btn5_1_SelectAll.TabStop = False
        '
        'pnl6
        '
        Me.pnl6.Controls.Add(Me.pnl6_2)
        Me.pnl6.Controls.Add(Me.pnl6_1)
        Me.pnl6.Controls.Add(Me.pnl6_4)
        Me.pnl6.Controls.Add(Me.pnl6_3)
        Me.pnl6.Location = New System.Drawing.Point(612, 164)
        Me.pnl6.Name = "pnl6"
        Me.pnl6.Size = New System.Drawing.Size(84, 36)
        Me.pnl6.TabIndex = 9
        Me.pnl6.Visible = False
        '
        'pnl6_2
        '
        Me.pnl6_2.Controls.Add(Me.tv6_2_IC)
        Me.pnl6_2.Controls.Add(Me.cbo6_2_IC)
        Me.pnl6_2.Controls.Add(Me.nud6_2_Decimals)
        Me.pnl6_2.Controls.Add(Me.txt6_2_Unit)
        Me.pnl6_2.Controls.Add(Me.cbo6_2_Indicator)
        Me.pnl6_2.Controls.Add(Me.cbo6_2_Subgroup)
        Me.pnl6_2.Controls.Add(Me.lbl6_2_IC)
        Me.pnl6_2.Controls.Add(Me.lbl6_2_Indicator)
        Me.pnl6_2.Controls.Add(Me.lbl6_2_Unit)
        Me.pnl6_2.Controls.Add(Me.lbl6_2_Subgroup)
        Me.pnl6_2.Controls.Add(Me.lbl6_2_Decimals)
        Me.pnl6_2.Location = New System.Drawing.Point(20, 52)
        Me.pnl6_2.Name = "pnl6_2"
        Me.pnl6_2.Size = New System.Drawing.Size(108, 36)
        Me.pnl6_2.TabIndex = 8
        '
        'tv6_2_IC
        '
        Me.tv6_2_IC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tv6_2_IC.HideSelection = False
        Me.tv6_2_IC.Location = New System.Drawing.Point(13, 47)
        Me.tv6_2_IC.Name = "tv6_2_IC"
        Me.tv6_2_IC.Size = New System.Drawing.Size(84, 114)
        Me.tv6_2_IC.TabIndex = 2
        '
        'cbo6_2_IC
        '
        Me.cbo6_2_IC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo6_2_IC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo6_2_IC.Location = New System.Drawing.Point(13, 24)
        Me.cbo6_2_IC.Name = "cbo6_2_IC"
        Me.cbo6_2_IC.Size = New System.Drawing.Size(84, 21)
        Me.cbo6_2_IC.TabIndex = 1
        '
        'nud6_2_Decimals
        '
        Me.nud6_2_Decimals.Location = New System.Drawing.Point(13, 324)
        Me.nud6_2_Decimals.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nud6_2_Decimals.Name = "nud6_2_Decimals"
        Me.nud6_2_Decimals.Size = New System.Drawing.Size(48, 20)
        Me.nud6_2_Decimals.TabIndex = 6
        Me.nud6_2_Decimals.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt6_2_Unit
        '
        Me.txt6_2_Unit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt6_2_Unit.Location = New System.Drawing.Point(13, 235)
        Me.txt6_2_Unit.Name = "txt6_2_Unit"
        Me.txt6_2_Unit.Size = New System.Drawing.Size(84, 20)
        Me.txt6_2_Unit.TabIndex = 4
        '
        'cbo6_2_Indicator
        '
        Me.cbo6_2_Indicator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo6_2_Indicator.Location = New System.Drawing.Point(13, 189)
        Me.cbo6_2_Indicator.Name = "cbo6_2_Indicator"
        Me.cbo6_2_Indicator.Size = New System.Drawing.Size(84, 21)
        Me.cbo6_2_Indicator.TabIndex = 3
        '
        'cbo6_2_Subgroup
        '
        Me.cbo6_2_Subgroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo6_2_Subgroup.Location = New System.Drawing.Point(13, 278)
        Me.cbo6_2_Subgroup.Name = "cbo6_2_Subgroup"
        Me.cbo6_2_Subgroup.Size = New System.Drawing.Size(84, 21)
        Me.cbo6_2_Subgroup.TabIndex = 5
        '
        'lbl6_2_IC
        '
        Me.lbl6_2_IC.AutoSize = True
        Me.lbl6_2_IC.Location = New System.Drawing.Point(13, 8)
        Me.lbl6_2_IC.Name = "lbl6_2_IC"
        Me.lbl6_2_IC.Size = New System.Drawing.Size(112, 13)
        Me.lbl6_2_IC.TabIndex = 8
        Me.lbl6_2_IC.Text = "Indicator Classification"
        '
        'lbl6_2_Indicator
        '
        Me.lbl6_2_Indicator.AutoSize = True
        Me.lbl6_2_Indicator.Location = New System.Drawing.Point(13, 173)
        Me.lbl6_2_Indicator.Name = "lbl6_2_Indicator"
        Me.lbl6_2_Indicator.Size = New System.Drawing.Size(48, 13)
        Me.lbl6_2_Indicator.TabIndex = 0
        Me.lbl6_2_Indicator.Text = "Indicator"
        '
        'lbl6_2_Unit
        '
        Me.lbl6_2_Unit.AutoSize = True
        Me.lbl6_2_Unit.Location = New System.Drawing.Point(13, 219)
        Me.lbl6_2_Unit.Name = "lbl6_2_Unit"
        Me.lbl6_2_Unit.Size = New System.Drawing.Size(26, 13)
        Me.lbl6_2_Unit.TabIndex = 0
        Me.lbl6_2_Unit.Text = "Unit"
        '
        'lbl6_2_Subgroup
        '
        Me.lbl6_2_Subgroup.AutoSize = True
        Me.lbl6_2_Subgroup.Location = New System.Drawing.Point(13, 262)
        Me.lbl6_2_Subgroup.Name = "lbl6_2_Subgroup"
        Me.lbl6_2_Subgroup.Size = New System.Drawing.Size(53, 13)
        Me.lbl6_2_Subgroup.TabIndex = 0
        Me.lbl6_2_Subgroup.Text = "Subgroup"
        '
        'lbl6_2_Decimals
        '
        Me.lbl6_2_Decimals.AutoSize = True
        Me.lbl6_2_Decimals.Location = New System.Drawing.Point(13, 308)
        Me.lbl6_2_Decimals.Name = "lbl6_2_Decimals"
        Me.lbl6_2_Decimals.Size = New System.Drawing.Size(50, 13)
        Me.lbl6_2_Decimals.TabIndex = 0
        Me.lbl6_2_Decimals.Text = "Decimals"
        '
        'pnl6_1
        '
        Me.pnl6_1.Controls.Add(Me.lv6_1_Available)
        Me.pnl6_1.Controls.Add(Me.fra6_1_Formula)
        Me.pnl6_1.Controls.Add(Me.pnl6_1_SubgrpAvlTop)
        Me.pnl6_1.Location = New System.Drawing.Point(20, 16)
        Me.pnl6_1.Name = "pnl6_1"
        Me.pnl6_1.Size = New System.Drawing.Size(125, 30)
        Me.pnl6_1.TabIndex = 7
        '
        'lv6_1_Available
        '
        Me.lv6_1_Available.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv6_1_Available.FullRowSelect = True
        Me.lv6_1_Available.Location = New System.Drawing.Point(0, 27)
        Me.lv6_1_Available.Name = "lv6_1_Available"
        Me.lv6_1_Available.Size = New System.Drawing.Size(125, 0)
        Me.lv6_1_Available.TabIndex = 5
        Me.lv6_1_Available.UseCompatibleStateImageBehavior = False
        '
        'fra6_1_Formula
        '
        Me.fra6_1_Formula.Controls.Add(Me.txt6_1_FullFormula)
        Me.fra6_1_Formula.Controls.Add(Me.tb6_1_Operator)
        Me.fra6_1_Formula.Controls.Add(Me.txt6_1_Formula)
        Me.fra6_1_Formula.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.fra6_1_Formula.Location = New System.Drawing.Point(0, -106)
        Me.fra6_1_Formula.Name = "fra6_1_Formula"
        Me.fra6_1_Formula.Size = New System.Drawing.Size(125, 136)
        Me.fra6_1_Formula.TabIndex = 6
        Me.fra6_1_Formula.TabStop = False
        Me.fra6_1_Formula.Text = "Formula Text"
        '
        'txt6_1_FullFormula
        '
        Me.txt6_1_FullFormula.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txt6_1_FullFormula.Location = New System.Drawing.Point(3, 41)
        Me.txt6_1_FullFormula.Multiline = True
        Me.txt6_1_FullFormula.Name = "txt6_1_FullFormula"
        Me.txt6_1_FullFormula.ReadOnly = True
        Me.txt6_1_FullFormula.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt6_1_FullFormula.Size = New System.Drawing.Size(119, 56)
        Me.txt6_1_FullFormula.TabIndex = 2
        '
        'tb6_1_Operator
        '
        Me.tb6_1_Operator.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbAdd, Me.tbbSub, Me.tbbMul, Me.tbbDiv, Me.tbbStartBracket, Me.tbbCloseBracket, Me.tbbClear})
        Me.tb6_1_Operator.ButtonSize = New System.Drawing.Size(1, 1)
        Me.tb6_1_Operator.Divider = False
        Me.tb6_1_Operator.DropDownArrows = True
        Me.tb6_1_Operator.ImageList = Me.il6_Formula
        Me.tb6_1_Operator.Location = New System.Drawing.Point(3, 16)
        Me.tb6_1_Operator.Name = "tb6_1_Operator"
        Me.tb6_1_Operator.ShowToolTips = True
        Me.tb6_1_Operator.Size = New System.Drawing.Size(119, 48)
        Me.tb6_1_Operator.TabIndex = 1
        '
        'tbbAdd
        '
        Me.tbbAdd.ImageIndex = 0
        Me.tbbAdd.Name = "tbbAdd"
        Me.tbbAdd.Tag = "+"
        '
        'tbbSub
        '
        Me.tbbSub.ImageIndex = 1
        Me.tbbSub.Name = "tbbSub"
        Me.tbbSub.Tag = "-"
        '
        'tbbMul
        '
        Me.tbbMul.ImageIndex = 2
        Me.tbbMul.Name = "tbbMul"
        Me.tbbMul.Tag = "*"
        '
        'tbbDiv
        '
        Me.tbbDiv.ImageIndex = 3
        Me.tbbDiv.Name = "tbbDiv"
        Me.tbbDiv.Tag = "/"
        '
        'tbbStartBracket
        '
        Me.tbbStartBracket.ImageIndex = 4
        Me.tbbStartBracket.Name = "tbbStartBracket"
        Me.tbbStartBracket.Tag = "("
        '
        'tbbCloseBracket
        '
        Me.tbbCloseBracket.ImageIndex = 5
        Me.tbbCloseBracket.Name = "tbbCloseBracket"
        Me.tbbCloseBracket.Tag = ")"
        '
        'tbbClear
        '
        Me.tbbClear.ImageIndex = 6
        Me.tbbClear.Name = "tbbClear"
        '
        'il6_Formula
        '
        Me.il6_Formula.ImageStream = CType(resources.GetObject("il6_Formula.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il6_Formula.TransparentColor = System.Drawing.Color.Transparent
        Me.il6_Formula.Images.SetKeyName(0, "")
        Me.il6_Formula.Images.SetKeyName(1, "")
        Me.il6_Formula.Images.SetKeyName(2, "")
        Me.il6_Formula.Images.SetKeyName(3, "")
        Me.il6_Formula.Images.SetKeyName(4, "")
        Me.il6_Formula.Images.SetKeyName(5, "")
        Me.il6_Formula.Images.SetKeyName(6, "")
        '
        'txt6_1_Formula
        '
        Me.txt6_1_Formula.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txt6_1_Formula.Location = New System.Drawing.Point(3, 97)
        Me.txt6_1_Formula.Multiline = True
        Me.txt6_1_Formula.Name = "txt6_1_Formula"
        Me.txt6_1_Formula.Size = New System.Drawing.Size(119, 36)
        Me.txt6_1_Formula.TabIndex = 0
        '
        'pnl6_1_SubgrpAvlTop
        '
        Me.pnl6_1_SubgrpAvlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnl6_1_SubgrpAvlTop.Controls.Add(Me.lbl6_1_AvailableCount)
        Me.pnl6_1_SubgrpAvlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl6_1_SubgrpAvlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnl6_1_SubgrpAvlTop.Name = "pnl6_1_SubgrpAvlTop"
        Me.pnl6_1_SubgrpAvlTop.Padding = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.pnl6_1_SubgrpAvlTop.Size = New System.Drawing.Size(125, 27)
        Me.pnl6_1_SubgrpAvlTop.TabIndex = 4
        '
        'lbl6_1_AvailableCount
        '
        Me.lbl6_1_AvailableCount.Location = New System.Drawing.Point(6, 4)
        Me.lbl6_1_AvailableCount.Name = "lbl6_1_AvailableCount"
        Me.lbl6_1_AvailableCount.Size = New System.Drawing.Size(129, 19)
        Me.lbl6_1_AvailableCount.TabIndex = 43
        '
        'pnl6_4
        '
        Me.pnl6_4.Location = New System.Drawing.Point(20, 140)
        Me.pnl6_4.Name = "pnl6_4"
        Me.pnl6_4.Size = New System.Drawing.Size(104, 28)
        Me.pnl6_4.TabIndex = 10
        '
        'pnl6_3
        '
        Me.pnl6_3.Location = New System.Drawing.Point(20, 96)
        Me.pnl6_3.Name = "pnl6_3"
        Me.pnl6_3.Size = New System.Drawing.Size(108, 36)
        Me.pnl6_3.TabIndex = 9
        '
        'pnl4
        '
        Me.pnl4.Controls.Add(Me.pnl4_2)
        Me.pnl4.Controls.Add(Me.pnl4_4)
        Me.pnl4.Controls.Add(Me.pnl4_3)
        Me.pnl4.Controls.Add(Me.pnl4_1)
        Me.pnl4.Location = New System.Drawing.Point(370, 152)
        Me.pnl4.Name = "pnl4"
        Me.pnl4.Size = New System.Drawing.Size(101, 43)
        Me.pnl4.TabIndex = 10
        '
        'pnl4_2
        '
        Me.pnl4_2.Controls.Add(Me.lv4_2_Level)
        Me.pnl4_2.Location = New System.Drawing.Point(16, 52)
        Me.pnl4_2.Name = "pnl4_2"
        Me.pnl4_2.Size = New System.Drawing.Size(100, 20)
        Me.pnl4_2.TabIndex = 10
        '
        'lv4_2_Level
        '
        Me.lv4_2_Level.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv4_2_Level.Location = New System.Drawing.Point(0, 0)
        Me.lv4_2_Level.Name = "lv4_2_Level"
        Me.lv4_2_Level.Size = New System.Drawing.Size(100, 20)
        Me.lv4_2_Level.TabIndex = 6
        Me.lv4_2_Level.UseCompatibleStateImageBehavior = False
        '
        'pnl4_4
        '
        Me.pnl4_4.Location = New System.Drawing.Point(16, 88)
        Me.pnl4_4.Name = "pnl4_4"
        Me.pnl4_4.Size = New System.Drawing.Size(76, 24)
        Me.pnl4_4.TabIndex = 11
        '
        'pnl4_3
        '
        Me.pnl4_3.Location = New System.Drawing.Point(20, 128)
        Me.pnl4_3.Name = "pnl4_3"
        Me.pnl4_3.Size = New System.Drawing.Size(76, 20)
        Me.pnl4_3.TabIndex = 10
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblNumDen)
        Me.pnlTop.Controls.Add(Me.lblWizardType)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(740, 36)
        Me.pnlTop.TabIndex = 11
        '
        'lblNumDen
        '
        Me.lblNumDen.AutoSize = True
        Me.lblNumDen.Location = New System.Drawing.Point(345, 15)
        Me.lblNumDen.Name = "lblNumDen"
        Me.lblNumDen.Size = New System.Drawing.Size(13, 13)
        Me.lblNumDen.TabIndex = 1
        Me.lblNumDen.Text = "  "
        '
        'GroupBox1
        '
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 36)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(740, 4)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        '
        'frmCalculates
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(740, 526)
        Me.Controls.Add(Me.pnl4)
        Me.Controls.Add(Me.pnl6)
        Me.Controls.Add(Me.pnl5)
        Me.Controls.Add(Me.pnl3)
        Me.Controls.Add(Me.pnl2)
        Me.Controls.Add(Me.pnl1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlBottomNavigation)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmCalculates"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.pnlBottomNavigation.ResumeLayout(False)
        Me.pnl3.ResumeLayout(False)
        Me.pnl3_3.ResumeLayout(False)
        Me.pnl3_3.PerformLayout()
        CType(Me.nud3_3_Decimals, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nud3_3_Min, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nud3_3_Max, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl3_1.ResumeLayout(False)
        Me.pnl3_1_Selected.ResumeLayout(False)
        Me.pnl3_1_SubgrpSelTop.ResumeLayout(False)
        Me.pnl3_1_SubgrpSelTop.PerformLayout()
        CType(Me.btn3_1_RemoveHighlighted, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btn3_1_RemoveAll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl3_1_Available.ResumeLayout(False)
        Me.pnl3_1_SubgrpAvlTop.ResumeLayout(False)
        Me.pnl3_1_SubgrpAvlTop.PerformLayout()
        CType(Me.btn3_1_SelectHighlighted, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btn3_1_SelectAll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl3_2.ResumeLayout(False)
        CType(Me.dg3_2_Weight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl1.ResumeLayout(False)
        Me.pnl1_3.ResumeLayout(False)
        Me.pnl1_3.PerformLayout()
        CType(Me.nud1_3_Decimals, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl1_1.ResumeLayout(False)
        Me.pnl1_1_Selected.ResumeLayout(False)
        Me.pnl1_1_SubgrpSelTop.ResumeLayout(False)
        Me.pnl1_1_SubgrpSelTop.PerformLayout()
        CType(Me.btn1_1_RemoveHighlighted, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btn1_1_RemoveAll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl1_1_Available.ResumeLayout(False)
        Me.pnl1_1_SubgrpAvlTop.ResumeLayout(False)
        Me.pnl1_1_SubgrpAvlTop.PerformLayout()
        CType(Me.btn1_1_SelectHighlighted, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btn1_1_SelectAll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl1_2.ResumeLayout(False)
        Me.pnl1_2_Selected.ResumeLayout(False)
        Me.pnl1_2_SubgrpSelTop.ResumeLayout(False)
        Me.pnl1_2_SubgrpSelTop.PerformLayout()
        CType(Me.btn1_2_RemoveHighlighted, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btn1_2_RemoveAll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl1_2_Available.ResumeLayout(False)
        Me.pnl1_2_SubgrpAvlTop.ResumeLayout(False)
        Me.pnl1_2_SubgrpAvlTop.PerformLayout()
        CType(Me.btn1_2_SelectHighlighted, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btn1_2_SelectAll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl2.ResumeLayout(False)
        Me.pnl2_2.ResumeLayout(False)
        Me.pnl2_2.PerformLayout()
        CType(Me.nud2_2_Decimals, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl2_1.ResumeLayout(False)
        Me.pnl2_1_Selected.ResumeLayout(False)
        Me.pnl2_1_SubgrpSelTop.ResumeLayout(False)
        Me.pnl2_1_SubgrpSelTop.PerformLayout()
        CType(Me.btn2_1_RemoveHighlighted, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btn2_1_RemoveAll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl2_1_Available.ResumeLayout(False)
        Me.pnl2_1_SubgrpAvlTop.ResumeLayout(False)
        Me.pnl2_1_SubgrpAvlTop.PerformLayout()
        CType(Me.btn2_1_SelectHighlighted, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btn2_1_SelectAll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl4_1.ResumeLayout(False)
        Me.pnl4_1_Selected.ResumeLayout(False)
        Me.pnl4_1_SubgrpSelTop.ResumeLayout(False)
        Me.pnl4_1_SubgrpSelTop.PerformLayout()
        CType(Me.btn4_1_RemoveHighlighted, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btn4_1_RemoveAll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl4_1_Available.ResumeLayout(False)
        Me.pnl4_1_SubgrpAvlTop.ResumeLayout(False)
        Me.pnl4_1_SubgrpAvlTop.PerformLayout()
        CType(Me.btn4_1_SelectHighlighted, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btn4_1_SelectAll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl5.ResumeLayout(False)
        Me.pnl5_2.ResumeLayout(False)
        Me.pnl5_2.PerformLayout()
        CType(Me.dg5_2_Conversion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl5_3.ResumeLayout(False)
        Me.pnl5_3.PerformLayout()
        CType(Me.nud5_3_Decimals, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl5_1.ResumeLayout(False)
        Me.pnl5_1_Selected.ResumeLayout(False)
        Me.pnl5_1_SubgrpSelTop.ResumeLayout(False)
        Me.pnl5_1_SubgrpSelTop.PerformLayout()
        CType(Me.btn5_1_RemoveHighlighted, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btn5_1_RemoveAll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl5_1_Available.ResumeLayout(False)
        Me.pnl5_1_SubgrpAvlTop.ResumeLayout(False)
        Me.pnl5_1_SubgrpAvlTop.PerformLayout()
        CType(Me.btn5_1_SelectHighlighted, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btn5_1_SelectAll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl6.ResumeLayout(False)
        Me.pnl6_2.ResumeLayout(False)
        Me.pnl6_2.PerformLayout()
        CType(Me.nud6_2_Decimals, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl6_1.ResumeLayout(False)
        Me.fra6_1_Formula.ResumeLayout(False)
        Me.fra6_1_Formula.PerformLayout()
        Me.pnl6_1_SubgrpAvlTop.ResumeLayout(False)
        Me.pnl4.ResumeLayout(False)
        Me.pnl4_2.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
