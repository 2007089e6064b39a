Namespace Global.DI5_XPControls.Forms.Controls

    ''' <summary>Enumerations shared by the XP-style controls.</summary>
    Public Class DI5_XPControlsEnums
        ''' <summary>How the caption is drawn.</summary>
        Public Enum TextRendering
            ''' <summary>
            ''' XPSingleLine keeps the caption on one line and cuts it with an ellipsis. XPMultiLine
            ''' wraps it at word breaks.
            ''' </summary>
            XPSingleLine = 0
            XPMultiLine = 1
        End Enum
    End Class

    ''' <summary>
    ''' Button painted with a vertical gradient: BackColor1 to BackColor2 at rest, HoverColor1 to
    ''' HoverColor2 under the mouse and ClickColor1 to ClickColor2 while pressed. While it has the
    ''' focus it is drawn as selected (SelectedColor and SelectedHoverColor pairs). The border takes
    ''' BorderNormalColor (none when BorderNormal is off), BorderHoverColor when BorderHover is on, and BorderSelectedColor when
    ''' BorderSelected is on. Image is drawn at ImageAlign, the caption at TextAlign.
    ''' </summary>
    <System.ComponentModel.DefaultEvent("Click")> _
    Public Class DI5_HoverGradientButton
        Inherits Control

        ''' <summary>
        ''' Holds only the mouse state. Focus is read from Focused in OnPaint rather than stored
        ''' here.
        ''' </summary>
        Private Enum ButtonState
            Normal
            Hover
            Pressed
        End Enum

        ''' <summary>
        ''' Written by the mouse handlers and reset to Normal by OnEnabledChanged. OnPaint picks the
        ''' gradient pair, the hover text colour and the hover border from it.
        ''' </summary>
        Private meState As ButtonState = ButtonState.Normal
        Private moBackColor1 As Color = Color.White
        Private moBackColor2 As Color = Color.Gainsboro
        Private moHoverColor1 As Color = Color.White
        Private moHoverColor2 As Color = Color.LightSteelBlue
        Private moClickColor1 As Color = Color.LightSteelBlue
        Private moClickColor2 As Color = Color.White
        ''' <summary>
        ''' Transparent here means the focused look is off. OnPaint tests only SelectedColor1, so
        ''' SelectedColor2 and the SelectedHover pair take effect only once this one holds another
        ''' colour.
        ''' </summary>
        Private moSelectedColor1 As Color = Color.Transparent
        Private moSelectedColor2 As Color = Color.Transparent
        Private moSelectedHoverColor1 As Color = Color.Transparent
        Private moSelectedHoverColor2 As Color = Color.Transparent
        Private moBorderNormalColor As Color = Color.Gray
        Private moBorderHoverColor As Color = Color.SteelBlue
        Private moBorderSelectedColor As Color = Color.Navy
        ''' <summary>
        ''' Color.Empty means the caption keeps ForeColor under the mouse and while pressed.
        ''' </summary>
        Private moHoverForeColor As Color = Color.Empty
        Private mbBorderHover As Boolean = True
        Private mbBorderNormal As Boolean = True
        ''' <summary>
        ''' Off by default, so focus alone leaves the border to the hover and normal rules.
        ''' </summary>
        Private mbBorderSelected As Boolean = False
        Private moImage As Image
        Private meImageAlign As ContentAlignment = ContentAlignment.MiddleLeft
        Private meTextAlign As ContentAlignment = ContentAlignment.MiddleCenter
        Private meTextQuality As DI5_XPControlsEnums.TextRendering = DI5_XPControlsEnums.TextRendering.XPSingleLine

        Public Sub New()
            ' Selectable lets the button take focus, which the selected colours, BorderSelected
            ' and OnKeyUp depend on. ResizeRedraw repaints the whole gradient after each resize.
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer _
                Or ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor Or ControlStyles.Selectable, True)
            Me.Size = New Size(75, 23)
        End Sub

