' Shows a dialog where the user chooses which of the current selection's indicator, area and time
' filters to include. The caller sets AutoSelect before showing it, and Load passes that value to
' SetOptions. SetOptions disables filters that have nothing selected, hides the caller's own
' filter, then applies localized text and right-to-left layout. OK copies the checkbox states into
' fields that the caller reads back through Indicator, Area and Time, while Cancel makes Continue
' return False.
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System.Xml

Public Class frmAutoselect

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call


           Mirrored = gbRTL
	End Sub

       Private sAutoSelect As String
	Private bIndicator As Boolean
       Private bTime As Boolean
       Private bArea As Boolean
       ''' <summary>
       ''' Starts True, so every close except through Cancel, including the window's close box,
       ''' reports Continue as True.
       ''' </summary>
       Private bContinue As Boolean = True

       ''' <summary>
       ''' Must be set before the form loads, because Load passes it straight to SetOptions, which
       ''' calls ToLower on it.
       ''' </summary>
       WriteOnly Property AutoSelect() As String
           Set(ByVal Value As String)
               sAutoSelect = Value
           End Set
       End Property

       ReadOnly Property Indicator() As Boolean
           Get
               Indicator = bIndicator
           End Get
       End Property

       ReadOnly Property Time() As Boolean
           Get
               Time = bTime
           End Get
       End Property

       ReadOnly Property Area() As Boolean
           Get
               Area = bArea
           End Get
       End Property

       ReadOnly Property [Continue]() As Boolean
           Get
               [Continue] = bContinue
           End Get
       End Property

       Private Sub frmAutoselect_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
           SetOptions(sAutoSelect)
       End Sub

       Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
           bContinue = False
           Me.Close()
       End Sub

       Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
           ' These fields change only here, so after Cancel or the close box the properties keep
           ' their earlier values, which are False on a new form.
           bIndicator = chkIndicator.Checked
           bArea = chkArea.Checked
           bTime = chkTime.Checked

           ' Clearing the global and saving it to Pref.xml as use_autoselect makes the choice last
           ' beyond this session.
           If chkAsk.Checked = True Then
               gbUseAutoselect = False

               'Write the modified Database value to the Pref.xml
               Dim oIniObj As DI5_INIFile.DI5_IniFileReader
               oIniObj = New DI5_INIFile.DI5_IniFileReader(gsAppPath & "\Pref.xml")
               oIniObj.SetIniValue("general", "use_autoselect", gbUseAutoselect.ToString)
               oIniObj.OutputFilename = gsAppPath & "\Pref.xml"
               oIniObj.Save()
               oIniObj = Nothing
           End If

           Me.Close()
       End Sub

	Public Sub SetOptions(ByVal p_Callee As String)
		Dim bEnabled As Boolean = True
		' A disabled box is also unchecked, so OK reports False for any filter with no selected
		' items.
		If goUserSelection.Areas.Length = 0 Then
			chkArea.Enabled = False
			chkArea.Checked = False
		End If
		If goUserSelection.Time.Length = 0 Then
			chkTime.Enabled = False
			chkTime.Checked = False
		End If
		If goUserSelection.Indicators.Length = 0 Then
			chkIndicator.Enabled = False
			chkIndicator.Checked = False
		End If

		' Matching ignores case. The caller's own filter is hidden, and the other two move to the
		' slots at y=35 and y=65. An unknown name keeps the designer layout.
		Select Case p_Callee.ToLower()
			Case "frmindicator"
				chkIndicator.Visible = False
                   chkArea.Location = New Point(20, 35)
                   chkTime.Location = New Point(20, 65)
			Case "frmtime"
                   chkIndicator.Location = New Point(20, 35)
                   chkArea.Location = New Point(20, 65)
                   chkTime.Visible = False
			Case "frmarea"
                   chkIndicator.Location = New Point(20, 35)
                   chkTime.Location = New Point(20, 65)
				chkArea.Visible = False
		End Select

           Me.lblFilters.Left = 20

           ' Puts the "don't ask again" box on the same row as the OK button.
           Me.chkAsk.Location = New Point(20, btnOK.Top)

           Me.ApplyLanguageSettings()
	End Sub

	Friend Sub ApplyLanguageSettings()
		Dim oDoc As XmlDocument = GetLanguageFile()

           ApplyFont(Me)

		'LANG SPECIFIC
		' Form caption
		Me.Text = GetLngStringValue(oDoc, "AUTOSELECT")
		Me.lblFilters.Text = GetLngStringValue(oDoc, "FILTERS")
		Me.chkArea.Text = GetLngStringValue(oDoc, "INCLUDEAREA")
           Me.chkAsk.Text = GetLngStringValue(oDoc, "DONTASKAGAIN")
           Me.chkIndicator.Text = GetLngStringValue(oDoc, "INCLUDEINDICATOR")
           Me.chkTime.Text = GetLngStringValue(oDoc, "INCLUDETIME")

		' CInt(True) is -1 in VB, so Math.Abs maps True to 1 (RightToLeft.Yes) and False to 0
		' (RightToLeft.No).
		Me.chkArea.RightToLeft = CType(Math.Abs(CInt(gbRTL)), Windows.Forms.RightToLeft)
           Me.chkAsk.RightToLeft = CType(Math.Abs(CInt(gbRTL)), Windows.Forms.RightToLeft)
           Me.chkIndicator.RightToLeft = CType(Math.Abs(CInt(gbRTL)), Windows.Forms.RightToLeft)
           Me.chkTime.RightToLeft = CType(Math.Abs(CInt(gbRTL)), Windows.Forms.RightToLeft)

           Dim oToolTip As New ToolTip
           oToolTip.SetToolTip(Me.btnOK, GetLngStringValue(oDoc, "OK"))
           oToolTip.SetToolTip(Me.btnCancel, GetLngStringValue(oDoc, "CANCEL"))
           oToolTip = Nothing

		oDoc = Nothing
	End Sub
   End Class
