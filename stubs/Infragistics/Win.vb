' Stand-in for Infragistics.Win (the shared appearance and value-list types of the Infragistics
' controls), with the members the callers use. An Appearance holds colours, alignment and an
' image; the grid stand-in passes them on to the DataGridView cell styles it shows.

Namespace Infragistics.Win

#Region "Enums"
    Public Enum DefaultableBoolean
        [Default] = 0
        [True] = 1
        [False] = 2
    End Enum

    Public Enum UIElementBorderStyle
        [Default] = 0
        None = 1
        Solid = 2
        InsetSoft = 3
        Dotted = 5
    End Enum

    Public Enum GradientStyle
        [Default] = 0
        None = 1
        Vertical = 2
        Horizontal = 3
    End Enum

    Public Enum GradientAlignment
        [Default] = 0
        Element = 1
    End Enum

    Public Enum TextTrimming
        [Default] = 0
        EllipsisCharacter = 3
    End Enum

    Public Enum HAlign
        [Default] = 0
        Left = 1
        Center = 2
        Right = 3
    End Enum

    Public Enum HeaderStyle
        [Default] = 0
        XPThemed = 3
        WindowsXPCommand = 4
    End Enum

    Public Enum Alpha
        [Default] = 0
        Opaque = 1
    End Enum

    Public Enum ValueListSortStyle
        None = 0
        Ascending = 1
        Descending = 2
    End Enum