#Region "Properties"
        Public Property BackColor1() As Color
            Get
                Return moBackColor1
            End Get
            Set(ByVal value As Color)
                ' Every colour, flag, image and alignment setter below stores the value as given
                ' and calls Invalidate, so the next paint shows it.
                moBackColor1 = value : Invalidate()
            End Set
        End Property

        Public Property BackColor2() As Color
            Get
                Return moBackColor2
            End Get
            Set(ByVal value As Color)
                moBackColor2 = value : Invalidate()
            End Set
        End Property

        Public Property HoverColor1() As Color
            Get
                Return moHoverColor1
            End Get
            Set(ByVal value As Color)
                moHoverColor1 = value : Invalidate()
            End Set
        End Property

        Public Property HoverColor2() As Color
            Get
                Return moHoverColor2
            End Get
            Set(ByVal value As Color)
                moHoverColor2 = value : Invalidate()
            End Set
        End Property

        Public Property ClickColor1() As Color
            Get
                Return moClickColor1
            End Get
            Set(ByVal value As Color)
                moClickColor1 = value : Invalidate()
            End Set
        End Property

        Public Property ClickColor2() As Color
            Get
                Return moClickColor2
            End Get
            Set(ByVal value As Color)
                moClickColor2 = value : Invalidate()
            End Set
        End Property

        Public Property SelectedColor1() As Color
            Get
                Return moSelectedColor1
            End Get
            Set(ByVal value As Color)
                moSelectedColor1 = value : Invalidate()
            End Set
        End Property

        Public Property SelectedColor2() As Color
            Get
                Return moSelectedColor2
            End Get
            Set(ByVal value As Color)
                moSelectedColor2 = value : Invalidate()
            End Set
        End Property

        Public Property SelectedHoverColor1() As Color
            Get
                Return moSelectedHoverColor1
            End Get
            Set(ByVal value As Color)
                moSelectedHoverColor1 = value : Invalidate()
            End Set
        End Property

        Public Property SelectedHoverColor2() As Color
            Get
                Return moSelectedHoverColor2
            End Get
            Set(ByVal value As Color)
                moSelectedHoverColor2 = value : Invalidate()
            End Set
        End Property

        Public Property BorderNormalColor() As Color
            Get
                Return moBorderNormalColor
            End Get
            Set(ByVal value As Color)
                moBorderNormalColor = value : Invalidate()
            End Set
        End Property

        Public Property BorderHoverColor() As Color
            Get
                Return moBorderHoverColor
            End Get
            Set(ByVal value As Color)
                moBorderHoverColor = value : Invalidate()
            End Set
        End Property

        Public Property BorderSelectedColor() As Color
            Get
                Return moBorderSelectedColor
            End Get
            Set(ByVal value As Color)
                moBorderSelectedColor = value : Invalidate()
            End Set
        End Property

        Public Property HoverForeColor() As Color
            Get
                Return moHoverForeColor
            End Get
            Set(ByVal value As Color)
                moHoverForeColor = value : Invalidate()
            End Set
        End Property

        ''' <summary>Whether the border takes BorderHoverColor under the mouse.</summary>
        Public Property BorderHover() As Boolean
            Get
                Return mbBorderHover
            End Get
            Set(ByVal value As Boolean)
                mbBorderHover = value : Invalidate()
            End Set
        End Property

        ''' <summary>Whether the border is drawn in BorderNormalColor when neither hovered nor selected.</summary>
        Public Property BorderNormal() As Boolean
            Get
                Return mbBorderNormal
            End Get
            Set(ByVal value As Boolean)
                mbBorderNormal = value : Invalidate()
            End Set
        End Property

        ''' <summary>Whether the border takes BorderSelectedColor while the button has the focus.</summary>
        Public Property BorderSelected() As Boolean
            Get
                Return mbBorderSelected
            End Get
            Set(ByVal value As Boolean)
                mbBorderSelected = value : Invalidate()
            End Set
        End Property

        Public Property Image() As Image
            Get
                Return moImage
            End Get
            Set(ByVal value As Image)
                moImage = value : Invalidate()
            End Set
        End Property

        Public Property ImageAlign() As ContentAlignment
            Get
                Return meImageAlign
            End Get
            Set(ByVal value As ContentAlignment)
                meImageAlign = value : Invalidate()
            End Set
        End Property

        Public Property TextAlign() As ContentAlignment
            Get
                Return meTextAlign
            End Get
            Set(ByVal value As ContentAlignment)
                meTextAlign = value : Invalidate()
            End Set
        End Property

        Public Property TextQuality() As DI5_XPControlsEnums.TextRendering
            Get
                Return meTextQuality
            End Get
            Set(ByVal value As DI5_XPControlsEnums.TextRendering)
                meTextQuality = value : Invalidate()
            End Set
        End Property
#End Region

#Region "Mouse and keyboard"
        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            MyBase.OnMouseEnter(e)
            ' Hover is set whenever the mouse enters, and leaving always returns to Normal.
            meState = ButtonState.Hover : Invalidate()
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            meState = ButtonState.Normal : Invalidate()
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button = MouseButtons.Left Then
                ' Taking focus on a left press lets the selected colours and BorderSelected apply
                ' once the press ends. Other mouse buttons change nothing here.
                Focus()
                meState = ButtonState.Pressed : Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            ' While a button is held, the control keeps the mouse, so MouseUp can arrive outside.
            ' Releasing over the button returns to Hover, and releasing outside returns to Normal.
            If ClientRectangle.Contains(e.Location) Then meState = ButtonState.Hover Else meState = ButtonState.Normal
            Invalidate()
        End Sub

        Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
            MyBase.OnKeyUp(e)
            ' Space or Enter raises Click on key release, so holding the key gives a single click.
            ' This goes through OnClick, as PerformClick does.
            If e.KeyCode = Keys.Space OrElse e.KeyCode = Keys.Enter Then OnClick(EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            ' Repaints on focus change because the selected fill and the selected border both
            ' depend on Focused.
            MyBase.OnGotFocus(e) : Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e) : Invalidate()
        End Sub

        Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
            MyBase.OnEnabledChanged(e)
            ' A button whose Enabled changes falls back to Normal, so it does not keep a hover or
            ' pressed look.
            meState = ButtonState.Normal : Invalidate()
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            ' The caption is drawn in OnPaint, so a text change needs a repaint.
            MyBase.OnTextChanged(e) : Invalidate()
        End Sub

        ''' <summary>Raises Click, as a press of the button does.</summary>
        Public Sub PerformClick()
            ' A disabled button ignores PerformClick.
            If Enabled Then OnClick(EventArgs.Empty)
        End Sub
