' A TabPage whose Mirrored switch gives its window right-to-left layout at run time.
' WS_EX_NOINHERITLAYOUT stops the page's child windows from inheriting the mirroring.
Imports System
Imports System.Windows.Forms
Imports System.ComponentModel

Public Class RTLTabPage
    Inherits TabPage

    Const WS_EX_LAYOUTRTL As Integer = &H400000
    Const WS_EX_NOINHERITLAYOUT As Integer = &H100000

#Region "Localizable Property"

    Private _RTL As Boolean = False

    <Category("Appearance"), DefaultValue(False), Localizable(True), _
     Description("Change to the right-to-left layout.")> _
    Public Property Mirrored() As Boolean
        Get
            Mirrored = _RTL
        End Get
        Set(ByVal Value As Boolean)
            ' A repeated value is ignored; a change raises RightToLeftChanged.
            If Not _RTL.Equals(Value) Then
                _RTL = Value
                OnRightToLeftChanged(EventArgs.Empty)
            End If
        End Set
    End Property

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As New CreateParams
            cp = MyBase.CreateParams
            ' Left out in design mode, so the designer shows the page unmirrored. The style is
            ' read when the handle is created.
            If Me.Mirrored AndAlso Not Me.DesignMode Then
                cp.ExStyle = cp.ExStyle Or WS_EX_LAYOUTRTL Or WS_EX_NOINHERITLAYOUT
            End If
            Return cp
        End Get
    End Property

#End Region

End Class
