Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.Utility

Partial Public Class frmTable1
    Inherits RTLForm

    Public Sub New()
        msSort = ""
        msTitle = ""
        msSubTitle = ""
        mbNotesApplied = False
        mbSortOrderAsc = True
        msTemplateFile = ""
        moRangeTable = New System.Data.DataTable()
        arrRangeColor = New String(1) {}
        arrLegend = New String(3) {}
        tblNotes = Nothing
        sCurrentRow = ""
        sAvl = ""
        sAvlCols = ""
        sAvlRows = ""
        msNewTemplate = ""
        msRangeTbl = New System.Data.DataTable()
        moStatusBar = New ProgressStatus()
        moExcel = New clsExcel(True)
        sSortRowIden = "{{~~}}"
        Me.tables = New tables()
        mbShowIcons = True
        iNoOfBreaks = 0
        msMax = ""
        msMin = ""
        mbIncludeDenominator = False
        iDVRowCount = 0
        InitializeComponent()
        Mirrored = [Global].gbRTL
        NvBar.diprop_RTL = [Global].gbRTL
        [Global].goDataView = Nothing
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents pnlNavigation As RTLPanel
    Friend WithEvents NvBar As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents pnlStep1 As RTLPanel
    Friend WithEvents pnlCol As RTLPanel
    Friend WithEvents pnlAvl As RTLPanel
    Friend WithEvents pnlStep2 As RTLPanel
    Friend WithEvents pnlS1AvlTop As RTLPanel
    Friend WithEvents pnlS1ColsTop As RTLPanel
    Friend WithEvents lblSortSep As System.Windows.Forms.Label
    Friend WithEvents spltAvlCol As RTLSplitter
    Friend WithEvents spltTopBottom As RTLSplitter
    Friend WithEvents spltRowPreview As RTLSplitter
    Friend WithEvents pnlPreview As RTLPanel
    Friend WithEvents pnlS1PreviewTop As RTLPanel
    Friend WithEvents pnlRows As RTLPanel
    Friend WithEvents pnlS1RowsTop As RTLPanel
    Friend WithEvents pnlS1RowPrvw As RTLPanel
    Friend WithEvents pnlS1AvlCol As RTLPanel
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblSubTitle As System.Windows.Forms.Label
    Friend WithEvents txtSubTitle As System.Windows.Forms.TextBox
    Public WithEvents fraExcel As System.Windows.Forms.GroupBox
    Friend WithEvents rdoSum As System.Windows.Forms.RadioButton
    Friend WithEvents rdoCount As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAverage As System.Windows.Forms.RadioButton
    Friend WithEvents ListView5 As RTLListView
    Friend WithEvents ListView3 As RTLListView
    Friend WithEvents chkh As System.Windows.Forms.CheckBox
    Friend WithEvents lblGalleryLocation As System.Windows.Forms.Label
    Friend WithEvents lblPresentationName As System.Windows.Forms.Label
    Friend WithEvents lstFiles As System.Windows.Forms.ListBox
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtGalleryLocation As System.Windows.Forms.TextBox
    Friend WithEvents chkAggrFunc As System.Windows.Forms.CheckBox
    Friend WithEvents lblRows As System.Windows.Forms.Label
    Friend WithEvents cmbRowsList As System.Windows.Forms.ComboBox
    Friend WithEvents chkApplyColor As System.Windows.Forms.CheckBox
    Friend WithEvents chkInLine As System.Windows.Forms.CheckBox
    Friend WithEvents chkFootnotes As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotes As System.Windows.Forms.CheckBox
    Friend WithEvents chkSort As System.Windows.Forms.CheckBox
    Friend WithEvents pnlApplyColor As RTLPanel
    Friend WithEvents pnlRange As RTLPanel
    Friend WithEvents lblNumBreaks As System.Windows.Forms.Label
    Friend WithEvents txtMaximum As System.Windows.Forms.TextBox
    Friend WithEvents lblMaximum As System.Windows.Forms.Label
    Friend WithEvents txtMinimum As System.Windows.Forms.TextBox
    Friend WithEvents lblMinimum As System.Windows.Forms.Label
    Friend WithEvents btnApplyRangeSettings As System.Windows.Forms.Button
    Friend WithEvents lblDecimal As System.Windows.Forms.Label
    Friend WithEvents lblHighGood As System.Windows.Forms.Label
End Class
