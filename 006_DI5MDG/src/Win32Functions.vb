''' <summary>
''' Window placement for the main window (frmMain.ResetMDIForm). The user32 call can't be had
''' here, so the window behind the handle is moved and sized through its control.
''' </summary>
Public Class Win32Functions

    ''' <summary>
    ''' Places the window with handle hWnd at (x, y) with size cx by cy. A handle that is no window
    ''' of this program is left alone and gives False.
    ''' </summary>
    Public Shared Function SetWindowPos(ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal x As Integer, ByVal y As Integer, _
                                        ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Boolean
        Dim oCtrl As Control = Control.FromHandle(hWnd)
        If oCtrl Is Nothing Then Return False
        oCtrl.SetBounds(x, y, cx, cy)
        Return True
    End Function

End Class
