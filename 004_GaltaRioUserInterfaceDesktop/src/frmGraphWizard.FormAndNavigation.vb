' Runs a four-step graph wizard, with handlers on a navigation bar deciding which step panel is
' shown. On load it fetches the data view, refuses selections that are empty or over 5000 rows,
' sets localised captions, mirroring and images, and opens at step 3. The form-selection handler
' keeps miPgNumber in step with the visible panel and reports the current assistant type to the
' main form. It builds each step's content on demand, guided by the mbProcessedStep flags and
' mbRegenrateGraph. Step 3 hosts an Excel window inside a frame. Finish saves the active workbook
' as an .xls file in the chosen folder and closes the form only when the save succeeded.
#Region "Imports"

Imports System.IO
Imports System.Threading
Imports System.Globalization
Imports System.Windows.Forms.VisualStyles
Imports Microsoft.Office.Interop.PowerPoint
Imports System.Threading.Thread

Imports GaltaRio.UserInterface.Desktop.clsGlobal
Imports GaltaRio.UserInterface.Desktop.ExcelClose.clsExcelClose
Imports GaltaRio.Lib.DI_LibBAL.DataAccess.clsGeneric
Imports GaltaRio.Lib.DI_LibBAL.Utility.clsFileDirectory
Imports GaltaRio.Lib.DI_LibBAL.Utility.CommonTypes
Imports GaltaRio.Lib.DI_LibBAL.Utility.clsString
Imports System.Xml

Imports GaltaRio.UserInterface.Transfer.PowerPoint.clsPowerPoint
Imports msExcel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Excel

Imports Infragistics.Win.UltraWinGrid
Imports System.Runtime.InteropServices
Imports GaltaRio.Lib.DI_LibBAL.DataAccess

Imports GaltaRio.Lib.DI_LibBAL.Connection
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.UserInterface.Common
Imports GaltaRio.Lib.DI_LibBAL

Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.Structure

Imports GaltaRio.UserInterface.Desktop.GraphWizard.clsGraphWizard.PitType
Imports GaltaRio.UserInterface.Desktop.DefaultGraphStyleHelper.clsDefaultGraphStyleHelper
Imports GaltaRio.UserInterface.Common.DefaultGraphLayoutAttributes.enuGraphAttributes
Imports GaltaRio.UserInterface.Common.DefaultGraphLayoutGenerator
Imports GaltaRio.Lib.DI_LibBAL.UI.clsDefaultGraphLayout
Imports GaltaRio.UserInterface.Common.DefaultChartOptionsKeys.enuGraphChartOptionsAttributes

#End Region 'Imports


Partial Public Class frmGraphWizard
    Inherits RTLForm

