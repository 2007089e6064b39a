#Region "Imports"

Imports GaltaRio.Lib.DI_LibBAL
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices

#End Region

Partial Public Class frmTable1
    Inherits RTLForm

#Region " Windows Form Designer generated code "

#End Region

#Region "Private Variables"

#End Region


#Region "Public Methods"
    ''' <summary>
    ''' Indents the data rows of the given sheet by one less than the classification level, then
    ''' pulls each row whose first cell matches a classification value, and the rows below it, back
    ''' to the left.
    ''' </summary>
    Private Sub IndentHierarchy(ByVal iSheetIndex As Integer)
        Dim iCntClassiLBLvl As Integer
        Dim xlDataWS As Object
        Dim avTemp(,) As Object
        Dim iCnt, iCntClassiVal, iCntLevel As Integer

        xlDataWS = mxlBook.Sheets(iSheetIndex)
        Try
            With xlDataWS
                'Indent the DataTable rows as per the classification level
                .Range(.Cells(3 + lstColumns.Items.Count + 1, 1), .Cells(.UsedRange.Rows.Count, .UsedRange.Columns.Count)).InsertIndent(miClassiLevel - 1)

                'Get the classification value from DataTable
                avTemp = .Range(.Cells(3 + lstColumns.Items.Count + 1, 1), .Cells(.UsedRange.Rows.Count, .UsedRange.Columns.Count)).Value

                ' Array row iCnt is sheet row 3 + column count + iCnt, and the last array row is
                ' never compared.
                For iCnt = 1 To avTemp.GetUpperBound(0) - 1 ' 1 is start of the row index, -1 is used to get actual values

                    'Traverse through the list's item and check for classification values in the data, If found then indent the value accordingly
                    For iCntClassiVal = 0 To lstClassiVal.Items.Count - 1
                        'Classficiation value in the DataTable
                        If Not IsNothing(avTemp(iCnt, 1)) Then
                            ' Only the first column is compared, ignoring case.
                            If avTemp(iCnt, 1).ToString.ToLower = lstClassiVal.Items(iCntClassiVal).Text.ToLower Then

                                'Look for the level indent required
                                ' Start from one upper level, because classification will be always at one upper level to the left.

                                iCntClassiLBLvl = miClassiLevel - 1 ' -1 Specifies one level above
                                ' With miClassiLevel 3, every row starts at indent 2; a matching
                                ' row is outdented by 2 to 0, the next row by 1 to 1, and then the
                                ' level reaches zero.
                                For iCntLevel = 0 To miClassiLevel
                                    'Exit if level comes down to zero
                                    If iCntClassiLBLvl = 0 Then
                                        Exit For
                                    End If
                                    'Outdent the row by the current level
                                    .Range(.Cells(3 + lstColumns.Items.Count + iCnt + iCntLevel, 1), .Cells(3 + lstColumns.Items.Count + iCnt + iCntLevel, 1)).InsertIndent(-iCntClassiLBLvl)
                                    iCntClassiLBLvl = iCntClassiLBLvl - 1
                                Next

                            End If
                        End If
                    Next

                Next ' Loop for row
            End With

        Catch ex As Exception
            ' Errors from the sheet lookup above the Try are not caught here.
            ShowErrorMessage(ex)
        End Try

    End Sub

#End Region

End Class
