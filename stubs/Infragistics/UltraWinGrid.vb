' Stand-in for Infragistics.Win.UltraWinGrid (the UltraGrid data grid), with the members the
' callers use: a DataGridView that binds its DataSource, shows, hides, orders and captions the
' columns by key, edits cells with value lists (drop-down) and buttons, and raises the grid's
' events (AfterCellUpdate, CellChange, ClickCellButton, DoubleClickRow, CellDataError, Error,
' InitializeRow, BeforeCellUpdate, AfterSortChange). Layout settings that only decorate a grid
' (gradients, scroll regions, the group-by box) are kept and not drawn.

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

        Public Event AfterCellUpdate As EventHandler(Of CellEventArgs)
        Public Event CellChange As EventHandler(Of CellEventArgs)
        Public Event ClickCellButton As EventHandler(Of CellEventArgs)
        Public Event BeforeCellUpdate As EventHandler(Of BeforeCellUpdateEventArgs)
        Public Event DoubleClickRow As EventHandler(Of DoubleClickRowEventArgs)
        Public Event CellDataError As EventHandler(Of CellDataErrorEventArgs)
        Public Event [Error] As EventHandler(Of ErrorEventArgs)
        Public Event InitializeRow As EventHandler(Of InitializeRowEventArgs)
        Public Event AfterSortChange As EventHandler(Of BandEventArgs)

        Public Sub New()
            moLayout = New UltraGridLayout(Me)
            Me.AllowUserToAddRows = False
            Me.AutoGenerateColumns = True
        End Sub

        Public ReadOnly Property DisplayLayout() As UltraGridLayout
            Get
                Return moLayout
            End Get
        End Property

        ''' <summary>The data rows (without DataGridView's new-row line).</summary>
        Public Shadows ReadOnly Property Rows() As RowsCollection
            Get
                Return New RowsCollection(Me)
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
                    Select Case .CellClickAction
                        Case CellClickAction.RowSelect
                            SelectionMode = DataGridViewSelectionMode.FullRowSelect
                            EditMode = DataGridViewEditMode.EditProgrammatically
                        Case CellClickAction.CellSelect
                            SelectionMode = DataGridViewSelectionMode.CellSelect
                        Case CellClickAction.Edit, CellClickAction.EditAndSelectText
                            SelectionMode = DataGridViewSelectionMode.CellSelect
                            EditMode = DataGridViewEditMode.EditOnEnter
                    End Select
                    If .HeaderClickAction = HeaderClickAction.SortSingle OrElse .HeaderClickAction = HeaderClickAction.SortMulti Then
                        For Each oColumn As DataGridViewColumn In Columns
                            oColumn.SortMode = DataGridViewColumnSortMode.Automatic
                        Next
                    End If
                End With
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
                    If .Header.VisiblePosition.HasValue Then oColumn.DisplayIndex = Math.Min(Columns.Count - 1, .Header.VisiblePosition.Value)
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
            column.Items.Clear()
            For Each oItem As ValueListItem In arrItems
                column.Items.Add(CStr(oItem.DataValue))
            Next
        End Sub

        Private Sub ApplyAll()
            ApplyLayout()
            For Each oSetting As UltraGridColumn In New List(Of UltraGridColumn)(ColumnSettings.Values)
                ApplyColumn(oSetting)
            Next
        End Sub
#End Region

#Region "DataGridView events handed on"
        Protected Overrides Sub OnDataSourceChanged(ByVal e As EventArgs)
            ' A grid not yet on a form binds at once, as its callers read the rows straight away.
            If BindingContext Is Nothing Then BindingContext = New BindingContext()
            MyBase.OnDataSourceChanged(e)
        End Sub

        Protected Overrides Sub OnDataBindingComplete(ByVal e As DataGridViewBindingCompleteEventArgs)
            MyBase.OnDataBindingComplete(e)
            If mbApplying Then Return
            ApplyAll()
            If e.ListChangedType = System.ComponentModel.ListChangedType.Reset Then
                For Each oRow As DataGridViewRow In MyBase.Rows
                    If Not oRow.IsNewRow Then RaiseEvent InitializeRow(Me, New InitializeRowEventArgs(RowFor(oRow), False))
                Next
            End If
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
            RaiseEvent AfterCellUpdate(Me, New CellEventArgs(oRow.Cells(e.ColumnIndex)))
            RaiseEvent InitializeRow(Me, New InitializeRowEventArgs(oRow, True))
        End Sub

        Protected Overrides Sub OnCellValidating(ByVal e As DataGridViewCellValidatingEventArgs)
            MyBase.OnCellValidating(e)
            If e.Cancel OrElse e.RowIndex < 0 OrElse Not IsCurrentCellDirty Then Return
            Dim oArgs As New BeforeCellUpdateEventArgs(RowFor(MyBase.Rows(e.RowIndex)).Cells(e.ColumnIndex), e.FormattedValue)
            RaiseEvent BeforeCellUpdate(Me, oArgs)
            If oArgs.Cancel Then CancelEdit()
        End Sub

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
            RaiseEvent AfterSortChange(Me, New BandEventArgs(moLayout.Bands(0)))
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

    ''' <summary>The group-by box above the grid; this grid shows none.</summary>
    Public Class GroupByBox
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

        Public Property ActiveCellAppearance() As New Appearance
        Public Property CardAreaAppearance() As New Appearance
        Public Property GroupByRowAppearance() As New Appearance
        Public Property TemplateAddRowAppearance() As New Appearance
        Public Property BorderStyleCell() As UIElementBorderStyle
        Public Property BorderStyleRow() As UIElementBorderStyle
        Public Property CellPadding() As Integer
        Public Property HeaderStyle() As HeaderStyle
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
                Return 1
            End Get
        End Property
    End Class

    Public Class UltraGridBand
        Friend Sub New(ByVal grid As UltraGrid)
            Columns = New ColumnsCollection(grid)
        End Sub

        Public ReadOnly Property Columns() As ColumnsCollection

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
            Return moGrid.Columns.Contains(key)
        End Function
    End Class

    Public Class ColumnHeader
        Private ReadOnly moColumn As UltraGridColumn
        Private msCaption As String
        Private miVisiblePosition As Integer?

        Friend Sub New(ByVal column As UltraGridColumn)
            moColumn = column
        End Sub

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
        Public Property ButtonDisplayStyle() As ButtonDisplayStyle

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

