Namespace Global.DI5_MessageBox

    ''' <summary>
    ''' The application's message box. dimet_ShowMessageBox shows the text with an icon and a set of
    ''' buttons captioned from the language file, and returns which button was pressed by its
    ''' position: the first button (OK or Yes) is Button1, the second (Cancel or No) Button2.
    ''' Closing the box without a button returns None.
    ''' </summary>
    ''' <remarks>
    ''' Callers import this class, so its members come into scope in their modules. It is therefore
    ''' not a Form itself (a Form's Left and Right would hide the string functions there); the dialog
    ''' is built when the box is shown.
    ''' </remarks>
    Public Class frmMessage
        Implements IDisposable

#Region "Enums"
        ''' <summary>The icon shown beside the text.</summary>
        Public Enum Msg_IconType
            Information = 0
            [Error] = 1
            Warning = 2
            Question = 3
        End Enum

        ''' <summary>The set of buttons shown.</summary>
        Public Enum Msg_ButtonType
            OK = 0
            OKCancel = 1
            YesNo = 2
            MsgYesNoCancel = 3
        End Enum

        ''' <summary>The button pressed, by position. OK and Yes are the first button, No the second.</summary>
        Public Enum Msg_Buttons
            None = 0
            Button1 = 1
            Button2 = 2
            Button3 = 3
        End Enum
