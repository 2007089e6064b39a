''' <summary>
''' Asks the handler of DataGridGlobalTextBoxColumn.CheckCellGlobal how one cell is drawn and
''' edited: enabled or not, global colour, background and text colours (HTML colour strings),
''' font, right alignment and the footnote icon.
''' </summary>
Public Class DataGridEnableEventArgs
    Inherits EventArgs

    Private miColumn As Integer
    Private miRow As Integer
    Private mbEnableValue As Boolean

    Public ClrGlobal As Boolean
    Public ApplyBGClr As Boolean
    Public BackClr As String = ""
    Public ApplyForeClr As Boolean
    Public ForeClr As String = ""
    Public ApplyFont As Boolean
    Public TextFont As Font
    Public AlignRight As Boolean
    Public ShowFootnote As Boolean

    Public Sub New(ByVal iRow As Integer, ByVal iColumn As Integer, ByVal bEnableValue As Boolean)
        miRow = iRow
        miColumn = iColumn
        mbEnableValue = bEnableValue
    End Sub

    Public ReadOnly Property Column() As Integer
        Get
            Return miColumn
        End Get
    End Property

    Public ReadOnly Property Row() As Integer
        Get
            Return miRow
        End Get
    End Property

    Public Property EnableValue() As Boolean
        Get
            Return mbEnableValue
        End Get
        Set(ByVal value As Boolean)
            mbEnableValue = value
        End Set
    End Property

End Class
