' Draws table borders on one worksheet of the Excel workbook held in mxlBook. ShowBorderLines
' trims trailing blank rows off the used range and frames the block that starts at row 4. It then
' uses the item counts of lstColumns and lstRows to place header rules: lstColumns gives how many
' header rows run down from row 4, and lstRows gives how many leading columns hold row labels.
#Region "Imports"
Imports System.Data.OleDb
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports Microsoft.Office.Interop



Imports Utility
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL.UtilityAccess
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.DataTypes
Imports GaltaRio.Lib.DI_LibBAL.BusinessLogic

Imports GaltaRio.Lib.DI_LibBAL.UtilityDatabase
Imports GaltaRio.Lib.DI_LibBAL.DAL.DALDbTransaction

Imports GaltaRio.Lib.DI_LibBAL.Connection

Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibDAL.DB
Imports GaltaRio.Lib.DI_LibDAL.Query
Imports GaltaRio.Lib.DI_LibDAL.Data
Imports GaltaRio.Lib.DI_LibDAL.Utility
Imports GaltaRio.Lib.DI_LibDAL.Structure

#End Region

Partial Public Class frmTable1
    Inherits RTLForm

#Region "Other Methods"

    ''' <summary>
    ''' iLastRow goes to mxlBook.Sheets, so it follows Excel's 1-based sheet indexing. A sheet whose
    ''' used range has a single column gets no borders at all.
    ''' </summary>
    Private Sub ShowBorderLines(ByVal iSheetIndex As Integer)
        Dim arr As Object(,)
        Dim I As Integer
        Dim xlSheet As Object
        Dim bIsBlankRow As Boolean
        Dim r As Integer
        Dim c As Integer
        Dim iLastRow As Integer
        xlSheet = mxlBook.Sheets(iSheetIndex)

        If xlSheet.UsedRange.Columns.Count = 1 Then
            Exit Sub
        End If

        iLastRow = xlSheet.UsedRange.Rows.Count
        With xlSheet
            ' Reads the whole used block in one call into a 1-based two-dimensional array, so the
            ' blank-row scan below does not call Excel for each cell; empty cells come back as
            ' Nothing.
            arr = xlSheet.Range(xlSheet.Cells(1, 1), xlSheet.Cells(xlSheet.UsedRange.Rows.Count, xlSheet.UsedRange.Columns.Count)).Value

            ' Scans upward from the last used row. Each row with no non-empty cell lowers iLastRow
            ' by one, and the first row with any text stops the scan. The flag is set only once
            ' because the loop ends as soon as it turns False. Example: 20 used rows whose last
            ' two are empty give iLastRow 18.
            bIsBlankRow = True
            For r = iLastRow To 1 Step -1
                For c = 1 To xlSheet.UsedRange.Columns.Count
                    If Not IsNothing(arr(r, c)) Then
                        If arr(r, c).ToString() <> "" Then
                            bIsBlankRow = False
                        End If
                    End If
                Next
                If bIsBlankRow = False Then
                    Exit For
                End If

                iLastRow = iLastRow - 1
            Next

            ' Draws a thin, automatic-colour frame around rows 4 to iLastRow across every used
            ' column; rows 1 to 3 stay outside it.
            With .Range(.Cells(4, 1), .Cells(iLastRow, .UsedRange.Columns.Count))
                With .Borders(Excel.XlBordersIndex.xlEdgeLeft)
                    .LineStyle = Excel.XlLineStyle.xlContinuous
                    .Weight = Excel.XlBorderWeight.xlThin
                    .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
                End With
                With .Borders(Excel.XlBordersIndex.xlEdgeTop)
                    .LineStyle = Excel.XlLineStyle.xlContinuous
                    .Weight = Excel.XlBorderWeight.xlThin
                    .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
                End With
                With .Borders(Excel.XlBordersIndex.xlEdgeBottom)
                    .LineStyle = Excel.XlLineStyle.xlContinuous
                    .Weight = Excel.XlBorderWeight.xlThin
                    .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
                End With
                With .Borders(Excel.XlBordersIndex.xlEdgeRight)
                    .LineStyle = Excel.XlLineStyle.xlContinuous
                    .Weight = Excel.XlBorderWeight.xlThin
                    .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
                End With
            End With

            ' Fills the row just below the trimmed table white; that is row 19 in the example
            ' above.
            .Range(.Cells(iLastRow + 1, 1), .Cells(iLastRow + 1, .UsedRange.Columns.Count)).Interior.Color = System.Drawing.ColorTranslator.ToOle(ColorTranslator.FromHtml("#ffffff"))

            ' Draws a rule under the corner block: lstColumns.Items.Count header rows from row 4,
            ' over the first lstRows.Items.Count columns. With 2 column items and 3 row items this
            ' is A4:C5.
            With .Range(.Cells(4, 1), .Cells(4 + lstColumns.Items.Count - 1, lstRows.Items.Count))
                With .Borders(Excel.XlBordersIndex.xlEdgeBottom)
                    .LineStyle = Excel.XlLineStyle.xlContinuous
                    .Weight = Excel.XlBorderWeight.xlThin
                    .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
                End With
            End With

            ' Draws one bottom rule per header row, across the data columns only. The IIf keeps at
            ' least one pass, for row 4, when lstColumns is empty.
            For I = 1 To IIf((lstColumns.Items.Count > 0), lstColumns.Items.Count, 1)
                With .Range(.Cells(3 + I, lstRows.Items.Count + 1), .Cells(3 + I, .UsedRange.Columns.Count))
                    With .Borders(Excel.XlBordersIndex.xlEdgeBottom)
                        .LineStyle = Excel.XlLineStyle.xlContinuous
                        .Weight = Excel.XlBorderWeight.xlThin
                        .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
                    End With
                End With
            Next

            ' Clears the left edge of each data column from row 4 to iLastRow, including the first
            ' data column's edge against the label columns, so no vertical lines separate the data
            ' columns.
            For I = lstRows.Items.Count + 1 To .UsedRange.Columns.Count
                With .Range(.Cells(4, I), .Cells(iLastRow, I))
                    With .Borders(Excel.XlBordersIndex.xlEdgeLeft)
                        .LineStyle = Excel.XlLineStyle.xlLineStyleNone
                        .Weight = Excel.XlBorderWeight.xlThin
                        .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
                    End With
                End With
            Next

        End With
    End Sub

#End Region

End Class
