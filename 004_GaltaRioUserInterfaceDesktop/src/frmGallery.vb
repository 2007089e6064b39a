' Browses a gallery folder of Excel workbooks in a tree, opens the chosen workbook in an Excel
' instance hosted inside a panel, and can copy its content onto slides of a PowerPoint
' presentation hosted in a second panel. ActivateForm prepares the screen and loads the tree from
' gsFldrGall. Selecting a folder node loads its contents on demand. Selecting a file node runs
' ShowPresentation, which opens the workbook and records msCurrentFileName. The copy button opens
' PowerPoint through ShowPPT on first use; CopyPres then picks a copy method from the file name
' and InsertSlide_PasteClipboard pastes the clipboard onto a slide. mbShowPPT tracks whether the
' PowerPoint panel is in use, and closing the form closes both Office helpers.
Imports System.IO
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibDAL.Utility

Public Class frmGallery
    Inherits RTLForm


    ''' <summary>
    ''' Set True while ActivateForm runs, and cleared again in the Finally blocks of both
    ''' ActivateForm and CustomizeScreen.
    ''' </summary>
    Private bProcessing As Boolean
    ''' <summary>
    ''' Created on the first ShowPresentation and reused for every later workbook; the resize, copy
    ''' and close handlers all check it for Nothing first.
    ''' </summary>
    Private moExcel As clsExcel
    ''' <summary>
    ''' A new instance is created on each successful ShowPPT call; it is closed by the close button
    ''' and when the form closes.
    ''' </summary>
    Private moPPT As clsPowerPoint
    ''' <summary>
    ''' True once the copy button has opened PowerPoint. While it is True, later copies skip the
    ''' option dialog and toolbar button 6 can rearrange the two panels.
    ''' </summary>
    Private mbShowPPT As Boolean
    ''' <summary>
    ''' Late-bound presentation that receives new slides; it is reassigned to the active
    ''' presentation before each paste.
    ''' </summary>
    Private mPptPresentation As Object
    ''' <summary>
    ''' Full path of the workbook last chosen in ShowPresentation. CopyPres reads its file name to
    ''' pick the copy method.
    ''' </summary>
    Private msCurrentFileName As String

    Public Sub New()
        InitializeComponent()
        ' Applies the application-wide right-to-left setting to the form.
        Me.Mirrored = gbRTL
    End Sub

