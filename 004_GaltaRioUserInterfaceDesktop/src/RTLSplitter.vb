' A Splitter with a Mirrored switch that adds the Win32 right-to-left layout style to its window,
' so its layout starts from the right edge.
Imports System
Imports System.Windows.Forms
Imports System.ComponentModel

Public Class RTLSplitter
    Inherits Splitter

    Const WS_EX_LAYOUTRTL As Integer = &H400000

#Region "Localizable Property"

    Private _RTL As Boolean = False

    <Category("Appearance"), DefaultValue(False), Localizable(True), _
     Description("Change to the right-to-left layout.")> _
    Public Property Mirrored() As Boolean
        Get
            Mirrored = _RTL
        End Get
        Set(ByVal Value As Boolean)
            ' Only an actual change updates the flag and raises RightToLeftChanged.
            If _RTL <> Value Then
                _RTL = Value
                OnRightToLeftChanged(EventArgs.Empty)
            End If
        End Set
    End Property

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As New CreateParams
            cp = MyBase.CreateParams
            ' The style is applied in design mode too. It is read when the handle is created, so
            ' it takes effect from the next handle creation.
            If Me.Mirrored Then
                cp.ExStyle = cp.ExStyle Or WS_EX_LAYOUTRTL
            End If
            Return cp
        End Get
    End Property

#End Region

End Class
