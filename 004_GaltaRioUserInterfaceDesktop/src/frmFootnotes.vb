' Shows the footnote of a single data record in a dialog. The caller sets Data_NId before the form
' loads. Load then lays out the controls, applies localized text and mirroring, and fetches the
' record's row through ExecuteMethod. The footnote panel appears only when that row holds text.
Imports Microsoft.VisualBasic
Imports System.Data

Public Class frmFootnotes

	Public Sub New()
        MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
		Mirrored = gbRTL
		'Add any initialization after the InitializeComponent() call

	End Sub

    Private mDataNid As String
    ''' <summary>
    ''' Load passes this value through CInt, so it must be set to a numeric value before the form is
    ''' shown.
    ''' </summary>
    Public WriteOnly Property Data_NId()
        Set(ByVal Value)
            mDataNid = Value

        End Set
    End Property
    Private Sub ApplyLanguageString()

        Dim _XMLDoc As Xml.XmlDocument
        _XMLDoc = GetLanguageFile()
        ApplyFont(Me)
        pnlFootNote.Mirrored = gbRTL

        Dim iRTL As Integer = Math.Abs(CInt(gbRTL))
        pnlFootNote.Mirrored = gbRTL
        pnlBottom.Mirrored = gbRTL
        Tabs.Mirrored = gbRTL
        Panel1.Mirrored = gbRTL

        Me.Text = GetLngStringValue(_XMLDoc, "FOOTNOTES")

        Tabs.TabPages(0).Text = Me.Text

        Dim ToolTip As New ToolTip
        ToolTip.SetToolTip(btnDone, GetLngStringValue(_XMLDoc, "OK"))

        ToolTip = Nothing
        _XMLDoc = Nothing

    End Sub
    Private Sub PageFormatting()

        ' Keeps the button 20 pixels in from the right edge; a 400-wide form with a 75-wide button
        ' gives Left 305.
        btnDone.Left = Me.Width - btnDone.Width - 20

        SetSplitters(Me)
    End Sub
    Private Sub frmFootnotes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        PageFormatting()
        ApplyLanguageString()


        Dim drv As DataRowView
        ' Only the first row of the returned result is read.
        drv = ExecuteMethod("GetDataRowValues", CInt(mDataNid))(0)

        ' The panel stays hidden when FootNote is DBNull or empty.
        pnlFootNote.Visible = False
        If Not IsDBNull(drv("FootNote")) AndAlso drv("FootNote").ToString.Length > 0 Then
            pnlFootNote.Visible = True
            lblfootNote.Text = drv("FootNote").ToString
        End If
        drv = Nothing
    End Sub

    Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDone.Click
        Me.Close()
    End Sub
End Class
