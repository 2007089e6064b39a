''' <summary>
''' Dialog that lists the .plf files found in the stock Table folder and reports whether the user
''' pressed Apply. Apply and Cancel both hide the form instead of closing it, so the caller can
''' still read Apply and the list selection afterwards. Apply only ever becomes True here and is
''' never reset to False.
''' </summary>
Public Class frmTableLoadLegend
    Inherits RTLForm

    Public Apply As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Mirrored = gbRTL

        ' CInt(True) is -1, so negating it gives 1 (right-to-left on), and False gives 0 (off).
        lstLegend.RightToLeft = -CInt(gbRTL)
        GroupBox1.RightToLeft = -CInt(gbRTL)

    End Sub

    Private Sub frmTableLoadLegend_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sMapWin As String = ""

        ' The folder name is appended with no separator, so gsFldrStock must already end with a
        ' path separator.
        Dim dirInfo As New System.IO.DirectoryInfo(gsFldrStock & "Table")

        lstLegend.Items.Clear()
        For Each file As System.IO.FileInfo In dirInfo.GetFiles("*.plf")
            ' Only the bare file names are listed, not their full paths.
            lstLegend.Items.Add(file.Name)
        Next
        ApplyLanguageSetings()
    End Sub

    Private Sub btnCancel_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Hide()
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Apply = True
        Me.Hide()
    End Sub
    Private Sub ApplyLanguageSetings()

        Dim aXMlDoc As System.Xml.XmlDocument = GetLanguageFile()

        Me.Text = GetLngStringValue(aXMlDoc, "LEGEND")

        chkLabel.Text = GetLngStringValue(aXMlDoc, "LABELS")
        chkColor.Text = GetLngStringValue(aXMlDoc, "COLOR")
        chkRange.Text = GetLngStringValue(aXMlDoc, "RANGE")

        Dim aToolTip As System.Windows.Forms.ToolTip = New System.Windows.Forms.ToolTip()
        With aToolTip
            .SetToolTip(btnApply, GetLngStringValue(aXMlDoc, "OK"))
            .SetToolTip(btnCancel, GetLngStringValue(aXMlDoc, "CANCEL"))
        End With
        aToolTip = Nothing

        aXMlDoc = Nothing

    End Sub

End Class
