''' <summary>
''' The about box of the Help menu: the program's name and version (DI5UI.xml), its release and
''' build date, and the open database.
''' </summary>
Public Class frmAbout
    Inherits RTLForm

    Friend WithEvents lblAppName As Label
    Friend WithEvents lblRelease As Label
    Friend WithEvents lblDatabase As Label
    Friend WithEvents btnOk As Button

    Public Sub New()
        MyBase.New()
        lblAppName = New Label With {.AutoSize = True, .Location = New Point(16, 16)}
        lblRelease = New Label With {.AutoSize = True, .Location = New Point(16, 48)}
        lblDatabase = New Label With {.AutoSize = True, .Location = New Point(16, 72)}
        btnOk = New Button With {.Size = New Size(75, 24), .Location = New Point(269, 104), .DialogResult = DialogResult.OK}
        Me.Controls.AddRange(New Control() {lblAppName, lblRelease, lblDatabase, btnOk})
        Me.AcceptButton = btnOk
        Me.CancelButton = btnOk
        Me.ClientSize = New Size(360, 140)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Name = "frmAbout"
        Mirrored = gbRTL
    End Sub

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim oXmlLng As Xml.XmlDocument = GetLanguageFile()
        ApplyFont(Me)
        lblAppName.Font = New Font(gsAppFontName, giAppFontSize + 4, FontStyle.Bold)
        Me.Text = GetLngStringValue(oXmlLng, "ABOUT") & " " & gsAppName
        btnOk.Text = GetLngStringValue(oXmlLng, "OK")
        lblAppName.Text = gsAppName & " " & gsAppVer
        ' The build date is the executable's last write time, as on the splash; the version is
        ' shown without the source revision the build appends after "+".
        lblRelease.Text = Application.ProductVersion.Split("+"c)(0) & " - " & IO.File.GetLastWriteTime(Application.ExecutablePath).ToString("yyyy-MM-dd")
        If Not goUserSelection.SelectedDbName Is Nothing AndAlso goUserSelection.SelectedDbName.Length > 0 Then
            lblDatabase.Text = GetLngStringValue(oXmlLng, "DATABASENAME") & ": " & goUserSelection.SelectedDbName
        End If
        oXmlLng = Nothing
    End Sub

End Class
