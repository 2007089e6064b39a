Partial Public Class frmCalculates
    Inherits GaltaRio.UserInterface.Desktop.RTLForm

    Friend WithEvents cbo6_2_Subgroup As System.Windows.Forms.ComboBox
    Friend WithEvents lbl6_2_Subgroup As System.Windows.Forms.Label
    Friend WithEvents lbl6_2_Decimals As System.Windows.Forms.Label
    Friend WithEvents pnl6_1_SubgrpAvlTop As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents lbl6_1_AvailableCount As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents lv6_1_Available As GaltaRio.UserInterface.Desktop.RTLListView
    Friend WithEvents fra6_1_Formula As System.Windows.Forms.GroupBox
    Friend WithEvents txt6_1_Formula As System.Windows.Forms.TextBox
    Friend WithEvents tb6_1_Operator As GaltaRio.UserInterface.Desktop.RTLToolBar
    Friend WithEvents il6_Formula As System.Windows.Forms.ImageList
    Friend WithEvents txt6_1_FullFormula As System.Windows.Forms.TextBox

    Friend WithEvents tbbAdd As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSub As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbMul As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbDiv As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbStartBracket As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbCloseBracket As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbClear As System.Windows.Forms.ToolBarButton

    Friend WithEvents pnl4_1 As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnl4_1_Selected As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents lv4_1_Selected As GaltaRio.UserInterface.Desktop.RTLListView
    Friend WithEvents pnl4_1_SubgrpSelTop As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents lbl4_1_SelectedCount As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents btn4_1_RemoveHighlighted As System.Windows.Forms.PictureBox
    Friend WithEvents btn4_1_RemoveAll As System.Windows.Forms.PictureBox
    Friend WithEvents Splitter6 As GaltaRio.UserInterface.Desktop.RTLSplitter
    Friend WithEvents pnl4_1_Available As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents lv4_1_Available As GaltaRio.UserInterface.Desktop.RTLListView
    Friend WithEvents pnl4_1_SubgrpAvlTop As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents lbl4_1_AvailableCount As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents btn4_1_SelectHighlighted As System.Windows.Forms.PictureBox
    Friend WithEvents btn4_1_SelectAll As System.Windows.Forms.PictureBox

    Friend WithEvents pnl4 As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnl4_4 As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnl4_3 As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnl4_2 As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents lv4_2_Level As GaltaRio.UserInterface.Desktop.RTLListView

    Friend WithEvents cbo1_3_IC As System.Windows.Forms.ComboBox
    Friend WithEvents tv1_3_IC As GaltaRio.UserInterface.Desktop.RTLTreeView
    Friend WithEvents tv2_2_IC As GaltaRio.UserInterface.Desktop.RTLTreeView
    Friend WithEvents cbo2_2_IC As System.Windows.Forms.ComboBox
    Friend WithEvents lbl2_2_IC As System.Windows.Forms.Label
    Friend WithEvents tv3_3_IC As GaltaRio.UserInterface.Desktop.RTLTreeView
    Friend WithEvents cbo3_3_IC As System.Windows.Forms.ComboBox
    Friend WithEvents lbl3_3_IC As System.Windows.Forms.Label
    Friend WithEvents cbo5_3_IC As System.Windows.Forms.ComboBox
    Friend WithEvents lbl5_3_IC As System.Windows.Forms.Label
    Friend WithEvents tv6_2_IC As GaltaRio.UserInterface.Desktop.RTLTreeView
    Friend WithEvents cbo6_2_IC As System.Windows.Forms.ComboBox
    Friend WithEvents lbl6_2_IC As System.Windows.Forms.Label
    Friend WithEvents tv5_3_IC As GaltaRio.UserInterface.Desktop.RTLTreeView
    Friend WithEvents pnlTop As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents pnl1_3 As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents lblNumDen As System.Windows.Forms.Label
    Friend WithEvents lbl1_3_IC As System.Windows.Forms.Label
End Class