#Region "Rows and cells"
    Public Class RowsCollection
        Implements IEnumerable

        Private ReadOnly moGrid As UltraGrid

        Friend Sub New(ByVal grid As UltraGrid)
            moGrid = grid
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraGridRow
            Get
                If index < 0 OrElse index >= Count Then Throw New ArgumentOutOfRangeException(NameOf(index))
                Return moGrid.RowFor(moGrid.BaseRows()(index))
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Dim iCount As Integer = moGrid.BaseRows().Count
                If moGrid.AllowUserToAddRows AndAlso iCount > 0 Then iCount -= 1
                Return iCount
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim arrRows As New List(Of UltraGridRow)
            For iRow As Integer = 0 To Count - 1
                arrRows.Add(Item(iRow))
            Next
            Return arrRows.GetEnumerator()
        End Function
    End Class

    Public Class UltraGridRow
        Private ReadOnly moGrid As UltraGrid
        Friend ReadOnly Row As DataGridViewRow
        Private moAppearance As Appearance

        Friend Sub New(ByVal grid As UltraGrid, ByVal row As DataGridViewRow)
            moGrid = grid
            Me.Row = row
            Cells = New CellsCollection(grid, Me)
            Appearance = New Appearance()
        End Sub

        Public ReadOnly Property Cells() As CellsCollection

        Public ReadOnly Property Index() As Integer
            Get
                Return Row.Index
            End Get
        End Property

        Public Property Appearance() As Appearance
            Get
                Return moAppearance
            End Get
            Set(ByVal value As Appearance)
                moAppearance = value
                If value IsNot Nothing Then
                    value.OnChange = Sub(a) a.ApplyTo(Row.DefaultCellStyle)
                    value.ApplyTo(Row.DefaultCellStyle)
                End If
            End Set
        End Property

        Public Property Tag() As Object
            Get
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

        ''' <summary>Removes the row (and its data source row); with a prompt, only when the user agrees.</summary>
        Public Function Delete(Optional ByVal displayPrompt As Boolean = True) As Boolean
            If displayPrompt AndAlso MessageBox.Show("You have selected 1 row for deletion." & ControlChars.CrLf & "Choose Yes to delete the row or No to exit.", "Delete Rows", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then
                Return False
            End If
            moGrid.BaseRows().Remove(Row)
            Return True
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
                Cell.Value = value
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
                If value IsNot Nothing Then value.OnChange = Sub(a) a.ApplyTo(Cell.Style)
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
                Return If(Cell.ReadOnly, Activation.NoEdit, Activation.AllowEdit)
            End Get
            Set(ByVal value As Activation)
                Cell.ReadOnly = value <> Activation.AllowEdit
            End Set
        End Property
    End Class
#End Region

End Namespace
