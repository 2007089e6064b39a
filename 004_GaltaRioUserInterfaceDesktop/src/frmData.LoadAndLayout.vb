' Prepares the data-selection form's appearance when it loads and whenever it is activated. The
' load handler resets the user's filters and the show/hide toggle buttons, and chooses how the
' splitter's second panel looks from gsDX_Type and the notes flags. ActivateForm runs
' SetPageLayout, ApplyLanguageSettings and LoadImages in that order while stepping a seven-step
' progress bar. It then makes sure a database connection exists and can switch to view 0. State is
' shared through globals such as goUserSelection, gbRTL and gsFldrCommonImages, and through form
' fields such as mLanguageToolTip and miCurrentView.
Imports System.IO
Imports System.Xml
Imports GaltaRio.Lib
Imports Galtario.Userinterface
Imports Galtario.Userinterface.Queries
Imports GaltaRio.LibBal
Imports GaltaRio.Lib.DI_LibBAL.UtilityFunctions
Imports GaltaRio.Lib.DI_LibBAL.UtilityFunctions.Strings
Imports GaltaRio.Lib.DI_LibBAL.UtilityFunctions.Files

Partial Public Class frmData
    Inherits RTLForm

#Region "Global Variables"

    'Variable for showing hiding IUS selection panel in Data view

    'Tooltip set up by ApplyLanguageSettings, kept so the next call can release it
    Private mLanguageToolTip As ToolTip

#End Region

#Region "Controls"

#End Region

#Region "Load event for form"

    ''' <summary>
    ''' Clears the active filter and sets the three toggle buttons to their shown state. It then
    ''' configures the splitter from gsDX_Type and the notes flags.
    ''' </summary>
    Private Sub frmData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' set the filter to nothing so if the user goes back to the view page all the count will be displayed accurately
        goUserSelection.FilterType = (CurrentFilterType.None)
        goUserSelection.Filters = ""


        ' Each hide flag starts False, and its button gets the matching "_SHOW" Tag and down-arrow
        ' image so flag, Tag and picture agree. The Unit and Subgroup buttons share the "I_SHOW"
        ' tag and the same image file.
        mbSrcHideIUS = False
        btnIUS.Tag = "IUS_SHOW"
        btnIUS.Image = Image.FromFile(gsFldrCommonImages & "IUS_down.png")

        mbUnitHideInd = False
        btnUnitInd.Tag = "I_SHOW"
        btnUnitInd.Image = Image.FromFile(gsFldrCommonImages & "IND_down.png")
        mbSGHideInd = False
        btnSGInd.Tag = "I_SHOW"
        btnSGInd.Image = Image.FromFile(gsFldrCommonImages & "IND_down.png")

        ' Any exception from the DXN branch, such as a failure reading Pref.xml, or from the notes
        ' setup is caught and ignored. The DXA check below still runs afterwards.
        Try
            'check for DXN folder
            If gsDX_Type = "DXN" Then
                SplitContainer1.Panel2Collapsed = True
                ' In DXN mode the database name is read from the "database"/"dbname" entry of
                ' Pref.xml in the application folder and overwrites goUserSelection.DbName.
                ' ActivateForm uses that name if it has to open mconobj.
                Dim obj As DI5_INIFile.DI5_IniFileReader = New DI5_INIFile.DI5_IniFileReader(gsAppPath & "\Pref.xml")
                goUserSelection.DbName = obj.GetIniValue("database", "dbname").ToString
                lblPresentationTable.Enabled = False
                lblPresentationMap.Enabled = False
                lblPresentationGraph.Enabled = False
                lblCalculate.Enabled = False
            ElseIf gbNotesExists And gbShowComments Then
                SplitContainer1.SplitterDistance = 508
                SplitContainer1.Panel2Collapsed = False
                ApplyNotesLanguageSettings()
            Else
                SplitContainer1.Panel2Collapsed = True
            End If
        Catch ex As Exception

        End Try


        ' This test upper-cases gsDX_Type, unlike the exact "DXN" comparison above, so "dxa" also
        ' matches. It runs independently of the earlier branch.
        If gsDX_Type.ToUpper = "DXA" Then
            lblStatistics.Enabled = False
            lblCalculate.Enabled = False


        End If

    End Sub

