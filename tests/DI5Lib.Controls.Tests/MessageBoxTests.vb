
''' <summary>The message box returns the button pressed by its position.</summary>
Public Class MessageBoxTests

    ''' <summary>Shows the box and presses the named button (or closes the box) once it is open.</summary>
    Private Shared Function Press(ByVal eButtons As frmMessage.Msg_ButtonType, ByVal sButton As String, ByRef asCaptions() As String) As frmMessage.Msg_Buttons
        ' The timer callback fills this list, and it is read only after the modal call has
        ' returned.
        Dim oCaptions As New List(Of String)
        ' dimet_ShowMessageBox blocks in a modal loop. A WinForms Timer ticks on that same UI
        ' thread inside the loop, so polling every 50 ms can reach the box once it is open.
        Dim oTimer As New Timer With {.Interval = 50}
        AddHandler oTimer.Tick, Sub()
                                    For Each oForm As Form In Application.OpenForms
                                        ' Modal picks the box out of any other open form. Until
                                        ' the box is shown, no form matches, and the tick does
                                        ' nothing but wait for the next one.
                                        If oForm.Modal Then
                                            ' Stopping first keeps a later tick from pressing or
                                            ' closing a second time.
                                            oTimer.Stop()
                                            For Each oCtl As Control In oForm.Controls
                                                ' Buttons are read in Controls order. The expected
                                                ' Oui/Non for YesNo shows that their captions come
                                                ' from the caption arguments, not from the button
                                                ' type.
                                                If TypeOf oCtl Is Button Then oCaptions.Add(oCtl.Text)
                                            Next
                                            ' Nothing means close without pressing; the box then
                                            ' returns Msg_Buttons.None.
                                            If sButton Is Nothing Then
                                                oForm.Close()
                                            Else
                                                ' Buttons are looked up by control name (btn1, btn2,
                                                ' btn3), so a renamed button makes this cast fail
                                                ' inside the tick.
                                                CType(oForm.Controls(sButton), Button).PerformClick()
                                            End If
                                            ' One box is handled per tick.
                                            Exit For
                                        End If
                                    Next
                                End Sub
        ' The timer is started before the blocking call; otherwise its first tick would come only
        ' after the box had closed.
        oTimer.Start()
        Using oBox As New frmMessage
            oBox.Text = "Test"
            ' The nine captions are OK, Cancel, Apply, Done, Oui, Non, Retry, an empty one and Yes
            ' to all. YesNo shows the fifth and sixth, OK shows the first, and the third button of
            ' YesNoCancel shows the second.
            Dim eResult = oBox.dimet_ShowMessageBox("Message", frmMessage.Msg_IconType.Question, eButtons, "", 0, 0, True, _
                "OK", "Cancel", "Apply", "Done", "Oui", "Non", "Retry", "", "Yes to all", False)
            ' By now the tick has already stopped the timer; disposing it releases it before the
            ' box is disposed.
            oTimer.Dispose()
            asCaptions = oCaptions.ToArray
            Return eResult
        End Using
    End Function

    <Fact>
    Public Sub EachButtonReturnsItsPosition()
        Dim asCaptions() As String = Nothing
        ' asCaptions is overwritten on every call, so each caption assertion checks only the call
        ' just before it.
        Assert.Equal(frmMessage.Msg_Buttons.Button1, Press(frmMessage.Msg_ButtonType.YesNo, "btn1", asCaptions))
        Assert.Equal(New String() {"Oui", "Non"}, asCaptions)
        Assert.Equal(frmMessage.Msg_Buttons.Button2, Press(frmMessage.Msg_ButtonType.YesNo, "btn2", asCaptions))
        Assert.Equal(frmMessage.Msg_Buttons.Button1, Press(frmMessage.Msg_ButtonType.OKCancel, "btn1", asCaptions))
        Assert.Equal(frmMessage.Msg_Buttons.Button2, Press(frmMessage.Msg_ButtonType.OKCancel, "btn2", asCaptions))
        ' The third button returns Button3 whatever its meaning, so callers must map results by
        ' position.
        Assert.Equal(frmMessage.Msg_Buttons.Button3, Press(frmMessage.Msg_ButtonType.MsgYesNoCancel, "btn3", asCaptions))
        Assert.Equal(New String() {"Oui", "Non", "Cancel"}, asCaptions)
        Assert.Equal(frmMessage.Msg_Buttons.Button1, Press(frmMessage.Msg_ButtonType.OK, "btn1", asCaptions))
        Assert.Equal(New String() {"OK"}, asCaptions)
    End Sub

    <Fact>
    Public Sub ClosingTheBoxReturnsNone()
        Dim asCaptions() As String = Nothing
        Assert.Equal(frmMessage.Msg_Buttons.None, Press(frmMessage.Msg_ButtonType.YesNo, Nothing, asCaptions))
    End Sub

End Class
