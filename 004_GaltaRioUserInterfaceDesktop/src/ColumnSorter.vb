' Orders ListView items by the text of one subitem column, chosen in the constructor, by comparing
' that column's text in the two items; the descending order is made by swapping the two operands.
Imports System.Collections
Imports System.Windows.Forms

Public Class ColumnSorter
    Implements IComparer

    Private m_SortOrder As System.Windows.Forms.SortOrder
    Private m_CurrentColumn As Integer

    Public Sub New(ByVal p_SortOrder As SortOrder, ByVal p_Column As Integer)
        m_SortOrder = p_SortOrder
        m_CurrentColumn = p_Column
    End Sub


    Public Function Compare(ByVal p_Actual As Object, ByVal p_Desried As Object) As Integer Implements IComparer.Compare
        Dim RetVal As Integer
        Try
            ' Any order other than Ascending, None included, sorts descending.
            If m_SortOrder = SortOrder.Ascending Then
                If TypeOf p_Actual Is ListViewItem Then
                    ' String.Compare compares as culture-aware text, so numbers sort as text: "10"
                    ' comes before "9". Input that is not a ListViewItem, or a column index past
                    ' an item's subitems (the exception is caught), leaves RetVal at 0, so the two
                    ' items count as equal.
                    RetVal = String.Compare(CType(p_Actual, ListViewItem).SubItems(m_CurrentColumn).Text, CType(p_Desried, ListViewItem).SubItems(m_CurrentColumn).Text)
                End If
            Else
                If TypeOf p_Actual Is ListViewItem Then
                    RetVal = String.Compare(CType(p_Desried, ListViewItem).SubItems(m_CurrentColumn).Text, CType(p_Actual, ListViewItem).SubItems(m_CurrentColumn).Text)
                End If
            End If
        Catch exp As Exception

        End Try
        Return RetVal
    End Function
End Class
