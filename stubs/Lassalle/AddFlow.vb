' Stand-in for Lassalle.Flow (the AddFlow diagram control), with the members the callers use: a
' plain control that keeps nodes and links as data, lays each node where its Left/Top/Width/Height
' put it, draws nodes (boxes with their text) and links (lines with an arrow, in the default link
' dash style) with System.Drawing, scrolls when the diagram is larger than the control, and tells
' which item is under the mouse (PointedItem) and which was clicked (SelectedItem) before the
' control's MouseMove and MouseDown events reach the callers. The editing switches (Can...) are
' kept: this stand-in never lets the user draw, move, size or edit items.

Imports System.Drawing.Drawing2D

Namespace Lassalle.Flow

#Region "Enums"
    Public Enum HandleSize
        None = 0
        Small = 1
        Medium = 2
        Large = 3
    End Enum

    Public Enum MouseAction
        None = 0
        Selection = 1
    End Enum

    Public Enum CursorSetting
        None = 0
        AllDirections = 1
    End Enum
#End Region

    ''' <summary>Whether and how the background grid is drawn.</summary>
    Public Class Grid
        Private ReadOnly moFlow As AddFlow
        Private mbDraw As Boolean = True

        Friend Sub New(ByVal flow As AddFlow)
            moFlow = flow
        End Sub

        Public Property Draw() As Boolean
            Get
                Return mbDraw
            End Get
            Set(ByVal value As Boolean)
                mbDraw = value
                moFlow.Invalidate()
            End Set
        End Property

        Public Property Size() As Size = New Size(16, 16)
        Public Property Color() As Color = Color.Gainsboro
    End Class

#Region "Items"
    ''' <summary>What nodes and links share: text, a Url the caller reads back, selection and pen.</summary>
    Public MustInherit Class Item
        Private msText As String = String.Empty
        Private mbSelected As Boolean
        Private miDrawWidth As Integer = 1
        Private moDrawColor As Color = Color.Black
        Friend Flow As AddFlow

        Public Property Url() As String = String.Empty
        Public Property Tag() As Object

        Public Property Text() As String
            Get
                Return msText
            End Get
            Set(ByVal value As String)
                msText = If(value, String.Empty)
                Redraw()
            End Set
        End Property

        Public Property DrawWidth() As Integer
            Get
                Return miDrawWidth
            End Get
            Set(ByVal value As Integer)
                miDrawWidth = Math.Max(1, value)
                Redraw()
            End Set
        End Property

        Public Property DrawColor() As Color
            Get
                Return moDrawColor
            End Get
            Set(ByVal value As Color)
                moDrawColor = value
                Redraw()
            End Set
        End Property

        ''' <summary>Selecting an item makes it the control's SelectedItem; unselecting the
        ''' selected item leaves the control with none.</summary>
        Public Property Selected() As Boolean
            Get
                Return mbSelected
            End Get
            Set(ByVal value As Boolean)
                mbSelected = value
                If Flow IsNot Nothing Then
                    If value Then
                        Flow.SelectedItem = Me
                    ElseIf Flow.SelectedItem Is Me Then
                        Flow.SelectedItem = Nothing
                    End If
                End If
                Redraw()
            End Set
        End Property

        Friend Sub SetSelected(ByVal value As Boolean)
            mbSelected = value
        End Sub

        Protected Sub Redraw()
            If Flow IsNot Nothing Then Flow.Invalidate()
        End Sub

        Friend MustOverride Function HitTest(ByVal point As PointF) As Boolean
        Friend MustOverride Sub Paint(ByVal g As Graphics, ByVal font As Font)
    End Class

    ''' <summary>A box placed at Left/Top with its Width/Height, its text centred inside.</summary>
    Public Class Node
        Inherits Item

        Private moRect As RectangleF = New RectangleF(0, 0, 100, 40)
        Private moFillColor As Color = Color.White
        Private moTextColor As Color = Color.Black

        Public Sub New()
        End Sub

        Public Sub New(ByVal left As Single, ByVal top As Single, ByVal width As Single, ByVal height As Single, ByVal text As String)
            moRect = New RectangleF(left, top, width, height)
            Me.Text = text
        End Sub

        Public Property Rect() As RectangleF
            Get
                Return moRect
            End Get
            Set(ByVal value As RectangleF)
                moRect = value
                If Flow IsNot Nothing Then Flow.LayoutChanged()
            End Set
        End Property

        Public Property Left() As Single
            Get
                Return moRect.Left
            End Get
            Set(ByVal value As Single)
                Rect = New RectangleF(value, moRect.Top, moRect.Width, moRect.Height)
            End Set
        End Property

        Public Property Top() As Single
            Get
                Return moRect.Top
            End Get
            Set(ByVal value As Single)
                Rect = New RectangleF(moRect.Left, value, moRect.Width, moRect.Height)
            End Set
        End Property

        Public Property Width() As Single
            Get
                Return moRect.Width
            End Get
            Set(ByVal value As Single)
                Rect = New RectangleF(moRect.Left, moRect.Top, value, moRect.Height)
            End Set
        End Property

        Public Property Height() As Single
            Get
                Return moRect.Height
            End Get
            Set(ByVal value As Single)
                Rect = New RectangleF(moRect.Left, moRect.Top, moRect.Width, value)
            End Set
        End Property

        Public Property FillColor() As Color
            Get
                Return moFillColor
            End Get
            Set(ByVal value As Color)
                moFillColor = value
                Redraw()
            End Set
        End Property

        Public Property TextColor() As Color
            Get
                Return moTextColor
            End Get
            Set(ByVal value As Color)
                moTextColor = value
                Redraw()
            End Set
        End Property

        Friend Overrides Function HitTest(ByVal point As PointF) As Boolean
            Return moRect.Contains(point)
        End Function

        Friend Overrides Sub Paint(ByVal g As Graphics, ByVal font As Font)
            Using oBrush As New SolidBrush(moFillColor)
                g.FillRectangle(oBrush, moRect)
            End Using
            Using oPen As New Pen(DrawColor, DrawWidth)
                g.DrawRectangle(oPen, moRect.X, moRect.Y, moRect.Width, moRect.Height)
            End Using
            Using oBrush As New SolidBrush(moTextColor), oFormat As New StringFormat()
                oFormat.Alignment = StringAlignment.Center
                oFormat.LineAlignment = StringAlignment.Center
                oFormat.Trimming = StringTrimming.EllipsisWord
                g.DrawString(Text, font, oBrush, RectangleF.Inflate(moRect, -2, -2), oFormat)
            End Using
        End Sub

        ''' <summary>Where the line from the centre towards a point leaves the box.</summary>
        Friend Function EdgePoint(ByVal toward As PointF) As PointF
            Dim oCentre As New PointF(moRect.X + moRect.Width / 2, moRect.Y + moRect.Height / 2)
            Dim dx As Single = toward.X - oCentre.X, dy As Single = toward.Y - oCentre.Y
            If dx = 0 AndAlso dy = 0 Then Return oCentre
            Dim sScale As Single = Math.Min(If(dx = 0, Single.MaxValue, (moRect.Width / 2) / Math.Abs(dx)),
                                            If(dy = 0, Single.MaxValue, (moRect.Height / 2) / Math.Abs(dy)))
            Return New PointF(oCentre.X + dx * sScale, oCentre.Y + dy * sScale)
        End Function

        Friend ReadOnly Property Centre() As PointF
            Get
                Return New PointF(moRect.X + moRect.Width / 2, moRect.Y + moRect.Height / 2)
            End Get
        End Property
    End Class

    ''' <summary>A line from one node (Org) to another (Dst), with an arrow at Dst.</summary>
    Public Class Link
        Inherits Item

        Private meDashStyle As DashStyle = DashStyle.Solid

        Public Sub New()
        End Sub

        Public Sub New(ByVal org As Node, ByVal dst As Node)
            Me.Org = org
            Me.Dst = dst
        End Sub

        Public Property Org() As Node
        Public Property Dst() As Node

        Public Property DashStyle() As DashStyle
            Get
                Return meDashStyle
            End Get
            Set(ByVal value As DashStyle)
                meDashStyle = value
                Redraw()
            End Set
        End Property

        Private Function Ends(ByRef ptFrom As PointF, ByRef ptTo As PointF) As Boolean
            If Org Is Nothing OrElse Dst Is Nothing Then Return False
            ptFrom = Org.EdgePoint(Dst.Centre)
            ptTo = Dst.EdgePoint(Org.Centre)
            Return True
        End Function

        Friend Overrides Function HitTest(ByVal point As PointF) As Boolean
            Dim ptFrom, ptTo As PointF
            If Not Ends(ptFrom, ptTo) Then Return False
            Using oPath As New GraphicsPath(), oPen As New Pen(Color.Black, DrawWidth + 4)
                oPath.AddLine(ptFrom, ptTo)
                Return oPath.IsOutlineVisible(point, oPen)
            End Using
        End Function

        Friend Overrides Sub Paint(ByVal g As Graphics, ByVal font As Font)
            Dim ptFrom, ptTo As PointF
            If Not Ends(ptFrom, ptTo) Then Return
            Using oPen As New Pen(DrawColor, DrawWidth)
                oPen.DashStyle = meDashStyle
                oPen.CustomEndCap = New AdjustableArrowCap(4, 5)
                g.DrawLine(oPen, ptFrom, ptTo)
            End Using
            If Text.Length > 0 Then
                Using oBrush As New SolidBrush(DrawColor)
                    g.DrawString(Text, font, oBrush, (ptFrom.X + ptTo.X) / 2, (ptFrom.Y + ptTo.Y) / 2)
                End Using
            End If
        End Sub
    End Class
#End Region

#Region "Collections"
    ''' <summary>The nodes of a diagram; removing a node removes its links.</summary>
    Public Class NodeCollection
        Implements IEnumerable

        Private ReadOnly moFlow As AddFlow
        Private ReadOnly moNodes As New List(Of Node)

        Friend Sub New(ByVal flow As AddFlow)
            moFlow = flow
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Node
            Get
                Return moNodes(index)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return moNodes.Count
            End Get
        End Property

        Public Function Add(ByVal node As Node) As Node
            node.Flow = moFlow
            moNodes.Add(node)
            moFlow.LayoutChanged()
            Return node
        End Function

        Public Sub Remove(ByVal node As Node)
            For Each oLink As Link In New List(Of Link)(moFlow.Links.AsList())
                If oLink.Org Is node OrElse oLink.Dst Is node Then moFlow.Links.Remove(oLink)
            Next
            moFlow.Forget(node)
            moNodes.Remove(node)
            moFlow.LayoutChanged()
        End Sub

        ''' <summary>Removes every node, and so every link.</summary>
        Public Sub Clear()
            moFlow.Links.Clear()
            For Each oNode As Node In moNodes
                moFlow.Forget(oNode)
            Next
            moNodes.Clear()
            moFlow.LayoutChanged()
        End Sub

        Friend Function AsList() As List(Of Node)
            Return moNodes
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New List(Of Node)(moNodes).GetEnumerator()
        End Function
    End Class

    Public Class LinkCollection
        Implements IEnumerable

        Private ReadOnly moFlow As AddFlow
        Private ReadOnly moLinks As New List(Of Link)

        Friend Sub New(ByVal flow As AddFlow)
            moFlow = flow
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Link
            Get
                Return moLinks(index)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return moLinks.Count
            End Get
        End Property

        Public Function Add(ByVal link As Link) As Link
            link.Flow = moFlow
            moLinks.Add(link)
            moFlow.Invalidate()
            Return link
        End Function

        Public Sub Remove(ByVal link As Link)
            moFlow.Forget(link)
            moLinks.Remove(link)
            moFlow.Invalidate()
        End Sub

        Public Sub Clear()
            For Each oLink As Link In moLinks
                moFlow.Forget(oLink)
            Next
            moLinks.Clear()
            moFlow.Invalidate()
        End Sub

        Friend Function AsList() As List(Of Link)
            Return moLinks
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New List(Of Link)(moLinks).GetEnumerator()
        End Function
    End Class
#End Region

    ''' <summary>The diagram control.</summary>
    Public Class AddFlow
        Inherits ScrollableControl

        Private moSelectedItem As Item
        Private moPointedItem As Item
        Private meSelectionHandleSize As HandleSize = HandleSize.Small

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
            AutoScroll = True
            Nodes = New NodeCollection(Me)
            Links = New LinkCollection(Me)
            Grid = New Grid(Me)
            DefLinkProp = New Link()
        End Sub

        Public ReadOnly Property Nodes() As NodeCollection
        Public ReadOnly Property Links() As LinkCollection
        Public ReadOnly Property Grid() As Grid
        ''' <summary>The pen and dash style that new links take.</summary>
        Public ReadOnly Property DefLinkProp() As Link

        Public Property MouseAction() As MouseAction = MouseAction.Selection
        ''' <summary>
        ''' Kept but never read: this stub never changes the mouse cursor, whatever this is set to,
        ''' while the library's control chooses the cursor shown over its items from this setting.
        ''' </summary>
        Public Property CursorSetting() As CursorSetting = CursorSetting.AllDirections
        Public Property CanMoveNode() As Boolean
        Public Property CanLabelEdit() As Boolean
        Public Property CanDrawNode() As Boolean
        Public Property CanDrawLink() As Boolean
        Public Property CanChangeOrg() As Boolean
        Public Property CanChangeDst() As Boolean
        Public Property CanSizeNode() As Boolean
        Public Property CanStretchLink() As Boolean

        Public Property SelectionHandleSize() As HandleSize
            Get
                Return meSelectionHandleSize
            End Get
            Set(ByVal value As HandleSize)
                meSelectionHandleSize = value
                Invalidate()
            End Set
        End Property

        ''' <summary>A new link with the default link pen and dash style.</summary>
        Friend Function NewLink() As Link
            Return New Link() With {.DashStyle = DefLinkProp.DashStyle, .DrawWidth = DefLinkProp.DrawWidth, .DrawColor = DefLinkProp.DrawColor}
        End Function

        ''' <summary>The item last clicked, or Nothing.</summary>
        Public Property SelectedItem() As Item
            Get
                Return moSelectedItem
            End Get
            Set(ByVal value As Item)
                If moSelectedItem Is value Then Return
                If moSelectedItem IsNot Nothing Then moSelectedItem.SetSelected(False)
                moSelectedItem = value
                If value IsNot Nothing Then value.SetSelected(True)
                Invalidate()
            End Set
        End Property

        ''' <summary>The item under the mouse, or Nothing.</summary>
        Public ReadOnly Property PointedItem() As Item
            Get
                Return moPointedItem
            End Get
        End Property

        ''' <summary>The topmost item at a point of the control (nodes over links).</summary>
        Public Function GetItemAt(ByVal point As Point) As Item
            Dim ptDiagram As New PointF(point.X - AutoScrollPosition.X, point.Y - AutoScrollPosition.Y)
            Dim arrNodes As List(Of Node) = Nodes.AsList()
            For iNode As Integer = arrNodes.Count - 1 To 0 Step -1
                If arrNodes(iNode).HitTest(ptDiagram) Then Return arrNodes(iNode)
            Next
            Dim arrLinks As List(Of Link) = Links.AsList()
            For iLink As Integer = arrLinks.Count - 1 To 0 Step -1
                If arrLinks(iLink).HitTest(ptDiagram) Then Return arrLinks(iLink)
            Next
            Return Nothing
        End Function

        Friend Sub Forget(ByVal item As Item)
            If moSelectedItem Is item Then moSelectedItem = Nothing
            If moPointedItem Is item Then moPointedItem = Nothing
            item.Flow = Nothing
        End Sub

        ''' <summary>The scroll area covers every node.</summary>
        Friend Sub LayoutChanged()
            Dim oBounds As RectangleF = RectangleF.Empty
            For Each oNode As Node In Nodes.AsList()
                oBounds = If(oBounds.IsEmpty, oNode.Rect, RectangleF.Union(oBounds, oNode.Rect))
            Next
            AutoScrollMinSize = New Size(CInt(Math.Ceiling(oBounds.Right)) + 4, CInt(Math.Ceiling(oBounds.Bottom)) + 4)
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            moPointedItem = GetItemAt(e.Location)
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            moPointedItem = Nothing
            MyBase.OnMouseLeave(e)
        End Sub

        ''' <summary>A click selects the item under the mouse (or none) before MouseDown is raised.</summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            If MouseAction = MouseAction.Selection Then SelectedItem = GetItemAt(e.Location)
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            If Grid.Draw AndAlso Grid.Size.Width > 1 AndAlso Grid.Size.Height > 1 Then
                Using oPen As New Pen(Grid.Color)
                    For x As Integer = AutoScrollPosition.X Mod Grid.Size.Width To Width Step Grid.Size.Width
                        g.DrawLine(oPen, x, 0, x, Height)
                    Next
                    For y As Integer = AutoScrollPosition.Y Mod Grid.Size.Height To Height Step Grid.Size.Height
                        g.DrawLine(oPen, 0, y, Width, y)
                    Next
                End Using
            End If
            g.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y)
            g.SmoothingMode = SmoothingMode.AntiAlias
            For Each oLink As Link In Links.AsList()
                oLink.Paint(g, Font)
            Next
            For Each oNode As Node In Nodes.AsList()
                oNode.Paint(g, Font)
            Next
            ' Handles on the corners of a selected node, as large as the setting asks.
            Dim oSelected As Node = TryCast(moSelectedItem, Node)
            If oSelected IsNot Nothing AndAlso meSelectionHandleSize <> HandleSize.None Then
                Dim iSize As Integer = 2 + 2 * CInt(meSelectionHandleSize)
                Dim r As RectangleF = oSelected.Rect
                For Each pt As PointF In New PointF() {r.Location, New PointF(r.Right, r.Top), New PointF(r.Left, r.Bottom), New PointF(r.Right, r.Bottom)}
                    g.FillRectangle(Brushes.Black, pt.X - iSize / 2.0F, pt.Y - iSize / 2.0F, iSize, iSize)
                Next
            End If
        End Sub
    End Class

End Namespace
