' Declares the fields, constructor and disposal for the desktop map form. The constructor builds
' the controls first and then applies the global right-to-left flag to the form and its navigation
' bar. The private fields start with fixed values: selections and key positions at -1, identifier
' strings empty, the map action at Pointer and painting enabled. Helper objects and the gallery
' path are set up as soon as an instance is created.
#Region " Imports "

Imports GaltaRio.Lib.DI_LibBAL.DAO
Imports System.Drawing.Drawing2D
Imports Infragistics.UIElementAction
Imports Utility.ColorTranslator
Imports GaltaRio.Userinterface.Mapping
Imports GaltaRio.Userinterface.Mapping.clsEnums
#End Region

Partial Public Class frmMap
	Inherits RTLForm

#Region " Form Element Declarations "

	''' <summary>
	''' Each control is declared WithEvents so that handlers elsewhere in the partial class can
	''' attach to its events through Handles clauses.
	''' </summary>
	Friend WithEvents DI5_NavBar As DI5_NavigationBar.DI5_NavigationBar
	Friend WithEvents pnlToolBar As RTLPanel
	Friend WithEvents pnlLegend As RTLPanel
	Friend WithEvents Splitter1 As RTLSplitter
	Friend WithEvents pnlMap As RTLPanel
	Friend WithEvents lblDrag As System.Windows.Forms.Label
	Friend WithEvents picMap As System.Windows.Forms.PictureBox
	Friend WithEvents pnlStep3 As RTLPanel
	Friend WithEvents pnlStep1 As RTLPanel
	Friend WithEvents lblTheme As System.Windows.Forms.Label
	Friend WithEvents cboTheme As System.Windows.Forms.ComboBox
	Friend WithEvents nudBreakCount As System.Windows.Forms.NumericUpDown
	Friend WithEvents txtMin As System.Windows.Forms.TextBox
	Friend WithEvents txtMax As System.Windows.Forms.TextBox
	Friend WithEvents ClrDlg As System.Windows.Forms.ColorDialog
	Friend WithEvents nudDotSize As System.Windows.Forms.NumericUpDown
	Friend WithEvents txtDotValue As System.Windows.Forms.TextBox
	Friend WithEvents cboDotStyle As System.Windows.Forms.ComboBox
	Friend WithEvents cboBreakMethod As System.Windows.Forms.ComboBox
	Friend WithEvents xptbsThemeLegend As SteepValley.Windows.Forms.ThemedControls.XPTaskBoxSpecial

#End Region

#Region " private variable declarations "

	Private mo_Map As GaltaRio.Userinterface.Mapping.Map
	Private mo_frmMapIdentify As frmMapIdentify
	Private mi_MouseX As Integer
	Private mi_MouseY As Integer
	Private mi_Distance As Integer
	Private mb_FormLoad As Boolean
	''' <summary>
	''' mb_Paint is the only flag here that starts True; the other Boolean fields default to False.
	''' </summary>
	Private mb_Paint As Boolean = True
	Private mb_SupressChangeEvent As Boolean
	Private mb_LabelNudging As Boolean
	Private mb_ChartNudging As Boolean
	Private mi_ChartLabelBuffer As Integer
	''' <summary>
	''' These identifiers start as empty strings rather than Nothing.
	''' </summary>
	Private ms_LabelAreaId As String = ""
	Private ms_LableLayerId As String = ""
	Private ms_ThemeId As String = ""
	''' <summary>
	''' The active theme and layer start at -1 rather than 0, so the first entry of a zero-based
	''' list is never selected by default.
	''' </summary>
	Private mi_ActiveTheme As Integer = -1
	Private mi_ActiveLayer As Integer = -1
	Private me_ActiveLayerType As LayerType
	Private ms_ActiveLayerId As String = ""
	Private mi_CurrentStep As Integer
	''' <summary>
	''' The key-press row and column also start at -1, not 0.
	''' </summary>
	Private mi_KeyPessRow As Integer = -1
	Private mi_KeyPessCol As Integer = -1
	Private mb_KeyPress As Boolean
	Private mbTimePeriod As Boolean
	Private mbAreaLevel As Boolean
	''' <summary>
	''' Field initializers like these run right after MyBase.New, before InitializeComponent, so
	''' these helper objects exist once the constructor body starts.
	''' </summary>
	Private moExcel As New clsExcel(True)
	Private moStatusBar As New ProgressStatus
	Private meMapAction As MapAction = MapAction.Pointer
	''' <summary>
	''' This copies the global gallery folder when the form is created; later changes to
	''' [Global].gsFldrGall do not reach this field.
	''' </summary>
	Private msGalleryPath As String = [Global].gsFldrGall
	Private msExcelPath As String = ""
	Private msBufferName As String
	Private mfBufferRadius As Single
	''' <summary>
	''' The array has no size and stays Nothing until it is assigned.
	''' </summary>
	Private moBufferPts() As PointF
	Private meBufferStyle As BufferStyle
	Private msBufferTargetId As String

	Private meLastSelectedAssistant As ASSISTANT_TYPE

