' Lets the user pick a .plf legend file from a folder and reports the choice as OK or Cancel
' through DialogResult. On load the folder is set to gsFldrStock plus "Map", and the captions and
' tooltips are filled from the language file. Setting BrowsedFolder, either on load or from the
' folder browser, refreshes the path box and the file list together.
Imports System.Xml
Imports System.IO
Partial Public Class frmMapLoadLegend

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Mirrored = gbRTL
        ' CInt(True) is -1 in VB, so Math.Abs gives 1, which is RightToLeft.Yes; False gives 0,
        ' which is No.
        lstLegend.RightToLeft = CType(Math.Abs(CInt(gbRTL)), System.Windows.Forms.RightToLeft)
        GroupBox1.RightToLeft = CType(Math.Abs(CInt(gbRTL)), System.Windows.Forms.RightToLeft)
    End Sub

    Private _BrowsedFolder As String = ""
    Public Property BrowsedFolder() As String
        Get
            Return _BrowsedFolder
        End Get
        Set(ByVal value As String)
            _BrowsedFolder = value
            txtBrowsedFolder.Text = _BrowsedFolder

            Dim di As New DirectoryInfo(_BrowsedFolder)
            lstLegend.Items.Clear()
            Dim aryFi As FileInfo() = New FileInfo() {}
            ' IO and access errors are swallowed, so the empty array stays in place and the list
            ' shows nothing.
            Try
                aryFi = di.GetFiles("*.plf")
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            End Try
            Dim fi As FileInfo
            For Each fi In aryFi
                lstLegend.Items.Add(fi.Name)
            Next

        End Set
    End Property

#Region "Form Level Events Methods"
    ' Purpose: Handle Form load event.
    '
    ' Parameter:Sender As Object,e As System.EventArgs
    '
    ' Returns: Nothing
    '
    Private Sub frmMapLoadLegend_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The path box is read-only, so the folder can only change through Browse.
        txtBrowsedFolder.Enabled = False
        BrowsedFolder = gsFldrStock & "Map"

        ApplyLanguageSetings()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        ' The dialog is hidden instead of closed, so the caller can still read its state after it
        ' returns.
        Me.Hide()
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Using fldr As New FolderBrowserDialog
            ' The browser opens at the current folder; cancelling it leaves the folder and list
            ' unchanged.
            fldr.SelectedPath = _BrowsedFolder
            If fldr.ShowDialog() = Windows.Forms.DialogResult.OK Then
                BrowsedFolder = fldr.SelectedPath
            End If
        End Using
    End Sub

    Private Sub ApplyLanguageSetings()
        Dim xmlDoc As XmlDocument = GetLanguageFile()
        Me.Text = GetLngStringValue(xmlDoc, "LEGEND")
        chkLabel.Text = GetLngStringValue(xmlDoc, "LABELS")
        chkColor.Text = GetLngStringValue(xmlDoc, "COLOR")
        chkRange.Text = GetLngStringValue(xmlDoc, "RANGE")

        Dim toolTpSr As New ToolTip
        With toolTpSr
            .SetToolTip(btnBrowse, GetLngStringValue(xmlDoc, "BROWSE"))
            .SetToolTip(btnApply, GetLngStringValue(xmlDoc, "OK"))
            .SetToolTip(btnCancel, GetLngStringValue(xmlDoc, "CANCEL"))
        End With
        ' The tooltip lives as long as the form, so it is disposed along with the form.
        AddHandler Me.Disposed, AddressOf toolTpSr.Dispose
        ' Set Null
        toolTpSr = Nothing
        xmlDoc = Nothing
    End Sub
#End Region

End Class
