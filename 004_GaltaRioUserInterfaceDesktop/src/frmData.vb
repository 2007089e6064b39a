' Holds the fields and control references of a data form built on RTLForm. These include a dataset
' table name, a notes height constant, processing flags, translated label text, sort and grouping
' settings, and default comment-filter values. It also declares the paging buttons, a page combo
' box and the status and presentation labels as WithEvents fields. The constructor builds those
' controls through InitializeComponent, and Dispose releases the designer's components container
' before the base disposal runs.
Imports System.Collections.Generic
Imports System.Web
Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.UserInterface.Desktop.MapUI
Imports GaltaRio.Lib.DI_LibBAL.Query
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinToolTip
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinScrollBar
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinToolbars
Imports System.Web.UI.WebControls
Imports System.Drawing.Printing
Imports System.Security.Permissions
Imports GaltaRio.Lib.DI_LibDAL.DB_Objects
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.File
Imports GaltaRio.Lib.DI_LibDAL.Table

Partial Public Class frmData
    Inherits RTLForm

#Region " Variable Declarations "

    Private Const DATA_SET_TBL_NAME As String = "Data"
    Private Const NOTES_DISPLAY_HEIGHT As Integer = 110

    Private mbProcessing As Boolean
    Private mbProcessingchkColumn As Boolean
    Private sTotalRecordsTranslation As String
    Private sFilterOnTranslation As String
    Private sPAGETranslation As String
    Private sOFTranslation As String
    Private marrShowColumns() As String

    Private mbDataSortAsc As Boolean
    Private miCurrentView As Integer
    Private iIndNID As Integer
    Private iAreaNID As Integer
    Private iSourceNID As Integer
    Private mbSrcHideIUS As Boolean
    Private mbUnitHideInd As Boolean
    Private mbSGHideInd As Boolean
    ''' <summary>
    ''' These four strings start as empty text rather than Nothing, so comparisons and concatenation
    ''' on them work before any value is assigned.
    ''' </summary>
    Private msSortColumnName As String = ""
    Private msColumnClicked As String = ""
    Private msGroupElements As String = ""
    Private msDX_PREF As String = ""
    Private mdvNotes As DataView
    Private msDataNIds As String
    Private mconobj As DI5_DB.DataBase
    Private miFormWidth As Integer

    Private mbRefreshSubGroup As Boolean = False
    Private mdtNotes As DataTable
    Private miDgDataGrpCols As Integer = 0
    'Store dataset source, will be updated on caption change
    Private moRecSource As New Dictionary(Of String, Boolean)


    'filter condition for comments variable
    Private miComments_FilterCondition As Integer = 0
    ''' <summary>
    ''' Comment filters start with data view on, comments off, and the text -1 for the
    ''' classification, notes and profile NIds.
    ''' </summary>
    Private mbComments_IsDataView As Boolean = True
    Private mbComments_WithComments As Boolean = False
    Private msComments_ClassificationNId As String = "-1"
    Private msComments_NotesNId As String = "-1"
    Private msComments_ProfileNId As String = "-1"

#End Region

    ''' <summary>
    ''' InitializeComponent must run first, because every WithEvents control field below stays
    ''' Nothing until it creates them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is released only on an explicit Dispose call, not during
        ' finalization, when managed objects may already be gone.
        If disposing Then
            ' The container is Nothing when the designer added no components, so it is checked
            ' before use.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs whether or not disposing is set, so the form's own resources are
        ' always released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these controls, and assigning a new instance moves
    ''' those handlers onto it.
    ''' </summary>
    Friend WithEvents pnlDataview As RTLPanel
    Friend WithEvents pnlPaging As RTLPanel
    Friend WithEvents lblPagecount As System.Windows.Forms.Label
    Friend WithEvents pnlPageStatus As RTLPanel
    ''' <summary>
    ''' Next, Last, Previous and First buttons share one hover-gradient button type for page
    ''' navigation.
    ''' </summary>
    Friend WithEvents imgNext As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents imgLast As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents imgPrevious As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents imgFirst As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    ''' <summary>
    ''' The page combo box sits with the navigation buttons and page labels declared around it.
    ''' </summary>
    Friend WithEvents cmbPages As System.Windows.Forms.ComboBox
    Friend WithEvents pnlMain As RTLPanel
    Friend WithEvents lblPageStatus As System.Windows.Forms.Label
    Friend WithEvents lblView As System.Windows.Forms.Label
    Friend WithEvents lblSepStatistics As System.Windows.Forms.Label
    Friend WithEvents lblStatistics As System.Windows.Forms.Label
    Friend WithEvents lblCalculate As System.Windows.Forms.Label
    Friend WithEvents lblSepUnit As System.Windows.Forms.Label
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Friend WithEvents lblSepSource As System.Windows.Forms.Label
    Friend WithEvents lblsepView As System.Windows.Forms.Label
    Friend WithEvents lblSource As System.Windows.Forms.Label
    Friend WithEvents lblSepCalculate As System.Windows.Forms.Label
    Friend WithEvents lblPresentationTable As System.Windows.Forms.Label
    Friend WithEvents lblPresentationGraph As System.Windows.Forms.Label

End Class
