Partial Public Class frmCalculates
    Inherits RTLForm

    Friend WithEvents Splitter2 As RTLSplitter
    Friend WithEvents pnl3_1_SubgrpSelTop As RTLPanel
    Friend WithEvents pnl3_1_SubgrpAvlTop As RTLPanel
    Friend WithEvents pnl1_1 As RTLPanel
    Friend WithEvents pnl1_1_Selected As RTLPanel
    Friend WithEvents pnl1_1_SubgrpSelTop As RTLPanel
    Friend WithEvents pnl1_1_Available As RTLPanel
    Friend WithEvents pnl1_1_SubgrpAvlTop As RTLPanel
    Friend WithEvents lv1_1_Selected As RTLListView
    Friend WithEvents lbl1_1_SelectedCount As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents btn1_1_RemoveHighlighted As System.Windows.Forms.PictureBox
    Friend WithEvents btn1_1_RemoveAll As System.Windows.Forms.PictureBox
    Friend WithEvents lv1_1_Available As RTLListView
    Friend WithEvents lbl1_1_AvailableCount As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents btn1_1_SelectHighlighted As System.Windows.Forms.PictureBox
    Friend WithEvents btn1_1_SelectAll As System.Windows.Forms.PictureBox
    Friend WithEvents pnl1_2 As RTLPanel
    Friend WithEvents pnl1_2_Selected As RTLPanel
    Friend WithEvents pnl1_2_SubgrpSelTop As RTLPanel
    Friend WithEvents btn1_2_RemoveHighlighted As System.Windows.Forms.PictureBox
    Friend WithEvents btn1_2_RemoveAll As System.Windows.Forms.PictureBox
    Friend WithEvents Splitter3 As RTLSplitter
    Friend WithEvents pnl1_2_Available As RTLPanel
    Friend WithEvents pnl1_2_SubgrpAvlTop As RTLPanel
    Friend WithEvents btn1_2_SelectHighlighted As System.Windows.Forms.PictureBox
    Friend WithEvents btn1_2_SelectAll As System.Windows.Forms.PictureBox
    Friend WithEvents lv1_2_Selected As RTLListView
    Friend WithEvents lv1_2_Available As RTLListView
    Friend WithEvents lbl1_2_SelectedCount As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents lbl1_2_AvailableCount As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents nud1_3_Decimals As System.Windows.Forms.NumericUpDown
    Friend WithEvents txt1_3_Unit As System.Windows.Forms.TextBox
    Friend WithEvents cbo1_3_Indicator As System.Windows.Forms.ComboBox
    Friend WithEvents lbl1_3_Indicator As System.Windows.Forms.Label
    Friend WithEvents lbl1_3_Unit As System.Windows.Forms.Label
    Friend WithEvents lbl1_3_Subgroup As System.Windows.Forms.Label
    Friend WithEvents lbl1_3_Decimals As System.Windows.Forms.Label
    Friend WithEvents pnl1_4 As RTLPanel
    Friend WithEvents pnl1_5 As RTLPanel
    Friend WithEvents cbo1_3_Subgroup As System.Windows.Forms.ComboBox
    Friend WithEvents pnl2_1 As RTLPanel
    Friend WithEvents pnl2_1_Selected As RTLPanel
    Friend WithEvents pnl2_1_SubgrpSelTop As RTLPanel
    Friend WithEvents Splitter4 As RTLSplitter
    Friend WithEvents pnl2_1_Available As RTLPanel
    Friend WithEvents pnl2_1_SubgrpAvlTop As RTLPanel
    Friend WithEvents pnl2_2 As RTLPanel
    Friend WithEvents pnl2_4 As RTLPanel
    Friend WithEvents pnl2_3 As RTLPanel

End Class
