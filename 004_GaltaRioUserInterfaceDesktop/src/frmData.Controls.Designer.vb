Imports DI5_XPControls
Imports DI5_XPControls.Forms.Controls
Imports Infragistics.Win.UltraWinGrid
Partial Public Class frmData
    Inherits RTLForm

    Friend WithEvents lblUnitSelHeader As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents pnlAvlGrad1 As System.Windows.Forms.Panel
    Friend WithEvents pnlAvlGrad2 As System.Windows.Forms.Panel
    Friend WithEvents pnlS1ColsGrad1 As System.Windows.Forms.Panel
    Friend WithEvents pnlS1ColsGrad2 As System.Windows.Forms.Panel
    Friend WithEvents lblSourceAvlHeader As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents lblSourceSelHeader As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents pnlSrcAvlGrad1 As System.Windows.Forms.Panel
    Friend WithEvents pnlSrcAVlGrad2 As System.Windows.Forms.Panel
    Friend WithEvents pnlSrcSelGrad1 As System.Windows.Forms.Panel
    Friend WithEvents pnlSrcSelGrad2 As System.Windows.Forms.Panel
    Friend WithEvents lblSubgrpAvlHeader As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents lblSubgrpSelHeader As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents pnlSubgrpAvlGrad1 As System.Windows.Forms.Panel
    Friend WithEvents pnlSubgrpAvlGrad2 As System.Windows.Forms.Panel
    Friend WithEvents pnlSubgrpSelGrad1 As System.Windows.Forms.Panel
    Friend WithEvents pnlSubgrpSelGrad2 As System.Windows.Forms.Panel
    Friend WithEvents pnlAvlPagingSeperator As System.Windows.Forms.Panel
    Friend WithEvents btnsrcselect As DI5_HoverGradientButton
    Friend WithEvents btnunitselect As DI5_HoverGradientButton
    Friend WithEvents btnsubgrpremoveall As DI5_HoverGradientButton
    Friend WithEvents pnlPage As RTLPanel
    Friend WithEvents pnlClassification As RTLPanel
    Friend WithEvents pnlTop As RTLPanel
    Friend WithEvents lblSepTable As System.Windows.Forms.Label
    Friend WithEvents lblSepGraph As System.Windows.Forms.Label
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents pnlToolBarBottom As System.Windows.Forms.Panel
    Friend WithEvents btnIUS As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnUnitInd As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnSGInd As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents dgStats As UltraGrid
    Friend WithEvents mnuDenominator As System.Windows.Forms.MenuItem
    Friend WithEvents pnlCalculate As System.Windows.Forms.Panel
    Friend WithEvents pnlCalculateHeader As RTLPanel
    Friend WithEvents DI5_LabelPanel1 As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents lstCalculate As System.Windows.Forms.ListBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgdata As UltraGrid
    Friend WithEvents UctNotes11 As DI5_Notes.uctNotes1

End Class
