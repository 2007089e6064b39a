Namespace Global.DI5_LabelPanel

    ''' <summary>
    ''' Header label drawn on a light gradient with a border, used above lists ("Available (12)").
    ''' dimet_SetText sets the text, its font and direction, and widens the panel to fit the text,
    ''' never narrower than the given width.
    ''' </summary>
    Public Class DI5_LabelPanel
        Inherits Control

        ''' <summary>
        ''' Set only by dimet_SetText and read only by OnPaint to choose right-aligned,
        ''' right-to-left text. It works apart from the control's own RightToLeft property, so
        ''' setting that property does not change how the text is drawn.
        ''' </summary>
        Private mbRTL As Boolean

        Public Sub New()
            ' OnPaint draws the whole surface into a buffer with no separate background erase,
            ' which avoids flicker. ResizeRedraw repaints the full gradient after every resize
            ' instead of only the newly exposed strip.
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer _
                Or ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
            ' This height is the floor for dimet_SetText, which can only make the panel taller.
            Me.Size = New Size(100, 19)
        End Sub

        Public Sub dimet_SetText(ByVal sText As String, ByVal sFontName As String, ByVal iFontSize As Integer, _
                ByVal iFontStyle As Integer, ByVal bRTL As Boolean, ByVal iWidth As Integer)
            ' If building the font throws, the error is dropped and the current font stays, so the
            ' text below is measured and drawn with that font.
            Try
                If sFontName IsNot Nothing AndAlso sFontName.Length > 0 AndAlso iFontSize > 0 Then
                    Me.Font = New Font(sFontName, iFontSize, CType(iFontStyle, FontStyle))
                End If
            Catch ex As Exception
            End Try
            mbRTL = bRTL
            Me.Text = sText
            Dim szText As Size = TextRenderer.MeasureText(sText, Me.Font)
            ' The 12 pixels cover the 4-pixel text inset on each side plus room for the border.
            ' For example, text 80 pixels wide with iWidth 100 gives width 100, and text 120
            ' pixels wide gives 132.
            Me.Width = Math.Max(iWidth, szText.Width + 12)
            ' The height only grows, so a later call with a smaller font leaves the panel as tall
            ' as before.
            Me.Height = Math.Max(Me.Height, szText.Height + 4)
            Invalidate()
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            ' Text set directly, without dimet_SetText, also repaints, but the panel is not
            ' widened to fit it.
            MyBase.OnTextChanged(e) : Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim rc As Rectangle = ClientRectangle
            ' A zero-sized rectangle makes LinearGradientBrush throw, so a collapsed panel paints
            ' nothing.
            If rc.Width <= 0 OrElse rc.Height <= 0 Then Exit Sub
            Using br As New Drawing2D.LinearGradientBrush(rc, Color.White, Color.Gainsboro, Drawing2D.LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(br, rc)
            End Using
            Dim eFlags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis
            If mbRTL Then
                eFlags = eFlags Or TextFormatFlags.Right Or TextFormatFlags.RightToLeft
            Else
                eFlags = eFlags Or TextFormatFlags.Left
            End If
            ' The text is inset 4 pixels on both sides. EndEllipsis shortens it with "..." when
            ' the panel has since been made narrower than the text.
            TextRenderer.DrawText(e.Graphics, Text, Font, Rectangle.Inflate(rc, -4, 0), ForeColor, eFlags)
            ' The border is drawn last so the gradient does not cover it.
            ControlPaint.DrawBorder(e.Graphics, rc, Color.Silver, ButtonBorderStyle.Solid)
        End Sub

    End Class

End Namespace
