' Dialog that edits how the source step is sorted: an ordered list of fields, each ascending or
' descending. Getsort must run before the form is shown. It fills the available list from a fixed
' list of seven fields and fills the selected list from report.mdgreport.SourceSorting. Fields
' move between the two lists through buttons, double-clicks, Enter and Delete keys, or by dragging
' from the available list. Clicking an item's icon flips its direction. After each change, msSort
' is rebuilt from the selected list as "FieldID ORDER" pairs. OK writes msSort back to
' SourceSorting and raises ChangeRequired.
#Region "Imports"
Imports System
Imports System.Drawing
Imports System.Drawing.Graphics
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data
Imports Microsoft.VisualBasic
Imports System.Xml
Imports System.Drawing.Color
Imports System.Drawing.ContentAlignment
Imports System.Drawing.RotateFlipType
#End Region


''' <summary>
''' Dialog that edits the source step's sort (report.mdgreport.SourceSorting) as an ordered list
''' of fields, each ascending or descending.
''' </summary>
Public Class frmDataSort

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Mirrored = gbRTL
    End Sub

    ''' <summary>
    ''' Kept between calls, so ApplyLanguageSettings reuses one tooltip and clears its old texts
    ''' instead of stacking new ones.
    ''' </summary>
    Private oToolTip As System.Windows.Forms.ToolTip

