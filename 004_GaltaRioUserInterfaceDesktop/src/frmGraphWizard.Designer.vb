Partial Public Class frmGraphWizard
    Inherits RTLForm

    Friend WithEvents txtContentFClr As System.Windows.Forms.TextBox
    Friend WithEvents btnContentFClr As System.Windows.Forms.Button
    Friend WithEvents txtContentFont As System.Windows.Forms.TextBox
    Friend WithEvents btnContentFont As System.Windows.Forms.Button
    Friend WithEvents grpColHdr As RTLPanel
    Friend WithEvents txtColBGColor As System.Windows.Forms.TextBox
    Friend WithEvents btnColHdrBGClr As System.Windows.Forms.Button
    Friend WithEvents txtColHdrFColor As System.Windows.Forms.TextBox
    Friend WithEvents btnColHdrFClr As System.Windows.Forms.Button
    Friend WithEvents txtColHdrFont As System.Windows.Forms.TextBox
    Friend WithEvents btnColHdrFont As System.Windows.Forms.Button
    Friend WithEvents grpTitleSetting As RTLPanel
    Friend WithEvents txtTitleBGColor As System.Windows.Forms.TextBox
    Friend WithEvents btnTitleBGClr As System.Windows.Forms.Button
    Friend WithEvents txtTitleFColor As System.Windows.Forms.TextBox
    Friend WithEvents btnTitleFClr As System.Windows.Forms.Button
    Friend WithEvents txtTitleFont As System.Windows.Forms.TextBox
    Friend WithEvents btnTemplateSave As System.Windows.Forms.Button
    Friend WithEvents grpSubTitleSet As RTLPanel
    Friend WithEvents txtSTitleBGColor As System.Windows.Forms.TextBox
    Friend WithEvents btnSTitleBGClr As System.Windows.Forms.Button
    Friend WithEvents txtSTitleFColor As System.Windows.Forms.TextBox
    Friend WithEvents btnSTitleFClr As System.Windows.Forms.Button
    Friend WithEvents txtSTitleFont As System.Windows.Forms.TextBox
    Friend WithEvents btnSTitleFont As System.Windows.Forms.Button
    Friend WithEvents grpRowHdr As RTLPanel
    Friend WithEvents txtRowBGColor As System.Windows.Forms.TextBox
    Friend WithEvents btnRowHdrBGClr As System.Windows.Forms.Button
    Friend WithEvents txtRowHdrFColor As System.Windows.Forms.TextBox
    Friend WithEvents btnRowHdrFClr As System.Windows.Forms.Button
    Friend WithEvents txtRowHdrFont As System.Windows.Forms.TextBox
    Friend WithEvents btnRowHdrFont As System.Windows.Forms.Button
    Friend WithEvents lstTemplate As System.Windows.Forms.ListBox
    Friend WithEvents pnlTemplate As RTLPanel
    Friend WithEvents txtSelTemplate As System.Windows.Forms.TextBox
    Friend WithEvents cmbTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents btnTemplateNew As System.Windows.Forms.Button
    Friend WithEvents btnTitleFont As System.Windows.Forms.Button
    Friend WithEvents btncolsortup As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents pnlTemplateSeperator As System.Windows.Forms.Panel
    Friend WithEvents spltTemplateLst As RTLSplitter
    Friend WithEvents pnlTemplatesettigs As System.Windows.Forms.Panel
    Friend WithEvents lblSort As System.Windows.Forms.Label
    Friend WithEvents chkFootnotes As System.Windows.Forms.CheckBox

End Class
