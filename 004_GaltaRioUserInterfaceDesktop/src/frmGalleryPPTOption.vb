''' <summary>
''' Asks for a PowerPoint file name and whether to start a new slideshow or add to an existing one,
''' then hands both back through the public fields once the form closes. Browse fills the name box
''' from the main form's shared save or open dialog, depending on which radio button is selected.
''' New and Open pick a file, set the matching radio button and run the OK routine in one step.
''' Labels and tooltips are loaded from the language file when the form loads.
''' </summary>
Public Class frmGalleryPPTOption
    Inherits RTLForm
    ''' <summary>
    ''' Read by the caller after the form closes; empty after Cancel or when no name was entered.
    ''' </summary>
    Public sFileName As String
    ''' <summary>
    ''' Holds "NEW" when rbNew is checked, "EDIT" when rbExisting is checked, or "" otherwise.
    ''' </summary>
    Public sOptionSel As String

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Set after InitializeComponent so the designer-created controls exist and follow the
        ' right-to-left setting.
        Me.Mirrored = gbRTL

    End Sub

    ''' <summary>
    ''' Called directly by butNew_Click and btnOpen_Click with Nothing arguments, so sender and e
    ''' must not be used here.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Both results are cleared first, so an empty name, or neither radio button checked,
        ' returns empty values.
        sOptionSel = ""
        sFileName = ""

        If txtPPTName.Text.Length = 0 Then
            txtPPTName.Focus()
            [Global].ShowMsg([Global].MessageStrings.Invalid_file_format, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If
        ' The checked radio button decides the mode: a name with rbNew checked gives "NEW", and
        ' the same name with rbExisting checked gives "EDIT".
        If Me.rbNew.Checked = True Then
            Me.sFileName = txtPPTName.Text
            Me.sOptionSel = "NEW"
        ElseIf Me.rbExisting.Checked = True Then
            Me.sFileName = txtPPTName.Text
            Me.sOptionSel = "EDIT"
        End If
        Me.Close()
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        sOptionSel = ""
        sFileName = ""
        Me.Close()
    End Sub


    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If rbNew.Checked = True Then
            ' InitialDirectory is not set here, so the dialog keeps whatever folder it last used.
            With [Global].goFrmMain.SaveFileDialog1
                .Filter = "Microsoft PowerPoint Presentations |*.ppt"
                ' Clearing FileName first means a cancelled dialog leaves a length of 0, so the
                ' text box is not changed.
                .FileName = ""
                .ShowDialog()
                If .FileName.Length > 0 Then
                    txtPPTName.Text = .FileName
                End If
            End With
        ElseIf rbExisting.Checked = True Then
            With [Global].goFrmMain.OpenFileDialog1
                .Filter = "Microsoft PowerPoint Presentations |*.ppt"
                .FileName = ""
                .ShowDialog()
                If .FileName.Length > 0 Then
                    txtPPTName.Text = .FileName
                End If
            End With
        End If
    End Sub

    Private Sub ApplyLanguageSettings()
        Dim oResXml As System.Xml.XmlDocument
        Dim oTooltip As ToolTip

        ' The language XML is loaded once, and each caption is then looked up in it by key.
        oResXml = [Global].GetLanguageFile
        Me.Text = [Global].GetLngStringValue(oResXml, "COPY_TO_POWERPOINT")
        lblFileName.Text = [Global].GetLngStringValue(oResXml, "FILENAME")
        lblInsertInto.Text = [Global].GetLngStringValue(oResXml, "INSERTINTO")
        rbExisting.Text = [Global].GetLngStringValue(oResXml, "EXISTING_SLIDESHOW")
        rbNew.Text = [Global].GetLngStringValue(oResXml, "NEW_SLIDESHOW")
        pnlSeperator2.Mirrored = gbRTL
        pnlSeperatror.Mirrored = gbRTL

        oTooltip = New ToolTip

        With oTooltip
            .SetToolTip(btnBrowse, [Global].GetLngStringValue(oResXml, "BROWSE"))
            .SetToolTip(btnCancel, [Global].GetLngStringValue(oResXml, "CANCEL"))
            .SetToolTip(btnOpen, [Global].GetLngStringValue(oResXml, "OPEN"))
            .SetToolTip(butNew, [Global].GetLngStringValue(oResXml, "NEW"))
        End With

        oTooltip = Nothing
        oResXml = Nothing
    End Sub
    Private Sub frmGalleryPPTOption_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplyLanguageSettings()
    End Sub

    Private Sub butNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNew.Click
        With [Global].goFrmMain.SaveFileDialog1
            .InitialDirectory = gsFldrGall
            .Filter = "Microsoft PowerPoint Presentations |*.ppt"
            .FileName = ""
            .ShowDialog()
            If .FileName.Length > 0 Then
                txtPPTName.Text = .FileName
                ' Checking rbNew before the OK routine runs makes it return "NEW" and close the
                ' form.
                rbNew.Checked = True
                Call btnOk_Click(Nothing, Nothing)
            End If
        End With
    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        With [Global].goFrmMain.OpenFileDialog1
            .InitialDirectory = gsFldrGall
            .Filter = "Microsoft PowerPoint Presentations |*.ppt"
            .FileName = ""
            .ShowDialog()
            If .FileName.Length > 0 Then
                txtPPTName.Text = .FileName
                ' Checking rbExisting here makes the OK routine return "EDIT".
                rbExisting.Checked = True
                Call btnOk_Click(Nothing, Nothing)
            End If
        End With
    End Sub
End Class
