Namespace Global.DI5_SelectionList

    ''' <summary>
    ''' Picks files from a folder: the folder's files with the given extension (diprop_Address,
    ''' diprop_Extension, and diprop_FileFilter as a further wildcard pattern) are listed as
    ''' available, and the buttons or a double click move them to the selected list and back. With
    ''' diprop_MultiSelect off, selecting a file puts back the one selected before. A double click
    ''' moves the item and then raises DoubleClickAVL or DoubleClickSEL. diprop_GetSelectedItems gives
    ''' the selected file names, joined by commas.
    ''' </summary>
    Public Class DI5_SelectionList
        Inherits UserControl

        ''' <summary>The captions the control shows.</summary>
        Public Enum DI5_SelListCaptionFor
            ''' <summary>
            ''' Each value picks one case in dimet_SetCaptions. Caption sets the header text, which
            ''' is shown with the file count, and btnAddAll and btnAdd set the Select all and Select
            ''' highlighted buttons.
            ''' </summary>
            AvailableItems = 0
            SelectedItems = 1
            Caption = 2
            btnRemoveAll = 3
            btnRemove = 4
            btnAddAll = 5
            btnAdd = 6
        End Enum

        ''' <summary>
        ''' Both events are raised after the double-clicked item has moved, so handlers already see
        ''' the updated lists.
        ''' </summary>
        Public Event DoubleClickAVL()
        Public Event DoubleClickSEL()

        Friend WithEvents lblCaption As Label
        Friend WithEvents lblAvailable As Label
        Friend WithEvents lblSelected As Label
        Friend WithEvents lstAvailable As ListBox
        Friend WithEvents lstSelected As ListBox
        Friend WithEvents btnSelectAll As Button
        Friend WithEvents btnSelect As Button
        Friend WithEvents btnRemove As Button
        Friend WithEvents btnRemoveAll As Button

        ''' <summary>
        ''' The setters turn Nothing into "", so these are never Nothing, and FillLists relies on
        ''' that when it reads their Length.
        ''' </summary>
        Private msAddress As String = ""
        Private msExtension As String = ""
        Private msFileFilter As String = ""
        ''' <summary>
        ''' The header's base text; ShowCount adds the file count in brackets.
        ''' </summary>
        Private msCaption As String = "Files"
        ''' <summary>
        ''' True matches the MultiExtended mode that NewList gives both lists.
        ''' </summary>
        Private mbMultiSelect As Boolean = True
        Private mbRTL As Boolean
        Private mbCreateDFIDTables As Boolean
        ''' <summary>
        ''' Both gradient colours start as white, so the background is plain white until one of them
        ''' is set.
        ''' </summary>
        Private moGradColor1 As Color = Color.White
        Private moGradColor2 As Color = Color.White

        Public Sub New()
            lblCaption = NewLabel("lblCaption", "Files")
            lblAvailable = NewLabel("lblAvailable", "Available")
            lblSelected = NewLabel("lblSelected", "Selected")
            lstAvailable = NewList("lstAvailable")
            lstSelected = NewList("lstSelected")
            btnSelectAll = NewButton("btnSelectAll", "Select all")
            btnSelect = NewButton("btnSelect", "Select highlighted")
            btnRemove = NewButton("btnRemove", "Remove highlighted")
            btnRemoveAll = NewButton("btnRemoveAll", "Remove all")
            Me.Controls.AddRange(New Control() {lblCaption, lblAvailable, lblSelected, lstAvailable, lstSelected, _
                btnSelectAll, btnSelect, btnRemove, btnRemoveAll})
            Me.BackColor = Color.White
            Me.Size = New Size(480, 300)
            ' Sets the first positions of the lists, labels and buttons from the size just set.
            SetListsLayout()
        End Sub

        Private Shared Function NewLabel(ByVal sName As String, ByVal sText As String) As Label
            Dim lbl As New Label
            lbl.Name = sName : lbl.Text = sText : lbl.AutoSize = False : lbl.BackColor = Color.Transparent
            lbl.TextAlign = ContentAlignment.MiddleLeft
            Return lbl
        End Function

        Private Shared Function NewList(ByVal sName As String) As ListBox
            Dim lst As New ListBox
            ' IntegralHeight off lets the lists take the exact height SetListsLayout gives them.
            ' Sorted keeps both lists in alphabetical order, so an item moved back lands in its
            ' sorted place rather than at the end.
            lst.Name = sName : lst.SelectionMode = SelectionMode.MultiExtended : lst.IntegralHeight = False
            lst.Sorted = True
            Return lst
        End Function

        Private Shared Function NewButton(ByVal sName As String, ByVal sText As String) As Button
            Dim btn As New Button
            btn.Name = sName : btn.Text = sText : btn.UseVisualStyleBackColor = True
            Return btn
        End Function