#Region "Form related events"

    Private Sub frmGallery_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = goFrmMain.Icon

        ' Runs the full setup, including the tree load from gsFldrGall, whenever the form loads.
        Me.ActivateForm()
    End Sub

    Private Sub frmGallery_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Closes whichever Office helper exists and clears the PowerPoint flag so a reopened form
        ' starts without the PowerPoint panel.
        If moExcel IsNot Nothing Then moExcel.Close()
        If moPPT IsNot Nothing Then moPPT.Close()

        mbShowPPT = False
    End Sub

    Private Sub pnlExcel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlExcel.Resize
        If moExcel Is Nothing Then Exit Sub
        ' Excel is hidden while its window is reparented and resized, then shown and resized
        ' again. The Visible changes are wrapped so that a failure does not stop the resize.
        Try
            moExcel.ExcelApp.Visible = False
        Catch ex As Exception
        End Try

        ResizeExcelApp()

        Try
            moExcel.ExcelApp.Visible = True
        Catch ex As Exception
        End Try
        ResizeExcelApp()
    End Sub

    Private Sub pnlPPT_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlPPT.Resize
        ResizePPTApp()
    End Sub

    Private Sub trvFolders_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvFolders.AfterSelect
        Dim oNode As TreeNode = e.Node

        ' Folder nodes keep the closed-folder image even while selected, because
        ' SelectedImageIndex is separate. This test therefore tells folders from workbook files
        ' every time. A folder's Tag holds its path for a lazy load, and a file's Tag holds the
        ' workbook path to open.
        If oNode.ImageIndex = eImageListIndexes.CLOSE_FOLDER Then
            Me.FillTree(oNode.Tag, oNode)
        Else
            Me.ShowPresentation(oNode.Tag)
        End If
    End Sub

    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        ' Buttons are identified by position; positions 2, 4, 5, 7 and 8 do nothing here.
        Select Case iButtonLocation
            Case 1  'Change path
                With goFrmMain.FolderBrowserDialog1
                    .ShowNewFolderButton = True
                    .Description = ""
                    .SelectedPath = gsFldrGall

                    ' The dialog result is not checked. SelectedPath was preset to gsFldrGall, so
                    ' after a cancel it still holds the old folder, and the tree simply reloads
                    ' from it.
                    .ShowDialog()

                    If .SelectedPath.Length > 0 Then
                        gsFldrGall = .SelectedPath
                        Me.FillTree(gsFldrGall, Nothing)
                        Me.Text = GetLngStringValue(GetLanguageFile(), "GALLERY") & " - " & gsFldrGall
                    End If
                End With
            Case 2

            Case 4

            Case 5

            Case 6  'Show PPT/Excel
                ' Rearranges the panels only while PowerPoint is shown. If button 7 is checked,
                ' Excel sits above PowerPoint at half the folder panel's height. Otherwise the two
                ' sit side by side, and Excel gets half the screen width left after the folder
                ' panel. For example, a 1920-pixel working area with a 320-pixel folder panel
                ' gives Excel 800 pixels.
                If mbShowPPT = True Then
                    If Me.DI5_ToolBar1.diprop_Checked(CType(7, DI5_ToolBar.clsButton.ButtonTypes)) = True Then
                        Me.pnlExcel.Dock = DockStyle.Top
                        Me.spltPPT.Dock = DockStyle.Top
                        Me.pnlPPT.Dock = DockStyle.Fill

                        Me.pnlExcel.Height = Me.pnlFolders.Height / 2
                    Else
                        Me.pnlExcel.Dock = DockStyle.Left
                        Me.spltPPT.Dock = DockStyle.Left
                        Me.pnlPPT.Dock = DockStyle.Fill

                        Me.pnlExcel.Width = (Screen.PrimaryScreen.WorkingArea.Width - Me.pnlFolders.Width) / 2
                    End If
                End If

            Case 7

            Case 8

            Case 11 'Search
                ' Non-empty search text replaces the tree with a flat list of matching workbooks
                ' from the whole gallery folder. Empty text restores the normal folder tree.
                If Me.DI5_ToolBar1.diprop_SearchValue.Length > 0 Then
                    Me.trvFolders.Nodes.Clear()
                    Try
                        SearchFolder(gsFldrGall, RemoveQuotes(Me.DI5_ToolBar1.diprop_SearchValue))
                    Catch ex As Exception
                        ShowErrorMessage(ex)
                    End Try
                Else
                    Me.trvFolders.Nodes.Clear()
                    Me.FillTree(gsFldrGall, Nothing)
                End If

        End Select
    End Sub

    Private Sub spltExcel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles spltExcel.Paint, spltPPT.Paint
        ' One handler paints both splitters with the bar gradient.
        SetControlGradientEffect(sender, GRAD_EffectFor.BARS, e)
    End Sub

    Private Sub butCopytoPPT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCopytoPPT.Click
        If moExcel Is Nothing Then Exit Sub

        ' Copying needs an open workbook. On first use the user picks or creates a presentation
        ' through ShowPPT; if that dialog is cancelled, nothing is copied and the panel stays
        ' hidden.
        If moExcel.ExcelApp.Workbooks.Count = 0 Then Exit Sub

        If mbShowPPT = False Then
            If Me.ShowPPT() = False Then Exit Sub

            Me.ShowHidePPTPanel(True)
            Me.pnlPPTApp.Visible = True

            moPPT.PowerPointApp.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
            mbShowPPT = True
        End If

        CopyPres()

    End Sub

    Private Sub butDelPresentation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDelPresentation.Click
        Dim sFileName As String
        Dim oWb As Object

        If trvFolders.SelectedNode Is Nothing Then Exit Sub
        ' Only workbook nodes can be deleted; folder nodes are ignored.
        If trvFolders.SelectedNode.ImageIndex = eImageListIndexes.CLOSE_FOLDER Then Exit Sub

        'Check the user has selected to DELETE?
        If ShowMsg(MessageStrings.Confirm_to_delete, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Button1 Then
            sFileName = trvFolders.SelectedNode.Tag

            'Close any open workbooks (if this one is opened)
            For Each oWb In moExcel.ExcelApp.Workbooks
                oWb.Close(SaveChanges:=True)
            Next

            'Remove file from the tree
            Try
                ' The node is removed only after the delete succeeds. On failure the error is
                ' shown and the tree is left unchanged.
                System.IO.File.Delete(sFileName)
                trvFolders.Nodes.Remove(trvFolders.SelectedNode)
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
        End If
    End Sub

    Private Sub cmdClosePPT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClosePPT.Click
        If moPPT IsNot Nothing Then
            ' After PowerPoint closes, the panel is hidden and Excel is resized to fill the freed
            ' space. Clearing mbShowPPT makes the next copy ask for a presentation again.
            moPPT.Close()

            Me.ShowHidePPTPanel(False)
            Me.ResizeExcelApp()

            mbShowPPT = False
        End If
    End Sub

#End Region

#Region "Common routines used to handle the form related events"
    ''' <summary>
    ''' The order is screen styling, then language texts, then tree setup, then tree load, then
    ''' window title, then toolbar. The toolbar properties and the enabled or disabled buttons must
    ''' all be set before diMet_LoadToolBarButtons builds the buttons.
    ''' </summary>
    Public Sub ActivateForm(Optional ByVal bChangeData As Boolean = True)
        Try
            Me.bProcessing = True
            Me.CustomizeScreen()
            Me.ApplyLanguageSettings()
            Me.FormatTree()

            'NOTE: This is called everytime form is activated (since the form process user defined folder for presentations)
            Me.FillTree(gsFldrGall, Nothing)

            Text = GetLngStringValue(GetLanguageFile(), "GALLERY") & " - " & gsFldrGall
            With DI5_ToolBar1
                .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.PAGE_TOOLBAR
                .diprop_BigToolBar = False
                .diprop_ShowToolTips = True
                .diprop_BackColor = goToolBarBgColor


                'Disable all executive buttons
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Undo_Toggle, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Graph_MySave, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Map_EditLegend, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Edit_EditHide, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.User_NewFolder_AddNote, False)
                ' Button type 7 is the same value whose checked state picks the stacked layout in
                ' toolbar case 6.
                .diMet_ButtonsEnable(CType(7, DI5_ToolBar.clsButton.ButtonTypes), False)

                ' Relabels the Classify button with the localized "OPEN" text.
                .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Classify, GetLngStringValue(GetLanguageFile(), "OPEN"))

                .diMet_LoadToolBarButtons()
            End With

            bProcessing = False
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            bProcessing = False
        End Try
    End Sub

    Private Sub CustomizeScreen()
        Try
            SetSplitters(Me)
            SetControlGradientEffect(Me.pnlTreeTop, GRAD_EffectFor.BACKGROUND, Nothing)
            SetControlGradientEffect(Me.pnlTreeGrad1, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
            SetControlGradientEffect(Me.pnlTreeGrad2, GRAD_EffectFor.BOTTOM_LINE2, Nothing)

            ' Starts with the PowerPoint panel hidden and Excel filling the work area.
            Me.ShowHidePPTPanel(False)
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            bProcessing = False
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the panels and splitters for right-to-left display, sets the tree header, and
    ''' assigns localized tooltips to the three panel buttons. Any error is swallowed, so a missing
    ''' language entry leaves the form usable.
    ''' </summary>
    Friend Sub ApplyLanguageSettings()
        Dim xmlLang As Xml.XmlDocument
        Dim tip As ToolTip

        xmlLang = GetLanguageFile()
        tip = New ToolTip
        ApplyFont(Me)

        Try
            Me.pnlFolders.Mirrored = gbRTL
            Me.pnlExcel.Mirrored = gbRTL
            Me.pnlPPT.Mirrored = gbRTL
            Me.pnlTreeTop.Mirrored = gbRTL
            Me.spltExcel.Mirrored = gbRTL
            Me.spltPPT.Mirrored = gbRTL

            SetLabelPanel(Me.lblPanTreeHeader, "PRESENTATIONS", "")

            ' tip was just created, so the RemoveAll branch always runs here, on an empty tooltip.
            If tip Is Nothing Then
                tip = New ToolTip
            Else
                tip.RemoveAll()
            End If

            With tip
                .SetToolTip(Me.butDelPresentation, GetLngStringValue(xmlLang, "DELETE_PRESENTATION"))
                .SetToolTip(Me.butCopytoPPT, GetLngStringValue(xmlLang, "COPY_TO_POWERPOINT"))
                .SetToolTip(Me.cmdClosePPT, GetLngStringValue(xmlLang, "CLOSE_POWERPOINT"))
            End With

        Catch ex As Exception
        Finally
            tip = Nothing
            xmlLang = Nothing
        End Try
    End Sub

    Private Sub FormatTree()
        With Me.trvFolders
            ' Uses the main form's shared 16x16 image list, so the eImageListIndexes values must
            ' match that list.
            .Nodes.Clear()
            .HideSelection = False
            .ImageList = goFrmMain.imgLst_16x16
            .HotTracking = True
            .FullRowSelect = True
            .LabelEdit = False
            .Cursor = Cursors.Hand
        End With
    End Sub

    ''' <summary>
    ''' With no parent node, clears the tree and lists the root folder. With a parent, loads that
    ''' folder's contents under it only once; if it already has children it is just expanded.
    ''' Subfolders come first, then workbooks. The "*.xls" pattern given to GetFiles also matches
    ''' ".xlsx" files, because of how three-character extension patterns work.
    ''' </summary>
    Private Sub FillTree(ByVal sPath As String, ByVal oParentNode As TreeNode)
        Dim oNode As TreeNode
        Dim oDirInfo As IO.DirectoryInfo
        Dim oFileInfo As IO.FileInfo

        ' A missing or blank path is ignored silently and leaves the tree unchanged.
        If Directory.Exists(sPath) = False Then Exit Sub

        If oParentNode IsNot Nothing Then
            ' Existing children mean the folder was loaded before. An empty folder gains no
            ' children, so it is scanned again each time it is selected.
            If oParentNode.GetNodeCount(True) > 0 Then
                oParentNode.Expand()
                Exit Sub
            End If
        Else
            Me.trvFolders.Nodes.Clear()
        End If

        Try
            With New IO.DirectoryInfo(sPath)
                'Get all subfolders
                Dim oDirs = .GetDirectories
                For Each oDirInfo In oDirs
                    oNode = New TreeNode

                    oNode.Text = oDirInfo.Name
                    oNode.Tag = oDirInfo.FullName
                    oNode.ImageIndex = eImageListIndexes.CLOSE_FOLDER
                    oNode.SelectedImageIndex = eImageListIndexes.OPEN_FOLDER

                    If oParentNode Is Nothing Then
                        Me.trvFolders.Nodes.Add(oNode)
                    Else
                        oParentNode.Nodes.Add(oNode)
                    End If
                Next
            End With

            With New IO.DirectoryInfo(sPath)
                'Get all files
                Dim oFiles = .GetFiles("*.xls")
                For Each oFileInfo In oFiles
                    oNode = New TreeNode

                    oNode.Text = oFileInfo.Name
                    oNode.Tag = oFileInfo.FullName
                    oNode.ImageIndex = eImageListIndexes.XLS

                    If oParentNode Is Nothing Then
                        Me.trvFolders.Nodes.Add(oNode)
                    Else
                        oParentNode.Nodes.Add(oNode)
                    End If
                Next

                ' Expands the parent only if the scan added something.
                If oParentNode IsNot Nothing Then
                    If oParentNode.GetNodeCount(True) > 0 Then
                        oParentNode.Expand()
                        Exit Sub
                    End If
                End If
            End With
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' True docks Excel on the left at a third of the form width and lets PowerPoint fill the rest;
    ''' for example, a 1200-pixel form gives Excel 400 pixels. False lets Excel fill the area and
    ''' hides both the PowerPoint panel and its splitter.
    ''' </summary>
    Private Sub ShowHidePPTPanel(ByVal bMode As Boolean)
        If bMode Then
            Me.pnlExcel.Dock = DockStyle.Left
            Me.pnlExcel.Width = Me.Width / 3

            Me.pnlPPT.Dock = DockStyle.Fill

        Else
            Me.pnlExcel.Dock = DockStyle.Fill
        End If

        Me.pnlPPT.Visible = bMode
        Me.spltPPT.Visible = bMode
    End Sub

    ''' <summary>
    ''' Returns False when the option dialog gives no option, which counts as a cancel, or when
    ''' opening PowerPoint fails. "NEW" creates a presentation and saves it to the chosen path at
    ''' once. Any other option shows the panel and opens the existing file. In the "NEW" case,
    ''' making PowerPoint visible is left to the caller.
    ''' </summary>
    Private Function ShowPPT() As Boolean
        Dim ofrm As frmGalleryPPTOption
        Dim sPPT As String
        Dim sSelection As String

        Try
            ofrm = New frmGalleryPPTOption
            With ofrm
                'Get name of the file 
                .ShowDialog()
                If .sOptionSel.Length = 0 Then
                    .Dispose()
                    Return False
                End If

                sPPT = .sFileName
                sSelection = .sOptionSel

                SetLabelPanel(Me.lblPanPPTHeader, "", Path.GetFileName(sPPT))
            End With

            ofrm.Dispose()
            ofrm = Nothing


            'Show PowerPoint file
            moPPT = New clsPowerPoint(True)
            moPPT.LoadPowerPoint()

            If sSelection = "NEW" Then
                ' SaveAs right after Add ties the new presentation to the chosen file name.
                mPptPresentation = moPPT.PowerPointApp.Presentations.Add
                mPptPresentation.SaveAs(sPPT, PowerPoint.PpSaveAsFileType.ppSaveAsPresentation)
            Else
                Me.pnlPPT.Visible = True
                Me.pnlPPTApp.Visible = True

                Me.ResizePPTApp()

                moPPT.PowerPointApp.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                mPptPresentation = moPPT.PowerPointApp.Presentations.Open(sPPT)
            End If

            Return True
        Catch ex As Exception
            ShowPPT = False
            ShowErrorMessage(ex)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' If presentations exist but PowerPoint is hidden, it is restarted through ShowPPT and a slide
    ''' is appended. If it is visible, the active presentation is used. If there are no
    ''' presentations, a new one is added. Errors are swallowed silently.
    ''' </summary>
    Private Sub CreateNewPresentation()
        Dim oSlide As Object

        Try
            If moPPT.PowerPointApp.Presentations.Count > 0 Then
                If moPPT.PowerPointApp.Visible = Microsoft.Office.Core.MsoTriState.msoFalse Then
                    moPPT.Close()

                    If ShowPPT() = False Then Exit Sub

                    oSlide = mPptPresentation.Slides.Add(mPptPresentation.Slides.Count + 1, 12)

                    Exit Sub
                End If

                mPptPresentation = moPPT.PowerPointApp.ActivePresentation
            Else
                mPptPresentation = moPPT.PowerPointApp.Presentations.Add
            End If

            Exit Sub

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Chooses the copy method from the lower-cased file name, testing "table", then "graph", then
    ''' "map", with a whole-sheet copy as the fallback. For example, "PopTable_Graph.xls" is handled
    ''' as a table because "table" is tested first. Nothing is copied when no workbook has been
    ''' opened.
    ''' </summary>
    Private Sub CopyPres()
        Dim iSheetIndex As Integer
        Dim iCount As Integer

        Try

            If Len(Trim(msCurrentFileName)) > 0 Then
                If InStr(1, Path.GetFileName(msCurrentFileName).ToLower, "table") > 0 Then
                    SelectAllOnSheet()
                    InsertSlide_PasteClipboard()
                ElseIf InStr(1, Path.GetFileName(msCurrentFileName).ToLower, "graph") > 0 Then
                    Try
                        ' If no chart is active, the first chart object on the sheet is activated.
                        ' VB's And evaluates both sides, so both properties are read.
                        If moExcel.ExcelApp.ActiveChart Is Nothing And moExcel.ExcelApp.ActiveSheet.chartobjects.count > 0 Then
                            moExcel.ExcelApp.ActiveSheet.chartObjects(1).activate()
                        End If
                        If moExcel.ExcelApp.ActiveChart IsNot Nothing Then
                            moExcel.ExcelApp.ActiveChart.ChartArea.Select()
                            moExcel.ExcelApp.ActiveChart.ChartArea.Copy()
                            InsertSlide_PasteClipboard()
                        End If

                    Catch ex As Exception
                        ShowErrorMessage(ex)
                    End Try
                ElseIf InStr(1, Path.GetFileName(msCurrentFileName).ToLower, "map") > 0 Then
                    Try
                        ' Copies shapes by the names "Picture 1" to "Picture N", where N is the
                        ' shape count. The first is pasted onto a new slide and the rest onto that
                        ' same slide. With three shapes, all three land on one new slide. If a
                        ' name is missing, an error is shown and the loop stops.
                        iCount = moExcel.ExcelApp.ActiveSheet.Shapes.count()
                        For iSheetIndex = 1 To iCount
                            moExcel.ExcelApp.ActiveSheet.Shapes("Picture " & iSheetIndex).Select()
                            moExcel.ExcelApp.Selection.Copy()
                            If iSheetIndex = 1 Then
                                InsertSlide_PasteClipboard()
                            Else
                                InsertSlide_PasteClipboard(False)
                            End If
                        Next
                    Catch ex As Exception
                        ShowErrorMessage(ex)
                    End Try
                Else
                    'Try the normal copy
                    Try
                        SelectAllOnSheet()
                        InsertSlide_PasteClipboard()
                    Catch ex As Exception
                        ShowErrorMessage(ex)
                    End Try
                End If
            End If

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' When PowerPoint is hidden, it is closed and the option dialog appears again through ShowPPT.
    ''' Otherwise the active presentation is used, or one is created. A new slide is appended at
    ''' Count + 1; for example, with four slides the new one is slide 5, and GotoSlide(5) moves to
    ''' it before pasting. PowerPoint is then shown and the clipboard is replaced. Errors are
    ''' swallowed silently.
    ''' </summary>
    Private Sub InsertSlide_PasteClipboard(Optional ByVal bNewSlide As Boolean = True)
        Dim oSlide As Object

        Try
            If moPPT.PowerPointApp.Visible = Microsoft.Office.Core.MsoTriState.msoFalse Then
                moPPT.Close()
                If ShowPPT() = False Then Exit Sub
            Else
                If moPPT.PowerPointApp.Presentations.Count > 0 Then
                    mPptPresentation = moPPT.PowerPointApp.ActivePresentation
                Else
                    CreateNewPresentation()
                End If
            End If

            If bNewSlide Then
                oSlide = mPptPresentation.Slides.Add(mPptPresentation.Slides.Count + 1, 12)
            End If

            moPPT.PowerPointApp.ActiveWindow.View.GotoSlide(mPptPresentation.Slides.Count)
            moPPT.PowerPointApp.ActiveWindow.View.Paste()
            moPPT.PowerPointApp.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
            'Clear the clipboard after the paste operation
            Clipboard.SetDataObject(New DataObject(""))
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Puts the block from A1 to the last used column and row on the clipboard, for
    ''' InsertSlide_PasteClipboard to paste.
    ''' </summary>
    Private Sub SelectAllOnSheet()
        Dim iStartColumnLetter As String
        Dim iEndColumnLetter As String
        Dim sRange As String
        Dim arrAddress As Object

        Try
            ' Find "*" searching backward by columns gives a cell in the rightmost used column, and
            ' by rows a cell in the last used row. An address such as "$D$12" splits on "$" into "",
            ' "D" and "12", so the copy covers A1:D12. On an empty sheet Find returns Nothing and the
            ' error message is shown.
            sRange = moExcel.ExcelApp.ActiveSheet.Cells.Find(What:="*", SearchDirection:=Excel.XlSearchDirection.xlPrevious, Searchorder:=Excel.XlSearchOrder.xlByColumns).Rows.Address
            arrAddress = Split(sRange, "$")
            iStartColumnLetter = arrAddress(1)

            sRange = moExcel.ExcelApp.ActiveSheet.Cells.Find(What:="*", SearchDirection:=Excel.XlSearchDirection.xlPrevious, Searchorder:=Excel.XlSearchOrder.xlByRows).Rows.Address
            arrAddress = Split(sRange, "$")
            iEndColumnLetter = arrAddress(2)

            'Select all the data
            sRange = "$" & iStartColumnLetter & "$" & iEndColumnLetter
            moExcel.ExcelApp.ActiveSheet.Range(moExcel.ExcelApp.ActiveSheet.Cells(1, 1), sRange).Select()
            moExcel.ExcelApp.Selection.Copy()

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The Excel helper is created only once. The header shows the file name, and the title shows
    ''' its folder. All open workbooks are closed without saving, so only the chosen one stays open.
    ''' The host panel is hidden while the file opens, then resized and shown.
    ''' </summary>
    Private Sub ShowPresentation(ByVal sFileName As String)
        Dim oTemp As Object
        Dim oWb As Object
        Dim oWBRef As Object

        Try
            Me.Cursor = Cursors.WaitCursor

            If moExcel Is Nothing Then
                moExcel = New clsExcel(True)
                moExcel.LoadExcel()
            End If

            SetLabelPanel(Me.lblPanExlHeader, "", Path.GetFileName(sFileName))

            Text = GetLngStringValue(GetLanguageFile(), "GALLERY") & " - " & System.IO.Path.GetDirectoryName(sFileName)
            ' Recorded before the open attempt, so it keeps the path even when opening fails.
            msCurrentFileName = sFileName

            'Close any open workbooks
            For Each oWb In moExcel.ExcelApp.Workbooks
                oWb.Close(SaveChanges:=False)
            Next

            Me.pnlExlApp.Visible = False
            oTemp = moExcel.ExcelApp
            Try
                oWBRef = oTemp.Workbooks.Open(sFileName)

                Me.ResizeExcelApp()
                Me.pnlExlApp.Visible = True
                moExcel.ExcelApp.Visible = True
            Catch ex As Exception
                ' An open failure shows the invalid-selection message instead of the raw error.
                ShowMsg(MessageStrings.Invalid_selections, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            End Try

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Searches depth-first: subfolders are searched before this folder's own files, so deeper
    ''' matches appear first. Every match is added as a root node, giving a flat list. The Like
    ''' pattern "*text*.xls" is compared in lower case; for example, "pop" matches "Population.xls"
    ''' but not "pop.xlsx". The characters ?, # and [ in the search text act as Like wildcards.
    ''' Errors while listing files are ignored, but errors from GetDirectories reach the search
    ''' handler.
    ''' </summary>
    Private Sub SearchFolder(ByVal sPath As String, ByVal sSearchText As String)
        Dim oNode As TreeNode
        Dim DirInfo As IO.DirectoryInfo
        Dim oFileInfo As IO.FileInfo

        With New IO.DirectoryInfo(sPath)
            'Get all subfolders
            Dim oDirs = .GetDirectories
            For Each DirInfo In oDirs
                SearchFolder(DirInfo.FullName, sSearchText)
            Next


            Try
                With New IO.DirectoryInfo(sPath)
                    'Get all files
                    Dim oFiles = Array.FindAll(.GetFiles(), Function(f) f.Name.ToLower Like ("*" & sSearchText & "*.xls").ToLower)
                    For Each oFileInfo In oFiles
                        oNode = New TreeNode

                        oNode.Text = oFileInfo.Name
                        oNode.Tag = oFileInfo.FullName
                        oNode.ImageIndex = eImageListIndexes.XLS
                        Me.trvFolders.Nodes.Add(oNode)

                    Next
                End With

            Catch ex As Exception
                'Ignore this error
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Reparents the Excel window into pnlExlApp and then sizes it to the panel. It does nothing
    ''' before the first workbook has been shown.
    ''' </summary>
    Private Sub ResizeExcelApp()
        If moExcel Is Nothing Then Exit Sub

        moExcel.SetParent(pnlExlApp.Handle.ToInt32) ' parent panel of Excel activeX
        moExcel.SetAppSize(pnlExlApp, False, True)
    End Sub

    ''' <summary>
    ''' Same hosting for PowerPoint in pnlPPTApp. It does nothing until ShowPPT has created the
    ''' helper.
    ''' </summary>
    Private Sub ResizePPTApp()
        If moPPT IsNot Nothing Then
            moPPT.SetParent(pnlPPTApp.Handle.ToInt32) ' parent panel of PPT activeX
            moPPT.SetAppSize(pnlPPTApp, False, True)
        End If
    End Sub

#End Region

End Class