#End Region

#Region "Set Page's look on startup"

    ''' <summary>
    ''' Applies fixed sizes, colours, gradients, splitters and the selection-button images. The top
    ''' panel is 71 pixels tall with the big toolbar and 54 without; ActivateForm repeats the same
    ''' rule.
    ''' </summary>
    Private Sub SetPageLayout()

        pnlClassification.Height = 26

        If gbBigToolBar = True Then
            pnlTop.Height = 71
        Else
            pnlTop.Height = 54
        End If
        dgdata.BackColor = Color.White
        dgStats.BackColor = Color.White

        'Fill pnlTop panel background with new gradient effect.
        SetControlGradientEffect(pnlTop, GRAD_EffectFor.BACKGROUND, Nothing)

        ' Labels take the HTML colour string gsLabelColor. lblView_Click later recolours the
        ' clicked label with gsLabelSelColor.
        lblView.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
        lblStatistics.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
        lblSource.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
        lblUnit.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
        lblSubgroup.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
        lblCalculate.ForeColor = ColorTranslator.FromHtml(gsLabelColor)

        'Fill pnlToolBarBottom panel background with new gradient effect.
        SetControlGradientEffect(pnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1, Nothing)

        Call SetSplitters(Me)


        ' These images are later replaced by LoadImages, which disposes whatever image a button
        ' currently holds before assigning a fresh one.
        btnUnitSelectAll.Image = Image.FromFile(gsFldrCommonImages & "select_all.png")
        btnunitselect.Image = Image.FromFile(gsFldrCommonImages & "select_highlighted.png")
        btnUnitRemove.Image = Image.FromFile(gsFldrCommonImages & "clear_highlighted.png")
        btnUnitRemoveAll.Image = Image.FromFile(gsFldrCommonImages & "clear_all.png")

        btnSrcSelAll.Image = Image.FromFile(gsFldrCommonImages & "select_all.png")
        btnsrcselect.Image = Image.FromFile(gsFldrCommonImages & "select_highlighted.png")
        btnSrcRmv.Image = Image.FromFile(gsFldrCommonImages & "clear_highlighted.png")
        btnSrcRmvAll.Image = Image.FromFile(gsFldrCommonImages & "clear_all.png")

        btnSubgrpSelectAll.Image = Image.FromFile(gsFldrCommonImages & "select_all.png")
        btnSubgrpSelect.Image = Image.FromFile(gsFldrCommonImages & "select_highlighted.png")
        btnSubgrpRemove.Image = Image.FromFile(gsFldrCommonImages & "clear_highlighted.png")
        btnsubgrpremoveall.Image = Image.FromFile(gsFldrCommonImages & "clear_all.png")

    End Sub

#End Region

#Region "Create Language Files"

    ''' <summary>
    ''' Loads the language XML once and uses it for fonts, mirroring, tooltips and captions. It also
    ''' stores the translated fragments that record and paging text needs in form fields.
    ''' </summary>
    Private Sub ApplyLanguageSettings()
        Dim xmlDoc As XmlDocument = GetLanguageFile()

        'Apply multilingual font settings
        Call ApplyFont(Me)

        Try
            ' The data view is hidden while its controls are changed. The Finally block shows it
            ' again and brings it to the front, even when a language lookup throws.
            pnlDataview.Visible = False

            '-------Code for RTL Allignment ----------------------------

            pnlDataview.Mirrored = gbRTL
            pnlUnit.Mirrored = gbRTL
            pnlSource.Mirrored = gbRTL
            pnlSubgroup.Mirrored = gbRTL
            pnlSubgroupAvl.Mirrored = gbRTL
            pnlSubgrpAvlTop.Mirrored = gbRTL
            pnlSourceAvl.Mirrored = gbRTL
            pnlSourceAvlTop.Mirrored = gbRTL
            pnlSourceSel.Mirrored = gbRTL
            pnlSourceSelTop.Mirrored = gbRTL
            pnlStatistics.Mirrored = gbRTL
            pnlSubgrpSel.Mirrored = gbRTL
            pnlSubgrpSelTop.Mirrored = gbRTL
            pnlUnitAvl.Mirrored = gbRTL
            pnlUnitAvlTop.Mirrored = gbRTL
            pnlUnitSel.Mirrored = gbRTL
            pnlUnitSelTop.Mirrored = gbRTL
            pnlStatistics.Mirrored = gbRTL
            lstUnitAvl.Mirrored = gbRTL
            lstUnitSel.Mirrored = gbRTL
            lstSubgrpAvl.Mirrored = gbRTL
            lstSubgrpSel.Mirrored = gbRTL
            lstSourceAvl.Mirrored = gbRTL
            lstSourceSel.Mirrored = gbRTL
            pnlClassification.Mirrored = gbRTL
            pnlTop.Mirrored = gbRTL
            pnlMain.Mirrored = gbRTL
            pnlPageStatus.Mirrored = gbRTL
            pnlPaging.Mirrored = gbRTL
            pnlPage.Mirrored = gbRTL
            spltSource.Mirrored = gbRTL
            spltSubgrp.Mirrored = gbRTL
            spltUnit.Mirrored = gbRTL
            UctNotes11.di_prp_RTL = gbRTL
            ' The grids, combo, list and record label are switched through RightToLeft rather than
            ' Mirrored. Both branches set the value explicitly, so turning RTL off also reverts
            ' them.
            If gbRTL Then
                dgdata.RightToLeft = Windows.Forms.RightToLeft.Yes
                dgStats.RightToLeft = Windows.Forms.RightToLeft.Yes
                cmbPages.RightToLeft = Windows.Forms.RightToLeft.Yes
                lstCalculate.RightToLeft = Windows.Forms.RightToLeft.Yes
                lblRecordCount.RightToLeft = Windows.Forms.RightToLeft.Yes

            Else
                dgdata.RightToLeft = Windows.Forms.RightToLeft.No
                dgStats.RightToLeft = Windows.Forms.RightToLeft.No
                cmbPages.RightToLeft = Windows.Forms.RightToLeft.No
                lstCalculate.RightToLeft = Windows.Forms.RightToLeft.No
                lblRecordCount.RightToLeft = Windows.Forms.RightToLeft.No
            End If


            ' Each call builds a new ToolTip and first disposes the one kept from the previous
            ' call, so repeated language changes do not pile up tooltip instances.
            If mLanguageToolTip IsNot Nothing Then mLanguageToolTip.Dispose()
            Dim lToolTip As New ToolTip
            mLanguageToolTip = lToolTip

            With lToolTip
                .SetToolTip(btnUnitRemove, GetLngStringValue(xmlDoc, "REMOVEHIGHLIGHTED"))
                .SetToolTip(btnUnitRemoveAll, GetLngStringValue(xmlDoc, "REMOVEALL"))
                .SetToolTip(btnunitselect, GetLngStringValue(xmlDoc, "SELECTHIGHLIGHTED"))
                .SetToolTip(btnUnitSelectAll, GetLngStringValue(xmlDoc, "SELECTALL"))

                .SetToolTip(btnSrcRmv, GetLngStringValue(xmlDoc, "REMOVEHIGHLIGHTED"))
                .SetToolTip(btnSrcRmvAll, GetLngStringValue(xmlDoc, "REMOVEALL"))
                .SetToolTip(btnsrcselect, GetLngStringValue(xmlDoc, "SELECTHIGHLIGHTED"))
                .SetToolTip(btnSrcSelAll, GetLngStringValue(xmlDoc, "SELECTALL"))

                .SetToolTip(btnSubgrpRemove, GetLngStringValue(xmlDoc, "REMOVEHIGHLIGHTED"))
                .SetToolTip(btnsubgrpremoveall, GetLngStringValue(xmlDoc, "REMOVEALL"))
                .SetToolTip(btnSubgrpSelect, GetLngStringValue(xmlDoc, "SELECTHIGHLIGHTED"))
                .SetToolTip(btnSubgrpSelectAll, GetLngStringValue(xmlDoc, "SELECTALL"))

                .SetToolTip(imgFirst, GetLngStringValue(xmlDoc, "FIRST"))
                .SetToolTip(imgPrevious, GetLngStringValue(xmlDoc, "PREVIOUS"))
                .SetToolTip(imgNext, GetLngStringValue(xmlDoc, "NEXT"))
                .SetToolTip(imgLast, GetLngStringValue(xmlDoc, "LAST"))

                .SetToolTip(btnIUS, GetLngStringValue(xmlDoc, "SHOW_IUS"))
                .SetToolTip(btnUnitInd, GetLngStringValue(xmlDoc, "SHOW_INDICATOR"))
                .SetToolTip(btnSGInd, GetLngStringValue(xmlDoc, "SHOW_INDICATOR"))

            End With

            ' Only the local reference is cleared; mLanguageToolTip still holds the tooltip so the
            ' next call can dispose it.
            lToolTip = Nothing

            mnuExpandSubgroup.Text = GetLngStringValue(xmlDoc, "EXPANDSUBGROUP")
            mnuInfo.Text = GetLngStringValue(xmlDoc, "INFORMATION")
            mnuDenominator.Text = GetLngStringValue(xmlDoc, "DENOMINATOR")

            Me.Text = GetLngStringValue(xmlDoc, "DATA")
            lblSource.Text = GetLngStringValue(xmlDoc, "SOURCECOMMON")
            lblStatistics.Text = GetLngStringValue(xmlDoc, "STATISTICS")
            lblSubgroup.Text = GetLngStringValue(xmlDoc, "SUBGROUP")
            lblView.Text = GetLngStringValue(xmlDoc, "VIEW")
            lblUnit.Text = GetLngStringValue(xmlDoc, "UNIT")
            lblCalculate.Text = GetLngStringValue(xmlDoc, "CALCULATE")
            ' The label panel reuses the translated Calculate caption, so it must be set after
            ' lblCalculate.Text.
            SetLabelPanel(DI5_LabelPanel1, lblCalculate.Text, "")
            lblPresentationTable.Text = GetLngStringValue(xmlDoc, "TABLE")
            lblPresentationGraph.Text = GetLngStringValue(xmlDoc, "GRAPH")
            lblPresentationMap.Text = GetLngStringValue(xmlDoc, "MAP")

            ' Separators are runs of spaces, except after Subgroup and Calculate, which show a
            ' vertical bar.
            lblsepView.Text = "     "
            lblSepSource.Text = "     "
            lblSepUnit.Text = "     "
            lblSepSubgroup.Text = "  |  "
            lblSepStatistics.Text = "     "
            lblSepCalculate.Text = "  |  "

            lblSepTable.Text = "     "
            lblSepGraph.Text = "     "

            ' The record label is rebuilt only for a positive count. For example, a count of 25
            ' gives the translated word followed by " (25)". With zero records the label keeps its
            ' previous text.
            sTotalRecordsTranslation = GetLngStringValue(xmlDoc, "SELECTED")

            If giRecordCount > 0 Then
                lblRecordCount.Text = sTotalRecordsTranslation & " (" & giRecordCount & ")"
            End If

            ' The filter, page and "of" words are not put on any control here; they are only kept
            ' in fields.
            sFilterOnTranslation = GetLngStringValue(xmlDoc, "FILTERON")

            sPAGETranslation = GetLngStringValue(xmlDoc, "PAGE")
            sOFTranslation = GetLngStringValue(xmlDoc, "OF")

            ' Notes captions are applied last. If an earlier lookup throws, control jumps to the
            ' Catch and this step is skipped.
            Call ApplyNotesLanguageSettings()

        Catch ex As System.Exception
            'problem while loading language file, most probably file not found.
        Finally

            pnlDataview.Visible = True
            pnlDataview.BringToFront()


        End Try
        xmlDoc = Nothing

    End Sub

#End Region

#Region "LoadImages"

    ''' <summary>
    ''' Reloads every selection and paging image from disk through LoadFreshImage, then rotates them
    ''' when the layout is right-to-left.
    ''' </summary>
    Private Sub LoadImages()
        btnUnitRemove.Image = LoadFreshImage(btnUnitRemove.Image, gsFldrCommonImages & "clear_highlighted.png")
        btnUnitRemoveAll.Image = LoadFreshImage(btnUnitRemoveAll.Image, gsFldrCommonImages & "clear_all.png")
        btnunitselect.Image = LoadFreshImage(btnunitselect.Image, gsFldrCommonImages & "select_highlighted.png")
        btnUnitSelectAll.Image = LoadFreshImage(btnUnitSelectAll.Image, gsFldrCommonImages & "select_all.png")

        btnSubgrpRemove.Image = LoadFreshImage(btnSubgrpRemove.Image, gsFldrCommonImages & "clear_highlighted.png")
        btnsubgrpremoveall.Image = LoadFreshImage(btnsubgrpremoveall.Image, gsFldrCommonImages & "clear_all.png")
        btnSubgrpSelect.Image = LoadFreshImage(btnSubgrpSelect.Image, gsFldrCommonImages & "select_highlighted.png")
        btnSubgrpSelectAll.Image = LoadFreshImage(btnSubgrpSelectAll.Image, gsFldrCommonImages & "select_all.png")

        btnSrcRmv.Image = LoadFreshImage(btnSrcRmv.Image, gsFldrCommonImages & "clear_highlighted.png")
        btnSrcRmvAll.Image = LoadFreshImage(btnSrcRmvAll.Image, gsFldrCommonImages & "clear_all.png")
        btnsrcselect.Image = LoadFreshImage(btnsrcselect.Image, gsFldrCommonImages & "select_highlighted.png")
        btnSrcSelAll.Image = LoadFreshImage(btnSrcSelAll.Image, gsFldrCommonImages & "select_all.png")

        imgFirst.Image = LoadFreshImage(imgFirst.Image, gsFldrCommonImages & "arrow_first.gif")
        imgLast.Image = LoadFreshImage(imgLast.Image, gsFldrCommonImages & "arrow_last.gif")
        imgNext.Image = LoadFreshImage(imgNext.Image, gsFldrCommonImages & "arrow_next.gif")
        imgPrevious.Image = LoadFreshImage(imgPrevious.Image, gsFldrCommonImages & "arrow_prev.gif")

        ' A 180-degree turn makes the arrows point the other way for RTL. Each image was just
        ' loaded fresh, so calling LoadImages again does not rotate an image twice.
        If gbRTL Then
            btnUnitRemove.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnUnitRemoveAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnunitselect.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnUnitSelectAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnSubgrpRemove.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnsubgrpremoveall.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnSubgrpSelect.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnSubgrpSelectAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnSrcRmv.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnSrcRmvAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnsrcselect.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnSrcSelAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            imgFirst.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            imgLast.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            imgNext.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            imgPrevious.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
        End If
    End Sub

    ''' <summary>
    ''' Loads the new image before disposing the old one. If FromFile throws, for example on a
    ''' missing file, the exception propagates and the old image is not disposed.
    ''' </summary>
    Private Shared Function LoadFreshImage(ByVal oldImage As Image, ByVal sPath As String) As Image
        Dim newImage As Image = System.Drawing.Image.FromFile(sPath)
        If oldImage IsNot Nothing Then oldImage.Dispose()
        Return newImage
    End Function

#End Region

#Region "Activate form"

    ''' <summary>
    ''' Rebuilds the form's look and connection state. With bChangeData left True it also shows view
    ''' 0; passing False refreshes the appearance without changing the view.
    ''' </summary>
    Public Sub ActivateForm(Optional ByVal bChangeData As Boolean = True)

        ' Layout stays suspended and the wait cursor stays on until the end of the method, so the
        ' many property changes are laid out once.
        Me.SuspendLayout()
        Me.Cursor = Cursors.WaitCursor

        ' --- Set the progress bar's various properties --- '
        SetProgressBar(0, 7)

        ' Sets page layout on startup
        SetPageLayout()
        goStatusBar.progressBar.Value = 1

        ' applies language settings to all labels
        ApplyLanguageSettings()
        goStatusBar.progressBar.Value = 2

        'Specify Images for the controls.
        LoadImages()
        goStatusBar.progressBar.Value = 3

        goStatusBar.progressBar.Value = 4

        ' The grid gets the shared context menu, and the menu's first item is switched to
        ' radio-check style.
        dgdata.ContextMenu = mnuDatagrid
        mnuDatagrid.MenuItems(0).RadioCheck = True
        goStatusBar.progressBar.Value = 5

        If gbBigToolBar = True Then
            pnlTop.Height = 71
        Else
            pnlTop.Height = 54
        End If

        goStatusBar.progressBar.Value = 6

        goStatusBar.progressBar.Value = 7
        goStatusBar.progressBar.Visible = False

        ' The connection is created only once from goUserSelection and is reused on later
        ' activations. Changing DbName afterwards does not reopen it.
        If mconobj Is Nothing Then
            mconobj = New DI5_DB.DataBase(goUserSelection.ServerType, goUserSelection.DbName, goUserSelection.Password, goUserSelection.DBSource, goUserSelection.UserName)
        End If

        ' The notes-table check runs only when gbSP2 is set, and it uses the connection made just
        ' above.
        If gbSP2 = True Then
            Call IsNotesTblExists(mconobj)
        End If

        If bChangeData Then
            ChangeView(0, False, False)
        End If

        Me.Cursor = Cursors.Default
        Me.ResumeLayout()
    End Sub


#End Region

#Region "Change Sort order of List View"
    ''' <summary>
    ''' One handler serves all six list views and passes the clicked column index to
    ''' ApplyColumnSort.
    ''' </summary>
    Private Sub ListView_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstUnitAvl.ColumnClick, lstUnitSel.ColumnClick, lstSubgrpSel.ColumnClick, lstSubgrpAvl.ColumnClick, lstSourceAvl.ColumnClick, lstSourceSel.ColumnClick
        ApplyColumnSort(CType(sender, ListView), e.Column)

    End Sub
#End Region

    ''' <summary>
    ''' Shared click handler for the five view labels. The label's Tag selects the view, and the
    ''' label is then highlighted.
    ''' </summary>
    Private Sub lblView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblView.Click, lblStatistics.Click, lblUnit.Click, lblSource.Click, lblSubgroup.Click

        ' The guard applies only while the grid is empty. Subgroup, Source and Unit proceed only
        ' if their matching Deleted string is non-empty. Statistics is always blocked and View
        ' always proceeds. For example, with an empty grid and an empty SourceDeleted, clicking
        ' Source does nothing.
        If dgdata.Rows.Count = 0 Then
            Select Case (CType(sender, Label).Name.ToLower())
                Case "lblsubgroup"

                    If goUserSelection.SubgroupDeleted.Length <= 0 Then
                        Exit Sub
                    End If
                Case "lblsource"
                    If goUserSelection.SourceDeleted.Length <= 0 Then
                        Exit Sub
                    End If
                Case "lblunit"
                    If goUserSelection.UnitDeleted.Length <= 0 Then
                        Exit Sub
                    End If
                Case "lblview"

                Case "lblstatistics"
                    Exit Sub
            End Select
        End If

        Me.Cursor = Cursors.WaitCursor
        ' Each label's Tag must hold an integer view index, because CInt converts it directly and
        ' would throw on a non-numeric Tag.
        miCurrentView = CInt(CType(sender, Label).Tag)
        ChangeView(miCurrentView, False, False)
        ' The selected colour is applied after ChangeView returns. This handler does not reset the
        ' other labels' colours.
        CType(sender, Label).ForeColor = ColorTranslator.FromHtml(gsLabelSelColor)

        Me.Cursor = Cursors.Default
    End Sub

End Class
