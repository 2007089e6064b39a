' Merges runs of repeated heading labels across the heading rows of an Excel worksheet so that
' each label spans the columns it repeats over. SuppressHeadings walks each heading row left to
' right from row 4, tracking the current run of equal cell values, and centers and merges that
' block when the run ends. A DataTable of merged spans links the rows: the top row merges on its
' own, while a lower row merges only against spans already merged in the row above. The row and
' column bounds come from the item counts of lstColumns and lstRows.
#Region " Imports "

Imports System.Drawing

Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL.UtilityDB
Imports Infragistics.Win.UltraWinGrid

Imports Microsoft.Win32

#End Region

Partial Public Class frmTable1
    Inherits RTLForm

#Region "Excel Users Meta data"

    ''' <summary>
    ''' Column values are read through late binding on the sheet object, and the run state
    ''' (strLastValue, positions, iCount) is not reset between rows.
    ''' </summary>
    Private Sub SuppressHeadings(ByVal iSheetIndex As Integer)
        Dim xlSheet As Object = mxlBook.Sheets(iSheetIndex)

        Dim iPosStart1 As Integer
        Dim iPosStart2 As Integer
        Dim iPosEnd1 As Integer
        Dim iPosEnd2 As Integer
        Dim strLastValue As String = ""
        Dim strLastCellValue As String = ""
        Dim ip As Integer
        Dim iq As Integer
        Dim iCount As Integer
        Dim dtb As DataTable
        Dim dtr As DataRow

        ' Each row holds one merged block as top row, left column, bottom row, right column; later
        ' rows look up their parent spans here by Start1.
        dtb = New DataTable()

        dtb.Columns.Add("Start1")
        dtb.Columns.Add("Start2")
        dtb.Columns.Add("End1")
        dtb.Columns.Add("End2")

        Try
            With xlSheet
                ' Heading rows run from 4 down to 4 plus the number of lstColumns items,
                ' inclusive.
                For iq = 4 To lstColumns.Items.Count + 4
                    ' Columns start just past the lstRows count and go one beyond the used range,
                    ' so a run touching the last used column still meets a differing cell and gets
                    ' closed.
                    For ip = lstRows.Items.Count + 1 To .UsedRange.Columns.Count + 1
                        If (strLastValue = "") Then
                            ' Moves ip back by the cells compared in the previous run: for a run
                            ' started at column 5 with columns 5 and 6 equal and 7 different,
                            ' iCount is 2 when the loop reaches 8, so scanning resumes at column
                            ' 6.
                            If (ip - iCount > 0) Then
                                ip = ip - iCount
                            End If
                            iCount = 0
                            ' An empty or missing cell leaves strLastValue empty, so the next pass
                            ' starts a fresh run instead of comparing.
                            strLastValue = .Cells(iq, ip).value
                            iPosStart1 = iq
                            iPosStart2 = ip
                        Else
                            If (strLastValue <> CStr(.Cells(iq, ip).value)) Then
                                ' The end position is set only when a following cell matches, so a
                                ' label standing alone in one cell is never merged.
                                If (iPosStart1 > 0 AndAlso _
                                    iPosStart2 > 0 AndAlso _
                                    iPosEnd1 > 0 AndAlso _
                                    iPosEnd2 > 0) Then

                                    ' A lower row is considered only when the row directly above
                                    ' has at least one recorded span; otherwise the run is
                                    ' dropped.
                                    If (iPosStart1 = 4 OrElse dtb.Select("Start1 = " & (iPosStart1 - 1)).Length > 0) Then
                                        If (iPosStart1 <> 4) Then
                                            For Each dtr In dtb.Select("Start1 = " & (iPosStart1 - 1))
                                                ' When the run fits inside a parent span the whole
                                                ' run is merged; when the parent span fits inside
                                                ' the run only the parent's columns are merged,
                                                ' keeping the child inside its parent.
                                                If (dtr("start2") <= iPosStart2 AndAlso _
                                                    dtr("end2") >= iPosEnd2) Then
                                                    With .Range(.Cells(iPosStart1, iPosStart2), .Cells(iPosEnd1, iPosEnd2))
                                                        .HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
                                                        .VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
                                                        .WrapText = False
                                                        .Orientation = 0
                                                        .AddIndent = False
                                                        .IndentLevel = 0
                                                        .ShrinkToFit = False
                                                        .ReadingOrder = Excel.XlReadingOrder.xlContext
                                                        .MergeCells = True
                                                    End With
                                                    dtb.Rows.Add(iPosStart1, iPosStart2, iPosEnd1, iPosEnd2)
                                                ElseIf (dtr("start2") >= iPosStart2 AndAlso _
                                                   dtr("end2") <= iPosEnd2) Then
                                                    With .Range(.Cells(iPosStart1, CInt(dtr("start2"))), .Cells(iPosEnd1, CInt(dtr("end2"))))
                                                        .HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
                                                        .VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
                                                        .WrapText = False
                                                        .Orientation = 0
                                                        .AddIndent = False
                                                        .IndentLevel = 0
                                                        .ShrinkToFit = False
                                                        .ReadingOrder = Excel.XlReadingOrder.xlContext
                                                        .MergeCells = True
                                                    End With
                                                    dtb.Rows.Add(iPosStart1, dtr("start2"), iPosEnd1, dtr("end2"))
                                                End If
                                            Next
                                        Else
                                            ' The top heading row has no parent, so its run is
                                            ' merged and recorded as it stands.
                                            With .Range(.Cells(iPosStart1, iPosStart2), .Cells(iPosEnd1, iPosEnd2))
                                                .HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
                                                .VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
                                                .WrapText = False
                                                .Orientation = 0
                                                .AddIndent = False
                                                .IndentLevel = 0
                                                .ShrinkToFit = False
                                                .ReadingOrder = Excel.XlReadingOrder.xlContext
                                                .MergeCells = True
                                            End With
                                            dtb.Rows.Add(iPosStart1, iPosStart2, iPosEnd1, iPosEnd2)
                                        End If
                                    End If
                                End If
                                ' Resetting the positions to -1 makes the next run fail the
                                ' positive check until it sets its own start and end.
                                strLastValue = ""
                                iPosStart1 = -1
                                iPosStart2 = -1
                                iPosEnd1 = -1
                                iPosEnd2 = -1
                            Else
                                ' Extends the run to the current cell while the value keeps
                                ' repeating.
                                iPosEnd1 = iq
                                iPosEnd2 = ip
                            End If
                            iCount += 1
                        End If
                    Next
                Next
            End With
        Catch ex As Exception
            ' Any failure stops the scan; blocks merged before the error stay merged on the sheet.
            ShowErrorMessage(ex)
        End Try
    End Sub

#End Region

End Class
