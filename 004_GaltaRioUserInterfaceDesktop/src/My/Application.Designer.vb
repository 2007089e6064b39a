Namespace My

    ''' <summary>
    ''' The program's start (the Windows Forms application framework): the splash (frmSplash)
    ''' loads the settings, the preferences, the language and the last database and makes the
    ''' main window (goFrmMain); the main window then opens on the home page (frmHome).
    ''' </summary>
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Global.GaltaRio.UserInterface.Desktop.gsAppPath = Global.System.Windows.Forms.Application.StartupPath
            ' The splash does the loading in its Load event and closes itself when all went well.
            Dim oSplash As New Global.GaltaRio.UserInterface.Desktop.frmSplash
            oSplash.Show()
            If Global.GaltaRio.UserInterface.Desktop.goFrmMain Is Nothing Then
                ' The start failed before the main window was made: the splash, showing the
                ' error, is the only window.
                Me.MainForm = oSplash
            Else
                Me.MainForm = Global.GaltaRio.UserInterface.Desktop.goFrmMain
                Global.GaltaRio.UserInterface.Desktop.goFrmMain.ShowRequiredPage("frmHome")
            End If
        End Sub

    End Class

End Namespace

Namespace My

    ''' <summary>My.Settings: the settings of MySettings.</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.GaltaRio.UserInterface.Desktop.My.MySettings
            Get
                Return Global.GaltaRio.UserInterface.Desktop.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