#Region "Properties"

    ''' <summary>
    ''' Write-only flag parsed with CBool, so the caller must pass "True", "False" or a numeric
    ''' string such as "1"; any other text throws InvalidCastException before mbIncludeDenominator
    ''' changes.
    ''' </summary>
    Public WriteOnly Property IncludeDenominator() As String
        Set(ByVal value As String)
            mbIncludeDenominator = CBool(value)
        End Set
    End Property

#End Region 'Properties

#Region " Form Events "

    ''' <summary>
    ''' Restores the global assistant type saved at load and reports it to the main form, then
    ''' closes the Excel wrapper if one was created.
    ''' </summary>
    Private Sub frmGraphWizard_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'hide all other Window which theese assistants
        [Global].geDXA_AssistantType = meLastSelectedAssistant
        ' DX is only notified when gsDX_Type is "DXA" in any letter case; the DI assistant is
        ' always notified.
        If gsDX_Type.ToUpper = "DXA" Then
            goFrmMain.SendMessageToDX(geDXA_AssistantType)
        End If
        goFrmMain.SendMessageToDIAssistant(geDXA_AssistantType)

        If Not IsNothing(moExcel) Then
            ''freeup memory
            moExcel.Close()
            ' The application reference is dropped together with the wrapper, so Finish's Nothing
            ' test on mxlApp no longer passes once Excel is closed.
            mxlApp = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Saves the assistant type that was active before the wizard opened, so FormClosing can put it
    ''' back.
    ''' </summary>
    Private Sub frmTable1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        meLastSelectedAssistant = [Global].geDXA_AssistantType
        goDataView = tables.GetData()

        ' The limit is inclusive: 5000 rows are accepted and 5001 are rejected.
        If goDataView.Rows.Count > 5000 Then
            ShowMsg(MessageStrings.Too_Many_Selections)
            Me.Dispose()
            Me.Close()
        ElseIf goDataView.Rows.Count = 0 Then
            ShowMsg(MessageStrings.No_records_found)
            Me.Dispose()
            Me.Close()
        Else

            Dim xmlLanguageDoc As XmlDocument = GetLanguageFile()
            Me.Icon = goFrmMain.Icon

            ' Populate forms
            Dim sFormIDs(3, 1) As String

            ' The 4 x 2 array holds one row per step, with the step id that the navigation bar
            ' reports in column 0 and its localised caption in column 1.
            sFormIDs(0, 0) = "1"
            sFormIDs(0, 1) = GetLngStringValue(xmlLanguageDoc, "GRA_STEP1")
            sFormIDs(1, 0) = "2"
            sFormIDs(1, 1) = GetLngStringValue(xmlLanguageDoc, "GRA_STEP2")
            sFormIDs(2, 0) = "3"
            sFormIDs(2, 1) = GetLngStringValue(xmlLanguageDoc, "GRA_STEP3")
            sFormIDs(3, 0) = "4"
            sFormIDs(3, 1) = GetLngStringValue(xmlLanguageDoc, "GRA_STEP4")

            Me.NvBar.diprop_SetForms = sFormIDs

            'Apply Language Settings
            ApplyLanguageSettings()

            ' Initialize status bar
            InitializeStatusBar()

            'Load Images
            LoadImages()

            ' The wizard opens at step 3, and miPgNumber is set to match so that Next, Back and
            ' PageFormatting work from that page.
            Me.NvBar.diprop_SelectedItem = "3"
            miPgNumber = 3

            ScreenSettings()

        End If
    End Sub

    ''' <summary>
    ''' Only shows the bar and sets its range; the caller owns Value and must keep it between
    ''' iMinVal and iMaxVal.
    ''' </summary>
    Public Sub SetLocalProgressbar(ByVal oPrgBar As ProgressBar, ByVal iMinVal As Integer, ByVal iMaxVal As Integer)
        With oPrgBar
            .Visible = True
            .Minimum = iMinVal
            .Maximum = iMaxVal
        End With
    End Sub

    ''' <summary>
    ''' Sets the three list headers, then gives each of the four panel headers a background gradient
    ''' plus two bottom-line gradients.
    ''' </summary>
    Private Sub ScreenSettings()

        SetLabelPanel(lblAvlHeader, "AVAILABLE", "")
        SetLabelPanel(lblColsHeader, "YAXIS", "")
        SetLabelPanel(lblRowsHeader, "XAXIS", "")

        ' Set splitters on model form
        SetSplitters(Me)

        ' Set Gradient Effect
        SetControlGradientEffect(pnlS1AvlTop, GRAD_EffectFor.BACKGROUND)
        SetControlGradientEffect(pnlAvlGrad1, GRAD_EffectFor.BOTTOM_LINE1)
        SetControlGradientEffect(pnlAvlGrad2, GRAD_EffectFor.BOTTOM_LINE2)

        SetControlGradientEffect(pnlS1ColsTop, GRAD_EffectFor.BACKGROUND)
        SetControlGradientEffect(pnlS1ColsGrad1, GRAD_EffectFor.BOTTOM_LINE1)
        SetControlGradientEffect(pnlS1ColsGrad2, GRAD_EffectFor.BOTTOM_LINE2)

        SetControlGradientEffect(pnlS1RowsTop, GRAD_EffectFor.BACKGROUND)
        SetControlGradientEffect(pnlS1RowsGrad1, GRAD_EffectFor.BOTTOM_LINE1)
        SetControlGradientEffect(pnlS1RowsGrad2, GRAD_EffectFor.BOTTOM_LINE2)

        SetControlGradientEffect(pnlS1PreviewTop, GRAD_EffectFor.BACKGROUND)
        SetControlGradientEffect(pnlS1PrviewGrad1, GRAD_EffectFor.BOTTOM_LINE1)
        SetControlGradientEffect(pnlS1PreviewGrad2, GRAD_EffectFor.BOTTOM_LINE2)

    End Sub

    ''' <summary>
    ''' Re-lays out only the page indicated by miPgNumber.
    ''' </summary>
    Private Sub frmTable1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        PageFormatting()
    End Sub

    'Cancel
    Private Sub DI5_NavigationBar1_DINav_Cancel_Clicked() Handles NvBar.DINav_Cancel_Clicked
        ' Close NavBar
        Me.Close()
    End Sub

    'Finish
    Private Sub DI5_NavigationBar1_DINav_Finish_Clicked() Handles NvBar.DINav_Finish_Clicked
        ' Stays False unless SaveAs and the workbook close both complete, and only then is the
        ' form closed.
        Dim blnFileSavedSuccessfully As Boolean

        ' Checks run in order: a non-blank folder, then a folder that exists, then a non-blank
        ' file name, stopping at the first failure.
        If txtGalleryLocation.Text.Trim.Length <= 0 Then
            ' Message: Invalid value
            ShowMsg(MessageStrings.Invalid_Value)
            txtGalleryLocation.Focus()
            Exit Sub
        ElseIf (Not Directory.Exists(txtGalleryLocation.Text.Trim)) Then
            ' Message: Invalid value
            ShowMsg(MessageStrings.Invalid_Value)
            txtGalleryLocation.Focus()
            txtGalleryLocation.SelectAll()
            Exit Sub
        End If

        If txtFileName.Text.Trim.Length <= 0 Then
            ' Message: File name can't be blank
            ShowMsg(MessageStrings.Entry_cannot_be_blank)
            txtFileName.Focus()
            Exit Sub
        End If

        Dim sFileSaveFolder As String = txtGalleryLocation.Text

        ' Strips one trailing separator so the join below does not double it, for example
        ' "C:\Graphs\" becomes "C:\Graphs" and then "C:\Graphs\Sales - Graph.xls". The earlier
        ' non-blank check guarantees the string has at least one character here.
        If sFileSaveFolder.Substring(sFileSaveFolder.Length - 1, 1) = "\" Or _
           sFileSaveFolder.Substring(sFileSaveFolder.Length - 1, 1) = "/" Then

            sFileSaveFolder = Mid(sFileSaveFolder, 1, sFileSaveFolder.Length - 1)

        End If

        ' A name that already exists is never overwritten; the matching list entry is selected,
        ' and when it is not listed IndexOf gives -1, which clears the selection.
        If File.Exists(sFileSaveFolder & "\" & MakeValidFileName(txtFileName.Text.Trim) & " - Graph" & ".xls") Then
            ' Highlight item in the list
            lstFiles.SelectedIndex = lstFiles.Items.IndexOf(MakeValidFileName(txtFileName.Text.Trim) & " - Graph")

            ' Message
            ShowMsg(MessageStrings.Entry_already_exists)
            lstFiles.Focus()
            Exit Sub
        Else
            ' Saving happens only while step 4 is current.
            If miPgNumber <> 4 Then Exit Sub

            ' Save Excel file in Graph Folder
            If Not IsNothing(mxlApp) Then
                ' Late-bound Object, so the SaveAs call is resolved at run time against the Excel
                ' workbook.
                Dim contObj As Object

                ' Store Current Thread's Culture Settings
                Dim cur As System.Threading.Thread = System.Threading.Thread.CurrentThread
                ' The user's culture is saved so the Finally block can restore it whether or not
                ' the save succeeds.
                Dim currentCultureInfo As Globalization.CultureInfo = cur.CurrentCulture

                Try
                    ' The Excel calls run under en-US whatever the user's regional settings are.
                    cur.CurrentCulture = New CultureInfo("en-US")

                    ' Check if path exists
                    If Not Directory.Exists(sFileSaveFolder) Then
                        Directory.CreateDirectory(sFileSaveFolder)
                    End If

                    ' Save As file
                    Try
                        contObj = mxlApp.ActiveWorkbook

                        ' Builds the same path that the existence check used, with the " - Graph"
                        ' suffix and the .xls extension.
                        contObj.SaveAs(sFileSaveFolder & "\" & MakeValidFileName(txtFileName.Text.Trim) & " - Graph" & ".xls")
                        ' Closes the workbook with SaveChanges set to True after the SaveAs.
                        mxlApp.ActiveWorkbook.Close(True)

                        blnFileSavedSuccessfully = True
                        ' The hosted Excel is closed only after a successful save.
                        moExcel.Close()
                    Catch Excep As Exception
                        ' Invalid value msg shows instead of an Error msg as on old GaltaRio version DIVA
                        ShowMsg(MessageStrings.Invalid_Value)
                        ' Any SaveAs failure is reported as an invalid value and the file name is
                        ' selected for editing; the flag stays False, so the wizard stays open.
                        txtFileName.SelectAll()
                        txtFileName.Focus()
                    End Try

                Finally

                    ' Restore Current Thread's Culture Settings
                    cur.CurrentCulture = currentCultureInfo

                End Try

            End If

            ' If mxlApp was Nothing or the save failed, the form stays open.
            If blnFileSavedSuccessfully Then
                Me.Close()
            End If
        End If

    End Sub

    'Navigation
    Private Sub DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles NvBar.DINav_FormSelection_Changed
        ' Show Form Name
        Dim xmlDocMsg As XmlDocument


        ' While leaving step 1 (miPgNumber still holds the old page), the wizard refuses to move
        ' on when CheckAxisContent(lstRows) is False and pushes the selection back to 1.
        ' mbProcessing is set during that push-back, so any selection change it raises skips this
        ' check, and the flag is cleared afterwards.
        If mbProcessing = False Then
            If miPgNumber = 1 Then
                ' Step 1 : Available -> Selected = 0
                If CheckAxisContent(lstRows) = False Then
                    If mbProcessing = False Then
                        mbProcessing = True
                        Me.NvBar.diprop_SelectedItem = 1
                    End If
                    mbProcessing = False
                    Exit Sub
                End If
            End If
        End If

        ' Layout is suspended for the whole switch and resumed at the end, so panel swaps and
        ' formatting repaint once.
        Me.SuspendLayout()

        xmlDocMsg = GetLanguageFile()
        ' Produces a caption such as "<wizard> - <step> 2 <of> 4" from the language file.
        Me.Text = GetLngStringValue(xmlDocMsg, "GRAPHWIZARD") & " - " & GetLngStringValue(xmlDocMsg, "STEP") & " " & sFormName & " " & GetLngStringValue(xmlDocMsg, "OF") & " 4"
        xmlDocMsg = Nothing

        ' sFormName must be numeric; CInt throws on any other value. Back is disabled only on the
        ' first step.
        If CInt(sFormName) = 1 Then
            Me.NvBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Back) = False
        Else
            Me.NvBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Back) = True
        End If

        ' On the last step the file name defaults to the title made file-safe for English users
        ' and to "Graph" for other languages. Finish is enabled only when no regeneration is
        ' pending, and Next is disabled because there is no further step.
        If CInt(sFormName) = 4 Then

            If goUserSelection.DefaultLanguage.ToLower = "_en" Then
                txtFileName.Text = MakeValidFileName(txtTitle.Text)
            Else
                txtFileName.Text = "Graph"
            End If

            If mbRegenrateGraph = False Then
                Me.NvBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Finish) = True
            End If

            ' Disable main Wizard Next btn
            Me.NvBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next) = False
        Else
            Me.NvBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Finish) = False

            ' Enable main Wizard Next btn
            Me.NvBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next) = True
        End If

        ' After step 1 has been processed, isProcessingRequired is called. If it leaves
        ' mbRegenrateGraph True, step 2 is marked unprocessed so that InitiateStep2 runs again on
        ' the next visit.
        If mbProcessedStep1 Then
            isProcessingRequired()

            If mbRegenrateGraph Then
                mbProcessedStep2 = False
            End If

        End If

        ' Each case sets miPgNumber before calling PageFormatting, because PageFormatting chooses
        ' its layout from miPgNumber.
        Select Case sFormName
            Case "1"

                geDXA_AssistantType = ASSISTANT_TYPE.GW1
                If gsDX_Type.ToUpper = "DXA" Then
                    goFrmMain.SendMessageToDX(ASSISTANT_TYPE.GW1)
                End If
                goFrmMain.SendMessageToDIAssistant(ASSISTANT_TYPE.GW1)

                ' Page index
                miPgNumber = 1

                ' Formatting
                Call PageFormatting()

                pnlStep1.BringToFront()

                ' The step 1 lists are formatted and filled only until mbProcessedStep1 is set.
                If mbProcessedStep1 = False Then
                    ' Format listview on the basis of preference settings in Global class
                    Call FormatListView()

                    ' Fill data
                    Call FillContent()
                End If

            Case "2"

                geDXA_AssistantType = ASSISTANT_TYPE.GW2
                If gsDX_Type.ToUpper = "DXA" Then
                    goFrmMain.SendMessageToDX(ASSISTANT_TYPE.GW2)
                End If
                goFrmMain.SendMessageToDIAssistant(ASSISTANT_TYPE.GW2)

                ' Page index 
                miPgNumber = 2

                ' Formatting
                Call PageFormatting()

                pnlStep2.BringToFront()

                ' Layout of the step 2 panel is suspended while InitiateStep2 may rebuild it.
                pnlStep2.SuspendLayout()

                If mbProcessedStep2 = False Then
                    InitiateStep2()
                End If

                pnlStep2.ResumeLayout()

            Case "3"

                geDXA_AssistantType = ASSISTANT_TYPE.GW3
                If gsDX_Type.ToUpper = "DXA" Then
                    goFrmMain.SendMessageToDX(ASSISTANT_TYPE.GW3)
                End If
                goFrmMain.SendMessageToDIAssistant(ASSISTANT_TYPE.GW3)

                ' Page index
                miPgNumber = 3

                ' Formatting
                Call PageFormatting()

                pnlStep3.BringToFront()

                ' Step 3 also fills the step 1 content when it has not been done yet, since the
                ' wizard opens directly on step 3.
                If mbProcessedStep1 = False Then
                    ' Format listview on the basis of preference settings in Global class
                    Call FormatListView()

                    ' Fill data
                    Call FillContent()
                End If

                ' An Excel instance from an earlier visit is disposed before InitiateStep3 runs
                ' again, which happens on every visit to step 3.
                If mbProcessedStep3 Then
                    DisposeExcel()
                End If

                InitiateStep3()

            Case "4"

                geDXA_AssistantType = ASSISTANT_TYPE.GW4
                If gsDX_Type.ToUpper = "DXA" Then
                    goFrmMain.SendMessageToDX(ASSISTANT_TYPE.GW4)
                End If
                goFrmMain.SendMessageToDIAssistant(ASSISTANT_TYPE.GW4)

                ' Page index
                miPgNumber = 4

                ' Formatting
                Call PageFormatting()

                pnlStep4.BringToFront()

                ' Step 4 is initialised only once, until mbProcessedStep4 is set.
                If mbProcessedStep4 = False Then
                    InitiateStep4()
                End If

        End Select

        Me.ResumeLayout()
    End Sub

    Private Sub DI5_NavigationBar1_DINav_Next_Clicked() Handles NvBar.DINav_Next_Clicked
        ' Moves relative to miPgNumber with no bounds check here; Next is disabled on step 4 and
        ' Back on step 1, which keeps the target between 1 and 4.
        Me.NvBar.diprop_SelectedItem = miPgNumber + 1
    End Sub

    Private Sub DI5_NavigationBar1_DINav_Previous_Clicked() Handles NvBar.DINav_Previous_Clicked
        Me.NvBar.diprop_SelectedItem = miPgNumber - 1
    End Sub

    ''' <summary>
    ''' This older Closing event also closes the Excel wrapper, alongside the FormClosing handler.
    ''' </summary>
    Private Sub frmTable1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Dispose Excel object
        moExcel.Close()
    End Sub

    ''' <summary>
    ''' Mirrors panels, splitters and lists for right-to-left layouts, then sets localised
    ''' navigation texts, tooltips and labels.
    ''' </summary>
    Private Sub ApplyLanguageSettings()

        Dim xmlLanguage As XmlDocument = GetLanguageFile()
        Dim ttip As System.Windows.Forms.ToolTip = New System.Windows.Forms.ToolTip

        ' Mirroring 
        pnlAvl.Mirrored = gbRTL
        pnlCol.Mirrored = gbRTL
        pnlNavigation.Mirrored = gbRTL
        pnlPreview.Mirrored = gbRTL
        pnlRows.Mirrored = gbRTL
        pnlS1AvlCol.Mirrored = gbRTL
        pnlS1AvlTop.Mirrored = gbRTL
        pnlS1ColsTop.Mirrored = gbRTL
        pnlS1PreviewTop.Mirrored = gbRTL
        pnlS1RowPrvw.Mirrored = gbRTL
        pnlS1RowsTop.Mirrored = gbRTL
        pnlS2Top.Mirrored = gbRTL
        pnlSettings.Mirrored = gbRTL
        pnlStep1.Mirrored = gbRTL
        pnlStep2.Mirrored = gbRTL
        pnlStep3.Mirrored = gbRTL
        pnlStep4.Mirrored = gbRTL
        pnlTemplate.Mirrored = gbRTL
        spltAvlCol.Mirrored = gbRTL
        spltBottom.Mirrored = gbRTL
        spltRowPreview.Mirrored = gbRTL
        spltTemplateLst.Mirrored = gbRTL
        spltTopBottom.Mirrored = gbRTL
        ' In VB, CInt(True) is -1, so Math.Abs gives 1, which is RightToLeft.Yes; False gives 0,
        ' which is RightToLeft.No.
        txtColBGColor.RightToLeft = Math.Abs(CInt(gbRTL))
        txtColHdrFColor.RightToLeft = Math.Abs(CInt(gbRTL))
        txtColHdrFont.RightToLeft = Math.Abs(CInt(gbRTL))
        txtContentBGClr.RightToLeft = Math.Abs(CInt(gbRTL))
        txtContentFClr.RightToLeft = Math.Abs(CInt(gbRTL))
        txtContentFont.RightToLeft = Math.Abs(CInt(gbRTL))
        txtFileName.RightToLeft = Math.Abs(CInt(gbRTL))
        txtGalleryLocation.RightToLeft = Math.Abs(CInt(gbRTL))
        txtRowBGColor.RightToLeft = Math.Abs(CInt(gbRTL))
        txtRowHdrFColor.RightToLeft = Math.Abs(CInt(gbRTL))
        txtRowHdrFont.RightToLeft = Math.Abs(CInt(gbRTL))
        txtSelTemplate.RightToLeft = Math.Abs(CInt(gbRTL))
        txtSTitleBGColor.RightToLeft = Math.Abs(CInt(gbRTL))
        txtSTitleFColor.RightToLeft = Math.Abs(CInt(gbRTL))
        txtSTitleFont.RightToLeft = Math.Abs(CInt(gbRTL))
        txtSubTitle.RightToLeft = Math.Abs(CInt(gbRTL))
        txtTitle.RightToLeft = Math.Abs(CInt(gbRTL))
        txtTitleBGColor.RightToLeft = Math.Abs(CInt(gbRTL))
        txtTitleFColor.RightToLeft = Math.Abs(CInt(gbRTL))
        txtTitleFont.RightToLeft = Math.Abs(CInt(gbRTL))
        cmbTemplate.RightToLeft = Math.Abs(CInt(gbRTL))
        lstFiles.RightToLeft = Math.Abs(CInt(gbRTL))
        lstTemplate.RightToLeft = Math.Abs(CInt(gbRTL))

        lstAvl.Mirrored = gbRTL
        chkFootnotes.RightToLeft = Math.Abs(CInt(gbRTL))
        lstColumns.Mirrored = gbRTL
        lstPreview.Mirrored = gbRTL
        lstRows.Mirrored = gbRTL

        ' NavBar buttons
        NvBar.diprop_CancelText = GetLngStringValue(xmlLanguage, "CANCEL")
        NvBar.diprop_NextText = GetLngStringValue(xmlLanguage, "NEXT")
        NvBar.diprop_BackText = GetLngStringValue(xmlLanguage, "BACK")
        NvBar.diprop_FinishText = GetLngStringValue(xmlLanguage, "FINISH")

        ' Tooltip
        With ttip
            ' One ToolTip instance serves every button; buttons that share an action share a
            ' language key, such as FONT for each font button.
            .SetToolTip(btnColRemove, GetLngStringValue(xmlLanguage, "REMOVEHIGHLIGHTED"))
            .SetToolTip(btnColRemoveAll, GetLngStringValue(xmlLanguage, "REMOVEALL"))
            .SetToolTip(btnColSortDown, GetLngStringValue(xmlLanguage, "MOVEDOWN"))
            .SetToolTip(btncolsortup, GetLngStringValue(xmlLanguage, "MOVEUP"))
            .SetToolTip(btnRowRemove, GetLngStringValue(xmlLanguage, "REMOVEHIGHLIGHTED"))
            .SetToolTip(btnRowRemoveAll, GetLngStringValue(xmlLanguage, "REMOVEALL"))
            .SetToolTip(btnRowSortDown, GetLngStringValue(xmlLanguage, "MOVEDOWN"))
            .SetToolTip(btnRowSortUp, GetLngStringValue(xmlLanguage, "MOVEUP"))
        End With

        ' Step 1
        lblTitle.Text = GetLngStringValue(xmlLanguage, "TITLE")
        lblSubTitle.Text = GetLngStringValue(xmlLanguage, "SUBTITLE")
        lblSort.Text = GetLngStringValue(xmlLanguage, "SORTBYDATA")
        chkFootnotes.Text = GetLngStringValue(xmlLanguage, "FOOTNOTES")
        lblChartType.Text = GetLngStringValue(xmlLanguage, "CHARTTYPE")

        With ttip
            .SetToolTip(btnTemplateNew, GetLngStringValue(xmlLanguage, "NEW"))
            .SetToolTip(btnTitleFont, GetLngStringValue(xmlLanguage, "FONT"))
            .SetToolTip(btnTitleFClr, GetLngStringValue(xmlLanguage, "FORECOLOR"))
            .SetToolTip(btnTitleBGClr, GetLngStringValue(xmlLanguage, "BACKCOLOR"))
            .SetToolTip(btnSTitleFont, GetLngStringValue(xmlLanguage, "FONT"))
            .SetToolTip(btnSTitleFClr, GetLngStringValue(xmlLanguage, "FORECOLOR"))
            .SetToolTip(btnSTitleBGClr, GetLngStringValue(xmlLanguage, "BACKCOLOR"))
            .SetToolTip(btnColHdrFont, GetLngStringValue(xmlLanguage, "FONT"))
            .SetToolTip(btnColHdrFClr, GetLngStringValue(xmlLanguage, "FORECOLOR"))
            .SetToolTip(btnColHdrBGClr, GetLngStringValue(xmlLanguage, "BACKCOLOR"))
            .SetToolTip(btnRowHdrFont, GetLngStringValue(xmlLanguage, "FONT"))
            .SetToolTip(btnRowHdrFClr, GetLngStringValue(xmlLanguage, "FORECOLOR"))
            .SetToolTip(btnRowHdrBGClr, GetLngStringValue(xmlLanguage, "BACKCOLOR"))
            .SetToolTip(btnContentFont, GetLngStringValue(xmlLanguage, "FONT"))
            .SetToolTip(btnContentFClr, GetLngStringValue(xmlLanguage, "FORECOLOR"))
            .SetToolTip(btnContentBGClr, GetLngStringValue(xmlLanguage, "BACKCOLOR"))
            .SetToolTip(btnTemplateSave, GetLngStringValue(xmlLanguage, "SAVE"))
            .SetToolTip(btnSort, GetLngStringValue(xmlLanguage, "SORTORDER"))
            .SetToolTip(btnBrowse, GetLngStringValue(xmlLanguage, "BROWSE"))

            .SetToolTip(rbColumn, GetLngStringValue(xmlLanguage, "COLUMNCHART"))
            .SetToolTip(rbBar, GetLngStringValue(xmlLanguage, "BARCHART"))
            .SetToolTip(rbLine, GetLngStringValue(xmlLanguage, "LINECHART"))
            .SetToolTip(rbPie, GetLngStringValue(xmlLanguage, "PIECHART"))

        End With

        ' Step 4
        lblGalleryLocation.Text = GetLngStringValue(GetLanguageFile, "GALLERYLOCATION")
        lblPresentationName.Text = GetLngStringValue(GetLanguageFile, "PRESENTATIONNAME")

        ttip = Nothing
        xmlLanguage = Nothing
    End Sub

    ''' <summary>
    ''' Remove buttons take images loaded from the common images folder, while the sort buttons take
    ''' fixed indices from the main form's 16x16 image list (11 up, 12 down, 9 sort).
    ''' </summary>
    Private Sub LoadImages()
        'toolbuttons

        btnColRemove.Image = Drawing.Image.FromFile(gsFldrCommonImages & "clear_highlighted.png")
        btnColRemoveAll.Image = Drawing.Image.FromFile(gsFldrCommonImages & "clear_all.png")

        btncolsortup.Image = goFrmMain.imgLst_16x16.Images(11)
        btnColSortDown.Image = goFrmMain.imgLst_16x16.Images(12)

        btnRowRemove.Image = Drawing.Image.FromFile(gsFldrCommonImages & "clear_highlighted.png")
        btnRowRemoveAll.Image = Drawing.Image.FromFile(gsFldrCommonImages & "clear_all.png")
        btnRowSortUp.Image = goFrmMain.imgLst_16x16.Images(11)
        btnRowSortDown.Image = goFrmMain.imgLst_16x16.Images(12)

        'Sort
        btnSort.Image = goFrmMain.imgLst_16x16.Images(9)

        ' RTL
        If gbRTL Then

            ' RotateFlip changes the Image object in place. Each remove button loaded its own copy
            ' with FromFile, so each one is rotated exactly once, and the shared image-list arrows
            ' stay unrotated.
            btnColRemove.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnColRemoveAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnRowRemove.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnRowRemoveAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)

        End If

    End Sub

    Private Sub PageFormatting()

        ' DoEvents lets pending messages be processed before any panel sizes are read.
        System.Windows.Forms.Application.DoEvents()

        Select Case miPgNumber
            Case 1

                pnlNavigation.Height = Me.NvBar.Height

                ' The space left after pnlSettings is split evenly between the two halves; for
                ' example, 600 and 200 give each half 200. The Double result is rounded when it is
                ' assigned to the Integer Height.
                pnlS1AvlCol.Height = (pnlStep1.Height - pnlSettings.Height) * 0.5
                pnlS1RowPrvw.Height = (pnlStep1.Height - pnlSettings.Height) * 0.5

                'Left panels 
                pnlAvl.Width = pnlS1AvlCol.Width * 0.5

                ' Right panels
                pnlRows.Width = pnlS1AvlCol.Width * 0.5

                ' Remove buttons are placed leftward from the sort separator in 25-pixel steps:
                ' Remove All sits 25 pixels left of the separator and Remove sits 25 pixels
                ' further left.
                btnColRemoveAll.Left = lblColSortSep.Left - 25
                btnColRemove.Left = btnColRemoveAll.Left - 25

                btnRowRemoveAll.Left = lblRowsSortSep.Left - 25
                btnRowRemove.Left = btnRowRemoveAll.Left - 25

                ' Template buttons
                btnReset.Left = pnlSettings.Left + pnlSettings.Width - 6 - btnReset.Width
                btnSave.Left = btnReset.Left - 6 - btnSave.Width
                btnLoad.Left = btnSave.Left - 6 - btnLoad.Width

            Case 2

            Case 3

                ' Re-parents the hosted Excel window into fraExcel and resizes it to the frame, so
                ' Excel follows the form on every resize while step 3 is shown.
                moExcel.SetParent(fraExcel.Handle.ToInt32)
                moExcel.SetAppSize(fraExcel, False, True)
                pnlStep3.Refresh()

            Case 4

                ' Step 4 controls are stacked from the top-left at x = 15 with 6-pixel vertical
                ' gaps, and the inputs and list are 50 pixels narrower than pnlStep4 to leave room
                ' for the Browse button.
                lblGalleryLocation.Left = 15
                lblGalleryLocation.Top = 10
                txtGalleryLocation.Left = 15
                txtGalleryLocation.Top = lblGalleryLocation.Top + lblGalleryLocation.Height + 6
                txtGalleryLocation.Width = pnlStep4.Width - 50
                btnBrowse.Left = txtGalleryLocation.Left + txtGalleryLocation.Width + 6

                lblPresentationName.Left = 15
                lblPresentationName.Top = txtGalleryLocation.Top + txtGalleryLocation.Height + 6

                txtFileName.Left = 15
                txtFileName.Top = lblPresentationName.Top + lblPresentationName.Height + 6
                txtFileName.Width = pnlStep4.Width - 50

                lstFiles.Left = 15
                lstFiles.Top = txtFileName.Top + txtFileName.Height + 6
                lstFiles.Width = pnlStep4.Width - 50

        End Select

    End Sub

#End Region 'Form Events 

End Class
