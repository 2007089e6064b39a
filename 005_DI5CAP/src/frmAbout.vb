' Runs an about box for the CAP Report application. On load it fills captions, text boxes and
' tooltips from a language document, then shows the build stamp taken from the executable's
' last-write time. The version link reads a site address from DI5UI.xml under gsDI5Path and starts
' it through a shell helper. The system-info button looks up the MSINFO32 path in two HKLM
' locations through getHKLMValue, then either runs it or reports which lookup failed.
Imports System.IO
Imports Microsoft.Win32
Imports System.Runtime.InteropServices

Imports DI5_INIFile
Public Class frmAbout

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''' <summary>
    ''' Mono: the caption set after ControlBox = False would take the title bar's height from the
    ''' client area and cut off the buttons; the designer's client size is kept, as .NET does.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        ' The client size is captured before the base call because setting the caption can change
        ' it, and it is restored only while no window handle exists yet.
        Dim oClientSize As System.Drawing.Size = Me.ClientSize
        MyBase.OnTextChanged(e)
        If Not Me.IsHandleCreated Then Me.ClientSize = oClientSize
    End Sub


    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Sets the title, version link, disclaimer, acknowledgement and tooltips, while the name
        ' label is filled directly below.
        applyLanguageSettings()
        'Set the content of the label
        lblAppName.Text = "CAP Report"
        lblAppName.Font = New Font("Arial", 12, FontStyle.Bold)
        Dim odate As Date = System.IO.File.GetLastWriteTime(Application.ExecutablePath)
        ' Month, day and four-digit year are run together, then the 24-hour hour and minute, each
        ' zero-padded. For example, month 7 and day 3 give "0703".
        lblAppCompileTimeDate.Text = "CAP Report - " & odate.Month.ToString("00") & odate.Day.ToString("00") & odate.Year.ToString("0000") & " - " & odate.Hour.ToString("00") & odate.Minute.ToString("00")


    End Sub
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub
    Private Sub butSysInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSysInfo.Click
        ShowSysInfo()
    End Sub

    Private Sub lblAppVersion_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblAppVersion.LinkClicked
        Dim oI5IniReader As DI5_IniFileReader
        Dim wS As String
        ' If the settings file is absent, clicking the link does nothing. TrimEnd removes trailing
        ' spaces from the base path before the file name is appended.
        If Not File.Exists(gsDI5Path.TrimEnd() & "\DI5UI.xml") Then
            Exit Sub
        End If
        oI5IniReader = New DI5_IniFileReader(gsDI5Path.TrimEnd & "\DI5UI.xml")
        ' The version_site entry in the locations section becomes the file name of the process to
        ' start, with no further checks.
        wS = oI5IniReader.GetIniValue("locations", "version_site")
        oI5IniReader = Nothing

        Dim oProcessInfo As New ProcessStartInfo(wS)
        oProcessInfo.WindowStyle = ProcessWindowStyle.Normal
        ' The returned process is not used afterwards.
        Dim ExternalProcess As Process = UtilityComp.GaltaRio.StartShell(oProcessInfo)
    End Sub
    ''' <summary>
    ''' Returns True only for a non-empty value. A missing key makes OpenSubKey return Nothing, so
    ''' the GetValue call throws; the error is logged and sKeyVal keeps whatever it held before.
    ''' </summary>
    Private Function getHKLMValue(ByVal sKeyName As String, ByVal sSubKeyRef As String, ByRef sKeyVal As String) As Boolean
        Dim oReg As RegistryKey
        Dim oKey As RegistryKey
        oReg = Registry.LocalMachine
        Try
            oKey = oReg.OpenSubKey(sKeyName)
            ' A missing value yields an empty string.
            sKeyVal = CStr(oKey.GetValue(sSubKeyRef, String.Empty))
            oKey.Close()
        Catch ex As Exception
            Console.WriteLine("GetKeyValue - Error: " & ex.Message.ToString)

        End Try
        If sKeyVal IsNot Nothing AndAlso sKeyVal.Length > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ' http://www.vbforums.com/showthread.php?t=228807 - Using Shell to Run MSINFO32.EXE
    Public Sub ShowSysInfo()
        Dim sReportError As String
        Dim sPath As String
        Try
            ' The first location holds the full executable path. The second holds only the folder,
            ' so MSINFO32.EXE is appended to it.
            If getHKLMValue("SOFTWARE\Microsoft\Shared Tools\MSINFO", "PATH", sPath) Then
                'Get path to MSINFO32.EXE from
                '  HKEY_LOCAL_MACHINE
                '    SOFTWARE
                '      Microsoft
                '        Shared Tools
                '          MSINFO
                '            PATH
                sReportError = "Reg path: HKLM\SOFTWARE\Microsoft\Shared Tools\MSINFO\PATH"
            ElseIf getHKLMValue("SOFTWARE\Microsoft\Shared Tools Location", "MSINFO", sPath) Then
                'Get path to MSINFO32.EXE from
                '  HKEY_LOCAL_MACHINE
                '    SOFTWARE
                '      Microsoft
                '        Shared Tools Location
                '          MSINFO
                sPath = sPath & "\MSINFO32.EXE"
                sReportError = "Reg path: HKLM\SOFTWARE\Microsoft\Shared Tools Location\MSINFO"
            Else
                sReportError = "MSInfo Registry Entries not found"
            End If
            ' A path that was found but does not exist on disk replaces the registry message, so
            ' the dialog names the failing step.
            If sPath IsNot Nothing AndAlso sPath.Length > 0 Then
                If File.Exists(sPath) Then
                    ' On success the method returns early, so no message box appears.
                    Shell(sPath, AppWinStyle.NormalFocus)
                    Exit Sub
                End If
                sReportError = "MSInfo path not found"
            End If
            MessageBox.Show("System Information is unavailable at this time " _
              & "(" & sReportError & ").", "AboutBox", MessageBoxButtons.OK)

        Catch exc As Exception
            ' Any exception in the block, including one from Shell, ends here and is shown with
            ' the fixed registry wording.
            Console.WriteLine("ShowSysInfo  - Error: " & exc.Message.ToString)
            MessageBox.Show("System Information is unavailable at this time " _
                    & "(error reading registry).", "AboutBox", MessageBoxButtons.OK)
        End Try
    End Sub


    Private Sub applyLanguageSettings()
        ' Each caption is looked up by key in the returned language document and joined with the
        ' product name and version.
        Dim oXmlLangDoc As Xml.XmlDocument = GetLanguageFile("")
        Me.Text = GetLngStringValue(oXmlLangDoc, "ABOUT") + " " + Application.ProductName + " " + Application.ProductVersion

        lblAppVersion.Text = GetLngStringValue(oXmlLangDoc, "VERSION") + " -  (" + Application.ProductVersion + ") "
        txtDisclaimer.Text = GetLngStringValue(oXmlLangDoc, "PROD_DISCLAIMER")
        txtAcknowledgenment.Text = GetLngStringValue(oXmlLangDoc, "PROD_ACKNOWLEDGEMENT")

        ' One ToolTip instance serves both buttons.
        Dim toolT1 As New ToolTip
        toolT1.SetToolTip(btnOk, GetLngStringValue(oXmlLangDoc, "OK"))
        toolT1.SetToolTip(btnSysInfo, GetLngStringValue(oXmlLangDoc, "SYSTEMINFO"))
        toolT1 = Nothing


    End Sub

End Class
