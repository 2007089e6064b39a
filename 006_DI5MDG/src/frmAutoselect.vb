''' <summary>
''' Dialog that asks which of the current indicator, time and area selections to carry into an
''' auto-selection. The caller sets AutoSelect to its own form name before showing it. Load passes
''' that name to SetOptions, which disables boxes whose selection list is empty, hides the caller's
''' own box and restacks the other two, then applies language texts. OK copies the three box states
''' into Indicator, Time and Area, while Cancel clears Continue. Ticking "don't ask again" also
''' turns gbUseAutoselect off and saves that choice to pref.xml.
''' </summary>
Public Class frmAutoselect
    Inherits RTLForm

#Region "Private Declarations"

    ''' <summary>
    ''' Name of the calling form, matched case-insensitively in SetOptions. Load calls ToLower on
    ''' it, so it must be set before the form loads.
    ''' </summary>
    Private sAutoSelect As String
    Private bIndicator As Boolean
    Private bTime As Boolean
    Private bArea As Boolean
    ''' <summary>
    ''' Starts True, so closing through OK or the window's close box leaves Continue True; only
    ''' Cancel clears it.
    ''' </summary>
    Private bContinue As Boolean = True

#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        Me.Mirrored = AppGeneral.gbRTL
    End Sub

#Region "Public Properties"

    Public WriteOnly Property AutoSelect() As String
        Set(ByVal Value As String)
            sAutoSelect = Value
        End Set
    End Property

    Public ReadOnly Property Indicator() As Boolean
        Get
            Return bIndicator
        End Get
    End Property

    Public ReadOnly Property Time() As Boolean
        Get
            Return bTime
        End Get
    End Property

    Public ReadOnly Property Area() As Boolean
        Get
            Return bArea
        End Get
    End Property

    Public ReadOnly Property [Continue]() As Boolean
        Get
            Return bContinue
        End Get
    End Property

#End Region

    Private Sub frmAutoselect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        SetOptions(sAutoSelect)

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        bContinue = False
        Me.Close()

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' The results are only filled here, so closing any other way leaves all three False.
        bIndicator = chkIndicator.Checked
        bArea = chkArea.Checked
        bTime = chkTime.Checked

        If chkAsk.Checked = True Then
            'write the don't ask him again value to the INI-file
            AppGeneral.gbUseAutoselect = False
            ' The file is read and written back to the same path, so other settings in pref.xml
            ' are kept and only database/use_autoselect changes.
            Dim oReader As New DI5_INIFile.DI5_IniFileReader(AppGeneral.gsAppPath & "\pref.xml")
            oReader.SetIniValue("database", "use_autoselect", AppGeneral.gbUseAutoselect.ToString)
            oReader.OutputFilename = AppGeneral.gsAppPath & "\pref.xml"
            oReader.Save()
            oReader = Nothing
        End If

        Me.Close()

    End Sub

    Public Sub SetOptions(ByVal p_Callee As String)

        Dim bDefault As Boolean = True

        ' An empty selection list has nothing to carry, so its box is both disabled and unchecked,
        ' whatever the designer default was.
        If AppGeneral.goUserSelection.Areas.Length = 0 Then
            Me.chkArea.Enabled = False
            Me.chkArea.Checked = False
        End If
        If AppGeneral.goUserSelection.Time.Length = 0 Then
            Me.chkTime.Enabled = False
            Me.chkTime.Checked = False
        End If
        If AppGeneral.goUserSelection.Indicators.Length = 0 Then
            Me.chkIndicator.Enabled = False
            Me.chkIndicator.Checked = False
        End If

        ' The caller's own dimension is hidden and the remaining two are stacked at y 35 and 65.
        ' For any other caller name, all three boxes keep their designer places.
        Select Case p_Callee.ToLower
            Case Is = "frmindicator"
                Me.chkIndicator.Visible = False
                Me.chkArea.Location = New Point(20, 35)
                Me.chkTime.Location = New Point(20, 65)
            Case Is = "frmtime"
                Me.chkIndicator.Location = New Point(20, 35)
                Me.chkArea.Location = New Point(20, 65)
                Me.chkTime.Visible = False
            Case Is = "frmde_area"
                Me.chkIndicator.Location = New Point(20, 35)
                Me.chkTime.Location = New Point(20, 65)
                Me.chkArea.Visible = False
        End Select

        Me.lblFilters.Left = 20
        ' Puts the "don't ask again" box on the same row as the OK button, at the left margin.
        Me.chkAsk.Location = New Point(20, Me.btnOK.Top)

        Me.ApplyLanguageSettings()

    End Sub

    Friend Sub ApplyLanguageSettings()

        Dim oXMLLang As Xml.XmlDocument = AppGeneral.GetLanguageFile("")

        Me.Text = AppGeneral.GetLngStringValue(oXMLLang, "AUTOSELECT")
        Me.lblFilters.Text = AppGeneral.GetLngStringValue(oXMLLang, "FILTERS")
        Me.chkArea.Text = AppGeneral.GetLngStringValue(oXMLLang, "INCLUDEAREA")
        Me.chkAsk.Text = AppGeneral.GetLngStringValue(oXMLLang, "DONTASKAGAIN")
        Me.chkIndicator.Text = AppGeneral.GetLngStringValue(oXMLLang, "INCLUDEINDICATOR")
        Me.chkTime.Text = AppGeneral.GetLngStringValue(oXMLLang, "INCLUDETIME")

        ' Set RTL
        Me.chkArea.RightToLeft = CType(Math.Abs(CInt(AppGeneral.gbRTL)), Windows.Forms.RightToLeft)
        ' As on the line above, CInt(True) is -1 in Visual Basic, so Math.Abs gives 1
        ' (RightToLeft.Yes) for right-to-left languages and 0 (No) otherwise.
        Me.chkAsk.RightToLeft = CType(Math.Abs(CInt(AppGeneral.gbRTL)), Windows.Forms.RightToLeft)
        Me.chkIndicator.RightToLeft = CType(Math.Abs(CInt(AppGeneral.gbRTL)), Windows.Forms.RightToLeft)
        Me.chkTime.RightToLeft = CType(Math.Abs(CInt(AppGeneral.gbRTL)), Windows.Forms.RightToLeft)

        'Tool Tip
        Dim oToolTip1 As New Windows.Forms.ToolTip()

        ' The OK and Cancel buttons get their captions only as tooltips here.
        oToolTip1.SetToolTip(btnOK, AppGeneral.GetLngStringValue(oXMLLang, "OK"))
        oToolTip1.SetToolTip(btnCancel, AppGeneral.GetLngStringValue(oXMLLang, "CANCEL"))

        oToolTip1 = Nothing
        oXMLLang = Nothing


    End Sub

End Class
