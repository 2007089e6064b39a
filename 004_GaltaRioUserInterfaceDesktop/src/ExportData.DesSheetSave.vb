' Writes a block of exported values into an Excel worksheet, optionally sorts it by columns the
' user picked, then sets the font, fits the columns and saves the workbook. The sort request
' arrives as one comma-separated string in goUserSelection.Sort. Each entry names a column and may
' end in "asc" or "desc". Entries for indicator or unit names are dropped, and a request made only
' of those leaves the data in its original order.
#Region "Imports"

Imports System.Drawing.Printing
Imports Microsoft.Office.Core
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.Web

#End Region

Partial Friend Module ExportData

#Region "Save in Excel format"

    ''' <summary>
    ''' The data block starts at row 11 and covers iIUCount + 1 rows and 12 columns, so ArrData must
    ''' match that shape. For example, iIUCount = 5 fills rows 11 to 16.
    ''' </summary>
    Private Sub SaveExcelSheet(ByRef oExlWB As Object, ByRef oExlSheet As Object, _
                               ByVal ArrData As Object, ByVal iIUCount As Integer, _
                               ByVal sCurIndName As String, ByVal sCurUnitName As String)
        ' This subroutine save file in excel format 
        Dim oRange As Object, oXlRng As Object
        Dim aSort As Object, oXlSortOrder As Object
        Dim ar() As String
        Dim j As Integer, k As Object, iSpace As Integer

        Dim sFileName As String = ""
        ' iSpace is the last data row, so each sort key range covers the same rows as oRange.
        iSpace = 11 + iIUCount
        oRange = oExlSheet.Range(oExlSheet.Cells(11, 1), _
                                 oExlSheet.Cells(11 + iIUCount, 12))
        oRange.Value = ArrData
        'Now sort to be done here
        If goUserSelection.Sort.Length > 0 Then
            ' An entry such as "Area_Name desc" keeps its suffix here; the suffix is removed
            ' inside the loop below.
            ar = Split(goUserSelection.Sort, ",", -1)
            ' aSort and oXlSortOrder hold a key range and an order for each entry in ar, in the
            ' same order.
            ReDim aSort(UBound(ar))
            ReDim oXlSortOrder(UBound(ar))

            ' Added to avoid rearranging indicator to ascending 
            If UBound(ar) = 0 And _
               (ar(0).ToLower.Contains("indicator_name") Or ar(0).ToLower.Contains("unit_name")) Then
                'unit name or indicator name
            ElseIf UBound(ar) = 1 AndAlso _
               (ar(0).ToLower.Contains("indicator_name") And ar(1).ToLower.Contains("unit_name") Or ar(1).ToLower.Contains("indicator_name") And ar(0).ToLower.Contains("unit_name")) Then
                ' do nothing when goes for sort when sorting on indicator name and unit name
            Else
                ' Filter with Include set to False drops every entry containing the text, ignoring
                ' case. For example, "Area_ID, Indicator_Name desc" becomes just "Area_ID". If
                ' every entry is dropped, UBound is -1, the loop does not run and no sort branch
                ' matches.
                ar = Filter(ar, "indicator_name", False, CompareMethod.Text)
                ar = Filter(ar, "unit_name", False, CompareMethod.Text)
                For j = 0 To UBound(ar)
                    ' Ascending is the default unless the entry contains "desc".
                    k = Excel.XlSortOrder.xlAscending
                    ' Entries are trimmed and lowercased first, so "Area_Name ASC" reduces to
                    ' "area_name".
                    ar(j) = Replace(Trim(ar(j)).ToLower, " asc", "")

                    If InStr(1, ar(j).ToLower, "desc") > 0 Then
                        k = Excel.XlSortOrder.xlDescending
                        ar(j) = Replace(ar(j).ToLower, " desc", "")
                    End If
                    ' Each known field name maps to one sheet column, 1 through 6, over the data
                    ' rows.
                    Select Case ar(j).ToLower
                        Case "TimePeriod".ToLower
                            oXlRng = oExlSheet.Range(oExlSheet.Cells(11, 1), _
                                      oExlSheet.Cells(iSpace, 1))
                        Case "Area_ID".ToLower
                            oXlRng = oExlSheet.Range(oExlSheet.Cells(11, 2), _
                                                     oExlSheet.Cells(iSpace, 2))
                        Case "Area_Name".ToLower
                            oXlRng = oExlSheet.Range(oExlSheet.Cells(11, 3), _
                                                        oExlSheet.Cells(iSpace, 3))
                        Case "Data_Value".ToLower
                            oXlRng = oExlSheet.Range(oExlSheet.Cells(11, 4), _
                                                     oExlSheet.Cells(iSpace, 4))
                        Case "Subgroup_Val".ToLower
                            oXlRng = oExlSheet.Range(oExlSheet.Cells(11, 5), _
                                                        oExlSheet.Cells(iSpace, 5))
                        Case "IC_Name".ToLower
                            oXlRng = oExlSheet.Range(oExlSheet.Cells(11, 6), _
                                                       oExlSheet.Cells(iSpace, 6))
                    End Select

                    ' aSort and oXlSortOrder stay aligned by index j, which the Sort calls rely
                    ' on.
                    aSort(j) = oXlRng
                    oXlSortOrder(j) = k
                Next

                ' The following code is based based on  the number of order selected 
                ' a sepecifc order is applied
                If UBound(ar) = 0 Then
                    ' Header set to xlGuess lets Excel decide whether the first row of the range
                    ' is a header row.
                    oRange.Sort(Key1:=aSort(0), Order1:=oXlSortOrder(0), _
                                Header:=Excel.XlYesNoGuess.xlGuess, OrderCustom:=1, MatchCase:=False, _
                                Orientation:=Excel.XlSortOrientation.xlSortColumns)
                End If

                If UBound(ar) = 1 Then
                    oRange.Sort(Key1:=aSort(0), Order1:=oXlSortOrder(0), _
                                Key2:=aSort(1), Order2:=oXlSortOrder(1), _
                                Header:=Excel.XlYesNoGuess.xlGuess, OrderCustom:=1, MatchCase:=False, _
                                Orientation:=Excel.XlSortOrientation.xlSortColumns, _
                                DataOption1:=Excel.XlSortDataOption.xlSortNormal)
                End If

                ' Range.Sort takes at most three keys, so with four to six keys only the first
                ' three are applied.
                If UBound(ar) = 2 Or UBound(ar) = 3 Or UBound(ar) = 4 Or UBound(ar) = 5 Then
                    oRange.Sort(Key1:=aSort(0), Order1:=oXlSortOrder(0), _
                                Key2:=aSort(1), Order2:=oXlSortOrder(1), _
                                Key3:=aSort(2), Order3:=oXlSortOrder(2), _
                                Header:=Excel.XlYesNoGuess.xlGuess, OrderCustom:=1, MatchCase:=False, _
                                Orientation:=Excel.XlSortOrientation.xlSortColumns, _
                                DataOption1:=Excel.XlSortDataOption.xlSortNormal)
                End If
            End If
        End If

        ' The formatting range starts at row 9, two rows above the data, so those rows get the
        ' same font size and column fitting.
        oRange = oExlSheet.Range(oExlSheet.Cells(9, 1), _
                                     oExlSheet.Cells(11 + iIUCount, 12))

        oRange.Font.Size = giAppFontSize
        oRange.Columns.AutoFit()

        ' Save writes the workbook back to the file it is already tied to.
        oExlWB.Save()
        If mbOneWorkbook = False Then
            ' The name takes the form Data_<indicator>_<unit>.xls, with each part passed through
            ' MakeValidFileName.
            sFileName = "Data_" & MakeValidFileName(sCurIndName) & "_" & MakeValidFileName(sCurUnitName) & ".xls"
        End If

    End Sub
#End Region

End Module