#Region "Properties"

    ''' <summary>
    ''' The selected sort in list order, comma separated, e.g. "Area_Name ASC,Data_Value DESC"; the
    ''' same format as SourceSorting.
    ''' </summary>
    Private msSort As String = ""
    ''' <summary>
    ''' Set only by OK, and set even when the sort was left unchanged.
    ''' </summary>
    Private mbChangeRequired As Boolean

    Public ReadOnly Property ChangeRequired() As Boolean
        Get
            Return mbChangeRequired
        End Get
    End Property

#End Region

#Region "Sort"

    ''' <summary>
    ''' Selected available items are appended with p_Loading False, so a field already in the
    ''' selected list is skipped. The order comes from the item's hidden second column, which holds
    ''' ASC as loaded.
    ''' </summary>
    Private Sub lstSortAvl_SelectItems(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSortSelect.Click, lstSortAvl.DoubleClick
        Dim liLstLoop As ListViewItem
        For Each liLstLoop In lstSortAvl.SelectedItems
            AddSort(True, liLstLoop.Tag.ToString, liLstLoop.Text, False, liLstLoop.SubItems(1).Text)
        Next
        UpdateSortString()
        Call ShowSortCount()
        liLstLoop = Nothing
    End Sub

    ''' <summary>
    ''' Same as adding the highlighted items, but for every available item; fields already selected
    ''' are skipped.
    ''' </summary>
    Private Sub lstsortAvl_SelectAll(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSortSelectAll.Click
        Dim liLstLoop As ListViewItem
        For Each liLstLoop In lstSortAvl.Items
            AddSort(True, liLstLoop.Tag.ToString, liLstLoop.Text, False, liLstLoop.SubItems(1).Text)
        Next
        UpdateSortString()
        Call ShowSortCount()
        liLstLoop = Nothing
    End Sub

    Private Sub lstsortSel_RemoveItems(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSortRemove.Click, lstSortSel.DoubleClick
        Dim liLstLoop As ListViewItem
        Dim oMousePos As Drawing.Point = Cursor.Position
        ' Works only when the pointer's screen X is past the available panel, the splitter and 16
        ' more pixels. For example, with a 300-pixel panel and a 4-pixel splitter, X must be at
        ' least 320. A double-click or key press with the pointer further left removes nothing.
        If oMousePos.X < pnlSortAvl.Width + spltSort.Width + 16 Then
            Exit Sub
        End If
        For Each liLstLoop In lstSortSel.SelectedItems
            liLstLoop.Remove()
        Next
        ' Rebuilds msSort from what is left, in the same way as UpdateSortString.
        msSort = ""
        For Each liLstLoop In lstSortSel.Items
            If msSort.Length > 0 Then msSort = msSort & ","
            msSort = msSort & liLstLoop.Tag.ToString & " " & liLstLoop.SubItems(1).Text
        Next
        ShowSortCount()
        liLstLoop = Nothing
    End Sub

    Private Sub lstsortSel_RemoveAll(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSortRemoveAll.Click
        lstSortSel.Items.Clear()
        msSort = ""
        ShowSortCount()
    End Sub

    ''' <summary>
    ''' Enter on the available list adds its highlighted items; Enter or Delete on the selected list
    ''' removes them. Pressing A, with no modifier check, highlights every item of the list that has
    ''' focus.
    ''' </summary>
    Private Sub Keyboard_Shortcuts_sort(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstSortAvl.KeyUp, lstSortSel.KeyUp
        Select Case e.KeyCode
            Case Keys.Enter
                If CType(sender, ListView).Name.ToLower = "lstsortavl" Then
                    lstSortAvl_SelectItems(Nothing, Nothing)
                End If
                If CType(sender, ListView).Name.ToLower = "lstsortsel" Then
                    lstsortSel_RemoveItems(Nothing, Nothing)
                End If

            Case Keys.Delete
                If CType(sender, ListView).Name.ToLower = "lstsortsel" Then
                    lstsortSel_RemoveItems(Nothing, Nothing)
                End If

            Case Keys.A
                With CType(sender, ListView)
                    Dim int As Integer

                    For int = 0 To .Items.Count - 1
                        .Items(int).Selected = True
                    Next int
                End With
        End Select
        ' The header counts are refreshed after any key, even one that changes nothing.
        ShowSortCount()
    End Sub

    Private Sub lstSortSel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstSortSel.MouseUp

        Dim liLstLoop As ListViewItem
        Dim oErr As Exception
        Try
            ' A click within 16 pixels of the first selected item's left edge, where its icon is,
            ' flips that item between ASC and DESC. Both the icon and the hidden order column
            ' change, and msSort is rebuilt. With nothing selected, SelectedItems(0) throws and
            ' the empty Catch drops the click.
            If e.X <= lstSortSel.SelectedItems(0).Bounds.X + 16 Then

                If lstSortSel.SelectedItems(0).ImageIndex = Icons_16x16.IMG_IDX_SORT_DESC Then
                    lstSortSel.SelectedItems(0).ImageIndex = Icons_16x16.IMG_IDX_SORT_ASC
                    lstSortSel.SelectedItems(0).SubItems(1).Text = "ASC"
                Else
                    lstSortSel.SelectedItems(0).ImageIndex = Icons_16x16.IMG_IDX_SORT_DESC
                    lstSortSel.SelectedItems(0).SubItems(1).Text = "DESC"
                End If

                msSort = ""
                For Each liLstLoop In lstSortSel.Items
                    If msSort.Length > 0 Then msSort = msSort & ","
                    msSort = msSort & liLstLoop.Tag.ToString & " " & liLstLoop.SubItems(1).Text
                Next

            End If
        Catch oErr
        End Try
    End Sub

    Private Sub btnSortUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSortUp.Click
        Dim liLstLoop As ListViewItem
        Dim i As Integer

        For Each liLstLoop In lstSortSel.SelectedItems
            i = lstSortSel.Items.IndexOf(liLstLoop)
            If i > 0 Then
                ' A clone goes in one place above and is selected, which pushes the original to i
                ' + 1 for removal. For example, A,B,C with B at 1 gives B',A,B,C and then B',A,C.
                ' The first item does not move.
                lstSortSel.Items.Insert(i - 1, CType(lstSortSel.Items(i).Clone, ListViewItem)).Selected = True
                lstSortSel.Items.RemoveAt(i + 1)
            End If
        Next
        UpdateSortString()

        liLstLoop = Nothing
        i = 0
    End Sub

    Private Sub btnSortDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSortDown.Click
        Dim liLstLoop As ListViewItem
        Dim i As Integer
        For Each liLstLoop In lstSortSel.SelectedItems
            i = lstSortSel.Items.IndexOf(liLstLoop)
            If i < lstSortSel.Items.Count - 1 Then
                ' A clone goes in at i + 2, then the original at i is removed. For example, A,B,C
                ' with A at 0 gives A,B,A',C and then B,A',C. The last item does not move.
                lstSortSel.Items.Insert(i + 2, CType(lstSortSel.Items(i).Clone, ListViewItem)).Selected = True
                lstSortSel.Items.RemoveAt(i)
            End If
        Next

        UpdateSortString()

        liLstLoop = Nothing
        i = 0
    End Sub

    ''' <summary>
    ''' Shows each list's item count in its header, or no number when the list is empty.
    ''' </summary>
    Private Sub ShowSortCount()
        Dim oLanguage As XmlDocument
        oLanguage = GetLanguageFile()

        If lstSortAvl.Items.Count > 0 Then
            SetLabelPanel(lblSortAvlHeader, "AVAILABLE", CStr(lstSortAvl.Items.Count))
        Else
            SetLabelPanel(lblSortAvlHeader, "AVAILABLE", "")
        End If

        If lstSortSel.Items.Count > 0 Then
            SetLabelPanel(lblSortSelHeader, "SELECTED", CStr(lstSortSel.Items.Count))
        Else
            SetLabelPanel(lblSortSelHeader, "SELECTED", "")
        End If

        oLanguage = Nothing
    End Sub
    ''' <summary>
    ''' The four select and clear images come from the common images folder. In right-to-left
    ''' layouts they are turned 180 degrees so their arrows point the mirrored way.
    ''' </summary>
    Private Sub LoadImages()
        btnSortSelectAll.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "select_all.png")
        btnSortSelect.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "select_highlighted.png")
        btnSortRemove.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "clear_highlighted.png")
        btnSortRemoveAll.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "clear_all.png")

        btnSortDown.Image = goFrmMain.imgLst_16x16.Images(Icons_16x16.IMG_IDX_BUT_DOWN)
        btnSortUp.Image = goFrmMain.imgLst_16x16.Images(Icons_16x16.IMG_IDX_BUT_UP)

        If gbRTL Then
            btnSortSelectAll.Image.RotateFlip(Rotate180FlipNone)
            btnSortSelect.Image.RotateFlip(Rotate180FlipNone)
            btnSortRemove.Image.RotateFlip(Rotate180FlipNone)
            btnSortRemoveAll.Image.RotateFlip(Rotate180FlipNone)
        End If
    End Sub

    Private Sub SetPageLayout()

        pnlSort.Width = Me.Width

        ' Both lists share the width left over by the splitter. For example, a form 600 wide with
        ' a 4-pixel splitter gives 298 to the available panel.
        pnlSortAvl.Width = (Me.Width - spltSort.Width) / 2

        btnCancel.Left = Me.Width - btnCancel.Width - 20
        btnOk.Left = btnCancel.Left - btnOk.Width - 6

        ' Each toolbar's buttons are laid out from its panel's right edge leftwards, with the gaps
        ' used here.
        btnSortDown.Left = pnlSortSelTop.Width - btnSortDown.Width - 5
        btnSortUp.Left = btnSortDown.Left - btnSortUp.Width - 2
        lblSortSep.Left = btnSortUp.Left - lblSortSep.Width - 2
        btnSortRemoveAll.Left = lblSortSep.Left - btnSortRemoveAll.Width - 2
        btnSortRemove.Left = btnSortRemoveAll.Left - btnSortRemove.Width - 5

        btnSortSelectAll.Left = pnlSortAvlTop.Width - btnSortSelectAll.Width - 5
        btnSortSelect.Left = btnSortSelectAll.Left - btnSortSelect.Width - 5

    End Sub

    Private Sub ApplyLanguageSettings()
        Dim oLanguage As System.Xml.XmlDocument

        oLanguage = GetLanguageFile()

        'Set parr property
        pnlSort.Mirrored = gbRTL
        pnlClose.Mirrored = gbRTL

        pnlSortAvl.Mirrored = gbRTL
        pnlSortAvlTop.Mirrored = gbRTL

        pnlSortSel.Mirrored = gbRTL
        pnlSortSelTop.Mirrored = gbRTL

        ' CInt(True) is -1, so Math.Abs gives 1 (Yes) for right-to-left and 0 (No) otherwise.
        spltSort.RightToLeft = Math.Abs(CInt(gbRTL))

        lstSortAvl.Mirrored = gbRTL
        lstSortSel.Mirrored = gbRTL
        spltSort.Mirrored = gbRTL

        Me.Text = GetLngStringValue(oLanguage, "SORT")

        If oToolTip Is Nothing Then
            oToolTip = New System.Windows.Forms.ToolTip
        Else
            oToolTip.RemoveAll()
        End If
        oToolTip.SetToolTip(btnOk, GetLngStringValue(oLanguage, "OK"))
        oToolTip.SetToolTip(btnSortDown, GetLngStringValue(oLanguage, "MOVEDOWN"))
        oToolTip.SetToolTip(btnSortUp, GetLngStringValue(oLanguage, "MOVEUP"))
        oToolTip.SetToolTip(btnSortRemove, GetLngStringValue(oLanguage, "REMOVEHIGHLIGHTED"))
        oToolTip.SetToolTip(btnSortRemoveAll, GetLngStringValue(oLanguage, "REMOVEALL"))
        oToolTip.SetToolTip(btnSortSelect, GetLngStringValue(oLanguage, "SELECTHIGHLIGHTED"))
        oToolTip.SetToolTip(btnSortSelectAll, GetLngStringValue(oLanguage, "SELECTALL"))
        oToolTip.SetToolTip(btnCancel, GetLngStringValue(oLanguage, "CANCEL"))
        oLanguage = Nothing
    End Sub

    ''' <summary>
    ''' Builds msSort from the selected list in its displayed order, using each item's tag and
    ''' hidden order column.
    ''' </summary>
    Private Sub UpdateSortString()
        Dim liLstLoop As ListViewItem
        msSort = ""
        For Each liLstLoop In lstSortSel.Items
            If msSort.Length > 0 Then msSort = msSort & ","
            msSort = msSort & liLstLoop.Tag.ToString & " " & liLstLoop.SubItems(1).Text
        Next
    End Sub

    Public Sub Getsort()
        Dim sSource() As String
        Dim sSel() As String
        Dim sNarrativeLine() As String
        Dim sSelLine() As String
        Dim i As Integer
        Dim x As Integer
        Dim oLanguage As XmlDocument

        ' Once the available list is filled, later calls do nothing, so columns and items are not
        ' added twice.
        If lstSortAvl.Items.Count > 0 Then Exit Sub

        SetPageLayout()
        LoadImages()
        ApplyLanguageSettings()

        ' Each entry is "LanguageKey FieldID Order", one per column of the source table. For
        ' example, "AreaName Area_Name ASC" gives the label key AreaName, the tag Area_Name and
        ' the starting order ASC.
        Dim sSortOrder As String = "TimePeriod TimePeriod ASC,AreaName Area_Name ASC,Indicator Indicator_Name ASC,DataValue Data_Value ASC,Unit Unit_Name ASC,Subgroup Subgroup_Val ASC,Source IC_Name ASC"
        sSource = Split(sSortOrder, ",")
        ' An empty SourceSorting splits into one empty entry, which fails the two-part test below
        ' and adds nothing.
        sSel = Split(report.mdgreport.SourceSorting, ",")

        oLanguage = GetLanguageFile()

        ' Only the first column is visible. The two zero-width columns keep SubItems(1), which
        ' holds ASC or DESC, out of sight.
        lstSortAvl.Columns.Add(GetLngStringValue(oLanguage, "SORT"), CInt(Me.lstSortAvl.Width * 0.95), HorizontalAlignment.Left)
        lstSortAvl.Columns.Add("", 0, HorizontalAlignment.Left)
        lstSortAvl.Columns.Add("", 0, HorizontalAlignment.Left)
        lstSortAvl.SmallImageList = goFrmMain.imgLst_16x16
        For i = 0 To sSource.Length - 1
            sNarrativeLine = Split(sSource(i), " ")
            AddSort(False, sNarrativeLine(1), GetLngStringValue(oLanguage, sNarrativeLine(0)), True, sNarrativeLine(2))
        Next

        lstSortSel.Columns.Add(GetLngStringValue(oLanguage, "SORT"), CInt(Me.lstSortSel.Width * 0.95), HorizontalAlignment.Left)
        lstSortSel.Columns.Add("", 0, HorizontalAlignment.Left)
        lstSortSel.Columns.Add("", 0, HorizontalAlignment.Left)
        lstSortSel.SmallImageList = goFrmMain.imgLst_16x16
        ' For each saved "FieldID ORDER" entry, every source entry whose text contains that field
        ' ID is added with the saved order. Because p_Loading is True, the duplicate check is
        ' skipped. For example, "Area_Name DESC" matches the AreaName entry and adds it as
        ' descending.
        For i = 0 To sSel.Length - 1
            For x = 0 To sSource.Length - 1
                sSelLine = Split(sSel(i), " ")
                If sSelLine.Length >= 2 Then
                    If sSource(x).IndexOf(sSelLine(0)) > -1 Then
                        sNarrativeLine = Split(sSource(x), " ")
                        AddSort(True, sNarrativeLine(1), GetLngStringValue(oLanguage, sNarrativeLine(0)), True, sSelLine(1))
                    End If
                End If
            Next
        Next

        UpdateSortString()
        Call ShowSortCount()
        oLanguage = Nothing
    End Sub

    ''' <summary>
    ''' Adds one field to either list. sVarIDs has Count + 1 slots because a Visual Basic array
    ''' bound is inclusive, and the last slot stays Nothing. A field already present is refused only
    ''' when adding to the selected list and not loading.
    ''' </summary>
    Private Sub AddSort(ByVal p_SelectedList As Boolean, ByVal p_ID As String, ByVal p_OptionName As String, ByVal p_Loading As Boolean, Optional ByVal sOrder As String = "ASC")
        Dim liNewItem As ListViewItem
        Dim bIsOK As Boolean = True
        Dim i As Integer
        Dim sVarIDs(lstSortSel.Items.Count) As String

        For i = 0 To lstSortSel.Items.Count - 1
            sVarIDs(i) = lstSortSel.Items(i).Tag.ToString
        Next

        If p_SelectedList Then
            If p_Loading = False Then
                If Array.IndexOf(sVarIDs, p_ID) > -1 Then
                    bIsOK = False
                End If
            End If
        End If

        If bIsOK Then
            liNewItem = New ListViewItem
            liNewItem.Tag = p_ID
            liNewItem.Text = p_OptionName
            liNewItem.SubItems.Add(sOrder) 'default 1st col sort order 
            If p_SelectedList Then
                ' Any order other than exactly "ASC" gets the descending icon.
                liNewItem.ImageIndex = IIf(sOrder = "ASC", Icons_16x16.IMG_IDX_SORT_ASC, Icons_16x16.IMG_IDX_SORT_DESC)
                lstSortSel.Items.Add(liNewItem) 'add to selected list
            Else
                ' Available items all carry the fixed icon index 8 and keep their starting order
                ' in the hidden column.
                liNewItem.ImageIndex = 8
                lstSortAvl.Items.Add(liNewItem) 'add to available list
            End If
            liNewItem = Nothing
        End If

        bIsOK = False
        liNewItem = Nothing
        sVarIDs = Nothing
    End Sub

    Private Sub lstsortSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSortSel.DragDrop
        Dim oSelItems As ListView.SelectedListViewItemCollection
        Dim liLstLoop As ListViewItem

        ' The drop is read in its first offered format and accepted only if it is a ListView
        ' selection. Anything else is ignored. Dropped items go through AddSort with the same
        ' duplicate rule as the select button.
        oSelItems = TryCast(e.Data.GetData(e.Data.GetFormats()(0), True), ListView.SelectedListViewItemCollection)
        If oSelItems Is Nothing Then
            Exit Sub
        End If

        For Each liLstLoop In oSelItems
            AddSort(True, liLstLoop.Tag.ToString, liLstLoop.Text, False, liLstLoop.SubItems(1).Text)
        Next
        UpdateSortString()
        Call ShowSortCount()
        oSelItems = Nothing
        liLstLoop = Nothing
    End Sub

    Private Sub lstsortSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSortSel.DragEnter

        ' Text data gives Copy when only the left button is held (KeyState 1) and Move otherwise.
        ' Any other data, such as the item collection dragged from the available list, gives All.
        If e.Data.GetDataPresent(DataFormats.Text) Then

            If e.KeyState = 1 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If
        Else
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub lstsortAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstSortAvl.ItemDrag
        ' Drags the available list's whole current selection, which is what the drop handler on
        ' the selected list expects.
        lstSortAvl.DoDragDrop(lstSortAvl.SelectedItems, DragDropEffects.All)
    End Sub



    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Writes the sort only when it differs, but ChangeRequired is raised on every OK,
        ' including when the selected list was emptied to "".
        If msSort <> report.mdgreport.SourceSorting Then
            report.mdgreport.SourceSorting = msSort
        End If
        mbChangeRequired = True
        Me.Close()
    End Sub

#End Region

    Private Sub frmDataSort_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.SuspendLayout()
        ' Layout is suspended so the panels and buttons are moved in one pass when the form is
        ' resized.
        SetPageLayout()
        Me.ResumeLayout()
    End Sub
End Class
