' Holds the state and controls of a multi-step wizard form that builds charts, with Excel and
' PowerPoint interop imported for the output. Boolean flags record which steps have been
' processed, and string, table and template fields carry selections and settings between steps.
' Excel is reached through a helper object created with the form and three Object-typed
' references. The constructor builds the designer controls and then applies the global
' right-to-left setting. Dispose releases the designer component container before the base form
' cleans up.
#Region " Option Statements "

Option Explicit On 
Option Strict On

#End Region

#Region " Imports "

'General
Imports System.Data
Imports System
Imports Microsoft.Win32
Imports System.Math
Imports System.Data.SqlClient
Imports System.Web
Imports System.Collections.Generic

'Excel
Imports Microsoft.Office.Interop.Excel
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports Office = Microsoft.Office.Interop

'UI
Imports System.Windows.Forms
Imports System.Resources
Imports System.Drawing.Color
Imports System.Drawing.Drawing2D

'Infragistic
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win

'GaltaRio
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.BAL
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL.DA


#End Region

Partial Public Class frmGraphWizard
	Inherits RTLForm

#Region " Declarations and Properties "

#Region " Constants "

	''' <summary>
	''' Public, so any code joining or splitting footnote text with it uses the same four-character
	''' token.
	''' </summary>
	Public Const FOOTNOTES_DELIMITER As String = "{[]}"
#End Region

#Region " Private Variables "

	''' <summary>
	''' The step flags start False, as Boolean fields do, so no step counts as processed until code
	''' sets it.
	''' </summary>
	Private miPgNumber As Integer
	Private mbProcessedStep1 As Boolean
	Private mbProcessedStep2 As Boolean
	Private mbProcessedRange As Boolean
	Private mbProcessedStep3 As Boolean
	Private mbProcessedStep4 As Boolean
	Private mbProcessing As Boolean
	Private mbExcelLoaded As Boolean
	Private mbRegenrateGraph As Boolean
	Private tblFootnotes As System.Data.DataTable
	Private tblOrgContent As System.Data.DataTable

	''' <summary>
	''' These start as empty strings rather than Nothing, so they hold a real String before their
	''' first assignment.
	''' </summary>
	Private msAvl As String = ""
	Private msAvlCols As String = ""
	Private msAvlRows As String = ""
	''' <summary>
	''' This is declared without New, so it stays Nothing until assigned, unlike the tables field
	''' below, which is created with the form.
	''' </summary>
	Private moTable As tables

	'Settings Variables
	Private mbApplyColor As Boolean
	''' <summary>
	''' Sorting is off by default, but once it is on, the order is ascending unless mbSortOrderAsc
	''' is cleared.
	''' </summary>
	Private mbSortData As Boolean
	Private mbSortOrderAsc As Boolean = True

	'Template variables
	Private msTemplateFile As String = ""
	''' <summary>
	''' This is created eagerly, so it is never Nothing, even before any template is loaded.
	''' </summary>
	Private moRangeTable As New System.Data.DataTable
	''' <summary>
	''' In VB the bound 1 is the upper index, so this array has two slots, 0 and 1, both Nothing at
	''' first.
	''' </summary>
	Private arrRangeColor(1) As String
	Private moStatusBar As New ProgressStatus
	Private mbIncludeDenominator As Boolean = False

	''' <summary>
	''' This helper is constructed with the form, so it exists before any Excel work starts.
	''' </summary>
	Private moExcel As New clsExcel(True)
	''' <summary>
	''' With Option Strict On, late binding is not allowed, so these Object-typed references must be
	''' cast to a concrete type before their members can be called.
	''' </summary>
	Private mxlApp As Object
	Private mxlBook As Object

#End Region

	Private tables As New tables

#Region " My Declarations "

	Private meLastSelectedAssistant As [Global].ASSISTANT_TYPE