#End Region

        Private msTitle As String = ""
        Private meStartPosition As FormStartPosition = FormStartPosition.CenterScreen
        Private moDialog As Form

        ''' <summary>Title of the message box.</summary>
        Public Property Text() As String
            Get
                Return msTitle
            End Get
            Set(ByVal value As String)
                msTitle = value
            End Set
        End Property

        Public Property StartPosition() As FormStartPosition
            Get
                Return meStartPosition
            End Get
            Set(ByVal value As FormStartPosition)
                meStartPosition = value
            End Set
        End Property

        ''' <summary>
        ''' Shows the message modally and returns the button pressed. Empty captions fall back to the
        ''' English words. bShowEmail adds a button captioned sEmail that opens a mail with the text.
        ''' </summary>
        Public Function dimet_ShowMessageBox(ByVal sMessage As String, ByVal eIconType As Msg_IconType, _
                ByVal eButtonType As Msg_ButtonType, ByVal sFontName As String, ByVal iFontSize As Integer, _
                ByVal iFontStyle As Integer, ByVal bLngBased As Boolean, ByVal sOK As String, _
                ByVal sCancel As String, ByVal sApply As String, ByVal sDone As String, ByVal sYes As String, _
                ByVal sNo As String, ByVal sRetry As String, ByVal sEmail As String, ByVal sYesToAll As String, _
                ByVal bShowEmail As Boolean) As Msg_Buttons

            Dim asCaptions() As String
            Select Case eButtonType
                Case Msg_ButtonType.OKCancel
                    asCaptions = New String() {Caption(sOK, "OK"), Caption(sCancel, "Cancel")}
                Case Msg_ButtonType.YesNo
                    asCaptions = New String() {Caption(sYes, "Yes"), Caption(sNo, "No")}
                Case Msg_ButtonType.MsgYesNoCancel
                    asCaptions = New String() {Caption(sYes, "Yes"), Caption(sNo, "No"), Caption(sCancel, "Cancel")}
                Case Else
                    asCaptions = New String() {Caption(sOK, "OK")}
            End Select

            Dim oFont As Font
            Try
                If sFontName Is Nothing OrElse sFontName.Length = 0 OrElse iFontSize <= 0 Then
                    oFont = New Font(SystemFonts.MessageBoxFont, SystemFonts.MessageBoxFont.Style)
                Else
                    oFont = New Font(sFontName, iFontSize, CType(iFontStyle, FontStyle))
                End If
            Catch ex As Exception
                oFont = New Font(SystemFonts.MessageBoxFont, SystemFonts.MessageBoxFont.Style)
            End Try

            Dim eResult As Msg_Buttons = Msg_Buttons.None
            moDialog = BuildDialog(sMessage, eIconType, asCaptions, oFont, bShowEmail, Caption(sEmail, "Email"))
            Try
                If moDialog.ShowDialog() = DialogResult.OK AndAlso moDialog.Tag IsNot Nothing Then
                    eResult = CType(moDialog.Tag, Msg_Buttons)
                End If
            Finally
                moDialog.Dispose()
                moDialog = Nothing
            End Try
            Return eResult
        End Function

        Private Shared Function Caption(ByVal sValue As String, ByVal sDefault As String) As String
            If sValue Is Nothing OrElse sValue.Trim.Length = 0 Then Return sDefault
            Return sValue
        End Function

        ''' <summary>Lays out icon, text and buttons; each button closes the dialog with its position in Tag.</summary>
        Private Function BuildDialog(ByVal sMessage As String, ByVal eIconType As Msg_IconType, ByVal asCaptions() As String, _
                ByVal oFont As Font, ByVal bShowEmail As Boolean, ByVal sEmail As String) As Form
            Dim oForm As New Form
            oForm.Text = msTitle
            oForm.StartPosition = meStartPosition
            oForm.FormBorderStyle = FormBorderStyle.FixedDialog
            oForm.MinimizeBox = False
            oForm.MaximizeBox = False
            oForm.ShowInTaskbar = False
            oForm.BackColor = Color.White
            oForm.Font = oFont

            Dim oIcon As Icon
            Select Case eIconType
                Case Msg_IconType.Error : oIcon = SystemIcons.Error
                Case Msg_IconType.Warning : oIcon = SystemIcons.Warning
                Case Msg_IconType.Question : oIcon = SystemIcons.Question
                Case Else : oIcon = SystemIcons.Information
            End Select
            Dim picIcon As New PictureBox
            picIcon.Name = "picIcon"
            picIcon.Image = oIcon.ToBitmap
            picIcon.SizeMode = PictureBoxSizeMode.AutoSize
            picIcon.Location = New Point(16, 16)
            oForm.Controls.Add(picIcon)

            Dim lblMessage As New Label
            lblMessage.Name = "lblMessage"
            lblMessage.Text = sMessage
            lblMessage.AutoSize = True
            lblMessage.MaximumSize = New Size(420, 0)
            lblMessage.Location = New Point(64, 20)
            oForm.Controls.Add(lblMessage)
            Dim szText As Size = lblMessage.GetPreferredSize(New Size(420, 0))

            Dim iTop As Integer = Math.Max(64, 20 + szText.Height + 16)
            Dim iButtonWidth As Integer = 80
            Dim iCount As Integer = asCaptions.Length + CInt(IIf(bShowEmail, 1, 0))
            Dim iWidth As Integer = Math.Max(64 + szText.Width + 24, iCount * (iButtonWidth + 8) + 24)

            Dim iLeft As Integer = iWidth - iCount * (iButtonWidth + 8) - 8
            For i As Integer = 0 To asCaptions.Length - 1
                Dim btn As New Button
                btn.Name = "btn" & (i + 1).ToString
                btn.Text = asCaptions(i)
                btn.Tag = CType(i + 1, Msg_Buttons)
                btn.Size = New Size(iButtonWidth, 26)
                btn.Location = New Point(iLeft, iTop)
                btn.FlatStyle = FlatStyle.System
                AddHandler btn.Click, AddressOf Button_Click
                oForm.Controls.Add(btn)
                If i = 0 Then oForm.AcceptButton = btn
                iLeft += iButtonWidth + 8
            Next
            If bShowEmail Then
                Dim btnEmail As New Button
                btnEmail.Name = "btnEmail"
                btnEmail.Text = sEmail
                btnEmail.Size = New Size(iButtonWidth, 26)
                btnEmail.Location = New Point(iLeft, iTop)
                btnEmail.Tag = sMessage
                AddHandler btnEmail.Click, AddressOf Email_Click
                oForm.Controls.Add(btnEmail)
            End If
            oForm.ClientSize = New Size(iWidth, iTop + 26 + 14)
            Return oForm
        End Function

        Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim btn As Button = CType(sender, Button)
            Dim oForm As Form = btn.FindForm
            oForm.Tag = btn.Tag
            oForm.DialogResult = DialogResult.OK
        End Sub

        ''' <summary>Opens the mail program with the message as the body, for reporting an application error.</summary>
        Private Sub Email_Click(ByVal sender As Object, ByVal e As EventArgs)
            Try
                UtilityComp.GaltaRio.StartShell(New Diagnostics.ProcessStartInfo("mailto:?subject=" & Uri.EscapeDataString(msTitle) & "&body=" & _
                    Uri.EscapeDataString(CStr(CType(sender, Button).Tag))))
            Catch ex As Exception
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If moDialog IsNot Nothing Then moDialog.Dispose()
            moDialog = Nothing
        End Sub

    End Class

End Namespace
