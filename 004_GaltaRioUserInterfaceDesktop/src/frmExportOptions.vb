' Shows a modal dialog in which the user picks an export format and, for XML only, which of the
' indicator, time and area options to include. The caller sets EnableDataOption before the form
' loads, then reads IsCanceled and the Friend option properties after the dialog closes. On load,
' the form applies localized captions and right-to-left layout, enables the database and
' data-entry choices from EnableDataOption, and shows SDMX only when gbSDMX is set. HideControls
' can be called to drop the XML checkboxes and shrink the layout.
Imports System.Windows.Forms
Imports System.Xml

Partial  Public Class frmExportOptions
    Inherits RTLForm
    Private moToolTip As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Starts as True so that closing the form any way other than OK reports a cancel.
    ''' </summary>
    Private mbCancelled As Boolean = True
    Private mbHideControls As Boolean

    Private mbEnableData As Boolean
    ''' <summary>
    ''' Read only in the Load handler, so it must be set before the form is shown.
    ''' </summary>
    Public Property EnableDataOption() As Boolean
        Get
            Return mbEnableData
        End Get
        Set(ByVal Value As Boolean)
            mbEnableData = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        Me.Mirrored = gbRTL
    End Sub
    ''' <summary>
    ''' Each checked radio button overwrites the result in turn. If no listed button is checked, the
    ''' enum's default value is returned.
    ''' </summary>
    Friend Property GetExportOption() As ExportData.DI5ExportType
        Get
            If radCSV.Checked = True Then
                GetExportOption = ExportData.DI5ExportType.CSV
            End If
            If radPDF.Checked = True Then
                GetExportOption = ExportData.DI5ExportType.PDF
            End If
            If radXML.Checked = True Then
                GetExportOption = ExportData.DI5ExportType.XML
            End If
            If radXLS.Checked = True Then
                GetExportOption = ExportData.DI5ExportType.XLS
            End If
            If radHTML.Checked = True Then
                GetExportOption = ExportData.DI5ExportType.HTML
            End If

            If radMDB.Checked = True Then
                GetExportOption = ExportData.DI5ExportType.MDB
            End If
            If radDES.Checked = True Then
                GetExportOption = ExportData.DI5ExportType.DES
            End If

            If radSDMX.Checked = True Then
                GetExportOption = ExportData.DI5ExportType.SDMX
            End If

        End Get
        Set(ByVal Value As ExportData.DI5ExportType)

        End Set
    End Property
    Friend Property GetExportIndicatorOption() As Boolean
        Get
            Return chkIndicator.Checked
        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property
    Friend Property GetExportTimeOption() As Boolean
        Get
            Return chkTime.Checked
        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property
    Friend Property GetExportAreaOption() As Boolean
        Get
            Return chkArea.Checked
        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property
    Public Property IsCanceled() As Boolean
        Get
            Return mbCancelled
        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    Private Sub frmExportOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ApplyLanguageSettings()

        ' These two formats can be chosen only when the caller enabled data export.
        radMDB.Enabled = mbEnableData
        radDES.Enabled = mbEnableData

        radSDMX.Visible = gbSDMX
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        mbCancelled = False
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        mbCancelled = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' This runs on both check and uncheck, so the three checkboxes are usable only while XML is
    ''' the selected format.
    ''' </summary>
    Private Sub radXML_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radXML.CheckedChanged
        chkIndicator.Enabled = radXML.Checked
        chkTime.Enabled = radXML.Checked
        chkArea.Enabled = radXML.Checked
    End Sub
    Public Sub HideControls()
        Me.chkIndicator.Visible = False
        Me.chkArea.Visible = False
        Me.chkTime.Visible = False
        ' This is the vertical gap from the first checkbox down to the database option, which the
        ' rows below close up. For example, if chkIndicator is at Y=90 and radMDB is at Y=120, the
        ' gap is 30. radMDB then moves to Y=92 and the panel shrinks by 28.
        Dim iHeight As Integer = Me.radMDB.Location.Y - Me.chkIndicator.Location.Y

        Me.radMDB.Location = New Point(Me.radMDB.Location.X, Me.radMDB.Location.Y - iHeight + 2)
        Me.radDES.Location = New Point(Me.radDES.Location.X, Me.radDES.Location.Y - iHeight + 2)
        Me.panelMain.Height = Me.panelMain.Height - iHeight + 2
        ' The form shrinks by 30 less than the gap, unlike the panel.
        Me.Height = Me.Height - iHeight + 30
    End Sub

    Private Sub ApplyLanguageSettings()
        Dim xmlLang As XmlDocument = GetLanguageFile()
        ApplyFont(Me)

        '-- Localize mesg.
        Me.panelMain.Mirrored = gbRTL
        ' In VB, CInt(True) is -1, so the absolute value maps True to 1 (RightToLeft.Yes) and
        ' False to 0 (RightToLeft.No).
        Dim iRTL As Integer = Math.Abs(CInt(gbRTL))
        Me.radCSV.RightToLeft = CType(iRTL, RightToLeft)
        Me.radHTML.RightToLeft = CType(iRTL, RightToLeft)
        Me.radPDF.RightToLeft = CType(iRTL, RightToLeft)
        Me.radXLS.RightToLeft = CType(iRTL, RightToLeft)
        Me.radXML.RightToLeft = CType(iRTL, RightToLeft)
        Me.radMDB.RightToLeft = CType(iRTL, RightToLeft)
        Me.radDES.RightToLeft = CType(iRTL, RightToLeft)
        Me.chkIndicator.RightToLeft = CType(iRTL, RightToLeft)
        Me.chkTime.RightToLeft = CType(iRTL, RightToLeft)
        Me.chkArea.RightToLeft = CType(iRTL, RightToLeft)
        ' The tooltip is only a local object, and only the two command buttons get tips.
        Dim oToolTip As New System.Windows.Forms.ToolTip
        oToolTip.SetToolTip(Me.cmdCancel, GetLngStringValue(xmlLang, "CANCEL"))
        oToolTip.SetToolTip(Me.cmdOK, GetLngStringValue(xmlLang, "OK"))
        oToolTip = Nothing
        Me.Text = GetLngStringValue(xmlLang, "EXPORTTO")
        Me.radCSV.Text = GetLngStringValue(xmlLang, "CSV")
        Me.radHTML.Text = GetLngStringValue(xmlLang, "HTML")
        Me.radPDF.Text = GetLngStringValue(xmlLang, "PDF")
        Me.radXLS.Text = GetLngStringValue(xmlLang, "EXCEL")
        Me.radXML.Text = GetLngStringValue(xmlLang, "XML")
        Me.radMDB.Text = GetLngStringValue(xmlLang, "DATABASE")
        Me.radDES.Text = GetLngStringValue(xmlLang, "GALTARIO_DATA_ENTRY_SPREADSHEET")
        Me.chkIndicator.Text = GetLngStringValue(xmlLang, "INDICATOR")
        Me.chkTime.Text = GetLngStringValue(xmlLang, "TIME")
        Me.chkArea.Text = GetLngStringValue(xmlLang, "AREA")
        xmlLang = Nothing
    End Sub

End Class
