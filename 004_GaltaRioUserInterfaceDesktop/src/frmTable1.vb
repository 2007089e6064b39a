' Declares the controls and the working state of the form class frmTable1, which inherits RTLForm.
' The controls are mostly list views, panels, combo boxes and gradient buttons. The state fields
' are step flags, tables, strings and Excel objects. Because the class is Partial, all of these
' are shared by every declaration of frmTable1.
Imports System.Resources
Imports System.Globalization
Imports GaltaRio.Lib.DI_LibDAL.Enums
Imports Microsoft.Win32
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports Infragistics.Win.UltraWinGrid
Imports GaltaRio.Lib.DI_LibDAL.UserInfo
Imports Lassalle.Flow
Imports Lassalle.Flow.Contribution
Imports GaltaRio.Lib.DI_LibDAL
Imports System.Threading
Imports GaltaRio.Lib.DI_LibBAL.UI
Partial Public Class frmTable1 : Inherits RTLForm
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents means that any handler with a Handles clause on this field is attached when the
    ''' field is assigned. If the field is assigned another instance later, those handlers move to
    ''' the new control.
    ''' </summary>
    Friend WithEvents PictureBox3 As DI5_XPControls.Forms.Controls. _
        DI5_HoverGradientButton
    Friend WithEvents PictureBox4 As DI5_XPControls.Forms.Controls. _
        DI5_HoverGradientButton
    Friend WithEvents cmbHighGood As System.Windows.Forms.ComboBox
    Friend WithEvents cmbBreaks As System.Windows.Forms.ComboBox
    Friend WithEvents cmbIndicator As System.Windows.Forms.ComboBox
    Friend WithEvents lblIndicator As System.Windows.Forms.Label
    Friend WithEvents pnlStep3 As RTLPanel
    Friend WithEvents pnlColumnArrange As RTLPanel
    Friend WithEvents btnColUp As DI5_XPControls.Forms.Controls. _
        DI5_HoverGradientButton
    Friend WithEvents lstColVal As RTLListView
    Friend WithEvents chkColArrang As System.Windows.Forms.CheckBox
    Friend WithEvents pnlRowArrange As RTLPanel
    Friend WithEvents btnRowDown As DI5_XPControls.Forms.Controls. _
        DI5_HoverGradientButton
    Friend WithEvents lstRowVal As RTLListView
    Friend WithEvents lstRowSel As RTLListView
    Friend WithEvents chkICArrang As System.Windows.Forms.CheckBox
    Friend WithEvents chkRowArrang As System.Windows.Forms.CheckBox
    Friend WithEvents pnlIndiClassi As RTLPanel
    Friend WithEvents btnClassiDown As DI5_XPControls.Forms.Controls. _
        DI5_HoverGradientButton
    Friend WithEvents lstClassi As RTLListView
    Friend WithEvents lblTemplate As System.Windows.Forms.Label
    Friend WithEvents cmbTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents btnTemplateNew As System.Windows.Forms.Button
    Friend WithEvents lstTemplate As RTLListView
    Friend WithEvents btnTemplateSave As System.Windows.Forms.Button
    Friend WithEvents sptTemplateLst As RTLSplitter
    Friend WithEvents pnlAvlGrad1 As RTLPanel
    Friend WithEvents pnlAvlGrad2 As RTLPanel
    Friend WithEvents lblAvlHeader As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents lblColsHeader As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents pnlS1ColsGrad1 As RTLPanel
    Friend WithEvents pnlS1ColsGrad2 As RTLPanel
    Friend WithEvents btnColRemove As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnColRemoveAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnColSortUp As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnColSortDown As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents lblRowsHeader As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents pnlS1RowsGrad1 As RTLPanel
    Friend WithEvents pnlS1RowsGrad2 As RTLPanel
    Friend WithEvents pnlS1PrviewGrad1 As RTLPanel
    Friend WithEvents pnlS1PreviewGrad2 As RTLPanel
    Friend WithEvents btnRowRemove As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnRowRemoveAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnRowSortDown As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnRowSortUp As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents lblAggreHeader As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents lstAvl As RTLListView
    Friend WithEvents btnRowSortSelAll As DI5_XPControls.Forms.Controls. _
        DI5_HoverGradientButton
    Friend WithEvents btnRowSortSel As DI5_XPControls.Forms.Controls. _
        DI5_HoverGradientButton
    Friend WithEvents btnRowSortRemove As DI5_XPControls.Forms.Controls. _
        DI5_HoverGradientButton
    Friend WithEvents btnRowSortRemoveAll As DI5_XPControls.Forms.Controls. _
        DI5_HoverGradientButton
    Friend WithEvents btnRowsSortSelMoveDown As DI5_XPControls.Forms. _
        Controls.DI5_HoverGradientButton
    Friend WithEvents btnRowsSortSelMoveUp As DI5_XPControls.Forms.Controls. _
        DI5_HoverGradientButton

    ''' <summary>
    ''' Until they are assigned, the Boolean fields here start False, the Integer fields start 0,
    ''' and the String, array and object fields start Nothing.
    ''' </summary>
    Private miPgNumber As Integer
    Private mbProcessedStep1 As Boolean
    Private mbProcessedStep2 As Boolean
    Private mbProcessedRange As Boolean
    Private mbProcessedStep3 As Boolean
    Private mbProcessedStep4 As Boolean
    Private mbProcessedStep5 As Boolean
    Private mbProcessedStep6 As Boolean
    Private mbProcessedStep7 As Boolean
    Private mbProcessing As Boolean
    Private mbExcelLoaded As Boolean
    Private mbRegenrate As Boolean
    ''' <summary>
    ''' This field has the same type, tables, as the field declared further down whose name is also
    ''' tables. Inside this class, the bare name tables in an expression means that field and not
    ''' the type.
    ''' </summary>
    Private moTable As tables
    Private msSort As String
    Private msTitle As String
    Private msSubTitle As String
    Private mbApplyColor As Boolean
    Private mbSortData As Boolean
    Private mbFootnotes As Boolean
    Private mbNotesApplied As Boolean
    Private mbSortOrderAsc As Boolean
    Private mbInline As Boolean
    Private msTemplateFile As String
    Private moRangeTable As System.Data.DataTable
    ''' <summary>
    ''' Both String arrays stay Nothing until they are dimensioned or assigned, so reading Length
    ''' before that throws.
    ''' </summary>
    Private arrLegend() As String
    Private dtRowValArrang As System.Data.DataTable
    Private tblFootnotes As System.Data.DataTable
    Private tblNotes As System.Data.DataTable
    Private tblOrgContent As System.Data.DataTable
    Private sCurrentRow As String
    Private sAvl As String
    Private sAvlCols As String
    Private sAvlRows As String
    Private msNewTemplate As String
    Private msAvlRows() As String
    Private iGetInteriorColor As Integer
    Private msRangeTbl As System.Data.DataTable
    Private moStatusBar As ProgressStatus
    ''' <summary>
    ''' moExcel is Public, unlike the other state fields, so code outside the form can reach it
    ''' directly.
    ''' </summary>
    Public moExcel As clsExcel
    ''' <summary>
    ''' Because these are typed As Object, member calls on them are late-bound and resolved at run
    ''' time. That needs Option Strict Off wherever such calls are made, and a misspelled member
    ''' fails only at run time.
    ''' </summary>
    Private mxlApp As Object
    Private mxlSheet As Object
    Private mbReportApplyColor As Boolean
    Private msDateTimeStamp As String
    Private thisThread As System.Threading.Thread
    Private originalCulture As System.Globalization.CultureInfo
    ''' <summary>
    ''' Because the field and its type share the name, a shared member of the tables type used
    ''' inside this class may need a qualified name.
    ''' </summary>
    Private tables As tables
    ''' <summary>
    ''' An enum field starts as the value zero until it is assigned, whether or not ASSISTANT_TYPE
    ''' defines a member with that value.
    ''' </summary>
    Private meLastSelectedAssistant As [Global].ASSISTANT_TYPE
    Private mbShowIcons As Boolean
    Private iNoOfBreaks As Integer
    Private msMax As String
    Private msMin As String
    ''' <summary>
    ''' Both delimiter constants are Public, so other classes can split or join text with these
    ''' exact markers.
    ''' </summary>
    Public Const FOOTNOTES_DELIMITER As String = "{[]}"
    ''' <summary>
    ''' NOTES_DELIMITER is FOOTNOTES_DELIMITER written twice, so any text holding the notes marker
    ''' also holds the footnotes marker. For example, "a{[]}{[]}b" split on FOOTNOTES_DELIMITER
    ''' gives "a", "" and "b", an empty piece between the halves. Split on NOTES_DELIMITER first
    ''' when both markers can appear.
    ''' </summary>
    Public Const NOTES_DELIMITER As String = "{[]}{[]}"
    ''' <summary>
    ''' These fixed sheet positions are distinct, 2 and 3. Changing either one changes which
    ''' worksheet every use of that constant refers to.
    ''' </summary>
    Private Const DATA_SHEET_INDEX As Integer = 2
    Private Const SOURCE_SHEET_INDEX As Integer = 3
    Private mbIncludeDenominator As Boolean
    Private msReportName As String
    Private lstSource As RTLListView
    Private iDVRowCount As Integer
End Class
