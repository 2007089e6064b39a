' Holds the state and control declarations for a properties dialog made of tabbed pages, built on
' RTLForm. The constructor creates the controls through InitializeComponent before setting
' mirroring from the global gbRTL flag. Dispose releases the designer's component container before
' passing control to the base form. The fields hold values and flags that stay unset until
' assigned elsewhere in the class.
Option Strict Off
Option Explicit On 
Imports System
Imports DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.UI.Navigation
Imports GaltaRio.Lib.DI_LibBAL.UI.Grid

Partial Public Class frmProperties
    Inherits RTLForm


#Region "Variables and constants"

    ''' <summary>
    ''' The three constants have distinct values 0, 1 and 2, so one integer index can select
    ''' unchecked, checked or semi-checked.
    ''' </summary>
    Private Const IMG_UNCHECKED = 0
    Private Const IMG_CHECKED = 1
    Private Const IMG_SEMICHECKED = 2

    Private moToolTip As ToolTip

    Private mbFormLoaded As Boolean
    ''' <summary>
    ''' These strings start as empty rather than Nothing, so they can be read or appended to before
    ''' any assignment.
    ''' </summary>
    Private msTrees As String = ""
    Private miDefaultTreeIndex As Integer
    Private mbSoundMute As Boolean
    Private msDataViewCols As String = ""

    ''' <summary>
    ''' Booleans default to False, so each of these flags is off until code sets it.
    ''' </summary>
    Private mbIndicatorAffected As Boolean
    Private mbTimePeriodAffected As Boolean
    Private mbAreaAffected As Boolean
    Private mbDataAffected As Boolean

    Private mbAppRestart As Boolean

    ''' <summary>
    ''' These six strings start as empty rather than Nothing.
    ''' </summary>
    Private msCLS_SC_GIDs As String = ""
    Private msCLS_GL_GIDs As String = ""
    Private msCLS_IT_GIDs As String = ""
    Private msCLS_TH_GIDs As String = ""
    Private msCLS_SR_GIDs As String = ""
    Private msCLS_CV_GIDs As String = ""

#End Region

    Public Sub New()
        InitializeComponent()
        ' Must follow InitializeComponent, so the gbRTL setting reaches a form whose controls
        ' already exist.
        Me.Mirrored = gbRTL
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' components stays Nothing when the designer created no container-tracked components,
            ' so this check prevents a null dereference.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs whatever the value of disposing, so the base form's cleanup happens on both the
        ' explicit and the finalizer path.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods elsewhere in the class handle these controls' events through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents ilCheckBoxes As System.Windows.Forms.ImageList
    Friend WithEvents Tabs As RTLTabControl
    Friend WithEvents tbGeneral As RTLTabPage
    Friend WithEvents tbLanguage As RTLTabPage

    Friend WithEvents tbSound As RTLTabPage

    Friend WithEvents tbIndicator As RTLTabPage
    Friend WithEvents ColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents bntSoundsBrowse As System.Windows.Forms.Button
    Friend WithEvents cmbSounds As System.Windows.Forms.ComboBox
    Friend WithEvents lblFontSize As System.Windows.Forms.Label
    Friend WithEvents lblFontStyle As System.Windows.Forms.Label
    Friend WithEvents lblFontName As System.Windows.Forms.Label
    Friend WithEvents pnlPreview As RTLPanel
    Friend WithEvents lblPreview As System.Windows.Forms.Label
    Friend WithEvents cmbFontStyle As System.Windows.Forms.ComboBox
    Friend WithEvents cmbFontName As System.Windows.Forms.ComboBox
    Friend WithEvents lblLanguageName As System.Windows.Forms.Label
    Friend WithEvents cmbLanguages As System.Windows.Forms.ComboBox
    Friend WithEvents lblPreviewText As System.Windows.Forms.Label
    Friend WithEvents chkConvention As System.Windows.Forms.CheckBox
    Friend WithEvents optConvention As System.Windows.Forms.RadioButton
    Friend WithEvents chkInstitution As System.Windows.Forms.CheckBox
    Friend WithEvents optInstitution As System.Windows.Forms.RadioButton
    Friend WithEvents chkSource As System.Windows.Forms.CheckBox
    Friend WithEvents optSource As System.Windows.Forms.RadioButton
    Friend WithEvents chkTheme As System.Windows.Forms.CheckBox


    Friend WithEvents pnlLanguage As RTLPanel
    Friend WithEvents pnlDV As RTLPanel
    Friend WithEvents pnlMap As RTLPanel
    Friend WithEvents pnlSound As RTLPanel
    Friend WithEvents btnDvdown As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnPlay As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents lblSound As System.Windows.Forms.Label
    Friend WithEvents chkClassicView As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Despite its cmb prefix, this is a NumericUpDown, so its value is a number and not a list
    ''' selection.
    ''' </summary>
    Friend WithEvents cmbFontSize1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnSmooth As System.Windows.Forms.Button
    Friend WithEvents btnBrowseLngFile As System.Windows.Forms.Button
    Friend WithEvents chkRecSourceColor As System.Windows.Forms.CheckBox
    Friend WithEvents lblRecSourceColor As System.Windows.Forms.Label
    Friend WithEvents chkShowComments As System.Windows.Forms.CheckBox
End Class
