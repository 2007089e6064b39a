''' <summary>
''' Asks for a name (a report or selection file name without its folder). sFileName holds the
''' default shown on opening and, after the dialog closes, the name entered; Cancel leaves it "".
''' </summary>
Public Class frmGetFileName
    Inherits RTLForm

    Public sFileName As String = ""

    Private WithEvents txtFileName As New TextBox
    Private WithEvents btnOK As New Button
    Private WithEvents btnCancel As New Button
    Private lblFileName As New Label

    Public Sub New()
        MyBase.New()
        Dim xmlLng As Xml.XmlDocument = GetLanguageFile()
        Me.Text = APP_NAME
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Drawing.Size(320, 90)
        lblFileName.SetBounds(10, 12, 300, 16)
        lblFileName.Text = GetLngStringValue(xmlLng, "FILENAME")
        txtFileName.SetBounds(10, 30, 300, 20)
        btnOK.SetBounds(154, 60, 75, 23)
        btnOK.Text = GetLngStringValue(xmlLng, "OK")
        btnCancel.SetBounds(235, 60, 75, 23)
        btnCancel.Text = GetLngStringValue(xmlLng, "CANCEL")
        Me.Controls.AddRange(New Control() {lblFileName, txtFileName, btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.Mirrored = gbRTL
    End Sub

    Private Sub frmGetFileName_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtFileName.Text = sFileName
        txtFileName.SelectAll()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' A blank name is refused and the dialog stays open.
        If txtFileName.Text.Trim.Length = 0 Then
            ShowMsg(geMessageStrings.ENTER_FILENAME, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK)
            Exit Sub
        End If
        sFileName = MakeValidFileName(txtFileName.Text.Trim)
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        sFileName = ""
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
