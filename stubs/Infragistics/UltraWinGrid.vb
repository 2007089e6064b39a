' Stand-in for Infragistics.Win.UltraWinGrid (the UltraGrid data grid), with the members the
' callers use: a DataGridView that binds its DataSource, shows, hides, orders and captions the
' columns by key, edits cells with value lists (drop-down) and buttons, and raises the grid's
' events (AfterCellUpdate, CellChange, ClickCellButton, DoubleClickRow, CellDataError, Error,
' InitializeRow, BeforeCellUpdate, AfterSortChange, InitializeGroupByRow). Rows are grouped by the
' band's group-by columns (SortedColumns, or a column header dragged into the group-by box drawn
' above the headers): the data are sorted by those columns and each group's header is drawn above
' its first row, with its image; Rows then holds the group-by rows, whose ChildBands(0).Rows hold
' the next level. Cells show their appearance's image. Layout settings that only decorate a grid
' (gradients, scroll regions) are kept and not drawn.

Namespace Infragistics.Win.UltraWinGrid

#Region "Enums"
    Public Enum ColumnStyle
        [Default] = 0
        DropDownList = 3
        Button = 6
    End Enum

    Public Enum Activation
        AllowEdit = 0
        ActivateOnly = 1
        NoEdit = 2
        Disabled = 3
    End Enum

    Public Enum CellClickAction
        [Default] = 0
        Edit = 1
        RowSelect = 2
        CellSelect = 3
        EditAndSelectText = 4
    End Enum

    Public Enum HeaderClickAction
        [Default] = 0
        [Select] = 1
        SortSingle = 2
        SortMulti = 3
        ' The grid shows the sort and raises AfterSortChange; the caller sorts the data (frmTable1 sets it as 4).
        ExternalSortMulti = 4
    End Enum

    Public Enum ScrollBounds
        ScrollToLastItem = 0
        ScrollToFill = 1
    End Enum

    Public Enum ScrollStyle
        [Default] = 0
        Deferred = 1
        Immediate = 2
    End Enum

    Public Enum ViewStyleBand
        Vertical = 0
        Horizontal = 1
        OutlookGroupBy = 2
    End Enum

    Public Enum RowSizing
        [Default] = 0
        Fixed = 1
        Free = 2
        AutoFixed = 3
        AutoFree = 4
    End Enum

    Public Enum AutoFitStyle
        None = 0
        ResizeAllColumns = 1
        ExtendLastColumn = 2
    End Enum

    Public Enum ButtonDisplayStyle
        OnMouseEnter = 0
        Always = 1
    End Enum

    Public Enum GroupByRowInitialExpansionState
        [Default] = 0
        Expanded = 1
        Collapsed = 2
    End Enum

    Public Enum SortIndicator
        None = 0
        Ascending = 1
        Descending = 2
        Disabled = 3
    End Enum
#End Region

#Region "Event arguments"
    Public Class CellEventArgs
        Inherits EventArgs
        Public ReadOnly Property Cell() As UltraGridCell

        Public Sub New(ByVal cell As UltraGridCell)
            Me.Cell = cell
        End Sub
    End Class

    Public Class BeforeCellUpdateEventArgs
        Inherits System.ComponentModel.CancelEventArgs
        Public ReadOnly Property Cell() As UltraGridCell
        Public ReadOnly Property NewValue() As Object

        Public Sub New(ByVal cell As UltraGridCell, ByVal newValue As Object)
            Me.Cell = cell
            Me.NewValue = newValue
        End Sub
    End Class

    Public Class CellDataErrorEventArgs
        Inherits EventArgs
        ''' <summary>Puts back the value the cell had before the edit.</summary>
        Public Property RestoreOriginalValue() As Boolean = True
        ''' <summary>Goes on to raise the grid's Error event.</summary>
        Public Property RaiseErrorEvent() As Boolean = True
        Public Property StayInEditMode() As Boolean
    End Class

    Public Class ErrorEventArgs
        Inherits System.ComponentModel.CancelEventArgs
        Public Property ErrorText() As String

        Public Sub New(ByVal errorText As String)
            Me.ErrorText = errorText
        End Sub
    End Class

    Public Class DoubleClickRowEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row() As UltraGridRow

        Public Sub New(ByVal row As UltraGridRow)
            Me.Row = row
        End Sub
    End Class

    Public Class InitializeRowEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row() As UltraGridRow
        ''' <summary>True when the row was shown before and its data changed.</summary>
        Public ReadOnly Property ReInitialize() As Boolean

        Public Sub New(ByVal row As UltraGridRow, ByVal reInitialize As Boolean)
            Me.Row = row
            Me.ReInitialize = reInitialize
        End Sub
    End Class

    Public Class InitializeGroupByRowEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row() As UltraGridGroupByRow
        Public ReadOnly Property ReInitialize() As Boolean

        Public Sub New(ByVal row As UltraGridGroupByRow, ByVal reInitialize As Boolean)
            Me.Row = row
            Me.ReInitialize = reInitialize
        End Sub
    End Class

    Public Class BandEventArgs
        Inherits EventArgs
        Public ReadOnly Property Band() As UltraGridBand

        Public Sub New(ByVal band As UltraGridBand)
            Me.Band = band
        End Sub
    End Class
#End Region

    ''' <summary>The grid: a DataGridView whose rows, cells and columns are reached through the
    ''' wrappers below, by column key.</summary>
    Public Class UltraGrid
        Inherits DataGridView

        Private ReadOnly moLayout As UltraGridLayout
        Private ReadOnly moRowWrappers As New System.Runtime.CompilerServices.ConditionalWeakTable(Of DataGridViewRow, UltraGridRow)
        ' Column settings by key, kept across re-binding and put on each column the data source gives.
        Friend ReadOnly ColumnSettings As New Dictionary(Of String, UltraGridColumn)(StringComparer.OrdinalIgnoreCase)
        Private mbApplying As Boolean
        Private moEditingControl As Control
        ' The bound list and table; while code changes the table, until the grid has read it again,
        ' a value the grid writes is no edit of its own (and mbCommitting while it writes one).
        Private moData As CurrencyManager
        Private moTable As DataTable
        Private mbDataChanged, mbCommitting As Boolean
        ' Group-by rows: the top level, the groups whose header stands above a data row, and each
        ' data row's innermost group. No groups when the band groups by no column.
        Private moGroups As List(Of UltraGridRow)
        Private ReadOnly moGroupStarts As New Dictionary(Of DataGridViewRow, List(Of UltraGridGroupByRow))
        Private ReadOnly moRowGroups As New Dictionary(Of DataGridViewRow, UltraGridGroupByRow)
        ' Cells whose appearance has an image.
        Private ReadOnly moCellImages As New Dictionary(Of DataGridViewCell, Appearance)
        ' The group-by box: a strip on top of the column headers holding one box per group-by column.
        Private ReadOnly moBoxes As New List(Of KeyValuePair(Of Rectangle, UltraGridColumn))
        Private miDragColumn As Integer = -1
        Private mbSuppressHeaderClick As Boolean
        Private Const GROUP_HEADER_HEIGHT As Integer = 20
        Private Const GROUP_BOX_HEIGHT As Integer = 26

        ''' <summary>
        ''' Puts a column at a display position. Mono orders columns whose display indexes tie by
        ''' column index, so the column can land beside its place: a neighbour is stepped past it.
        ''' </summary>
        Private Sub MoveColumn(ByVal oColumn As DataGridViewColumn, ByVal iPosition As Integer)
            oColumn.DisplayIndex = iPosition
            For iStep As Integer = 1 To Columns.Count
                Dim iAt As Integer = oColumn.DisplayIndex
                If iAt = iPosition Then Exit For
                Dim oNeighbour As DataGridViewColumn = Nothing
                For Each oOther As DataGridViewColumn In Columns
                    If oOther.DisplayIndex = iAt + If(iAt > iPosition, -1, 1) Then oNeighbour = oOther
                Next
                If iAt > iPosition AndAlso iAt + 1 < Columns.Count Then
                    oNeighbour.DisplayIndex = iAt + 1
                ElseIf iAt > iPosition Then
                    oColumn.DisplayIndex = Math.Max(iAt - 2, 0)
                ElseIf iAt > 0 Then
                    oNeighbour.DisplayIndex = iAt - 1
                Else
                    oColumn.DisplayIndex = Math.Min(2, Columns.Count - 1)
                End If
            Next
        End Sub

        ''' <summary>The grid column's own name for a key in any case (the grid's keys ignore case; Mono's column lookup does not).</summary>
        Friend Function ColumnKey(ByVal key As String) As String
            For Each oColumn As DataGridViewColumn In Columns
                If String.Equals(oColumn.Name, key, StringComparison.OrdinalIgnoreCase) Then Return oColumn.Name
            Next
            Return key
        End Function

        Public Event AfterCellUpdate As EventHandler(Of CellEventArgs)
        Public Event CellChange As EventHandler(Of CellEventArgs)
        Public Event ClickCellButton As EventHandler(Of CellEventArgs)
        Public Event BeforeCellUpdate As EventHandler(Of BeforeCellUpdateEventArgs)
        Public Event DoubleClickRow As EventHandler(Of DoubleClickRowEventArgs)
        Public Event CellDataError As EventHandler(Of CellDataErrorEventArgs)
        Public Event [Error] As EventHandler(Of ErrorEventArgs)
        Public Event InitializeRow As EventHandler(Of InitializeRowEventArgs)
        Public Event AfterSortChange As EventHandler(Of BandEventArgs)
        Public Event InitializeGroupByRow As EventHandler(Of InitializeGroupByRowEventArgs)

        Public Sub New()
            moLayout = New UltraGridLayout(Me)
            Me.AllowUserToAddRows = False
            Me.AutoGenerateColumns = True
            Selected = New SelectedItems(Me)
        End Sub

        ''' <summary>What the user has selected.</summary>
        Public ReadOnly Property Selected() As SelectedItems

        Public ReadOnly Property DisplayLayout() As UltraGridLayout
            Get
                Return moLayout
            End Get
        End Property

        ''' <summary>The data rows (without DataGridView's new-row line), or the top group-by rows
        ''' while the band groups by columns.</summary>
        Public Shadows ReadOnly Property Rows() As RowsCollection
            Get
                Return New RowsCollection(Me, moGroups)
            End Get
        End Property

        Public ReadOnly Property ActiveRow() As UltraGridRow
            Get
                If CurrentRow Is Nothing OrElse CurrentRow.IsNewRow Then Return Nothing
                Return RowFor(CurrentRow)
            End Get
        End Property

        Public ReadOnly Property ActiveCell() As UltraGridCell
            Get
                If CurrentCell Is Nothing OrElse CurrentCell.OwningRow.IsNewRow Then Return Nothing
                Return RowFor(CurrentCell.OwningRow).Cells(CurrentCell.OwningColumn.Name)
            End Get
        End Property

        ''' <summary>Reads the data source again, keeping the column settings.</summary>
        Public Sub DataBind()
            Dim oSource As Object = DataSource
            DataSource = Nothing
            DataSource = oSource
        End Sub

        Friend Function RowFor(ByVal row As DataGridViewRow) As UltraGridRow
            Return moRowWrappers.GetValue(row, Function(r) New UltraGridRow(Me, r))
        End Function

        Friend Function BaseRows() As DataGridViewRowCollection
            Return MyBase.Rows
        End Function

#Region "Layout"
        ''' <summary>Puts the layout's settings on the DataGridView.</summary>
        Friend Sub ApplyLayout()
            ' Nothing to do while the layout itself is being made.
            If moLayout Is Nothing Then Return
            With moLayout
                If Not .Appearance.BackColor.IsEmpty Then BackgroundColor = .Appearance.BackColor
                Select Case .BorderStyle
                    Case UIElementBorderStyle.None : MyBase.BorderStyle = System.Windows.Forms.BorderStyle.None
                    Case UIElementBorderStyle.Solid : MyBase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
                End Select
                With .Override
                    RowHeadersVisible = .RowSelectors <> DefaultableBoolean.False
                    .RowAppearance.ApplyTo(DefaultCellStyle)
                    .CellAppearance.ApplyTo(DefaultCellStyle)
                    .HeaderAppearance.ApplyTo(ColumnHeadersDefaultCellStyle)
                    If Not .ActiveRowAppearance.BackColor.IsEmpty Then DefaultCellStyle.SelectionBackColor = .ActiveRowAppearance.BackColor
                    If Not .ActiveRowAppearance.ForeColor.IsEmpty Then DefaultCellStyle.SelectionForeColor = .ActiveRowAppearance.ForeColor
                    ' A fully transparent colour asks for no alternate colour.
                    AlternatingRowsDefaultCellStyle.BackColor = If(.RowAlternateAppearance.BackColor.A = 0, Color.Empty, .RowAlternateAppearance.BackColor)
                    Select Case .CellClickAction
                        Case CellClickAction.RowSelect
                            ' A click selects the row and no cell is edited (Mono's grid begins edits on keys and
                            ' check-box clicks whatever its edit mode).
                            SelectionMode = DataGridViewSelectionMode.FullRowSelect
                            Me.ReadOnly = True
                        Case CellClickAction.CellSelect
                            SelectionMode = DataGridViewSelectionMode.CellSelect
                        Case CellClickAction.Edit, CellClickAction.EditAndSelectText
                            SelectionMode = DataGridViewSelectionMode.CellSelect
                            EditMode = DataGridViewEditMode.EditOnEnter
                    End Select
                    ' SortMulti does the same as SortSingle here: the DataGridView's automatic
                    ' sort orders by the clicked column alone. In Infragistics, SortMulti adds a
                    ' column to the sort when Ctrl is held. Select and Default change no column
                    ' here, so a header click still sorts whenever DataGridView's own default sort
                    ' mode allows it. In Infragistics, Select selects the column instead.
                    If .HeaderClickAction = HeaderClickAction.SortSingle OrElse .HeaderClickAction = HeaderClickAction.SortMulti Then
                        For Each oColumn As DataGridViewColumn In Columns
                            oColumn.SortMode = DataGridViewColumnSortMode.Automatic
                        Next
                    ElseIf .HeaderClickAction = HeaderClickAction.ExternalSortMulti Then
                        For Each oColumn As DataGridViewColumn In Columns
                            oColumn.SortMode = DataGridViewColumnSortMode.Programmatic
                        Next
                    End If
                End With
                ' The group-by box stands on top of the column headers.
                Dim iBox As Integer = If(GroupByBoxShown(), GROUP_BOX_HEIGHT, 0)
                If ColumnHeadersDefaultCellStyle.Padding.Top <> iBox Then
                    ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                    ColumnHeadersHeight = ColumnHeadersHeight - ColumnHeadersDefaultCellStyle.Padding.Top + iBox
                    ColumnHeadersDefaultCellStyle.Padding = New Padding(0, iBox, 0, 0)
                End If
                ' The last shown column takes up the room left over.
                Dim oLast As DataGridViewColumn = Columns.GetLastColumn(DataGridViewElementStates.Visible, DataGridViewElementStates.None)
                For Each oColumn As DataGridViewColumn In Columns
                    If .AutoFitStyle = AutoFitStyle.ResizeAllColumns OrElse (.AutoFitStyle = AutoFitStyle.ExtendLastColumn AndAlso oColumn Is oLast) Then
                        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    ElseIf oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill Then
                        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    End If
                Next
            End With
        End Sub

        ''' <summary>Puts a column's settings on the DataGridView column of its key, changing the
        ''' column's kind (text, drop-down list, button) when its style asks for it.</summary>
        Friend Sub ApplyColumn(ByVal setting As UltraGridColumn)
            If mbApplying OrElse Not Columns.Contains(setting.Key) Then Return
            mbApplying = True
            Try
                Dim oColumn As DataGridViewColumn = Columns(setting.Key)
                Dim bList As Boolean = setting.Style = ColumnStyle.DropDownList AndAlso setting.ValueList IsNot Nothing
                Dim bButton As Boolean = setting.Style = ColumnStyle.Button
                Dim oNew As DataGridViewColumn = Nothing
                If bList AndAlso Not TypeOf oColumn Is DataGridViewComboBoxColumn Then
                    oNew = New DataGridViewComboBoxColumn() With {.DisplayStyle = DataGridViewComboBoxDisplayStyle.DropDownButton, .FlatStyle = FlatStyle.Flat}
                ElseIf bButton AndAlso Not TypeOf oColumn Is DataGridViewButtonColumn Then
                    oNew = New DataGridViewButtonColumn() With {.FlatStyle = FlatStyle.Flat}
                ElseIf Not bList AndAlso Not bButton AndAlso (TypeOf oColumn Is DataGridViewComboBoxColumn OrElse TypeOf oColumn Is DataGridViewButtonColumn) Then
                    oNew = New DataGridViewTextBoxColumn()
                End If
                If oNew IsNot Nothing Then
                    oNew.Name = oColumn.Name
                    oNew.DataPropertyName = oColumn.DataPropertyName
                    oNew.HeaderText = oColumn.HeaderText
                    oNew.Width = oColumn.Width
                    oNew.Visible = oColumn.Visible
                    oNew.SortMode = oColumn.SortMode
                    oNew.ValueType = oColumn.ValueType
                    Dim iIndex As Integer = oColumn.Index, iDisplay As Integer = oColumn.DisplayIndex
                    Columns.RemoveAt(iIndex)
                    Columns.Insert(iIndex, oNew)
                    oNew.DisplayIndex = iDisplay
                    oColumn = oNew
                End If
                If bList Then FillList(DirectCast(oColumn, DataGridViewComboBoxColumn), setting.ValueList)
                With setting
                    If .Hidden.HasValue Then oColumn.Visible = Not .Hidden.Value
                    If .Width.HasValue Then oColumn.Width = Math.Max(oColumn.MinimumWidth, .Width.Value)
                    If .Header.Caption IsNot Nothing Then oColumn.HeaderText = .Header.Caption
                    If .Header.VisiblePosition.HasValue Then MoveColumn(oColumn, Math.Min(Columns.Count - 1, .Header.VisiblePosition.Value))
                    oColumn.ReadOnly = .CellActivation <> Activation.AllowEdit
                    oColumn.DefaultCellStyle.ForeColor = If(.CellActivation = Activation.Disabled, SystemColors.GrayText, Color.Empty)
                    .CellAppearance.ApplyTo(oColumn.DefaultCellStyle)
                    If bButton Then .CellButtonAppearance.ApplyTo(oColumn.DefaultCellStyle)
                    Select Case .SortIndicator
                        Case SortIndicator.Ascending : Sort(oColumn, System.ComponentModel.ListSortDirection.Ascending)
                        Case SortIndicator.Descending : Sort(oColumn, System.ComponentModel.ListSortDirection.Descending)
                        Case SortIndicator.Disabled : oColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    End Select
                End With
            Finally
                mbApplying = False
            End Try
        End Sub

        ''' <summary>The drop-down takes the value list's items, and also any value the data already
        ''' holds, so that no row shows an error.</summary>
        Private Sub FillList(ByVal column As DataGridViewComboBoxColumn, ByVal list As ValueList)
            Dim arrItems As List(Of ValueListItem) = list.SortedItems()
            For Each oRow As DataGridViewRow In MyBase.Rows
                Dim oValue As Object = oRow.Cells(column.Index).Value
                If oValue Is Nothing OrElse TypeOf oValue Is DBNull Then Continue For
                If Not arrItems.Exists(Function(i) Object.Equals(CStr(i.DataValue), CStr(oValue))) Then arrItems.Add(New ValueListItem(oValue, CStr(oValue)))
            Next
            ' A drop-down being edited loses its choice while its list is refilled: the edit ends first.
            If IsCurrentCellInEditMode AndAlso CurrentCell.OwningColumn Is column Then EndEdit()
            column.Items.Clear()
            For Each oItem As ValueListItem In arrItems
                column.Items.Add(CStr(oItem.DataValue))
            Next
        End Sub

        Private Sub ApplyAll()
            ApplyLayout()
            ' The positions from the first to the last: in any other order a column put in front shifts
            ' those put before it, and the shown columns stand among hidden ones where no caller put them.
            For Each oSetting As UltraGridColumn In ColumnSettings.Values.OrderBy(Function(c) c.Header.VisiblePosition).ToList()
                ApplyColumn(oSetting)
            Next
        End Sub
#End Region

#Region "DataGridView events handed on"
        Protected Overrides Sub OnDataSourceChanged(ByVal e As EventArgs)
            ' A grid not yet on a form binds at once, as its callers read the rows straight away.
            If BindingContext Is Nothing Then BindingContext = New BindingContext()
            MyBase.OnDataSourceChanged(e)
            WatchData()
        End Sub

        Protected Overrides Sub OnBindingContextChanged(ByVal e As EventArgs)
            MyBase.OnBindingContextChanged(e)
            WatchData()
        End Sub

        ''' <summary>Follows the bound table, to tell the values that code writes to it from the
        ''' grid's own edits.</summary>
        Private Sub WatchData()
            If moData IsNot Nothing Then RemoveHandler moData.ListChanged, AddressOf DataRead
            If moTable IsNot Nothing Then
                RemoveHandler moTable.ColumnChanging, AddressOf DataChanging
                RemoveHandler moTable.RowChanging, AddressOf DataChanging
            End If
            moData = If(DataSource Is Nothing OrElse BindingContext Is Nothing, Nothing, TryCast(BindingContext(DataSource, DataMember), CurrencyManager))
            moTable = If(moData Is Nothing OrElse Not TypeOf moData.List Is DataView, Nothing, DirectCast(moData.List, DataView).Table)
            If moData IsNot Nothing Then AddHandler moData.ListChanged, AddressOf DataRead
            If moTable IsNot Nothing Then
                AddHandler moTable.ColumnChanging, AddressOf DataChanging
                AddHandler moTable.RowChanging, AddressOf DataChanging
            End If
        End Sub

        Private Sub DataChanging(ByVal sender As Object, ByVal e As EventArgs)
            If Not mbCommitting Then mbDataChanged = True
        End Sub

        Private Sub DataRead(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
            If Not mbCommitting Then mbDataChanged = False
        End Sub

        ''' <summary>Code's value for a cell, written as an edit in the grid.</summary>
        Friend Sub WriteCell(ByVal cell As DataGridViewCell, ByVal value As Object)
            mbCommitting = True
            Try
                cell.Value = value
            Finally
                mbCommitting = False
            End Try
        End Sub

        ''' <summary>Puts the columns in the order of the data's fields: bound again, the grid adds the
        ''' columns it generates after the drop-down and button columns it kept from the last binding.</summary>
        Private Sub OrderColumns()
            If DataSource Is Nothing OrElse BindingContext Is Nothing Then Return
            Dim iAt As Integer = 0
            For Each oField As System.ComponentModel.PropertyDescriptor In BindingContext(DataSource, DataMember).GetItemProperties()
                For Each oColumn As DataGridViewColumn In Columns
                    If oColumn.DataPropertyName <> oField.Name Then Continue For
                    If oColumn.Index <> iAt Then
                        Columns.Remove(oColumn)
                        Columns.Insert(iAt, oColumn)
                    End If
                    oColumn.DisplayIndex = iAt
                    iAt += 1
                    Exit For
                Next
            Next
        End Sub

        Protected Overrides Sub OnDataBindingComplete(ByVal e As DataGridViewBindingCompleteEventArgs)
            MyBase.OnDataBindingComplete(e)
            If mbApplying Then Return
            If e.ListChangedType = System.ComponentModel.ListChangedType.Reset Then
                moCellImages.Clear()
                mbApplying = True
                Try
                    OrderColumns()
                Finally
                    mbApplying = False
                End Try
            End If
            ApplyAll()
            If e.ListChangedType = System.ComponentModel.ListChangedType.Reset Then
                For Each oRow As DataGridViewRow In MyBase.Rows
                    If Not oRow.IsNewRow Then RaiseEvent InitializeRow(Me, New InitializeRowEventArgs(RowFor(oRow), False))
                Next
            End If
            BuildGroups()
        End Sub

        Protected Overrides Sub OnColumnAdded(ByVal e As DataGridViewColumnEventArgs)
            MyBase.OnColumnAdded(e)
            Dim oSetting As UltraGridColumn = Nothing
            If Not mbApplying AndAlso ColumnSettings.TryGetValue(e.Column.Name, oSetting) Then ApplyColumn(oSetting)
        End Sub

        Protected Overrides Sub OnCellValueChanged(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellValueChanged(e)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim oRow As UltraGridRow = RowFor(MyBase.Rows(e.RowIndex))
            ' An edit left open that the grid writes back as it reads changed data is no update of the user's.
            If Not mbDataChanged Then RaiseEvent AfterCellUpdate(Me, New CellEventArgs(oRow.Cells(e.ColumnIndex)))
            RaiseEvent InitializeRow(Me, New InitializeRowEventArgs(oRow, True))
        End Sub

        Protected Overrides Sub OnCellEndEdit(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellEndEdit(e)
            mbCommitting = False
        End Sub

        Protected Overrides Sub OnCellValidating(ByVal e As DataGridViewCellValidatingEventArgs)
            MyBase.OnCellValidating(e)
            ' The grid writes a changed value, once: an edit that changed nothing, or one that code ends
            ' again while its value is written (the data reloaded as it changes), ends with no write.
            If Not e.Cancel AndAlso IsCurrentCellInEditMode AndAlso (mbCommitting OrElse Object.Equals(CurrentCell.EditedFormattedValue, CurrentCell.FormattedValue)) Then
                CancelEdit()
                e.Cancel = True
                Return
            End If
            mbCommitting = Not e.Cancel AndAlso IsCurrentCellInEditMode
            If e.Cancel OrElse e.RowIndex < 0 OrElse Not IsCurrentCellDirty Then Return
            Dim oArgs As New BeforeCellUpdateEventArgs(RowFor(MyBase.Rows(e.RowIndex)).Cells(e.ColumnIndex), e.FormattedValue)
            RaiseEvent BeforeCellUpdate(Me, oArgs)
            If oArgs.Cancel Then CancelEdit()
        End Sub

        ''' <summary>The current cell moves on once its edit is over, also when the edit ends with no write.</summary>
        Protected Overrides Function SetCurrentCellAddressCore(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal setAnchorCellAddress As Boolean, ByVal validateCurrentCell As Boolean, ByVal throughMouseClick As Boolean) As Boolean
            If CurrentCellAddress <> New Point(columnIndex, rowIndex) Then EndEdit()
            Return MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
        End Function

        Protected Overrides Sub OnEditingControlShowing(ByVal e As DataGridViewEditingControlShowingEventArgs)
            MyBase.OnEditingControlShowing(e)
            If moEditingControl IsNot Nothing Then RemoveHandler moEditingControl.TextChanged, AddressOf EditingTextChanged
            moEditingControl = e.Control
            AddHandler moEditingControl.TextChanged, AddressOf EditingTextChanged
        End Sub

        Private Sub EditingTextChanged(ByVal sender As Object, ByVal e As EventArgs)
            If IsCurrentCellInEditMode AndAlso ActiveCell IsNot Nothing Then RaiseEvent CellChange(Me, New CellEventArgs(ActiveCell))
        End Sub

        Protected Overrides Sub OnCellContentClick(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellContentClick(e)
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso TypeOf Columns(e.ColumnIndex) Is DataGridViewButtonColumn Then
                RaiseEvent ClickCellButton(Me, New CellEventArgs(RowFor(MyBase.Rows(e.RowIndex)).Cells(e.ColumnIndex)))
            End If
        End Sub

        Protected Overrides Sub OnCellDoubleClick(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellDoubleClick(e)
            If e.RowIndex >= 0 Then RaiseEvent DoubleClickRow(Me, New DoubleClickRowEventArgs(RowFor(MyBase.Rows(e.RowIndex))))
        End Sub

        Protected Overrides Sub OnDataError(ByVal displayErrorDialogIfNoHandler As Boolean, ByVal e As DataGridViewDataErrorEventArgs)
            e.ThrowException = False
            ' A value the grid failed to write is written no more.
            If e.Context = DataGridViewDataErrorContexts.Commit Then mbCommitting = False
            Dim oArgs As New CellDataErrorEventArgs()
            RaiseEvent CellDataError(Me, oArgs)
            If oArgs.RestoreOriginalValue Then CancelEdit()
            e.Cancel = oArgs.StayInEditMode
            If oArgs.RaiseErrorEvent Then
                Dim oError As New ErrorEventArgs(If(e.Exception Is Nothing, "Unable to update the data value.", e.Exception.Message))
                RaiseEvent [Error](Me, oError)
                If Not oError.Cancel Then MessageBox.Show(oError.ErrorText, "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Sub

        Protected Overrides Sub OnSorted(ByVal e As EventArgs)
            MyBase.OnSorted(e)
            If SortedColumn IsNot Nothing Then moLayout.Bands(0).SortedColumns.SortedBy(SortedColumn.Name, SortOrder = System.Windows.Forms.SortOrder.Descending)
            BuildGroups()
            RaiseEvent AfterSortChange(Me, New BandEventArgs(moLayout.Bands(0)))
        End Sub

        ''' <summary>Tab skips the columns whose TabStop is off.</summary>
        Protected Overrides Function ProcessDataGridViewKey(ByVal e As KeyEventArgs) As Boolean
            Dim bDone As Boolean = MyBase.ProcessDataGridViewKey(e)
            If e.KeyCode <> Keys.Tab Then Return bDone
            Dim iTries As Integer = Columns.Count
            While bDone AndAlso iTries > 0 AndAlso CurrentCell IsNot Nothing AndAlso Not StopsAt(CurrentCell.OwningColumn)
                bDone = MyBase.ProcessDataGridViewKey(e)
                iTries -= 1
            End While
            Return bDone
        End Function

        Private Function StopsAt(ByVal column As DataGridViewColumn) As Boolean
            Dim oSetting As UltraGridColumn = Nothing
            Return Not ColumnSettings.TryGetValue(column.Name, oSetting) OrElse oSetting.TabStop
        End Function
#End Region

#Region "Group-by rows"
        Private Function GroupByBoxShown() As Boolean
            Return moLayout.ViewStyleBand = ViewStyleBand.OutlookGroupBy AndAlso Not moLayout.GroupByBox.Hidden
        End Function

        ''' <summary>Sorts the data by the band's sorted columns (group-by columns first) and groups it;
        ''' a sort the user changed in the grid (byUser) raises AfterSortChange.</summary>
        Friend Sub ApplySort(Optional ByVal byUser As Boolean = False)
            Dim sSort As String = moLayout.Bands(0).SortedColumns.SortText(Me)
            Dim oView As DataView = TryCast(DataSource, DataView)
            If oView Is Nothing AndAlso TypeOf DataSource Is DataTable Then oView = DirectCast(DataSource, DataTable).DefaultView
            If oView IsNot Nothing Then
                If oView.Sort <> sSort Then oView.Sort = sSort
            Else
                Dim oFirst As SortedColumn = moLayout.Bands(0).SortedColumns.First()
                If oFirst IsNot Nothing AndAlso Columns.Contains(oFirst.Column.Key) Then
                    Sort(Columns(oFirst.Column.Key), If(oFirst.Descending, System.ComponentModel.ListSortDirection.Descending, System.ComponentModel.ListSortDirection.Ascending))
                End If
            End If
            BuildGroups()
            If byUser Then RaiseEvent AfterSortChange(Me, New BandEventArgs(moLayout.Bands(0)))
        End Sub

        ''' <summary>Makes the group-by rows from the data rows in their order: a new group starts
        ''' where a group-by column's value (or an outer group) changes.</summary>
        Friend Sub BuildGroups()
            For Each oRow As DataGridViewRow In moGroupStarts.Keys
                If oRow.Index >= 0 Then oRow.Height = RowTemplate.Height
            Next
            moGroupStarts.Clear()
            moRowGroups.Clear()
            moGroups = Nothing
            Dim arrColumns As List(Of UltraGridColumn) = moLayout.Bands(0).SortedColumns.GroupByColumns()
            arrColumns.RemoveAll(Function(c) Not Columns.Contains(c.Key))
            If arrColumns.Count = 0 Then
                Invalidate()
                Return
            End If
            ' Header clicks sort within the groups (OnColumnHeaderMouseClick).
            For Each oColumn As DataGridViewColumn In Columns
                If oColumn.SortMode = DataGridViewColumnSortMode.Automatic Then oColumn.SortMode = DataGridViewColumnSortMode.Programmatic
            Next
            moGroups = New List(Of UltraGridRow)
            Dim arrOpen(arrColumns.Count - 1) As UltraGridGroupByRow
            For Each oRow As DataGridViewRow In MyBase.Rows
                If oRow.IsNewRow Then Continue For
                Dim bChanged As Boolean = False
                For iLevel As Integer = 0 To arrColumns.Count - 1
                    Dim oValue As Object = oRow.Cells(arrColumns(iLevel).Key).Value
                    If bChanged OrElse arrOpen(iLevel) Is Nothing OrElse Not Object.Equals(arrOpen(iLevel).Value, oValue) Then
                        bChanged = True
                        Dim oParent As UltraGridGroupByRow = If(iLevel = 0, Nothing, arrOpen(iLevel - 1))
                        Dim oGroup As New UltraGridGroupByRow(Me, arrColumns(iLevel), oValue, oParent, iLevel)
                        If oParent Is Nothing Then moGroups.Add(oGroup) Else oParent.ChildRows.Add(oGroup)
                        arrOpen(iLevel) = oGroup
                        If Not moGroupStarts.ContainsKey(oRow) Then moGroupStarts(oRow) = New List(Of UltraGridGroupByRow)
                        moGroupStarts(oRow).Add(oGroup)
                    End If
                Next
                arrOpen(arrColumns.Count - 1).ChildRows.Add(RowFor(oRow))
                moRowGroups(oRow) = arrOpen(arrColumns.Count - 1)
            Next
            For Each oStart As KeyValuePair(Of DataGridViewRow, List(Of UltraGridGroupByRow)) In moGroupStarts
                oStart.Key.Height = RowTemplate.Height + oStart.Value.Count * GROUP_HEADER_HEIGHT
            Next
            For Each oGroup As UltraGridGroupByRow In AllGroups(moGroups)
                RaiseEvent InitializeGroupByRow(Me, New InitializeGroupByRowEventArgs(oGroup, False))
            Next
            Invalidate()
        End Sub

        Private Shared Function AllGroups(ByVal rows As List(Of UltraGridRow)) As List(Of UltraGridGroupByRow)
            Dim arrGroups As New List(Of UltraGridGroupByRow)
            For Each oRow As UltraGridRow In rows
                Dim oGroup As UltraGridGroupByRow = TryCast(oRow, UltraGridGroupByRow)
                If oGroup Is Nothing Then Continue For
                arrGroups.Add(oGroup)
                arrGroups.AddRange(AllGroups(oGroup.ChildRows))
            Next
            Return arrGroups
        End Function

        Friend Function GroupOf(ByVal row As DataGridViewRow) As UltraGridGroupByRow
            Dim oGroup As UltraGridGroupByRow = Nothing
            If row IsNot Nothing Then moRowGroups.TryGetValue(row, oGroup)
            Return oGroup
        End Function

        Friend Sub SetCellImage(ByVal cell As DataGridViewCell, ByVal appearance As Appearance)
            If TypeOf appearance.Image Is Image Then
                moCellImages(cell) = appearance
            Else
                moCellImages.Remove(cell)
            End If
            InvalidateCell(cell)
        End Sub

        Protected Overrides Sub OnCellPainting(ByVal e As DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            If e.Handled OrElse e.ColumnIndex < 0 Then Return
            If e.RowIndex < 0 Then
                ' A column header below the group-by box: its caption in the lower part.
                If Not GroupByBoxShown() Then Return
                e.PaintBackground(e.ClipBounds, False)
                Dim rText As New Rectangle(e.CellBounds.Left + 4, e.CellBounds.Top + GROUP_BOX_HEIGHT, Math.Max(1, e.CellBounds.Width - 8), Math.Max(1, e.CellBounds.Height - GROUP_BOX_HEIGHT))
                TextRenderer.DrawText(e.Graphics, CStr(e.FormattedValue), e.CellStyle.Font, rText, e.CellStyle.ForeColor,
                                      TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis)
                e.Handled = True
                Return
            End If
            ' A row that carries group headers shows its cells below them; a cell with an image
            ' shows it beside its content.
            Dim oRow As DataGridViewRow = MyBase.Rows(e.RowIndex)
            Dim arrGroups As List(Of UltraGridGroupByRow) = Nothing
            Dim iTop As Integer = If(moGroupStarts.TryGetValue(oRow, arrGroups), arrGroups.Count * GROUP_HEADER_HEIGHT, 0)
            Dim oAppearance As Appearance = Nothing
            Dim oImage As Image = Nothing
            If moCellImages.TryGetValue(oRow.Cells(e.ColumnIndex), oAppearance) Then oImage = TryCast(oAppearance.Image, Image)
            If iTop = 0 AndAlso oImage Is Nothing Then Return
            e.Paint(e.ClipBounds, DataGridViewPaintParts.All And Not DataGridViewPaintParts.ContentForeground)
            Dim rContent As New Rectangle(e.CellBounds.Left, e.CellBounds.Top + iTop, e.CellBounds.Width, e.CellBounds.Height - iTop)
            If oImage IsNot Nothing Then
                ' The content takes the room beside the image.
                Dim bRight As Boolean = oAppearance.ImageHAlign = HAlign.Right
                Dim iLeft As Integer = If(bRight, rContent.Right - oImage.Width - 2, rContent.Left + 2)
                e.Graphics.DrawImage(oImage, iLeft, rContent.Top + (rContent.Height - oImage.Height) \ 2, oImage.Width, oImage.Height)
                Dim oPadding As Padding = e.CellStyle.Padding
                If bRight Then oPadding.Right += oImage.Width + 2 Else oPadding.Left += oImage.Width + 2
                e.CellStyle.Padding = oPadding
            End If
            Dim oState As Drawing2D.GraphicsState = e.Graphics.Save()
            e.Graphics.SetClip(rContent)
            e.Graphics.TranslateTransform(0, iTop \ 2)
            e.Paint(e.CellBounds, DataGridViewPaintParts.ContentForeground)
            e.Graphics.Restore(oState)
            e.Handled = True
        End Sub

        ''' <summary>Draws the headers of the groups that start at the row above its cells.</summary>
        Protected Overrides Sub OnRowPostPaint(ByVal e As DataGridViewRowPostPaintEventArgs)
            MyBase.OnRowPostPaint(e)
            Dim arrGroups As List(Of UltraGridGroupByRow) = Nothing
            If Not moGroupStarts.TryGetValue(MyBase.Rows(e.RowIndex), arrGroups) Then Return
            Dim oAppearance As Appearance = moLayout.Override.GroupByRowAppearance
            For iGroup As Integer = 0 To arrGroups.Count - 1
                Dim oGroup As UltraGridGroupByRow = arrGroups(iGroup)
                Dim iIndent As Integer = 4 + oGroup.Level * 16
                Dim rHeader As New Rectangle(e.RowBounds.Left, e.RowBounds.Top + iGroup * GROUP_HEADER_HEIGHT, e.RowBounds.Width, GROUP_HEADER_HEIGHT)
                Using oBrush As New SolidBrush(If(oAppearance.BackColor.IsEmpty, SystemColors.Control, oAppearance.BackColor))
                    e.Graphics.FillRectangle(oBrush, rHeader)
                End Using
                e.Graphics.DrawLine(SystemPens.ControlDark, rHeader.Left, rHeader.Bottom - 1, rHeader.Right, rHeader.Bottom - 1)
                Dim oImage As Image = TryCast(oGroup.Appearance.Image, Image)
                If oImage Is Nothing Then oImage = TryCast(oAppearance.Image, Image)
                If oImage IsNot Nothing Then
                    e.Graphics.DrawImage(oImage, rHeader.Left + iIndent, rHeader.Top + (rHeader.Height - Math.Min(16, oImage.Height)) \ 2, Math.Min(16, oImage.Width), Math.Min(16, oImage.Height))
                    iIndent += 20
                End If
                Dim oColor As Color = If(oGroup.Appearance.ForeColor.IsEmpty, If(oAppearance.ForeColor.IsEmpty, SystemColors.ControlText, oAppearance.ForeColor), oGroup.Appearance.ForeColor)
                TextRenderer.DrawText(e.Graphics, oGroup.Description, Font, New Rectangle(rHeader.Left + iIndent, rHeader.Top, Math.Max(1, rHeader.Width - iIndent), rHeader.Height), oColor,
                                      TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis)
            Next
        End Sub

        ''' <summary>Draws the group-by box: a prompt, or one box per group-by column.</summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            moBoxes.Clear()
            If Not GroupByBoxShown() OrElse Not ColumnHeadersVisible Then Return
            Dim oBox As GroupByBox = moLayout.GroupByBox
            Dim rStrip As New Rectangle(0, 0, ClientSize.Width, GROUP_BOX_HEIGHT)
            Using oBrush As New SolidBrush(If(oBox.Appearance.BackColor.IsEmpty, SystemColors.ControlDark, oBox.Appearance.BackColor))
                e.Graphics.FillRectangle(oBrush, rStrip)
            End Using
            Dim arrColumns As List(Of UltraGridColumn) = moLayout.Bands(0).SortedColumns.GroupByColumns()
            If arrColumns.Count = 0 Then
                TextRenderer.DrawText(e.Graphics, oBox.Prompt, Font, Rectangle.Inflate(rStrip, -6, 0),
                                      If(oBox.PromptAppearance.ForeColor.IsEmpty, SystemColors.ControlLightLight, oBox.PromptAppearance.ForeColor),
                                      TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis)
                Return
            End If
            Dim iLeft As Integer = 4
            For Each oColumn As UltraGridColumn In arrColumns
                Dim sCaption As String = If(Columns.Contains(oColumn.Key), Columns(oColumn.Key).HeaderText, oColumn.Header.Caption)
                Dim rBox As New Rectangle(iLeft, 3, TextRenderer.MeasureText(sCaption, Font).Width + 12, GROUP_BOX_HEIGHT - 6)
                e.Graphics.FillRectangle(SystemBrushes.Control, rBox)
                e.Graphics.DrawRectangle(SystemPens.ControlDarkDark, rBox)
                TextRenderer.DrawText(e.Graphics, sCaption, Font, rBox, SystemColors.ControlText, TextFormatFlags.VerticalCenter Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.SingleLine)
                moBoxes.Add(New KeyValuePair(Of Rectangle, UltraGridColumn)(rBox, oColumn))
                iLeft = rBox.Right + 6
            Next
        End Sub

        Private Function InGroupByBox(ByVal point As Point) As Boolean
            Return GroupByBoxShown() AndAlso ColumnHeadersVisible AndAlso point.Y >= 0 AndAlso point.Y < GROUP_BOX_HEIGHT
        End Function

        Friend Function GroupByBoxColumnAt(ByVal point As Point) As UltraGridColumn
            If Not InGroupByBox(point) Then Return Nothing
            Dim iBox As Integer = moBoxes.FindIndex(Function(b) b.Key.Contains(point))
            Return If(iBox < 0, Nothing, moBoxes(iBox).Value)
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            miDragColumn = -1
            ' An edit that ends with no write (OnCellValidating) keeps no click from landing.
            EndEdit()
            If Not InGroupByBox(e.Location) AndAlso e.Button = MouseButtons.Left Then
                Dim oHit As HitTestInfo = HitTest(e.X, e.Y)
                If oHit.Type = DataGridViewHitTestType.ColumnHeader Then miDragColumn = oHit.ColumnIndex
            End If
            MyBase.OnMouseDown(e)
        End Sub

        ''' <summary>A column header dropped on the group-by box groups by its column; a click on a
        ''' column's box in the group-by box stops grouping by it.</summary>
        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            Dim oAction As Action = Nothing
            If InGroupByBox(e.Location) AndAlso e.Button = MouseButtons.Left Then
                mbSuppressHeaderClick = True
                Dim oSorted As SortedColumnsCollection = moLayout.Bands(0).SortedColumns
                If miDragColumn >= 0 AndAlso miDragColumn < Columns.Count Then
                    Dim oColumn As UltraGridColumn = moLayout.Bands(0).Columns(Columns(miDragColumn).Name)
                    If Not oSorted.GroupByColumns().Contains(oColumn) Then oAction = Sub() oSorted.Add(oColumn, False, True)
                Else
                    Dim oColumn As UltraGridColumn = GroupByBoxColumnAt(e.Location)
                    If oColumn IsNot Nothing Then oAction = Sub() oSorted.Remove(oColumn)
                End If
            End If
            miDragColumn = -1
            MyBase.OnMouseUp(e)
            mbSuppressHeaderClick = False
            If oAction IsNot Nothing Then
                oAction()
                RaiseEvent AfterSortChange(Me, New BandEventArgs(moLayout.Bands(0)))
            End If
        End Sub

        ''' <summary>While grouped, a header click sorts by its column within the groups.</summary>
        Protected Overrides Sub OnColumnHeaderMouseClick(ByVal e As DataGridViewCellMouseEventArgs)
            If mbSuppressHeaderClick Then Return
            MyBase.OnColumnHeaderMouseClick(e)
            If e.Button = MouseButtons.Left AndAlso moGroups Is Nothing AndAlso moLayout.Override.HeaderClickAction = HeaderClickAction.ExternalSortMulti Then
                ' An external sort: the column is marked sorted and the caller sorts in AfterSortChange.
                Dim oExternal As SortedColumnsCollection = moLayout.Bands(0).SortedColumns
                Dim oSortColumn As UltraGridColumn = moLayout.Bands(0).Columns(Columns(e.ColumnIndex).Name)
                Dim bDescending As Boolean = oExternal.IsSortedAscending(oSortColumn)
                oExternal.SortedBy(oSortColumn.Key, bDescending)
                Columns(e.ColumnIndex).HeaderCell.SortGlyphDirection = If(bDescending, System.Windows.Forms.SortOrder.Descending, System.Windows.Forms.SortOrder.Ascending)
                RaiseEvent AfterSortChange(Me, New BandEventArgs(moLayout.Bands(0)))
                Return
            End If
            If moGroups Is Nothing OrElse e.Button <> MouseButtons.Left OrElse Columns(e.ColumnIndex).SortMode <> DataGridViewColumnSortMode.Programmatic Then Return
            Dim oSorted As SortedColumnsCollection = moLayout.Bands(0).SortedColumns
            Dim oColumn As UltraGridColumn = moLayout.Bands(0).Columns(Columns(e.ColumnIndex).Name)
            If oSorted.GroupByColumns().Contains(oColumn) Then
                oSorted.Toggle(oColumn)
            Else
                oSorted.SortedBy(oColumn.Key, oSorted.IsSortedAscending(oColumn))
                ApplySort(True)
            End If
        End Sub
#End Region
    End Class

#Region "Layout"
    Public Class UltraGridLayout
        Private ReadOnly moGrid As UltraGrid
        Private moAppearance As Appearance
        Private meBorderStyle As UIElementBorderStyle
        Private meAutoFitStyle As AutoFitStyle

        Friend Sub New(ByVal grid As UltraGrid)
            moGrid = grid
            Appearance = New Appearance()
            Override = New UltraGridOverride(grid)
            Bands = New BandsCollection(grid)
        End Sub

        Public ReadOnly Property Override() As UltraGridOverride
        Public ReadOnly Property GroupByBox() As New GroupByBox
        Public ReadOnly Property ValueLists() As New ValueListsCollection
        Public ReadOnly Property Bands() As BandsCollection

        Public ReadOnly Property Rows() As RowsCollection
            Get
                Return moGrid.Rows
            End Get
        End Property

        ''' <summary>The grid's drawn area, to find what stands at a point.</summary>
        Public ReadOnly Property UIElement() As UltraGridUIElement
            Get
                Return New UltraGridUIElement(moGrid)
            End Get
        End Property

        Public Property Appearance() As Appearance
            Get
                Return moAppearance
            End Get
            Set(ByVal value As Appearance)
                moAppearance = UltraGridOverride.Own(value, moGrid)
            End Set
        End Property

        Public Property BorderStyle() As UIElementBorderStyle
            Get
                Return meBorderStyle
            End Get
            Set(ByVal value As UIElementBorderStyle)
                meBorderStyle = value
                moGrid.ApplyLayout()
            End Set
        End Property

        Public Property AutoFitStyle() As AutoFitStyle
            Get
                Return meAutoFitStyle
            End Get
            Set(ByVal value As AutoFitStyle)
                meAutoFitStyle = value
                moGrid.ApplyLayout()
            End Set
        End Property

        Public Property CaptionVisible() As DefaultableBoolean
        Public Property MaxColScrollRegions() As Integer
        Public Property MaxRowScrollRegions() As Integer
        Public Property ScrollBounds() As ScrollBounds
        Public Property ScrollStyle() As ScrollStyle
        Public Property ViewStyleBand() As ViewStyleBand
    End Class

    ''' <summary>The group-by box on top of the column headers (shown in the OutlookGroupBy view
        ''' unless hidden); its colours come from Appearance and PromptAppearance.</summary>
    Public Class GroupByBox
        Public Property Prompt() As String = "Drag a column header here to group by that column."
        Public Property Appearance() As New Appearance
        Public Property BandLabelAppearance() As New Appearance
        Public Property PromptAppearance() As New Appearance
        Public Property BorderStyle() As UIElementBorderStyle
        Public Property Hidden() As Boolean
    End Class

    ''' <summary>The settings every band, row, cell and header takes unless its own say otherwise.</summary>
    Public Class UltraGridOverride
        Private ReadOnly moGrid As UltraGrid
        Private moRowAppearance As Appearance
        Private moCellAppearance As Appearance
        Private moHeaderAppearance As Appearance
        Private moActiveRowAppearance As Appearance
        Private meCellClickAction As CellClickAction
        Private meHeaderClickAction As HeaderClickAction
        Private meRowSelectors As DefaultableBoolean

        Friend Sub New(ByVal grid As UltraGrid)
            moGrid = grid
            RowAppearance = New Appearance()
            CellAppearance = New Appearance()
            HeaderAppearance = New Appearance()
            ActiveRowAppearance = New Appearance()
            RowAlternateAppearance = Own(New Appearance(), grid)
        End Sub

        ''' <summary>Has a change to the appearance put on the grid at once.</summary>
        Friend Shared Function Own(ByVal appearance As Appearance, ByVal grid As UltraGrid) As Appearance
            If appearance IsNot Nothing AndAlso grid IsNot Nothing Then
                appearance.OnChange = Sub(a) grid.ApplyLayout()
                grid.ApplyLayout()
            End If
            Return appearance
        End Function

        Public Property RowAppearance() As Appearance
            Get
                Return moRowAppearance
            End Get
            Set(ByVal value As Appearance)
                moRowAppearance = Own(value, moGrid)
            End Set
        End Property

        Public Property CellAppearance() As Appearance
            Get
                Return moCellAppearance
            End Get
            Set(ByVal value As Appearance)
                moCellAppearance = Own(value, moGrid)
            End Set
        End Property

        Public Property HeaderAppearance() As Appearance
            Get
                Return moHeaderAppearance
            End Get
            Set(ByVal value As Appearance)
                moHeaderAppearance = Own(value, moGrid)
            End Set
        End Property

        Public Property ActiveRowAppearance() As Appearance
            Get
                Return moActiveRowAppearance
            End Get
            Set(ByVal value As Appearance)
                moActiveRowAppearance = Own(value, moGrid)
            End Set
        End Property

        Public Property CellClickAction() As CellClickAction
            Get
                Return meCellClickAction
            End Get
            Set(ByVal value As CellClickAction)
                meCellClickAction = value
                moGrid.ApplyLayout()
            End Set
        End Property

        Public Property HeaderClickAction() As HeaderClickAction
            Get
                Return meHeaderClickAction
            End Get
            Set(ByVal value As HeaderClickAction)
                meHeaderClickAction = value
                moGrid.ApplyLayout()
            End Set
        End Property

        Public Property RowSelectors() As DefaultableBoolean
            Get
                Return meRowSelectors
            End Get
            Set(ByVal value As DefaultableBoolean)
                meRowSelectors = value
                moGrid.ApplyLayout()
            End Set
        End Property

        Public ReadOnly Property RowAlternateAppearance() As Appearance

        ''' <summary>
        ''' Kept and not read: every group-by row here is drawn open above its rows. In
        ''' Infragistics, Collapsed makes group-by rows start closed, with their rows hidden.
        ''' </summary>
        Public Property GroupByRowInitialExpansionState() As GroupByRowInitialExpansionState
        ''' <summary>
        ''' Kept and not read. The current row here takes the ActiveRowAppearance colours, as the
        ''' DataGridView's selection colours. In Infragistics, ActiveCellAppearance colours the
        ''' active cell.
        ''' </summary>
        Public Property ActiveCellAppearance() As New Appearance
        Public Property CardAreaAppearance() As New Appearance
        Public Property GroupByRowAppearance() As New Appearance
        Public Property TemplateAddRowAppearance() As New Appearance
        Public Property BorderStyleCell() As UIElementBorderStyle
        Public Property BorderStyleRow() As UIElementBorderStyle
        ''' <summary>
        ''' Kept and not read: cells keep the DataGridView cell style's own padding. In
        ''' Infragistics, this many pixels of space surround each cell's content.
        ''' </summary>
        Public Property CellPadding() As Integer
        Public Property HeaderStyle() As HeaderStyle
        ''' <summary>
        ''' Kept and not read: rows keep the DataGridView's row height, plus the group headers drawn
        ''' above a group's first row. In Infragistics, AutoFixed and AutoFree size rows to fit
        ''' their content.
        ''' </summary>
        Public Property RowSizing() As RowSizing
    End Class
#End Region

#Region "Bands and columns"
    Public Class BandsCollection
        Private ReadOnly moBand As UltraGridBand

        Friend Sub New(ByVal grid As UltraGrid)
            moBand = New UltraGridBand(grid)
        End Sub

        ''' <summary>The grid shows one band, the data source's table.</summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraGridBand
            Get
                If index <> 0 Then Throw New ArgumentOutOfRangeException(NameOf(index))
                Return moBand
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                ' Always 1, and the indexer throws for any other index, even when the data source
                ' holds related tables. In Infragistics, such a hierarchy gives one band per
                ' level.
                Return 1
            End Get
        End Property
    End Class

    Public Class UltraGridBand
        Private ReadOnly moGrid As UltraGrid

        Friend Sub New(ByVal grid As UltraGrid)
            moGrid = grid
            Columns = New ColumnsCollection(grid)
            SortedColumns = New SortedColumnsCollection(grid)
        End Sub

        Public ReadOnly Property Columns() As ColumnsCollection
        ''' <summary>The columns the rows are sorted by, group-by columns first.</summary>
        Public ReadOnly Property SortedColumns() As SortedColumnsCollection

        ''' <summary>Puts the band's columns back as the data source gives them (every setting dropped).</summary>
        Public Sub Reset()
            moGrid.ColumnSettings.Clear()
            For Each oColumn As DataGridViewColumn In moGrid.Columns
                oColumn.Visible = True
                oColumn.ReadOnly = False
                oColumn.HeaderText = If(String.IsNullOrEmpty(oColumn.DataPropertyName), oColumn.Name, oColumn.DataPropertyName)
                oColumn.DisplayIndex = oColumn.Index
            Next
        End Sub

        ''' <summary>The grid shows one band: its settings are the layout's.</summary>
        Public ReadOnly Property Override() As UltraGridOverride
            Get
                ' The band has no Override of its own here, so a setting made through
                ' Bands(0).Override also changes DisplayLayout.Override, and the reverse. In
                ' Infragistics, each band has a separate Override object whose settings win over
                ' the layout's for that band only.
                Return moGrid.DisplayLayout.Override
            End Get
        End Property

        Public ReadOnly Property Index() As Integer
            Get
                Return 0
            End Get
        End Property
    End Class

    Public Class ColumnsCollection
        Private ReadOnly moGrid As UltraGrid

        Friend Sub New(ByVal grid As UltraGrid)
            moGrid = grid
        End Sub

        ''' <summary>The column of a data source field; an unknown key throws, as the grid's own does.</summary>
        Default Public ReadOnly Property Item(ByVal key As String) As UltraGridColumn
            Get
                Dim oColumn As UltraGridColumn = Nothing
                key = moGrid.ColumnKey(key)
                If Not moGrid.ColumnSettings.TryGetValue(key, oColumn) Then
                    If Not moGrid.Columns.Contains(key) Then Throw New ArgumentException("Key not found: " & key, NameOf(key))
                    oColumn = New UltraGridColumn(moGrid, moGrid.Columns(key).Name)
                    moGrid.ColumnSettings(oColumn.Key) = oColumn
                End If
                Return oColumn
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraGridColumn
            Get
                Return Item(moGrid.Columns(index).Name)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return moGrid.Columns.Count
            End Get
        End Property

        Public Function Exists(ByVal key As String) As Boolean
            Return moGrid.Columns.Contains(moGrid.ColumnKey(key))
        End Function
    End Class

    Public Class SortedColumn
        Friend Sub New(ByVal column As UltraGridColumn, ByVal descending As Boolean, ByVal groupBy As Boolean)
            Me.Column = column
            Me.Descending = descending
            Me.IsGroupByColumn = groupBy
        End Sub

        Public ReadOnly Property Column() As UltraGridColumn
        Public Property Descending() As Boolean
        Public ReadOnly Property IsGroupByColumn() As Boolean
    End Class

    ''' <summary>The band's sort: group-by columns first, then the columns sorted within the groups.
    ''' Each change sorts and groups the rows again.</summary>
    Public Class SortedColumnsCollection
        Implements IEnumerable

        Private ReadOnly moGrid As UltraGrid
        Private ReadOnly moSorted As New List(Of SortedColumn)

        Friend Sub New(ByVal grid As UltraGrid)
            moGrid = grid
        End Sub

        ''' <summary>The column at a place in the sort.</summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraGridColumn
            Get
                Return moSorted(index).Column
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return moSorted.Count
            End Get
        End Property

        ''' <summary>Sorts by the column (after the group-by columns when not one itself).</summary>
        Public Function Add(ByVal column As UltraGridColumn, ByVal descending As Boolean, Optional ByVal groupBy As Boolean = False) As Integer
            moSorted.RemoveAll(Function(s) s.Column Is column)
            Dim iIndex As Integer = If(groupBy, moSorted.FindLastIndex(Function(s) s.IsGroupByColumn) + 1, moSorted.Count)
            moSorted.Insert(iIndex, New SortedColumn(column, descending, groupBy))
            moGrid.ApplySort()
            Return iIndex
        End Function

        Public Sub Remove(ByVal column As UltraGridColumn)
            moSorted.RemoveAll(Function(s) s.Column Is column)
            moGrid.ApplySort()
        End Sub

        Public Sub Clear()
            moSorted.Clear()
            moGrid.ApplySort()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return moSorted.ConvertAll(Function(s) s.Column).GetEnumerator()
        End Function

        Friend Function GroupByColumns() As List(Of UltraGridColumn)
            Return moSorted.FindAll(Function(s) s.IsGroupByColumn).ConvertAll(Function(s) s.Column)
        End Function

        Friend Function First() As SortedColumn
            Return If(moSorted.Count = 0, Nothing, moSorted(0))
        End Function

        Friend Function IsSortedAscending(ByVal column As UltraGridColumn) As Boolean
            Return moSorted.Exists(Function(s) s.Column Is column AndAlso Not s.Descending)
        End Function

        ''' <summary>The rows are sorted by one column within the groups (the grid's own header sort).</summary>
        Friend Sub SortedBy(ByVal key As String, ByVal descending As Boolean)
            moSorted.RemoveAll(Function(s) Not s.IsGroupByColumn)
            Dim oColumn As UltraGridColumn = moGrid.DisplayLayout.Bands(0).Columns(key)
            If Not moSorted.Exists(Function(s) s.Column Is oColumn) Then moSorted.Add(New SortedColumn(oColumn, descending, False))
        End Sub

        ''' <summary>Turns a group-by column's order round.</summary>
        Friend Sub Toggle(ByVal column As UltraGridColumn)
            Dim oSorted As SortedColumn = moSorted.Find(Function(s) s.Column Is column)
            If oSorted Is Nothing Then Return
            oSorted.Descending = Not oSorted.Descending
            moGrid.ApplySort(True)
        End Sub

        ''' <summary>The sort as a DataView sorts: "[Key] ASC, [Key2] DESC".</summary>
        Friend Function SortText(ByVal grid As DataGridView) As String
            Dim arrParts As New List(Of String)
            For Each oSorted As SortedColumn In moSorted
                If Not grid.Columns.Contains(oSorted.Column.Key) Then Continue For
                Dim sField As String = grid.Columns(oSorted.Column.Key).DataPropertyName
                If String.IsNullOrEmpty(sField) Then Continue For
                arrParts.Add("[" & sField & "]" & If(oSorted.Descending, " DESC", " ASC"))
            Next
            Return String.Join(", ", arrParts)
        End Function
    End Class

    Public Class ColumnHeader
        Private ReadOnly moColumn As UltraGridColumn
        Private msCaption As String
        Private miVisiblePosition As Integer?

        Friend Sub New(ByVal column As UltraGridColumn)
            moColumn = column
        End Sub

        Public ReadOnly Property Column() As UltraGridColumn
            Get
                Return moColumn
            End Get
        End Property

        Public Property Tag() As Object

        Public Property Caption() As String
            Get
                Return If(msCaption, moColumn.Key)
            End Get
            Set(ByVal value As String)
                msCaption = value
                moColumn.Apply()
            End Set
        End Property

        Friend ReadOnly Property CaptionSet() As String
            Get
                Return msCaption
            End Get
        End Property

        Public Property VisiblePosition() As Integer?
            Get
                Return miVisiblePosition
            End Get
            Set(ByVal value As Integer?)
                miVisiblePosition = value
                moColumn.Apply()
            End Set
        End Property
    End Class

    ''' <summary>A column by its key; its settings stay with the key when the grid is bound again.</summary>
    Public Class UltraGridColumn
        Private ReadOnly moGrid As UltraGrid
        Private mbHidden As Boolean?
        Private miWidth As Integer?
        Private moValueList As ValueList
        Private meStyle As ColumnStyle
        Private meCellActivation As Activation
        Private meSortIndicator As SortIndicator

        Friend Sub New(ByVal grid As UltraGrid, ByVal key As String)
            moGrid = grid
            Me.Key = key
            Header = New ColumnHeader(Me)
            CellAppearance = New Appearance()
            CellButtonAppearance = New Appearance()
        End Sub

        Public ReadOnly Property Key() As String
        Public ReadOnly Property Header() As ColumnHeader
        ''' <summary>
        ''' Kept and not read: a Button-style column becomes a DataGridViewButtonColumn, which draws
        ''' its button in every cell at all times. In Infragistics, OnMouseEnter shows the button
        ''' only while the mouse is over the cell.
        ''' </summary>
        Public Property ButtonDisplayStyle() As ButtonDisplayStyle
        ''' <summary>Whether the rows are grouped by the column.</summary>
        Public ReadOnly Property IsGroupByColumn() As Boolean
            Get
                Return moGrid.DisplayLayout.Bands(0).SortedColumns.GroupByColumns().Contains(Me)
            End Get
        End Property

        ''' <summary>Whether Tab stops at the column's cells.</summary>
        Public Property TabStop() As Boolean = True

        ''' <summary>The type of the column's values, as the data source gives it.</summary>
        Public ReadOnly Property DataType() As Type
            Get
                Return If(moGrid.Columns.Contains(Key), moGrid.Columns(Key).ValueType, Nothing)
            End Get
        End Property

        Public ReadOnly Property Index() As Integer
            Get
                Return If(moGrid.Columns.Contains(Key), moGrid.Columns(Key).Index, -1)
            End Get
        End Property

        Friend Sub Apply()
            moGrid.ApplyColumn(Me)
        End Sub

        Private Function Owned(ByVal appearance As Appearance) As Appearance
            If appearance IsNot Nothing Then appearance.OnChange = Sub(a) Apply()
            Return appearance
        End Function

        Public Property Hidden() As Boolean?
            Get
                Return mbHidden
            End Get
            Set(ByVal value As Boolean?)
                mbHidden = value
                Apply()
            End Set
        End Property

        Public Property Width() As Integer?
            Get
                If miWidth.HasValue Then Return miWidth
                Return If(moGrid.Columns.Contains(Key), moGrid.Columns(Key).Width, 0)
            End Get
            Set(ByVal value As Integer?)
                miWidth = value
                Apply()
            End Set
        End Property

        Public Property ValueList() As ValueList
            Get
                Return moValueList
            End Get
            Set(ByVal value As ValueList)
                moValueList = value
                Apply()
            End Set
        End Property

        Public Property Style() As ColumnStyle
            Get
                Return meStyle
            End Get
            Set(ByVal value As ColumnStyle)
                meStyle = value
                Apply()
            End Set
        End Property

        Public Property CellActivation() As Activation
            Get
                Return meCellActivation
            End Get
            Set(ByVal value As Activation)
                meCellActivation = value
                Apply()
            End Set
        End Property

        Public Property SortIndicator() As SortIndicator
            Get
                Return meSortIndicator
            End Get
            Set(ByVal value As SortIndicator)
                meSortIndicator = value
                Apply()
            End Set
        End Property

        Private moCellAppearance As Appearance
        Public Property CellAppearance() As Appearance
            Get
                Return moCellAppearance
            End Get
            Set(ByVal value As Appearance)
                moCellAppearance = Owned(value)
                Apply()
            End Set
        End Property

        Private moCellButtonAppearance As Appearance
        Public Property CellButtonAppearance() As Appearance
            Get
                Return moCellButtonAppearance
            End Get
            Set(ByVal value As Appearance)
                moCellButtonAppearance = Owned(value)
                Apply()
            End Set
        End Property
    End Class
#End Region

#Region "Drawn elements"
    ''' <summary>The grid's drawn area: finds the element at a point (a column's header or cell,
    ''' or a column's box in the group-by box).</summary>
    Public Class UltraGridUIElement
        Inherits UIElement

        Private ReadOnly moGrid As UltraGrid

        Friend Sub New(ByVal grid As UltraGrid)
            MyBase.New(Nothing, grid, Nothing)
            moGrid = grid
        End Sub

        Public Function ElementFromPoint(ByVal point As Point) As UIElement
            Dim oBoxColumn As UltraGridColumn = moGrid.GroupByBoxColumnAt(point)
            If oBoxColumn IsNot Nothing Then
                ' The caption inside the column's box; the box stands for the column's header.
                Return New UIElement(New UIElement(Me, oBoxColumn.Header, Nothing), Nothing, Nothing)
            End If
            Dim oHit As DataGridView.HitTestInfo = moGrid.HitTest(point.X, point.Y)
            If oHit.ColumnIndex < 0 Then Return Me
            Dim oColumn As UltraGridColumn = moGrid.DisplayLayout.Bands(0).Columns(moGrid.Columns(oHit.ColumnIndex).Name)
            ' The caption inside the column's header: like a group-by box's, it gives no column (a cell does).
            If oHit.RowIndex < 0 Then Return New UIElement(New UIElement(Me, oColumn.Header, Nothing), Nothing, Nothing)
            Dim oRow As UltraGridRow = moGrid.RowFor(moGrid.BaseRows()(oHit.RowIndex))
            Return New UIElement(Me, oRow.Cells(oColumn.Key), New Object() {oColumn, oRow})
        End Function
    End Class
#End Region

#Region "Rows and cells"
    ''' <summary>The grid's data rows, or a list of rows (group-by rows, or the rows of a group).</summary>
    Public Class RowsCollection
        Implements IEnumerable

        Private ReadOnly moGrid As UltraGrid
        Private ReadOnly moList As List(Of UltraGridRow)

        Friend Sub New(ByVal grid As UltraGrid, Optional ByVal list As List(Of UltraGridRow) = Nothing)
            moGrid = grid
            moList = list
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraGridRow
            Get
                If index < 0 OrElse index >= Count Then Throw New ArgumentOutOfRangeException(NameOf(index))
                If moList IsNot Nothing Then Return moList(index)
                Return moGrid.RowFor(moGrid.BaseRows()(index))
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                If moList IsNot Nothing Then Return moList.Count
                Dim iCount As Integer = moGrid.BaseRows().Count
                If moGrid.AllowUserToAddRows AndAlso iCount > 0 Then iCount -= 1
                Return iCount
            End Get
        End Property

        Friend Function IndexOf(ByVal row As UltraGridRow) As Integer
            If moList IsNot Nothing Then Return moList.IndexOf(row)
            Return If(row.Row Is Nothing, -1, row.Row.Index)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim arrRows As New List(Of UltraGridRow)
            For iRow As Integer = 0 To Count - 1
                arrRows.Add(Item(iRow))
            Next
            Return arrRows.GetEnumerator()
        End Function
    End Class

    ''' <summary>A data row, or (as UltraGridGroupByRow) the header of a group of rows.</summary>
    Public Class UltraGridRow
        Protected ReadOnly moGrid As UltraGrid
        Friend ReadOnly Row As DataGridViewRow
        Private moAppearance As Appearance

        Friend Sub New(ByVal grid As UltraGrid, ByVal row As DataGridViewRow)
            moGrid = grid
            Me.Row = row
            If row IsNot Nothing Then Cells = New CellsCollection(grid, Me)
            Appearance = New Appearance()
        End Sub

        ''' <summary>The row's cells; a group-by row has none.</summary>
        Public ReadOnly Property Cells() As CellsCollection

        Public Overridable ReadOnly Property Index() As Integer
            Get
                Return Row.Index
            End Get
        End Property

        ''' <summary>The data source item the row shows (a DataRowView for a DataTable); Nothing for a group-by row.</summary>
        Public ReadOnly Property ListObject() As Object
            Get
                If Row Is Nothing Then Return Nothing
                Return Row.DataBoundItem
            End Get
        End Property

        ''' <summary>The group-by row the row stands in, or Nothing.</summary>
        Public Overridable ReadOnly Property ParentRow() As UltraGridRow
            Get
                Return moGrid.GroupOf(Row)
            End Get
        End Property

        ''' <summary>Whether rows stand under this one (only under group-by rows).</summary>
        Public Overridable Function HasChild(Optional ByVal band As UltraGridBand = Nothing) As Boolean
            Return False
        End Function

        Public Overridable ReadOnly Property IsExpandable() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>The rows under this one, by band; Nothing for a data row.</summary>
        Public Overridable ReadOnly Property ChildBands() As ChildBandsCollection
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>The row's colours (and, for a group-by row, the image of its header).</summary>
        Public Property Appearance() As Appearance
            Get
                Return moAppearance
            End Get
            Set(ByVal value As Appearance)
                moAppearance = value
                If value Is Nothing Then Return
                If Row Is Nothing Then
                    value.OnChange = Sub(a) moGrid.Invalidate()
                Else
                    value.OnChange = Sub(a) a.ApplyTo(Row.DefaultCellStyle)
                    value.ApplyTo(Row.DefaultCellStyle)
                End If
            End Set
        End Property

        Public Property Tag() As Object
            Get
                ' A group-by row has no DataGridViewRow (Row is Nothing), so reading or setting
                ' Tag on it fails here. In Infragistics, a group-by row keeps its own Tag like any
                ' other row.
                Return Row.Tag
            End Get
            Set(ByVal value As Object)
                Row.Tag = value
            End Set
        End Property

        ''' <summary>True for the grid's current row; setting it makes the row current.</summary>
        Public Property Activated() As Boolean
            Get
                Return moGrid.CurrentRow Is Row
            End Get
            Set(ByVal value As Boolean)
                If Not value Then Return
                For Each oCell As DataGridViewCell In Row.Cells
                    If oCell.Visible Then
                        moGrid.CurrentCell = oCell
                        Exit For
                    End If
                Next
            End Set
        End Property

        ''' <summary>Ends any edit of the row and writes it into its data source row.</summary>
        Public Overridable Function Update() As Boolean
            If moGrid.CurrentRow Is Row AndAlso moGrid.IsCurrentCellInEditMode Then
                If Not moGrid.EndEdit() Then Return False
            End If
            Dim oItem As System.ComponentModel.IEditableObject = TryCast(Row.DataBoundItem, System.ComponentModel.IEditableObject)
            If oItem IsNot Nothing Then oItem.EndEdit()
            Return True
        End Function

        ''' <summary>Removes the row (and its data source row); with a prompt, only when the user agrees.</summary>
        Public Function Delete(Optional ByVal displayPrompt As Boolean = True) As Boolean
            If displayPrompt AndAlso MessageBox.Show("You have selected 1 row for deletion." & ControlChars.CrLf & "Choose Yes to delete the row or No to exit.", "Delete Rows", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then
                Return False
            End If
            If Row.DataBoundItem Is Nothing Then
                moGrid.BaseRows().Remove(Row)
            Else
                moGrid.BindingContext(moGrid.DataSource, moGrid.DataMember).RemoveAt(Row.Index)
            End If
            Return True
        End Function
    End Class

    ''' <summary>The header of the rows that share a group-by column's value; it is drawn above the
    ''' group's first data row.</summary>
    Public Class UltraGridGroupByRow
        Inherits UltraGridRow

        Private ReadOnly moParent As UltraGridGroupByRow
        Friend ReadOnly ChildRows As New List(Of UltraGridRow)
        Friend ReadOnly Level As Integer

        Friend Sub New(ByVal grid As UltraGrid, ByVal column As UltraGridColumn, ByVal value As Object, ByVal parent As UltraGridGroupByRow, ByVal level As Integer)
            MyBase.New(grid, Nothing)
            Me.Column = column
            Me.Value = value
            moParent = parent
            Me.Level = level
        End Sub

        Public ReadOnly Property Column() As UltraGridColumn
        Public ReadOnly Property Value() As Object
        ''' <summary>
        ''' Setting Expanded changes nothing shown here: the group's data rows stay visible, and its
        ''' header is still drawn above the first of them. In Infragistics, setting Expanded to
        ''' False collapses the group-by row and hides the rows under it.
        ''' </summary>
        Public Property Expanded() As Boolean = True

        ''' <summary>The rows of the group: data rows, or the groups of the next group-by column.</summary>
        Public ReadOnly Property Rows() As RowsCollection
            Get
                Return New RowsCollection(moGrid, ChildRows)
            End Get
        End Property

        ''' <summary>"Caption : value (n items)".</summary>
        Public ReadOnly Property Description() As String
            Get
                Dim sCaption As String = If(moGrid.Columns.Contains(Column.Key), moGrid.Columns(Column.Key).HeaderText, Column.Header.Caption)
                Dim sValue As String = If(Value Is Nothing OrElse TypeOf Value Is DBNull, "(null)", Value.ToString())
                Return sCaption & " : " & sValue & " (" & ChildRows.Count & If(ChildRows.Count = 1, " item)", " items)")
            End Get
        End Property

        Public Overrides ReadOnly Property Index() As Integer
            Get
                Return If(moParent Is Nothing, moGrid.Rows.IndexOf(Me), moParent.ChildRows.IndexOf(Me))
            End Get
        End Property

        Public Overrides ReadOnly Property ParentRow() As UltraGridRow
            Get
                Return moParent
            End Get
        End Property

        Public Overrides Function HasChild(Optional ByVal band As UltraGridBand = Nothing) As Boolean
            Return ChildRows.Count > 0
        End Function

        Public Overrides ReadOnly Property IsExpandable() As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property ChildBands() As ChildBandsCollection
            Get
                Return New ChildBandsCollection(New UltraGridChildBand(Rows))
            End Get
        End Property

        Public Overrides Function Update() As Boolean
            Return True
        End Function
    End Class

    ''' <summary>The rows under a row in one band.</summary>
    Public Class UltraGridChildBand
        Friend Sub New(ByVal rows As RowsCollection)
            Me.Rows = rows
        End Sub

        Public ReadOnly Property Rows() As RowsCollection
    End Class

    Public Class ChildBandsCollection
        Private ReadOnly moBand As UltraGridChildBand

        Friend Sub New(ByVal band As UltraGridChildBand)
            moBand = band
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraGridChildBand
            Get
                If index <> 0 Then Throw New ArgumentOutOfRangeException(NameOf(index))
                Return moBand
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return 1
            End Get
        End Property
    End Class

    ''' <summary>What the user has selected in the grid.</summary>
    Public Class SelectedItems
        Friend Sub New(ByVal grid As UltraGrid)
            Rows = New SelectedRowsCollection(grid)
        End Sub

        Public ReadOnly Property Rows() As SelectedRowsCollection
    End Class

    Public Class SelectedRowsCollection
        Implements IEnumerable

        Private ReadOnly moGrid As UltraGrid

        Friend Sub New(ByVal grid As UltraGrid)
            moGrid = grid
        End Sub

        ''' <summary>The selected rows in the order they are shown.</summary>
        Private Function List() As List(Of UltraGridRow)
            Dim arrRows As New List(Of DataGridViewRow)
            For Each oRow As DataGridViewRow In moGrid.SelectedRows
                If Not oRow.IsNewRow Then arrRows.Add(oRow)
            Next
            arrRows.Sort(Function(a, b) a.Index.CompareTo(b.Index))
            Return arrRows.ConvertAll(Function(r) moGrid.RowFor(r))
        End Function

        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraGridRow
            Get
                Return List()(index)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return List().Count
            End Get
        End Property

        Public Sub Clear()
            ' ClearSelection also clears selected cells and columns, not just rows. In
            ' Infragistics, Selected.Rows.Clear clears only the selected rows.
            moGrid.ClearSelection()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List().GetEnumerator()
        End Function
    End Class

    Public Class CellsCollection
        Private ReadOnly moGrid As UltraGrid
        Private ReadOnly moRow As UltraGridRow
        Private ReadOnly moCells As New Dictionary(Of String, UltraGridCell)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ByVal grid As UltraGrid, ByVal row As UltraGridRow)
            moGrid = grid
            moRow = row
        End Sub

        Default Public ReadOnly Property Item(ByVal key As String) As UltraGridCell
            Get
                key = moGrid.ColumnKey(key)
                If Not moGrid.Columns.Contains(key) Then Throw New ArgumentException("Key not found: " & key, NameOf(key))
                Dim oCell As UltraGridCell = Nothing
                If Not moCells.TryGetValue(key, oCell) Then
                    oCell = New UltraGridCell(moGrid, moRow, moGrid.Columns(key).Name)
                    moCells(key) = oCell
                End If
                Return oCell
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraGridCell
            Get
                Return Item(moGrid.Columns(index).Name)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return moGrid.Columns.Count
            End Get
        End Property
    End Class

    Public Class UltraGridCell
        Private ReadOnly moGrid As UltraGrid
        Private ReadOnly msKey As String
        Private moAppearance As Appearance
        Private moButtonAppearance As Appearance

        Friend Sub New(ByVal grid As UltraGrid, ByVal row As UltraGridRow, ByVal key As String)
            moGrid = grid
            Me.Row = row
            msKey = key
            Appearance = New Appearance()
            ButtonAppearance = New Appearance()
        End Sub

        Public ReadOnly Property Row() As UltraGridRow

        Public ReadOnly Property Column() As UltraGridColumn
            Get
                Return moGrid.DisplayLayout.Bands(0).Columns(msKey)
            End Get
        End Property

        ' The column may have been replaced (drop-down, button): the cell is looked up each time.
        Private ReadOnly Property Cell() As DataGridViewCell
            Get
                Return Row.Row.Cells(msKey)
            End Get
        End Property

        Public Property Value() As Object
            Get
                Return Cell.Value
            End Get
            Set(ByVal value As Object)
                moGrid.WriteCell(Cell, value)
            End Set
        End Property

        ''' <summary>The text shown, or being typed while the cell is edited.</summary>
        Public ReadOnly Property Text() As String
            Get
                Dim oCell As DataGridViewCell = Cell
                If oCell Is moGrid.CurrentCell AndAlso moGrid.IsCurrentCellInEditMode AndAlso moGrid.EditingControl IsNot Nothing Then
                    Return moGrid.EditingControl.Text
                End If
                Dim oValue As Object = oCell.FormattedValue
                Return If(oValue Is Nothing, String.Empty, oValue.ToString())
            End Get
        End Property

        Public Property Appearance() As Appearance
            Get
                Return moAppearance
            End Get
            Set(ByVal value As Appearance)
                moAppearance = value
                If value IsNot Nothing Then
                    value.OnChange = Sub(a)
                                         a.ApplyTo(Cell.Style)
                                         moGrid.SetCellImage(Cell, a)
                                     End Sub
                End If
            End Set
        End Property

        Public Property ButtonAppearance() As Appearance
            Get
                Return moButtonAppearance
            End Get
            Set(ByVal value As Appearance)
                moButtonAppearance = value
                If value IsNot Nothing Then value.OnChange = Sub(a) a.ApplyTo(Cell.Style)
            End Set
        End Property

        Public Property Activation() As Activation
            Get
                ' Only the cell's ReadOnly flag is stored, so ActivateOnly and Disabled both read
                ' back as NoEdit. A Disabled cell also gets no grey text here, unlike a Disabled
                ' column in ApplyColumn. In Infragistics, the cell gives back the Activation value
                ' that was set.
                Return If(Cell.ReadOnly, Activation.NoEdit, Activation.AllowEdit)
            End Get
            Set(ByVal value As Activation)
                Cell.ReadOnly = value <> Activation.AllowEdit
            End Set
        End Property
    End Class
#End Region

End Namespace