#End Region

    ''' <summary>Colours, alignment and image of a part of a control. An appearance that belongs
    ''' to a shown part hands each change on at once.</summary>
    Public Class Appearance
        Private moBackColor As Color = Color.Empty
        Private moForeColor As Color = Color.Empty
        Private meTextHAlign As HAlign = HAlign.Default
        ' Set by the owner of the appearance: applies it to what is shown.
        Friend OnChange As Action(Of Appearance)

        Public Sub New()
        End Sub

        Public Property BackColor() As Color
            Get
                Return moBackColor
            End Get
            Set(ByVal value As Color)
                moBackColor = value
                Changed()
            End Set
        End Property

        Public Property ForeColor() As Color
            Get
                Return moForeColor
            End Get
            Set(ByVal value As Color)
                moForeColor = value
                Changed()
            End Set
        End Property

        Public Property TextHAlign() As HAlign
            Get
                Return meTextHAlign
            End Get
            Set(ByVal value As HAlign)
                meTextHAlign = value
                Changed()
            End Set
        End Property

        ' Kept for the callers; the plain grid draws flat colours.
        Public Property BackColor2() As Color = Color.Empty
        Public Property BackColorAlpha() As Alpha = Alpha.Default
        Public Property BackGradientStyle() As GradientStyle = GradientStyle.Default
        Public Property BackGradientAlignment() As GradientAlignment = GradientAlignment.Default
        Public Property BorderColor() As Color = Color.Empty
        Public Property TextTrimming() As TextTrimming = TextTrimming.Default

        ''' <summary>An image shown beside the text (an Image, or an index the control does not read).</summary>
        Public Property Image() As Object
            Get
                Return moImage
            End Get
            Set(ByVal value As Object)
                moImage = value
                Changed()
            End Set
        End Property
        Private moImage As Object

        Public Property ImageHAlign() As HAlign
            Get
                Return meImageHAlign
            End Get
            Set(ByVal value As HAlign)
                meImageHAlign = value
                Changed()
            End Set
        End Property
        Private meImageHAlign As HAlign = HAlign.Default

        Private Sub Changed()
            If OnChange IsNot Nothing Then OnChange(Me)
        End Sub

        ''' <summary>Puts the colours and alignment that are set into a cell style.</summary>
        Friend Sub ApplyTo(ByVal style As DataGridViewCellStyle)
            If Not moBackColor.IsEmpty Then style.BackColor = moBackColor
            If Not moForeColor.IsEmpty Then style.ForeColor = moForeColor
            Select Case meTextHAlign
                Case HAlign.Left : style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case HAlign.Center : style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case HAlign.Right : style.Alignment = DataGridViewContentAlignment.MiddleRight
            End Select
        End Sub
    End Class

    ''' <summary>A drawn part of a control: what it stands for (SelectableItem), the objects it
    ''' belongs to (GetContext) and the part it lies in (Parent).</summary>
    Public Class UIElement
        Private ReadOnly marrContexts As Object()

        Public Sub New(ByVal parent As UIElement, ByVal selectableItem As Object, ByVal contexts As Object())
            Me.Parent = parent
            Me.SelectableItem = selectableItem
            marrContexts = If(contexts, New Object() {})
        End Sub

        Public ReadOnly Property Parent() As UIElement
        Public ReadOnly Property SelectableItem() As Object

        ''' <summary>The object of the type that the element (or the part it lies in) belongs to, or Nothing.</summary>
        Public Function GetContext(ByVal type As Type) As Object
            For Each oContext As Object In marrContexts
                If oContext IsNot Nothing AndAlso type.IsInstanceOfType(oContext) Then Return oContext
            Next
            Return Nothing
        End Function
    End Class

#Region "Value lists"
    Public Class ValueListItem
        Public Property DataValue() As Object
        Public Property DisplayText() As String

        Public Sub New(ByVal dataValue As Object, ByVal displayText As String)
            Me.DataValue = dataValue
            Me.DisplayText = displayText
        End Sub

        Public Overrides Function ToString() As String
            Return DisplayText
        End Function
    End Class

    Public Class ValueListItemsCollection
        Inherits System.Collections.ObjectModel.Collection(Of ValueListItem)

        Public Overloads Function Add(ByVal dataValue As Object, Optional ByVal displayText As String = Nothing) As ValueListItem
            Dim oItem As New ValueListItem(dataValue, If(displayText, If(dataValue Is Nothing, String.Empty, dataValue.ToString())))
            MyBase.Add(oItem)
            Return oItem
        End Function
    End Class

    ''' <summary>A list of values a cell may take, shown as a drop-down.</summary>
    Public Class ValueList
        Public ReadOnly Property Key() As String
        Public ReadOnly Property ValueListItems() As New ValueListItemsCollection
        Public Property SortStyle() As ValueListSortStyle = ValueListSortStyle.None

        Public Sub New(ByVal key As String)
            Me.Key = key
        End Sub

        ''' <summary>The items in the order SortStyle gives (by display text).</summary>
        Friend Function SortedItems() As List(Of ValueListItem)
            Dim arrItems As New List(Of ValueListItem)(ValueListItems)
            If SortStyle <> ValueListSortStyle.None Then
                arrItems.Sort(Function(a, b) String.Compare(a.DisplayText, b.DisplayText, StringComparison.CurrentCulture))
                If SortStyle = ValueListSortStyle.Descending Then arrItems.Reverse()
            End If
            Return arrItems
        End Function
    End Class

    Public Class ValueListsCollection
        Private ReadOnly moLists As New List(Of ValueList)

        Default Public ReadOnly Property Item(ByVal key As String) As ValueList
            Get
                Return moLists.Find(Function(l) String.Equals(l.Key, key, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As ValueList
            Get
                Return moLists(index)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return moLists.Count
            End Get
        End Property

        Public Function Add(ByVal key As String) As ValueList
            If Exists(key) Then Throw New ArgumentException("A value list with key '" & key & "' already exists.")
            Dim oList As New ValueList(key)
            moLists.Add(oList)
            Return oList
        End Function

        Public Function Exists(ByVal key As String) As Boolean
            Return Item(key) IsNot Nothing
        End Function

        Public Sub Remove(ByVal key As String)
            moLists.Remove(Item(key))
        End Sub

        Public Sub Clear()
            moLists.Clear()
        End Sub
    End Class
#End Region

End Namespace
