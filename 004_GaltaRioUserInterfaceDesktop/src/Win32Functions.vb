''' <summary>
''' Window placement and showing for the main window and its companion programs. The Windows
''' user32 calls can't be had here, so a window of this program behind the handle is moved,
''' sized and shown directly; a handle of another program's window is left alone (False).
''' </summary>
Public Class Win32Functions

    ''' <summary>Places the window with handle hWnd at (x, y) with size cx by cy.</summary>
    Public Shared Function SetWindowPos(ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal x As Integer, ByVal y As Integer, _
                                        ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Boolean
        Dim oCtrl As Control = Control.FromHandle(hWnd)
        If oCtrl Is Nothing Then Return False
        oCtrl.SetBounds(x, y, cx, cy)
        Return True
    End Function

    ''' <summary>nCmdShow 2 minimizes the window, 1 shows it normally, 0 hides it.</summary>
    Public Shared Function ShowWindow(ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Boolean
        Dim oForm As Form = TryCast(Control.FromHandle(hWnd), Form)
        If oForm Is Nothing Then Return False
        Select Case nCmdShow
            Case 0
                oForm.Hide()
            Case 2
                oForm.WindowState = FormWindowState.Minimized
            Case Else
                oForm.Show()
                oForm.WindowState = FormWindowState.Normal
        End Select
        Return True
    End Function

End Class
