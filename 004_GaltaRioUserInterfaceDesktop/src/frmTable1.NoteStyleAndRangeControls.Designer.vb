Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports GaltaRio.Lib.DI_LibBAL


Partial Public Class frmTable1
    Inherits RTLForm


    Friend WithEvents chkSuppressDuplicate As System.Windows.Forms.CheckBox
    Friend WithEvents pnlS4Top As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents lblSortBy As System.Windows.Forms.Label
    Friend WithEvents pnlSortGrad1 As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlSortGrad2 As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents nudBreaks As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudDecimal As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkBorderLines As System.Windows.Forms.CheckBox
    Friend WithEvents lblContentAlignment As System.Windows.Forms.Label
    Friend WithEvents cmbContentAlign As System.Windows.Forms.ComboBox
    Friend WithEvents txtClassiLevel1 As System.Windows.Forms.TextBox
    Friend WithEvents pnlLegend As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents cmbLegendFontStyle As System.Windows.Forms.ComboBox
    Friend WithEvents lblLegendFontStyle As System.Windows.Forms.Label
    Friend WithEvents nudLegendFSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblLegendFSize As System.Windows.Forms.Label
    Friend WithEvents cmbLegendFName As System.Windows.Forms.ComboBox
    Friend WithEvents lblLegendFName As System.Windows.Forms.Label
    Friend WithEvents pnlFootnotes As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlNotes As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents cmbFootnotesFStyle As System.Windows.Forms.ComboBox
    Friend WithEvents lblFootnotesFStyle As System.Windows.Forms.Label
    Friend WithEvents nudFootnotesFSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblFootnotesFSize As System.Windows.Forms.Label
    Friend WithEvents cmbFootnotesFName As System.Windows.Forms.ComboBox
    Friend WithEvents lblFootnotesFName As System.Windows.Forms.Label
    Friend WithEvents lblLegendFClr As System.Windows.Forms.Label
    Friend WithEvents lblLegendBgClr As System.Windows.Forms.Label
    Friend WithEvents btnLegendBgClr As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents btnLegendForeClr As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents lblFootnotesFClr As System.Windows.Forms.Label
    Friend WithEvents lblFootnotesBgClr As System.Windows.Forms.Label
    Friend WithEvents btnFootnotesBgclr As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents btnFootnotesFClr As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents cmbNotesFStyle As System.Windows.Forms.ComboBox
    Friend WithEvents lblNotesFStyle As System.Windows.Forms.Label
    Friend WithEvents nudNotesFSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblNotesFSize As System.Windows.Forms.Label
    Friend WithEvents cmbNotesFName As System.Windows.Forms.ComboBox
    Friend WithEvents lblNotesFName As System.Windows.Forms.Label
    Friend WithEvents lblNotesFClr As System.Windows.Forms.Label
    Friend WithEvents lblNotesBgClr As System.Windows.Forms.Label
    Friend WithEvents btnNotesBgclr As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents btnNotesFClr As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents btnSaveReport As System.Windows.Forms.Button
    Friend WithEvents dgrange As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents txtClassiLevel As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkNotesInline As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlTitleSubtitle As GaltaRio.UserInterface.Desktop.RTLPanel

End Class
