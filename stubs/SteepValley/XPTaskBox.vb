' Stand-in for SteepValley.Windows.Forms.ThemedControls (the XPTaskBox collapsible panels), with
' the members the callers use: a panel with a 40-pixel header that draws its icon and header text
' over a left-to-right colour blend, and a chevron; a click on the header collapses or expands the
' panel (IsExpanded), hiding or showing what it holds and raising Collapsed or Expanded. A panel
' not docked to fill its parent also shrinks to its header when collapsed.

Imports System.Drawing.Drawing2D

Namespace SteepValley.Windows.Forms.ThemedControls

    ''' <summary>The colours, fonts and chevron images of a task box.</summary>
    Public Class ThemeFormat
        Friend Owner As Control

        Public Property BodyColor() As Color = Color.FromArgb(214, 223, 247)
        Public Property BodyFont() As Font = New Font("Tahoma", 8.0!)
        Public Property BodyTextColor() As Color = Color.FromArgb(33, 93, 198)
        Public Property BorderColor() As Color = Color.White
        Public Property ChevronDown() As Bitmap
        Public Property ChevronDownHighlight() As Bitmap
        Public Property ChevronUp() As Bitmap
        Public Property ChevronUpHighlight() As Bitmap
        Public Property HeaderFont() As Font = New Font("Tahoma", 8.0!, FontStyle.Bold)
        Public Property HeaderTextColor() As Color = Color.FromArgb(33, 93, 198)
        Public Property HeaderTextHighlightColor() As Color = Color.FromArgb(66, 142, 255)
        Public Property LeftHeaderColor() As Color = Color.White
        Public Property RightHeaderColor() As Color = Color.FromArgb(199, 211, 247)
    End Class

    ''' <summary>A collapsible panel under a header.</summary>
    Public Class XPTaskBox
        Inherits Panel

        Friend Const HEADER_HEIGHT As Integer = 40

        Private msHeaderText As String = String.Empty
        Private moIcon As Icon
        Private mbExpanded As Boolean = True
        Private mbHot As Boolean
        Private miExpandedHeight As Integer

        Public Event Collapsed As EventHandler
        Public Event Expanded As EventHandler

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            ThemeFormat = New ThemeFormat() With {.Owner = Me}
            Padding = New Padding(4, HEADER_HEIGHT + 4, 4, 4)
        End Sub

        Public ReadOnly Property ThemeFormat() As ThemeFormat

        Public Property HeaderText() As String
            Get
                Return msHeaderText
            End Get
            Set(ByVal value As String)
                msHeaderText = If(value, String.Empty)
                Invalidate()
            End Set
        End Property

        Public Property Icon() As Icon
            Get
                Return moIcon
            End Get
            Set(ByVal value As Icon)
                moIcon = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Collapsing hides the panel's controls and raises Collapsed; expanding shows
        ''' them again and raises Expanded.</summary>
        Public Property IsExpanded() As Boolean
            Get
                Return mbExpanded
            End Get
            Set(ByVal value As Boolean)
                If value = mbExpanded Then Return
                mbExpanded = value
                For Each oControl As Control In Controls
                    oControl.Visible = value
                Next
                If Dock <> DockStyle.Fill Then
                    If value Then
                        If miExpandedHeight > HEADER_HEIGHT Then Height = miExpandedHeight
                    Else
                        miExpandedHeight = Height
                        Height = HEADER_HEIGHT
                    End If
                End If
                Invalidate()
                If value Then
                    RaiseEvent Expanded(Me, EventArgs.Empty)
                Else
                    RaiseEvent Collapsed(Me, EventArgs.Empty)
                End If
            End Set
        End Property

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If Not mbExpanded Then e.Control.Visible = False
        End Sub

        Private Function HeaderRect() As Rectangle
            Return New Rectangle(0, 0, Math.Max(1, ClientSize.Width), HEADER_HEIGHT)
        End Function

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim bHot As Boolean = HeaderRect().Contains(e.Location)
            If bHot <> mbHot Then
                mbHot = bHot
                Invalidate(HeaderRect())
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            If mbHot Then
                mbHot = False
                Invalidate(HeaderRect())
            End If
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            If e.Button = MouseButtons.Left AndAlso HeaderRect().Contains(e.Location) Then IsExpanded = Not IsExpanded
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim oFormat As ThemeFormat = ThemeFormat
            ' The body under the header, then the header's blend.
            If mbExpanded AndAlso ClientSize.Height > HEADER_HEIGHT AndAlso BackgroundImage Is Nothing Then
                Using oBrush As New SolidBrush(oFormat.BodyColor)
                    g.FillRectangle(oBrush, 0, HEADER_HEIGHT, ClientSize.Width, ClientSize.Height - HEADER_HEIGHT)
                End Using
                Using oPen As New Pen(oFormat.BorderColor)
                    g.DrawRectangle(oPen, 0, HEADER_HEIGHT, ClientSize.Width - 1, ClientSize.Height - HEADER_HEIGHT - 1)
                End Using
            End If
            Dim rHeader As Rectangle = HeaderRect()
            Dim rBar As New Rectangle(0, rHeader.Height - 25, rHeader.Width, 25)
            Using oBrush As New LinearGradientBrush(rBar, oFormat.LeftHeaderColor, oFormat.RightHeaderColor, LinearGradientMode.Horizontal)
                g.FillRectangle(oBrush, rBar)
            End Using
            Dim iText As Integer = 6
            If moIcon IsNot Nothing Then
                g.DrawIcon(moIcon, New Rectangle(4, rHeader.Height - moIcon.Height - 2, moIcon.Width, moIcon.Height))
                iText = moIcon.Width + 8
            End If
            Dim oChevron As Bitmap
            If mbExpanded Then
                oChevron = If(mbHot, oFormat.ChevronUpHighlight, oFormat.ChevronUp)
            Else
                oChevron = If(mbHot, oFormat.ChevronDownHighlight, oFormat.ChevronDown)
            End If
            Dim iChevronLeft As Integer = rBar.Right - 22
            If oChevron IsNot Nothing Then
                g.DrawImage(oChevron, rBar.Right - oChevron.Width - 3, rBar.Top + (rBar.Height - oChevron.Height) \ 2)
                iChevronLeft = rBar.Right - oChevron.Width - 3
            Else
                ' A drawn chevron where the theme gives no image.
                Dim x As Integer = rBar.Right - 14, y As Integer = rBar.Top + rBar.Height \ 2
                Dim iDir As Integer = If(mbExpanded, -1, 1)
                Using oPen As New Pen(If(mbHot, oFormat.HeaderTextHighlightColor, oFormat.HeaderTextColor), 2)
                    g.DrawLines(oPen, New Point() {New Point(x - 4, y - 2 * iDir), New Point(x, y + 2 * iDir), New Point(x + 4, y - 2 * iDir)})
                End Using
            End If
            Dim rText As New Rectangle(iText, rBar.Top, Math.Max(1, iChevronLeft - iText), rBar.Height)
            TextRenderer.DrawText(g, msHeaderText, oFormat.HeaderFont, rText, If(mbHot, oFormat.HeaderTextHighlightColor, oFormat.HeaderTextColor),
                                  TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine)
        End Sub
    End Class

    ''' <summary>The task box kind the forms place (a task box with a special-group header).</summary>
    Public Class XPTaskBoxSpecial
        Inherits XPTaskBox
    End Class

End Namespace