#Region "Properties"
        ''' <summary>The folder whose files are listed. Setting it lists them afresh and clears the selection.</summary>
        Public Property diprop_Address() As String
            Get
                Return msAddress
            End Get
            Set(ByVal value As String)
                ' Setting the folder, the extension or the filter reruns FillLists, which empties
                ' the selected list, so any selection made earlier is lost.
                msAddress = If(value, "")
                FillLists()
            End Set
        End Property

        ''' <summary>The extension of the files listed, such as ".mdb".</summary>
        Public Property diprop_Extension() As String
            Get
                Return msExtension
            End Get
            Set(ByVal value As String)
                msExtension = If(value, "")
                FillLists()
            End Set
        End Property

        ''' <summary>A wildcard pattern the file names must also match ("" for any).</summary>
        Public Property diprop_FileFilter() As String
            Get
                Return msFileFilter
            End Get
            Set(ByVal value As String)
                msFileFilter = If(value, "")
                FillLists()
            End Set
        End Property

        Public Property diprop_MultiSelect() As Boolean
            Get
                Return mbMultiSelect
            End Get
            Set(ByVal value As Boolean)
                mbMultiSelect = value
                ' Only the available list drops to single selection; the selected list stays
                ' MultiExtended so several entries can still be removed at once.
                lstAvailable.SelectionMode = CType(IIf(value, SelectionMode.MultiExtended, SelectionMode.One), SelectionMode)
                btnSelectAll.Enabled = value
                ' Only one file may stay selected.
                If Not value Then
                    ' Items leave from the end until one remains. Because the list is sorted, the
                    ' alphabetically first file stays: with a, b and c selected, c and then b go
                    ' back and a is kept.
                    While lstSelected.Items.Count > 1
                        MoveItem(lstSelected, lstAvailable, lstSelected.Items(lstSelected.Items.Count - 1))
                    End While
                End If
            End Set
        End Property

        Public Property diprop_RTL() As Boolean
            Get
                Return mbRTL
            End Get
            Set(ByVal value As Boolean)
                mbRTL = value
                ' RightToLeft sets text direction inside the child controls; their positions are
                ' mirrored separately by SetListsLayout through Mirror.
                Me.RightToLeft = CType(IIf(value, RightToLeft.Yes, RightToLeft.No), RightToLeft)
                SetListsLayout()
            End Set
        End Property

        Public Property diprop_Font() As Font
            Get
                Return Me.Font
            End Get
            Set(ByVal value As Font)
                ' Nothing keeps the current font, but the layout is still redone, because label
                ' height and button widths depend on the font.
                If value IsNot Nothing Then Me.Font = value
                SetListsLayout()
            End Set
        End Property

        ''' <summary>Top colour of the background gradient.</summary>
        Public Property diprop_gradColor_1() As Color
            Get
                Return moGradColor1
            End Get
            Set(ByVal value As Color)
                ' Invalidate repaints the gradient through OnPaintBackground.
                moGradColor1 = value : Invalidate()
            End Set
        End Property

        ''' <summary>Bottom colour of the background gradient.</summary>
        Public Property diprop_gradColor_2() As Color
            Get
                Return moGradColor2
            End Get
            Set(ByVal value As Color)
                moGradColor2 = value : Invalidate()
            End Set
        End Property

        ''' <summary>Kept for the callers that set it; the list itself creates no tables.</summary>
        Public Property diprop_CreateDFIDTables() As Boolean
            Get
                Return mbCreateDFIDTables
            End Get
            Set(ByVal value As Boolean)
                mbCreateDFIDTables = value
            End Set
        End Property

        ''' <summary>The selected file names, joined by commas ("" when none).</summary>
        Public ReadOnly Property diprop_GetSelectedItems() As String
            Get
                ' With no items the array has length zero and Join returns "". With "a.mdb" and
                ' "b.mdb" selected the result is "a.mdb,b.mdb", in sorted order.
                Dim asItems(lstSelected.Items.Count - 1) As String
                For i As Integer = 0 To lstSelected.Items.Count - 1
                    asItems(i) = CStr(lstSelected.Items(i))
                Next
                Return String.Join(",", asItems)
            End Get
        End Property

        ''' <summary>Selects the named files (comma-separated) that are available.</summary>
        Public WriteOnly Property diprop_SetSelectedItems() As String
            Set(ByVal value As String)
                If value Is Nothing Then Exit Property
                ' Each name is trimmed and compared without regard to case. A name that is not in
                ' the available list, whether missing or already selected, is skipped. With
                ' multiselect off, each match replaces the one before, so the last matching name
                ' wins.
                For Each sName As String In value.Split(","c)
                    For Each oItem As Object In lstAvailable.Items
                        If String.Compare(CStr(oItem), sName.Trim, True) = 0 Then
                            SelectItem(oItem)
                            ' SelectItem has just removed oItem from lstAvailable.Items, so the
                            ' loop over that collection must stop here.
                            Exit For
                        End If
                    Next
                Next
            End Set
        End Property

        ''' <summary>True puts every selected file back in the available list.</summary>
        Public WriteOnly Property diprop_ClearSelectedItems() As Boolean
            Set(ByVal value As Boolean)
                ' False does nothing; nothing is selected again.
                If value Then MoveAll(lstSelected, lstAvailable)
            End Set
        End Property
#End Region

#Region "Captions and layout"
        Public Sub dimet_SetCaptions(ByVal eCaptionFor As DI5_SelListCaptionFor, ByVal sCaption As String)
            Select Case eCaptionFor
                Case DI5_SelListCaptionFor.AvailableItems : lblAvailable.Text = sCaption
                Case DI5_SelListCaptionFor.SelectedItems : lblSelected.Text = sCaption
                ' The caption is stored, not written to the label directly, so ShowCount can
                ' rebuild the label text with the count.
                Case DI5_SelListCaptionFor.Caption : msCaption = sCaption : ShowCount()
                Case DI5_SelListCaptionFor.btnRemoveAll : btnRemoveAll.Text = sCaption
                Case DI5_SelListCaptionFor.btnRemove : btnRemove.Text = sCaption
                Case DI5_SelListCaptionFor.btnAddAll : btnSelectAll.Text = sCaption
                Case DI5_SelListCaptionFor.btnAdd : btnSelect.Text = sCaption
            End Select
        End Sub

        ''' <summary>
        ''' Places the lists side by side with the buttons between them, the buttons as wide as the
        ''' widest caption; mirrored with diprop_RTL.
        ''' </summary>
        Public Sub SetListsLayout()
            If btnRemoveAll Is Nothing Then Exit Sub
            Const GAP As Integer = 6
            ' Each label row is the font height plus 6 pixels.
            Dim iLabel As Integer = Me.Font.Height + 6
            Dim iButtonWidth As Integer = 0
            For Each btn As Button In New Button() {btnSelectAll, btnSelect, btnRemove, btnRemoveAll}
                ' The button width is the widest caption plus 16 pixels of padding.
                iButtonWidth = Math.Max(iButtonWidth, TextRenderer.MeasureText(btn.Text, btn.Font).Width + 16)
            Next
            ' The cap is a third of the width, but never below 60. At width 480 with a widest
            ' caption of 110, the buttons stay 110 wide, since the cap is 160.
            iButtonWidth = Math.Min(iButtonWidth, Math.Max(60, Me.ClientSize.Width \ 3))
            ' The four gaps are the left margin, the gap on each side of the buttons and the right
            ' margin. Continuing the example, (480 - 110 - 24) \ 2 gives lists 173 pixels wide.
            Dim iListWidth As Integer = Math.Max(40, (Me.ClientSize.Width - iButtonWidth - 4 * GAP) \ 2)
            ' The lists start below two label rows: the caption row, then the row holding both
            ' list headings.
            Dim iListTop As Integer = GAP + 2 * iLabel
            Dim iListHeight As Integer = Math.Max(40, Me.ClientSize.Height - iListTop - GAP)

            lblCaption.Bounds = Mirror(New Rectangle(GAP, GAP, Me.ClientSize.Width - 2 * GAP, iLabel))
            lblAvailable.Bounds = Mirror(New Rectangle(GAP, GAP + iLabel, iListWidth, iLabel))
            lstAvailable.Bounds = Mirror(New Rectangle(GAP, iListTop, iListWidth, iListHeight))
            Dim iButtonLeft As Integer = GAP * 2 + iListWidth
            ' The four buttons each take a 30-pixel slot (26 high plus 4 of spacing) and are
            ' centred against the lists. When the lists are shorter than 120 pixels, the buttons
            ' start at the list top.
            Dim iTop As Integer = iListTop + Math.Max(0, (iListHeight - 4 * 30) \ 2)
            For Each btn As Button In New Button() {btnSelectAll, btnSelect, btnRemove, btnRemoveAll}
                btn.Bounds = Mirror(New Rectangle(iButtonLeft, iTop, iButtonWidth, 26))
                iTop += 30
            Next
            Dim iSelLeft As Integer = iButtonLeft + iButtonWidth + GAP
            lblSelected.Bounds = Mirror(New Rectangle(iSelLeft, GAP + iLabel, iListWidth, iLabel))
            lstSelected.Bounds = Mirror(New Rectangle(iSelLeft, iListTop, iListWidth, iListHeight))
            Invalidate()
        End Sub

        ''' <summary>
        ''' Flips the x position about the client width. A rectangle at x 6 and 173 wide in a
        ''' 480-wide control moves to x 301, so the available list ends up on the right.
        ''' </summary>
        Private Function Mirror(ByVal rc As Rectangle) As Rectangle
            If Not mbRTL Then Return rc
            Return New Rectangle(Me.ClientSize.Width - rc.Right, rc.Y, rc.Width, rc.Height)
        End Function

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            SetListsLayout()
        End Sub

        Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
            ' A zero-sized rectangle would make the gradient brush throw, for example while the
            ' control is minimised.
            If ClientRectangle.Width <= 0 OrElse ClientRectangle.Height <= 0 Then Exit Sub
            ' This replaces the default background. The labels have transparent backgrounds, so
            ' the gradient shows through behind them.
            Using br As New Drawing2D.LinearGradientBrush(ClientRectangle, moGradColor1, moGradColor2, Drawing2D.LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(br, ClientRectangle)
            End Using
        End Sub

        Private Sub ShowCount()
            ' The count covers both lists, so moving files between them leaves it unchanged. Only
            ' FillLists and a new caption refresh it, giving text such as "Files (12)".
            lblCaption.Text = msCaption & " (" & (lstAvailable.Items.Count + lstSelected.Items.Count).ToString & ")"
        End Sub
#End Region

#Region "Lists"
        ''' <summary>Lists the folder's files that have the extension and match the filter; nothing is selected.</summary>
        Private Sub FillLists()
            ' Redraw is suspended while the files are added. Finally calls EndUpdate even when
            ' listing the folder fails.
            lstAvailable.BeginUpdate()
            lstAvailable.Items.Clear()
            lstSelected.Items.Clear()
            Try
                ' An empty address or a missing folder leaves both lists empty, and the count
                ' shows 0.
                If msAddress.Length > 0 AndAlso System.IO.Directory.Exists(msAddress) Then
                    For Each sFile As String In System.IO.Directory.GetFiles(msAddress)
                        Dim sName As String = System.IO.Path.GetFileName(sFile)
                        ' The extension is matched as a name ending, without regard to case, so
                        ' ".mdb" also matches "DATA.MDB".
                        If msExtension.Length > 0 AndAlso Not sName.EndsWith(msExtension, StringComparison.OrdinalIgnoreCase) Then Continue For
                        ' Both sides are lowered so the Like match ignores case. Like understands
                        ' *, ?, # and bracketed character lists, so "rep*" matches "Report1.mdb".
                        If msFileFilter.Length > 0 AndAlso Not (LCase(sName) Like LCase(msFileFilter)) Then Continue For
                        lstAvailable.Items.Add(sName)
                    Next
                End If
            Catch ex As Exception
            Finally
                lstAvailable.EndUpdate()
            End Try
            ShowCount()
        End Sub

        Private Sub MoveItem(ByVal lstFrom As ListBox, ByVal lstTo As ListBox, ByVal oItem As Object)
            ' Remove takes out the first item equal to oItem. Because the lists are sorted, Add
            ' puts it into place in alphabetical order.
            lstFrom.Items.Remove(oItem)
            lstTo.Items.Add(oItem)
        End Sub

        Private Sub MoveAll(ByVal lstFrom As ListBox, ByVal lstTo As ListBox)
            While lstFrom.Items.Count > 0
                ' Always taking item 0 avoids indexing a list that shrinks on every pass.
                MoveItem(lstFrom, lstTo, lstFrom.Items(0))
            End While
        End Sub

        ''' <summary>Moves an available file to the selected list; without multiselect the one selected before goes back.</summary>
        Private Sub SelectItem(ByVal oItem As Object)
            ' Emptying the selected list first keeps at most one file in it when multiselect is
            ' off.
            If Not mbMultiSelect Then MoveAll(lstSelected, lstAvailable)
            MoveItem(lstAvailable, lstSelected, oItem)
        End Sub

        Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelect.Click
            ' SelectedItems is copied because moving items changes that collection while the loop
            ' runs. Without multiselect only the first highlighted file is kept.
            Dim aItems As New ArrayList(lstAvailable.SelectedItems)
            If Not mbMultiSelect AndAlso aItems.Count > 1 Then aItems.RemoveRange(1, aItems.Count - 1)
            For Each oItem As Object In aItems
                SelectItem(oItem)
            Next
        End Sub

        Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelectAll.Click
            ' The button is disabled when multiselect is off, but the click is checked again here.
            If Not mbMultiSelect Then Exit Sub
            MoveAll(lstAvailable, lstSelected)
        End Sub

        Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemove.Click
            ' The selection is copied for the same reason as in btnSelect_Click: MoveItem changes
            ' SelectedItems during the loop.
            For Each oItem As Object In New ArrayList(lstSelected.SelectedItems)
                MoveItem(lstSelected, lstAvailable, oItem)
            Next
        End Sub

        Private Sub btnRemoveAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemoveAll.Click
            MoveAll(lstSelected, lstAvailable)
        End Sub

        Private Sub lstAvailable_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lstAvailable.DoubleClick
            ' A double click with nothing highlighted moves nothing and raises no event. With
            ' several files highlighted, SelectedItem gives the first one.
            If lstAvailable.SelectedItem Is Nothing Then Exit Sub
            SelectItem(lstAvailable.SelectedItem)
            RaiseEvent DoubleClickAVL()
        End Sub

        Private Sub lstSelected_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lstSelected.DoubleClick
            If lstSelected.SelectedItem Is Nothing Then Exit Sub
            ' Moving back ignores multiselect, because putting files back can never break the
            ' one-file rule.
            MoveItem(lstSelected, lstAvailable, lstSelected.SelectedItem)
            RaiseEvent DoubleClickSEL()
        End Sub
#End Region

    End Class

End Namespace