#End Region

#Region "Painting"
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim rc As Rectangle = ClientRectangle
            If rc.Width <= 0 OrElse rc.Height <= 0 Then Exit Sub

            ' The focused fill needs both focus and a SelectedColor1 other than Transparent.
            ' Color.Equals also compares whether a colour is named, so an ARGB value equal to
            ' Transparent's still turns it on.
            Dim bSelected As Boolean = Focused AndAlso Not moSelectedColor1.Equals(Color.Transparent)
            Dim c1, c2 As Color
            ' Pressed always takes the click pair, whatever the focus. Hover and Normal each
            ' switch to their selected pair when bSelected is true.
            Select Case meState
                Case ButtonState.Pressed
                    c1 = moClickColor1 : c2 = moClickColor2
                Case ButtonState.Hover
                    If bSelected Then
                        c1 = moSelectedHoverColor1 : c2 = moSelectedHoverColor2
                    Else
                        c1 = moHoverColor1 : c2 = moHoverColor2
                    End If
                Case Else
                    If bSelected Then
                        c1 = moSelectedColor1 : c2 = moSelectedColor2
                    Else
                        c1 = moBackColor1 : c2 = moBackColor2
                    End If
            End Select
            ' A disabled button lightens whichever pair was chosen, rather than using a separate
            ' colour set.
            If Not Enabled Then
                c1 = ControlPaint.Light(c1) : c2 = ControlPaint.Light(c2)
            End If
            ' Vertical mode runs from c1 at the top to c2 at the bottom.
            Using br As New Drawing2D.LinearGradientBrush(rc, c1, c2, Drawing2D.LinearGradientMode.Vertical)
                g.FillRectangle(br, rc)
            End Using

            ' The image and text stay 3 pixels inside the edge, clear of the one-pixel border.
            Dim rcContent As Rectangle = Rectangle.Inflate(rc, -3, -3)
            Dim rcText As Rectangle = rcContent
            If moImage IsNot Nothing Then
                ' For example, a 75×23 button with a 16×16 image at MiddleLeft has rcContent
                ' (3,3,69,17). The image lands at (3,3,16,16), since (17-16)\2 is 0.
                Dim rcImage As Rectangle = AlignRect(rcContent, moImage.Size, meImageAlign)
                If Enabled Then
                    g.DrawImage(moImage, rcImage)
                Else
                    ' The greyed image is drawn over c1, the already lightened top colour, at the
                    ' image's own size.
                    ControlPaint.DrawImageDisabled(g, moImage, rcImage.X, rcImage.Y, c1)
                End If
                ' The caption keeps clear of an image drawn at the left or right.
                Select Case meImageAlign
                    Case ContentAlignment.MiddleLeft, ContentAlignment.TopLeft, ContentAlignment.BottomLeft
                        ' For the 16×16 example, rcText starts at 19+2 = 21 with width 72-19-2 =
                        ' 51. Math.Max keeps the width from going negative when the image fills
                        ' the content area.
                        rcText = New Rectangle(rcImage.Right + 2, rcContent.Y, Math.Max(0, rcContent.Right - rcImage.Right - 2), rcContent.Height)
                    ' An image on the right leaves the text from the content's left edge to 2
                    ' pixels before the image. Centre-column images leave rcText as the whole
                    ' content area.
                    Case ContentAlignment.MiddleRight, ContentAlignment.TopRight, ContentAlignment.BottomRight
                        rcText = New Rectangle(rcContent.X, rcContent.Y, Math.Max(0, rcImage.Left - rcContent.X - 2), rcContent.Height)
                End Select
            End If

            If Text.Length > 0 Then
                Dim oFore As Color = ForeColor
                ' HoverForeColor applies in both the Hover and Pressed states when it is not
                ' Empty. A disabled button overrides both with GrayText.
                If meState <> ButtonState.Normal AndAlso Not moHoverForeColor.IsEmpty Then oFore = moHoverForeColor
                If Not Enabled Then oFore = SystemColors.GrayText
                ' EndEllipsis cuts text that does not fit, and the alignment comes from
                ' AlignFlags.
                Dim eFlags As TextFormatFlags = TextFormatFlags.EndEllipsis Or AlignFlags(meTextAlign)
                If meTextQuality = DI5_XPControlsEnums.TextRendering.XPSingleLine Then
                    eFlags = eFlags Or TextFormatFlags.SingleLine
                Else
                    eFlags = eFlags Or TextFormatFlags.WordBreak
                End If
                ' Reading order follows the control's RightToLeft, but the alignment flags are not
                ' mirrored.
                If RightToLeft = RightToLeft.Yes Then eFlags = eFlags Or TextFormatFlags.RightToLeft
                TextRenderer.DrawText(g, Text, Font, rcText, oFore, eFlags)
            End If

            ' Border priority is BorderSelected with focus, then BorderHover while hovered or
            ' pressed, then BorderNormalColor. BorderSelected needs focus alone, not the
            ' SelectedColor1 test that the fill uses.
            Dim oBorder As Color = moBorderNormalColor
            If mbBorderSelected AndAlso Focused Then
                oBorder = moBorderSelectedColor
            ElseIf mbBorderHover AndAlso meState <> ButtonState.Normal Then
                oBorder = moBorderHoverColor
            ElseIf Not mbBorderNormal Then
                ' With BorderNormal off and no other border rule met, OnPaint ends here without a
                ' border. Anything drawn after this point would be skipped in that case.
                Return
            End If
            Using pen As New Pen(oBorder)
                ' The pen draws on the pixel to the right of and below its coordinates, so width-1
                ' and height-1 keep the right and bottom edges inside the control.
                g.DrawRectangle(pen, 0, 0, rc.Width - 1, rc.Height - 1)
            End Using
        End Sub

        ''' <summary>
        ''' Places a box of size sz in rcOuter: at left and top by default, or centred or pushed to
        ''' the far edge by the alignment. A 16×16 box in (3,3,69,17) at BottomRight lands at x
        ''' 72-16 = 56 and y 20-16 = 4. A centred box larger than rcOuter starts before its edge.
        ''' </summary>
        Private Shared Function AlignRect(ByVal rcOuter As Rectangle, ByVal sz As Size, ByVal eAlign As ContentAlignment) As Rectangle
            Dim x As Integer = rcOuter.X, y As Integer = rcOuter.Y
            Select Case eAlign
                Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter
                    x = rcOuter.X + (rcOuter.Width - sz.Width) \ 2
                Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                    x = rcOuter.Right - sz.Width
            End Select
            Select Case eAlign
                Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight
                    y = rcOuter.Y + (rcOuter.Height - sz.Height) \ 2
                Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                    y = rcOuter.Bottom - sz.Height
            End Select
            Return New Rectangle(x, y, sz.Width, sz.Height)
        End Function

        ''' <summary>
        ''' Maps a ContentAlignment to one horizontal and one vertical TextRenderer flag, so
        ''' BottomRight gives Right Or Bottom. Any value not named falls to the centre flags, so
        ''' MiddleCenter gives HorizontalCenter Or VerticalCenter.
        ''' </summary>
        Private Shared Function AlignFlags(ByVal eAlign As ContentAlignment) As TextFormatFlags
            Dim eFlags As TextFormatFlags
            Select Case eAlign
                Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft
                    eFlags = TextFormatFlags.Left
                Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                    eFlags = TextFormatFlags.Right
                Case Else
                    eFlags = TextFormatFlags.HorizontalCenter
            End Select
            Select Case eAlign
                Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight
                    eFlags = eFlags Or TextFormatFlags.Top
                Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                    eFlags = eFlags Or TextFormatFlags.Bottom
                Case Else
                    eFlags = eFlags Or TextFormatFlags.VerticalCenter
            End Select
            Return eFlags
        End Function
#End Region

    End Class

End Namespace
