Imports System.Runtime.InteropServices
Imports System.ComponentModel

''' <summary>
''' Form that can be laid out right-to-left by setting Win32 extended window styles when its handle
''' is created.
''' </summary>
Public Class RTLForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Win32 values: the mirrored-layout style, the style that keeps mirroring from passing to
    ''' child windows, and the extended-style index for Get/SetWindowLong.
    ''' </summary>
    Private Const WS_EX_LAYOUTRTL As Integer = &H400000, _
        WS_EX_NOINHERITLAYOUT As Integer = &H100000, _
        GWL_EXSTYLE As Integer = -20

    <DefaultValue(False), _
    Description("Indicates whether the form should be mirrored or not."), _
    Category("Appearance"), Localizable(True)> _
    Public Property Mirrored() As Boolean
        Get
            ' Any value other than No reads as mirrored, including -1 stored for True.
            Return _RTL <> System.Windows.Forms.RightToLeft.No
        End Get
        Set(ByVal value As Boolean)
            Try
                ' True becomes -1 and False becomes 0, which is RightToLeft.No.
                _RTL = CType(value, Integer)  'True=-1  False=0
                Me.OnRightToLeftChanged(EventArgs.Empty)
            Catch ex As Exception
            End Try
        End Set
    End Property

    <DllImport("User32.dll", EntryPoint:="GetWindowLongA", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Public Shared Function GetWindowLong(ByVal hWnd As IntPtr, ByVal index As Integer) As Integer
    End Function

    <DllImport("User32.dll", EntryPoint:="SetWindowLongA", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Public Shared Function SetWindowLong(ByVal hWnd As IntPtr, ByVal index As Integer, ByVal ExStyle As Integer) As Integer
    End Function

    Private _RTL As System.Windows.Forms.RightToLeft

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As New System.Windows.Forms.CreateParams
            cp = MyBase.CreateParams
            If Me.Mirrored Then
                ' For an MDI child, the parent window is mirrored directly. This happens in design
                ' mode too.
                If (Me.IsMdiChild And Not cp.Parent.Equals(IntPtr.Zero)) Then
                    SetWindowLong(cp.Parent, GWL_EXSTYLE, GetWindowLong(cp.Parent, GWL_EXSTYLE) Or WS_EX_LAYOUTRTL Or WS_EX_NOINHERITLAYOUT)
                End If
                If Not Me.DesignMode Then
                    cp.ExStyle = cp.ExStyle Or WS_EX_LAYOUTRTL Or WS_EX_NOINHERITLAYOUT
                End If
            End If
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' Mono: a form without a control box and still without a caption text is sized without a
    ''' title bar; when the designer then sets Text, Mono keeps that window size, so the title bar
    ''' takes its height from the client area and cuts off the buttons at the bottom. Keep the
    ''' client size the designer set, as .NET does.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        Dim oClientSize As System.Drawing.Size = Me.ClientSize
        MyBase.OnTextChanged(e)
        If Not Me.IsHandleCreated Then Me.ClientSize = oClientSize
    End Sub

    Protected Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)

        MyBase.OnControlAdded(e)

    End Sub

End Class
