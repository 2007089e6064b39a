Namespace Global.DI5_NavigationBar

    ''' <summary>
    ''' Wizard navigation bar: a combo of the wizard's steps with a Goto button, then Cancel, Back,
    ''' Next and Finish, at the end. diprop_SetForms takes the steps as a two-column
    ''' array (column 0 the step's key, such as a form name or step number; column 1 its caption).
    ''' diprop_SelectedItem selects a step by its key. Every change of the selected step, by the user
    ''' or by code, raises DINav_FormSelection_Changed with the step's key; Goto raises it again for
    ''' the step shown. The buttons raise DINav_Cancel_Clicked, DINav_Previous_Clicked,
    ''' DINav_Next_Clicked and DINav_Finish_Clicked; a disabled button raises nothing.
    ''' </summary>
    Public Class DI5_NavigationBar
        Inherits UserControl

        ''' <summary>The bar's buttons.</summary>
        Public Enum ButtonType
            Cancel = 1
            Back = 2
            [Next] = 3
            [GoTo] = 4
            Finish = 5
        End Enum

        Public Event DINav_Cancel_Clicked()
        Public Event DINav_Previous_Clicked()
        Public Event DINav_Next_Clicked()
        Public Event DINav_Finish_Clicked()
        Public Event DINav_FormSelection_Changed(ByVal sFormName As String)

        Friend WithEvents cmbForms As ComboBox
        Friend WithEvents btnGoto As Button
        Friend WithEvents btnCancel As Button
        Friend WithEvents btnBack As Button
        Friend WithEvents btnNext As Button
        Friend WithEvents btnFinish As Button
        Private moToolTip As New ToolTip

        Private masKeys() As String = New String() {}
        Private miButtonWidthMin As Integer = 64
        Private mbRTL As Boolean
        Private mbShowToolTip As Boolean = True
        Private mbLoading As Boolean

        Public Sub New()
            cmbForms = New ComboBox
            cmbForms.Name = "cmbForms"
            cmbForms.DropDownStyle = ComboBoxStyle.DropDownList
            btnGoto = NewButton("btnGoto", "Goto")
            btnCancel = NewButton("btnCancel", "Cancel")
            btnBack = NewButton("btnBack", "Back")
            btnNext = NewButton("btnNext", "Next")
            btnFinish = NewButton("btnFinish", "Finish")
            Me.Controls.AddRange(New Control() {cmbForms, btnGoto, btnCancel, btnBack, btnNext, btnFinish})
            Me.BackColor = Color.White
            Me.Size = New Size(600, 48)
        End Sub

        Private Function NewButton(ByVal sName As String, ByVal sText As String) As Button
            Dim btn As New Button
            btn.Name = sName
            btn.Text = sText
            btn.FlatStyle = FlatStyle.Standard
            btn.BackColor = SystemColors.Control
            btn.UseVisualStyleBackColor = True
            Return btn
        End Function

#Region "Properties"
        Public Property diprop_CancelText() As String
            Get
                Return btnCancel.Text
            End Get
            Set(ByVal value As String)
                btnCancel.Text = value : ArrangeButtons()
            End Set
        End Property

        Public Property diprop_BackText() As String
            Get
                Return btnBack.Text
            End Get
            Set(ByVal value As String)
                btnBack.Text = value : ArrangeButtons()
            End Set
        End Property

        Public Property diprop_NextText() As String
            Get
                Return btnNext.Text
            End Get
            Set(ByVal value As String)
                btnNext.Text = value : ArrangeButtons()
            End Set
        End Property

        Public Property diprop_FinishText() As String
            Get
                Return btnFinish.Text
            End Get
            Set(ByVal value As String)
                btnFinish.Text = value : ArrangeButtons()
            End Set
        End Property

        Public Property diprop_GotoText() As String
            Get
                Return btnGoto.Text
            End Get
            Set(ByVal value As String)
                btnGoto.Text = value : ArrangeButtons()
            End Set
        End Property

        ''' <summary>Buttons are as wide as their captions, but never narrower than this.</summary>
        Public Property diprop_ButtonWidthMin() As Integer
            Get
                Return miButtonWidthMin
            End Get
            Set(ByVal value As Integer)
                miButtonWidthMin = value : ArrangeButtons()
            End Set
        End Property

        ''' <summary>Lays the bar out right to left: the buttons at the left, the step combo at the right.</summary>
        Public Property diprop_RTL() As Boolean
            Get
                Return mbRTL
            End Get
            Set(ByVal value As Boolean)
                mbRTL = value
                Me.RightToLeft = CType(IIf(value, RightToLeft.Yes, RightToLeft.No), RightToLeft)
                ArrangeButtons()
            End Set
        End Property

        ''' <summary>Shows each button's caption as its tool tip.</summary>
        Public Property diprop_ShowtoolTip() As Boolean
            Get
                Return mbShowToolTip
            End Get
            Set(ByVal value As Boolean)
                mbShowToolTip = value : ArrangeButtons()
            End Set
        End Property

        ''' <summary>
        ''' The wizard's steps: a two-column array, column 0 the key and column 1 the caption shown in
        ''' the combo. Nothing clears the list. Loading the list selects no step and raises nothing.
        ''' </summary>
        Public Property diprop_SetForms() As Array
            Get
                If masKeys.Length = 0 Then Return Nothing
                Dim asForms(masKeys.Length - 1, 1) As String
                For i As Integer = 0 To masKeys.Length - 1
                    asForms(i, 0) = masKeys(i)
                    asForms(i, 1) = CStr(cmbForms.Items(i))
                Next
                Return asForms
            End Get
            Set(ByVal value As Array)
                mbLoading = True
                Try
                    cmbForms.Items.Clear()
                    If value Is Nothing OrElse value.Rank <> 2 Then
                        masKeys = New String() {}
                    Else
                        Dim iFirst As Integer = value.GetLowerBound(0)
                        Dim iCol As Integer = value.GetLowerBound(1)
                        ReDim masKeys(value.GetLength(0) - 1)
                        For i As Integer = 0 To masKeys.Length - 1
                            masKeys(i) = CStr(IIf(value.GetValue(iFirst + i, iCol) Is Nothing, "", value.GetValue(iFirst + i, iCol)))
                            Dim oCaption As Object = Nothing
                            If value.GetLength(1) > 1 Then oCaption = value.GetValue(iFirst + i, iCol + 1)
                            If oCaption Is Nothing Then oCaption = masKeys(i)
                            cmbForms.Items.Add(CStr(oCaption))
                        Next
                    End If
                Finally
                    mbLoading = False
                End Try
            End Set
        End Property

        ''' <summary>
        ''' The key of the step shown in the combo ("" for none). Setting a key selects that step
        ''' (keys compare without regard to case) and, when the step changes, raises
        ''' DINav_FormSelection_Changed; a key not in the list changes nothing.
        ''' </summary>
        Public Property diprop_SelectedItem() As String
            Get
                If cmbForms.SelectedIndex < 0 OrElse cmbForms.SelectedIndex >= masKeys.Length Then Return ""
                Return masKeys(cmbForms.SelectedIndex)
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then Exit Property
                For i As Integer = 0 To masKeys.Length - 1
                    If String.Compare(masKeys(i), value, True) = 0 Then
                        cmbForms.SelectedIndex = i
                        Exit Property
                    End If
                Next
            End Set
        End Property

        ''' <summary>Whether a button is enabled. The value can also be given as the button's number.</summary>
        Public Property diprop_EnableButton(ByVal eButton As ButtonType) As Boolean
            Get
                Dim btn As Button = ButtonOf(eButton)
                Return btn IsNot Nothing AndAlso btn.Enabled
            End Get
            Set(ByVal value As Boolean)
                Dim btn As Button = ButtonOf(eButton)
                If btn IsNot Nothing Then btn.Enabled = value
            End Set
        End Property
#End Region

        Private Function ButtonOf(ByVal eButton As ButtonType) As Button
            Select Case eButton
                Case ButtonType.Cancel : Return btnCancel
                Case ButtonType.Back : Return btnBack
                Case ButtonType.Next : Return btnNext
                Case ButtonType.GoTo : Return btnGoto
                Case ButtonType.Finish : Return btnFinish
            End Select
            Return Nothing
        End Function

#Region "Layout"
        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            ArrangeButtons()
        End Sub

        ''' <summary>
        ''' Sizes the buttons to their captions and places them at the end: step combo, Goto, Cancel,
        ''' Back, Next and Finish (mirrored with diprop_RTL).
        ''' </summary>
        Private Sub ArrangeButtons()
            If btnFinish Is Nothing Then Exit Sub
            Const GAP As Integer = 6
            Dim iHeight As Integer = 25
            Dim iTop As Integer = Math.Max(0, (Me.ClientSize.Height - iHeight) \ 2)
            For Each btn As Button In New Button() {btnGoto, btnCancel, btnBack, btnNext, btnFinish}
                btn.Width = Math.Max(miButtonWidthMin, TextRenderer.MeasureText(btn.Text, btn.Font).Width + 16)
                btn.Height = iHeight
                btn.Top = iTop
                moToolTip.SetToolTip(btn, CStr(IIf(mbShowToolTip, btn.Text, "")))
            Next
            cmbForms.Width = Math.Max(120, Math.Min(260, Me.ClientSize.Width \ 3))
            cmbForms.Top = iTop + (iHeight - cmbForms.Height) \ 2

            ' Positions from the end edge, mirrored for right to left; the start is left to the
            ' wizards' own buttons (Save Report).
            Dim iEnd As Integer = Me.ClientSize.Width - GAP
            For Each ctl As Control In New Control() {btnFinish, btnNext, btnBack, btnCancel, btnGoto, cmbForms}
                iEnd -= ctl.Width
                Place(ctl, iEnd)
                iEnd -= GAP
            Next
        End Sub

        Private Sub Place(ByVal ctl As Control, ByVal iLeft As Integer)
            If mbRTL Then
                ctl.Left = Me.ClientSize.Width - iLeft - ctl.Width
            Else
                ctl.Left = iLeft
            End If
        End Sub
#End Region

#Region "Events"
        Private Sub cmbForms_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbForms.SelectedIndexChanged
            If mbLoading OrElse cmbForms.SelectedIndex < 0 Then Exit Sub
            RaiseEvent DINav_FormSelection_Changed(diprop_SelectedItem)
        End Sub

        Private Sub btnGoto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGoto.Click
            If cmbForms.SelectedIndex < 0 Then Exit Sub
            RaiseEvent DINav_FormSelection_Changed(diprop_SelectedItem)
        End Sub

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
            RaiseEvent DINav_Cancel_Clicked()
        End Sub

        Private Sub btnBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBack.Click
            RaiseEvent DINav_Previous_Clicked()
        End Sub

        Private Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext.Click
            RaiseEvent DINav_Next_Clicked()
        End Sub

        Private Sub btnFinish_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFinish.Click
            RaiseEvent DINav_Finish_Clicked()
        End Sub
#End Region

    End Class

End Namespace