#End Region

	''' <summary>
	''' This is not WithEvents, so no Handles clause can bind to its events.
	''' </summary>
	Private lstSource As System.Windows.Forms.ListView

	''' <summary>
	''' WithEvents lets Handles clauses in the class attach to these chart-type radio buttons.
	''' </summary>
	Friend WithEvents lblChartType As System.Windows.Forms.Label
	Friend WithEvents rbBar As System.Windows.Forms.RadioButton
	Friend WithEvents rbPie As System.Windows.Forms.RadioButton
	Friend WithEvents rbLine As System.Windows.Forms.RadioButton
	Friend WithEvents rbColumn As System.Windows.Forms.RadioButton
	''' <summary>
	''' At class level, Dim gives the same Private access as the fields above.
	''' </summary>
	Dim mxlSheet As Object

#End Region

#Region " Windows Form Designer generated code "

	''' <summary>
	''' NvBar is declared without New, so the RTL lines depend on InitializeComponent having run
	''' first.
	''' </summary>
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		Me.Mirrored = [Global].gbRTL
		NvBar.diprop_RTL = [Global].gbRTL
		' The shared [Global].goDataView is cleared on every construction, so a view left by
		' earlier code does not carry into a new instance.
		[Global].goDataView = Nothing
	End Sub

	'Form overrides dispose to clean up the component list.
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		' The container is disposed only on an explicit Dispose and only if it exists, while the
		' base Dispose always runs.
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' These four step panels are the containers for the wizard steps.
	''' </summary>
	Friend WithEvents pnlStep4 As RTLPanel
	Friend WithEvents pnlStep2 As RTLPanel
	Friend WithEvents pnlNavigation As RTLPanel
	Friend WithEvents NvBar As DI5_NavigationBar.DI5_NavigationBar
	Friend WithEvents pnlStep1 As RTLPanel

	Friend WithEvents pnlS1RowPrvw As RTLPanel
	Friend WithEvents spltTopBottom As RTLSplitter
	Friend WithEvents pnlS1AvlCol As RTLPanel
	Friend WithEvents spltAvlCol As RTLSplitter
	Friend WithEvents pnlAvl As RTLPanel
	Friend WithEvents pnlS1AvlTop As RTLPanel
	Friend WithEvents pnlSettings As RTLPanel
	Friend WithEvents btnLoad As System.Windows.Forms.Button
	Friend WithEvents btnSave As System.Windows.Forms.Button
	Friend WithEvents btnReset As System.Windows.Forms.Button
	Friend WithEvents btnSort As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
	Friend WithEvents chkSort As System.Windows.Forms.CheckBox
	Friend WithEvents lblSubTitle As System.Windows.Forms.Label
	Friend WithEvents txtSubTitle As System.Windows.Forms.TextBox
	Friend WithEvents lblTitle As System.Windows.Forms.Label
	Friend WithEvents txtTitle As System.Windows.Forms.TextBox
	Friend WithEvents pnlS2Top As RTLPanel
	Friend WithEvents pnlStep3 As RTLPanel
	Friend WithEvents btnBrowse As System.Windows.Forms.Button
	Friend WithEvents txtFileName As System.Windows.Forms.TextBox
	Friend WithEvents lstFiles As System.Windows.Forms.ListBox
	Friend WithEvents lblPresentationName As System.Windows.Forms.Label
	Friend WithEvents lblGalleryLocation As System.Windows.Forms.Label
	Friend WithEvents txtGalleryLocation As System.Windows.Forms.TextBox
	Friend WithEvents pnlAvlGrad1 As System.Windows.Forms.Panel
	Friend WithEvents pnlAvlGrad2 As System.Windows.Forms.Panel
	''' <summary>
	''' The available-item, column, row and preview lists are RTLListView controls, so they share
	''' the form's right-to-left handling.
	''' </summary>
	Friend WithEvents lstAvl As RTLListView
	Friend WithEvents lblAvlHeader As DI5_LabelPanel.DI5_LabelPanel
	Friend WithEvents pnlCol As RTLPanel
	Friend WithEvents lstColumns As RTLListView
	Friend WithEvents pnlS1ColsGrad2 As System.Windows.Forms.Panel
	Friend WithEvents pnlS1ColsGrad1 As System.Windows.Forms.Panel
	Friend WithEvents pnlS1ColsTop As RTLPanel
	Friend WithEvents lblColsHeader As DI5_LabelPanel.DI5_LabelPanel
	Friend WithEvents btnColRemove As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
	Friend WithEvents btnColRemoveAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
	Friend WithEvents lblColSortSep As System.Windows.Forms.Label
	Friend WithEvents btnColSortDown As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
	Friend WithEvents splitter1 As RTLSplitter
	Friend WithEvents pnlRows As RTLPanel
	Friend WithEvents lstRows As RTLListView
	Friend WithEvents pnlS1RowsGrad2 As System.Windows.Forms.Panel
	Friend WithEvents pnlS1RowsGrad1 As System.Windows.Forms.Panel
	Friend WithEvents pnlS1RowsTop As RTLPanel
	Friend WithEvents lblRowsHeader As DI5_LabelPanel.DI5_LabelPanel
	Friend WithEvents btnRowRemove As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
	Friend WithEvents btnRowRemoveAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
	Friend WithEvents lblRowsSortSep As System.Windows.Forms.Label
	Friend WithEvents btnRowSortUp As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
	Friend WithEvents btnRowSortDown As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
	Friend WithEvents spltRowPreview As RTLSplitter
	Friend WithEvents pnlPreview As RTLPanel
	Friend WithEvents lstPreview As RTLListView
	Friend WithEvents pnlS1PreviewGrad2 As System.Windows.Forms.Panel
	Friend WithEvents pnlS1PrviewGrad1 As System.Windows.Forms.Panel
	Friend WithEvents pnlS1PreviewTop As RTLPanel
	Friend WithEvents spltBottom As RTLSplitter
	Friend WithEvents grpContent As RTLPanel
	Friend WithEvents txtContentBGClr As System.Windows.Forms.TextBox
	''' <summary>
	''' The text box and button for the content background colour sit inside grpContent.
	''' </summary>
	Friend WithEvents btnContentBGClr As System.Windows.Forms.Button
#End Region

End Class