#End Region

#Region " Windows Form Designer generated code "
	Public Sub New()
		' The base RTLForm constructor runs first, then the field initializers above.
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

		Mirrored = [Global].gbRTL  ' For RTL
		DI5_NavBar.diprop_RTL = [Global].gbRTL

	End Sub

	'Form overrides dispose to clean up the component list.
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		' Owned components are disposed only when disposing is True; on the finalizer path, when
		' disposing is False, other managed objects must not be touched.
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		' The base class is disposed in both cases so that its own cleanup always runs.
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' Additional controls are declared inside the designer region; they are wired like the fields
	''' above.
	''' </summary>
	Friend WithEvents Splitter2 As RTLSplitter
	Friend WithEvents Splitter3 As RTLSplitter
	Friend WithEvents Splitter4 As RTLSplitter
	Friend WithEvents xptbsInsets As SteepValley.Windows.Forms.ThemedControls.XPTaskBoxSpecial
	Friend WithEvents OpenDlg As System.Windows.Forms.OpenFileDialog
	Friend WithEvents tcTimePeriod As RTLTabControl
	Friend WithEvents TabPage11 As System.Windows.Forms.TabPage
	Friend WithEvents TabPage12 As System.Windows.Forms.TabPage
	Friend WithEvents tcAreaLevel As RTLTabControl
	Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
	Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
	Friend WithEvents pnlTimeArea As RTLPanel
	Friend WithEvents Splitter5 As RTLSplitter
	Friend WithEvents lblBreakCount As System.Windows.Forms.Label
	Friend WithEvents lblMin As System.Windows.Forms.Label
	Friend WithEvents lblPrecision As System.Windows.Forms.Label
	Friend WithEvents lblMax As System.Windows.Forms.Label
	Friend WithEvents btnBreakApply As System.Windows.Forms.Button
	Friend WithEvents btnSmooth As System.Windows.Forms.Button
	Friend WithEvents oToolTip As System.Windows.Forms.ToolTip
	Friend WithEvents pnlStep2 As RTLPanel
	Friend WithEvents pnlStep4 As RTLPanel
	Friend WithEvents lblTitle As System.Windows.Forms.Label
	Friend WithEvents lblSubTitle As System.Windows.Forms.Label
	Friend WithEvents lblDisclaimer As System.Windows.Forms.Label
	Friend WithEvents txtTitle As System.Windows.Forms.TextBox
	Friend WithEvents txtSubtitle As System.Windows.Forms.TextBox
	Friend WithEvents txtDisclaimer As System.Windows.Forms.TextBox
	Friend WithEvents pnlBottomNavigation As RTLPanel
	Friend WithEvents pnlStep1ColorSetting As RTLPanel
	Friend WithEvents pnlStep1Break As RTLPanel
	Friend WithEvents pnlStep1Theme As RTLPanel
	Friend WithEvents pnlStep1DotDensity As RTLPanel
	Friend WithEvents btnResetLegend As System.Windows.Forms.Button
	Friend WithEvents btnSaveLegend As System.Windows.Forms.Button
	Friend WithEvents btnLoadLegend As System.Windows.Forms.Button
	Friend WithEvents gbExcel As System.Windows.Forms.GroupBox
	Friend WithEvents btnThemeEdit As System.Windows.Forms.Button
	Friend WithEvents btnThemeDelete As System.Windows.Forms.Button
	Friend WithEvents btnThemeNew As System.Windows.Forms.Button
	Friend WithEvents lblDotValue As System.Windows.Forms.Label


#End Region

End Class
