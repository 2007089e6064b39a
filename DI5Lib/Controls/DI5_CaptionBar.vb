Namespace Global.DI5_CaptionBar

    ''' <summary>
    ''' Title bar of a wizard step: diprop_CaptionLeft in bold at the start, diprop_CaptionRight at
    ''' the end. With diprop_RTL the two change sides.
    ''' </summary>
    Public Class DI5_CaptionBar
        Inherits Control

        ''' <summary>
        ''' Both captions start as "" and their setters turn Nothing into "", so OnPaint never draws
        ''' a null string.
        ''' </summary>
        Private msCaptionLeft As String = ""
        Private msCaptionRight As String = ""
        Private mbRTL As Boolean

        Public Sub New()
            ' UserPaint with AllPaintingInWmPaint leaves all drawing to OnPaint, and double
            ' buffering avoids flicker. ResizeRedraw repaints the whole bar on each resize, which
            ' the gradient needs because it spans the full width.
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer _
                Or ControlStyles.ResizeRedraw, True)
            Me.Size = New Size(400, 28)
        End Sub

        Public Property diprop_CaptionLeft() As String
            Get
                Return msCaptionLeft
            End Get
            Set(ByVal value As String)
                msCaptionLeft = If(value, "") : Invalidate()
            End Set
        End Property

        Public Property diprop_CaptionRight() As String
            Get
                Return msCaptionRight
            End Get
            Set(ByVal value As String)
                msCaptionRight = If(value, "") : Invalidate()
            End Set
        End Property

        Public Property diprop_RTL() As Boolean
            Get
                Return mbRTL
            End Get
            Set(ByVal value As Boolean)
                mbRTL = value : Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim rc As Rectangle = ClientRectangle
            ' LinearGradientBrush cannot be built on a rectangle with zero width or height, so a
            ' collapsed bar draws nothing.
            If rc.Width <= 0 OrElse rc.Height <= 0 Then Exit Sub
            Using br As New Drawing2D.LinearGradientBrush(rc, BackColor, ControlPaint.Light(Color.LightSteelBlue), Drawing2D.LinearGradientMode.Horizontal)
                e.Graphics.FillRectangle(br, rc)
            End Using
            ' The text keeps 8 pixels clear of each side edge. The height is untouched, so
            ' VerticalCenter centres in the full bar.
            Dim rcText As Rectangle = Rectangle.Inflate(rc, -8, 0)
            Dim eBase As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis
            ' With RTL the bold caption is right-aligned in right-to-left reading order and the
            ' other caption is left-aligned. Both captions share rcText and are placed only by
            ' these flags.
            Dim eStart As TextFormatFlags = CType(IIf(mbRTL, TextFormatFlags.Right Or TextFormatFlags.RightToLeft, TextFormatFlags.Left), TextFormatFlags)
            Dim eEnd As TextFormatFlags = CType(IIf(mbRTL, TextFormatFlags.Left Or TextFormatFlags.RightToLeft, TextFormatFlags.Right), TextFormatFlags)
            ' The bold copy of Font is made for each paint and disposed at once. Font itself
            ' belongs to the control and is left alone.
            Using oBold As New Font(Font, FontStyle.Bold)
                TextRenderer.DrawText(e.Graphics, msCaptionLeft, oBold, rcText, ForeColor, eBase Or eStart)
            End Using
            TextRenderer.DrawText(e.Graphics, msCaptionRight, Font, rcText, ForeColor, eBase Or eEnd)
            Using pen As New Pen(Color.Silver)
                ' A one-pixel silver line is drawn on the bar's last pixel row.
                e.Graphics.DrawLine(pen, 0, rc.Height - 1, rc.Width, rc.Height - 1)
            End Using
        End Sub

    End Class

End Namespace
