''' <summary>
''' Dialog that asks the user for a file name. The caller sets sFileName, and optionally
''' CaptionVariable, before the form loads. Load puts that name in the text box and reads the
''' caption and button tooltips from the language file. After the form closes, the caller reads
''' sFileName. OK stores the typed text only when it is not blank, while Cancel clears it, so an
''' empty sFileName after closing means the user cancelled.
''' </summary>
Public Class frmGetFileName

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Mirrored = gbRTL
        pnlMain.Mirrored = gbRTL
        ' Converts the flag to an enum value: CInt(True) is -1, and its absolute value 1 is
        ' RightToLeft.Yes; False gives 0, RightToLeft.No.
        txtFileName.RightToLeft = CType(Math.Abs(CInt(gbRTL)), RightToLeft)

    End Sub

    Private msFilename As String = ""
    Private Sub frmGetFileName_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtFileName.Text = Me.msFilename

        Try
            Dim oXmlDoc As Xml.XmlDocument = GetLanguageFile()
            Me.Text = GetLngStringValue(oXmlDoc, msCaptionVariable)

            Me.lblHeader.Text = GetLngStringValue(oXmlDoc, msCaptionVariable)

            Dim oToolTip As New ToolTip()

            oToolTip.SetToolTip(btnCancel, GetLngStringValue(oXmlDoc, "CANCEL"))
            oToolTip.SetToolTip(btnOk, GetLngStringValue(oXmlDoc, "OK"))

            oToolTip = Nothing
            oXmlDoc = Nothing

            Me.txtFileName.Focus()

        Catch ex As Exception
            ' A failed language lookup is only written to debug output, so the form still opens,
            ' without a caption and without focus on the text box.
            System.Diagnostics.Debug.WriteLine(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' This is the default language key, and it must be changed before Load runs to have any
    ''' effect.
    ''' </summary>
    Private msCaptionVariable As String = "FILENAME"
    Public WriteOnly Property CaptionVariable() As String
        Set(ByVal Value As String)
            msCaptionVariable = Value
        End Set
    End Property
    Public Property sFileName() As String
        Get
            Return Me.msFilename
        End Get
        Set(ByVal Value As String)
            Me.msFilename = Value
        End Set
    End Property

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If (Me.txtFileName.Text.Trim().Length > 0) Then
            ' Saves the text untrimmed, so any leading or trailing spaces stay in the name.
            msFilename = Me.txtFileName.Text
        Else
            ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        msFilename = ""
        Me.Close()
    End Sub


    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        If (e.KeyChar = "["c _
                OrElse e.KeyChar = "]"c _
                OrElse e.KeyChar = "."c _
                OrElse e.KeyChar = "\"c _
                OrElse e.KeyChar = "/"c _
                OrElse e.KeyChar = "*"c _
                OrElse e.KeyChar = """"c _
                OrElse e.KeyChar = "?"c _
                OrElse e.KeyChar = "|"c _
                OrElse e.KeyChar = "<"c _
                OrElse e.KeyChar = ">"c _
                OrElse e.KeyChar = ":"c _
                OrElse e.KeyChar = "#"c) Then
            ' Marking the key handled drops the character, so a period, path separator or wildcard
            ' cannot be typed.
            e.Handled = True
        End If
    End Sub

End Class
