' Writes the rows of an Infragistics UltraGrid or a WinForms ListView into a new Excel workbook
' and saves it as a timestamped .xls file in sFileFolder. Excel is driven through the clsExcel
' wrapper, whose application object is used to add the workbook and is quit during the final
' cleanup. The grid path writes a styled header row, then one sheet row per data-view row,
' resolving MD_ and CLS_ columns through the global hashtables keyed by ids in that row. The
' ListView path copies column and subitem texts. Both paths colour flagged cells with workbook
' palette slot 28, which is set to goGlobalColor, and then share one save-and-cleanup block.
#Region "Imports"
Imports GaltaRio.Lib.DI_LibDBV
#End Region 'Imports

Partial Friend Module ExportData

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Exports the Data to an XLS file
    ''' </summary>
    ''' <param name="oDataObject">The object whose data needs to be exported</param>
    ''' <param name="sMapGlobal">Map Global Variables as returned by the Go function of the Map control</param>
    ''' <param name="bExportCompleteView">Export the complete available data view instead of the grid's rows</param>
    ''' <returns>The name of the saved file</returns>
    ''' -----------------------------------------------------------------------------
    Public Function Export_XLS(ByRef oDataObject As Object, Optional ByVal sMapGlobal As String = "", Optional ByVal bExportCompleteView As Boolean = False) As String
        Dim lds As DataView
        Dim dlstArr() As String
        Dim dlstArrCol() As String
        Dim icolcount As Integer
        Dim iRowIndex As Integer
        Dim iRowIndex2 As Integer
        Dim iStart As Integer
        Dim iColIndex As Integer
        Dim sTestColName As String
        Dim bGlobalVal As Boolean
        Dim sCellValue As String
        Dim vMapGlobal As Object
        Dim iMasterEntry As Integer

        ' Collapses doubled backslashes in the shared module-level folder path before a single "\"
        ' is appended, so "C:\\Out" becomes "C:\Out". The shared variable itself is changed, not a
        ' local copy.
        sFileFolder = sFileFolder.Replace("\\", "\")
        'decide name of excel file to save
        Dim sFileName As String = sFileFolder & "\" & "Export_XLS_" & GetDateTimeStamp() & ".xls"
        Try
            ' Any existing file with the same stamped name is removed first. If the delete throws,
            ' the error is shown and the function returns Nothing, the default for String, without
            ' starting Excel.
            If System.IO.File.Exists(sFileName) Then
                System.IO.File.Delete(sFileName)
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
            Exit Function
        End Try

        ' The application object is read from the wrapper after LoadExcel. The same object is quit
        ' and the wrapper closed in the Finally block at the end.
        Dim oExcel As New clsExcel(True)
        Dim oWBook As Object
        Dim oSheet As Object
        Dim oExcelApp As Object

        oExcel.LoadExcel()
        oExcelApp = oExcel.ExcelApp

        If TypeOf (oDataObject) Is Infragistics.Win.UltraWinGrid.UltraGrid Then
            Dim ogrid As Infragistics.Win.UltraWinGrid.UltraGrid
            Dim vList As IDictionaryEnumerator

            Try
                ogrid = CType(oDataObject, Infragistics.Win.UltraWinGrid.UltraGrid)

                oWBook = oExcelApp.Workbooks.Add()
                oSheet = CType(oWBook.Worksheets.Item(1), Excel.Worksheet)
                ' Palette entry 28 is overwritten with the global-value colour so that later
                ' assignments of Font.ColorIndex = 28 show flagged cells in goGlobalColor.
                oWBook.Colors(28) = RGB(goGlobalColor.R, goGlobalColor.G, goGlobalColor.B)

                If bExportCompleteView Then
                    ' Either the complete view returned by ExecuteMethod or the DefaultView of the
                    ' grid's bound DataTable, so rows follow that view's sort and filter. A
                    ' DataSource that is not a DataTable makes the CType throw, and the Catch
                    ' below shows the error.
                    lds = ExecuteMethod("AvailableDataView", True)
                Else
                    lds = CType(ogrid.DataSource, DataTable).DefaultView
                End If

                ' Both arrays start with one slot. Each match fills the last slot and then grows
                ' the array, so the final slot is an empty sentinel and real entries run from 0 to
                ' UBound - 1. For example, three matching columns give UBound 3 and loops from 0
                ' to 2.
                ReDim dlstArrCol(0)
                ReDim dlstArr(0)

                With ogrid.DisplayLayout.Bands(0)
                    ' The outer loop walks visible positions and the inner loop finds the column
                    ' at that position, so keys and captions are collected in on-screen order.
                    ' Hidden columns and Boolean columns are never exported.
                    For i As Integer = 0 To .Columns.Count - 1
                        For iCol As Integer = 0 To .Columns.Count - 1
                            If .Columns(iCol).Header.VisiblePosition = i AndAlso Not .Columns(iCol).Hidden _
                                AndAlso .Columns(iCol).DataType IsNot GetType(Boolean) Then
                                icolcount = icolcount + 1
                                dlstArrCol(UBound(dlstArrCol)) = .Columns(iCol).Key
                                dlstArr(UBound(dlstArr)) = .Columns(iCol).Header.Caption
                                ReDim Preserve dlstArrCol(UBound(dlstArrCol) + 1)
                                ReDim Preserve dlstArr(UBound(dlstArr) + 1)
                            End If
                        Next
                    Next
                End With

                With oSheet
                    ' iMasterEntry starts at 0, so the header lands on sheet row 1 (Excel cells
                    ' are 1-based). iStart keeps that row for the font range at the end.
                    iMasterEntry = iMasterEntry + 1
                    iStart = iMasterEntry
                    iRowIndex2 = 1
                    For iRowIndex = 0 To UBound(dlstArrCol) - 1
                        .Cells(iMasterEntry, iRowIndex2) = dlstArr(iRowIndex)
                        iRowIndex2 = iRowIndex2 + 1
                    Next iRowIndex

                    'Set Header properties 
                    .Range(.Cells(iMasterEntry, 1), .Cells(iMasterEntry, iRowIndex2 - 1)).Interior.ColorIndex = 48
                    ' The header loop leaves iRowIndex2 one past the last written column, so these
                    ' ranges end at iRowIndex2 - 1. The header is shaded with colour index 48 in a
                    ' solid pattern, made bold, and set two points above the app font size.
                    .Range(.Cells(iMasterEntry, 1), .Cells(iMasterEntry, iRowIndex2 - 1)).Font.Bold = True
                    .Range(.Cells(iMasterEntry, 1), .Cells(iMasterEntry, iRowIndex2 - 1)).Interior.Pattern = Excel.XlPattern.xlPatternSolid
                    .Range(.Cells(iMasterEntry, 1), .Cells(iMasterEntry, iRowIndex2 - 1)).Font.Name = gsAppFontName
                    .Range(.Cells(iMasterEntry, 1), .Cells(iMasterEntry, iRowIndex2 - 1)).Font.Size = giAppFontSize + 2

                    If sMapGlobal.Length > 0 Then
                        vMapGlobal = Split(sMapGlobal, ",")
                    End If

                    Dim arlist_Ind As New ArrayList
                    Dim arlist_Area As New ArrayList
                    Dim arlist_DS As New ArrayList

                    If gbSP2 Then
                        Dim arStr() As String
                        Dim iIndex As Integer

                        ' When gbSP2 is set, the comma-separated gsDataViewCols names are sorted
                        ' into indicator, area and source lists by their MD_IND_, MD_AREA_ and
                        ' MD_SRC_ prefixes.
                        arStr = gsDataViewCols.Split(",")
                        For iIndex = 0 To arStr.Length - 1
                            If arStr(iIndex).StartsWith("MD_IND_") Then
                                arlist_Ind.Add(arStr(iIndex))
                            ElseIf arStr(iIndex).StartsWith("MD_AREA_") Then
                                arlist_Area.Add(arStr(iIndex))
                            ElseIf arStr(iIndex).StartsWith("MD_SRC_") Then
                                arlist_DS.Add(arStr(iIndex))
                            End If
                        Next
                    End If

                    With lds
                        For iRowIndex = 0 To .Count - 1
                            'Setting value 
                            iMasterEntry = iMasterEntry + 1
                            iRowIndex2 = 1
                            For iColIndex = 0 To UBound(dlstArrCol) - 1
                                bGlobalVal = False
                                sCellValue = ""

                                ' Finds the flag column for this cell. It first tries the full key
                                ' plus "_Global" and then falls back to the text before the first
                                ' underscore. For example, "Indicator_Name" tries
                                ' "Indicator_Name_Global" and then "Indicator_Global". A key with
                                ' no underscore falls back to itself plus "_Global".
                                sTestColName = dlstArrCol(iColIndex) & "_Global"
                                If Not .Table.Columns.Contains(sTestColName) Then
                                    sTestColName = Split(dlstArrCol(iColIndex), "_")(0) & "_Global"
                                End If

                                If .Table.Columns.Contains(sTestColName) Then
                                    Try
                                        ' A value that CBool cannot convert, such as DBNull, is
                                        ' swallowed, and the flag stays False.
                                        bGlobalVal = CBool(.Item(iRowIndex)(sTestColName))
                                    Catch ex As Exception

                                    End Try
                                End If

                                ' Prefix tests are case-insensitive. For MD_ columns, the row's
                                ' Indicator_NId, Area_Id or IC_NId, as a string, selects an inner
                                ' hashtable. That table is scanned for an entry whose key equals
                                ' the column key, and its value becomes the cell text. If the id
                                ' is absent or no key matches, the cell stays "".
                                If dlstArrCol(iColIndex).ToUpper.StartsWith("MD_") Then
                                    If dlstArrCol(iColIndex).ToUpper.StartsWith("MD_IND") Then
                                        If goMDIndicator.ContainsKey(.Item(iRowIndex)("Indicator_NId").ToString) Then
                                            vList = CType(goMDIndicator(.Item(iRowIndex)("Indicator_NId").ToString), Hashtable).GetEnumerator
                                            Do While vList.MoveNext
                                                If dlstArrCol(iColIndex) = vList.Key Then
                                                    sCellValue = vList.Value
                                                End If
                                            Loop
                                        Else
                                            sCellValue = ""
                                        End If
                                    End If

                                    If dlstArrCol(iColIndex).ToUpper.StartsWith("MD_AREA") Then
                                        If goMDArea.ContainsKey(.Item(iRowIndex)("Area_Id").ToString) Then
                                            vList = CType(goMDArea(.Item(iRowIndex)("Area_Id").ToString), Hashtable).GetEnumerator
                                            Do While vList.MoveNext
                                                If dlstArrCol(iColIndex) = vList.Key Then
                                                    sCellValue = vList.Value
                                                End If
                                            Loop
                                        Else
                                            sCellValue = ""
                                        End If
                                    End If

                                    If dlstArrCol(iColIndex).ToUpper.StartsWith("MD_SRC") Then
                                        If goMDSource.ContainsKey(.Item(iRowIndex)("IC_NId").ToString) Then
                                            vList = CType(goMDSource(.Item(iRowIndex)("IC_NId").ToString), Hashtable).GetEnumerator
                                            Do While vList.MoveNext
                                                If dlstArrCol(iColIndex) = vList.Key Then
                                                    sCellValue = vList.Value
                                                End If
                                            Loop
                                        Else
                                            sCellValue = ""
                                        End If
                                    End If

                                ElseIf dlstArrCol(iColIndex).ToUpper.StartsWith("CLS_") Then
                                    ' CLS_ columns look up goICInfo with the raw IUSNId value
                                    ' rather than its string form. The key type must therefore
                                    ' match the keys stored in that hashtable for a hit.
                                    If goICInfo.ContainsKey(.Item(iRowIndex)("IUSNId")) Then
                                        vList = CType(goICInfo(.Item(iRowIndex)("IUSNId")), Hashtable).GetEnumerator
                                        Do While vList.MoveNext
                                            If dlstArrCol(iColIndex) = vList.Key Then
                                                sCellValue = vList.Value
                                            End If
                                        Loop
                                    Else
                                        sCellValue = ""
                                    End If
                                Else
                                    ' Plain columns copy the row value, with DBNull written as "".
                                    ' IIf evaluates both branches before choosing one.
                                    sCellValue = IIf(IsDBNull(.Item(iRowIndex)(dlstArrCol(iColIndex))), "", .Item(iRowIndex)(dlstArrCol(iColIndex)))
                                End If

                                oSheet.Cells(iMasterEntry, iRowIndex2) = sCellValue
                                ' A flagged cell is coloured only when its flag column is not one
                                ' of the five excluded names, compared in lower case. So a true
                                ' "IC_Global" leaves its cells in the default colour.
                                If bGlobalVal AndAlso sTestColName.ToLower <> "ic_global" AndAlso sTestColName.ToLower <> "subgroup_location_global" AndAlso sTestColName.ToLower <> "subgroup_age_global" AndAlso sTestColName.ToLower <> "subgroup_others_global" AndAlso sTestColName.ToLower <> "subgroup_sex_global" Then
                                    oSheet.Range(oSheet.Cells(iMasterEntry, iRowIndex2), oSheet.Cells(iMasterEntry, iRowIndex2)).Font.ColorIndex = 28
                                End If
                                iRowIndex2 = iRowIndex2 + 1
                            Next iColIndex
                        Next iRowIndex
                    End With

                    ' Autofit covers row 1 to the last data row and runs to iRowIndex2, which
                    ' after the loops is one column past the last written one. With no data rows,
                    ' only the header row is covered.
                    .Range(.Cells(1, 1), .Cells(iMasterEntry, iRowIndex2)).Columns.AutoFit()

                    'font-name and size 
                    .Range(.Cells(iStart, 1), .Cells(iMasterEntry, iRowIndex2)).Font.Name = gsAppFontName
                    ' Applies the app font name and size to every row from the header row down to
                    ' the last data row.
                    .Range(.Cells(iStart, 1), .Cells(iMasterEntry, iRowIndex2)).Font.Size = giAppFontSize
                End With

            Catch ex As Exception
                'Will pop up a message now.
                ShowErrorMessage(ex)
            End Try
        ElseIf TypeOf (oDataObject) Is ListView Then
            Dim oLV As ListView
            Dim oLVI As ListViewItem
            Dim olvs As ListViewItem.ListViewSubItem
            Dim iProgressIndex As Integer

            Try
                oLV = CType(oDataObject, ListView)

                oWBook = oExcelApp.Workbooks.Add()
                oSheet = CType(oWBook.Worksheets.Item(1), Excel.Worksheet)
                oWBook.Colors(28) = RGB(goGlobalColor.R, goGlobalColor.G, goGlobalColor.B)

                With oSheet
                    iMasterEntry = iMasterEntry + 1
                    iStart = iMasterEntry
                    iRowIndex2 = 1
                    ' One header cell per ListView column, in the control's column collection
                    ' order, starting at column 1.
                    For iProgressIndex = 0 To oLV.Columns.Count - 1
                        oSheet.Cells(iMasterEntry, iRowIndex2) = oLV.Columns(iProgressIndex).Text
                        iRowIndex2 = iRowIndex2 + 1
                    Next iProgressIndex

                    'Set Header properties 
                    .Range(.Cells(iMasterEntry, 1), .Cells(iMasterEntry, iRowIndex2 - 1)).Interior.ColorIndex = 48
                    .Range(.Cells(iMasterEntry, 1), .Cells(iMasterEntry, iRowIndex2 - 1)).Font.Bold = True
                    .Range(.Cells(iMasterEntry, 1), .Cells(iMasterEntry, iRowIndex2 - 1)).Interior.Pattern = Excel.XlPattern.xlPatternSolid
                    .Range(.Cells(iMasterEntry, 1), .Cells(iMasterEntry, iRowIndex2 - 1)).Font.Name = gsAppFontName
                    .Range(.Cells(iMasterEntry, 1), .Cells(iMasterEntry, iRowIndex2 - 1)).Font.Size = giAppFontSize + 2

                    ' Each item becomes one sheet row. In WinForms, the first subitem carries the
                    ' item's own text, so subitems map directly to columns 1, 2 and so on.
                    For Each oLVI In oLV.Items
                        iMasterEntry = iMasterEntry + 1
                        iRowIndex2 = 1
                        For Each olvs In oLVI.SubItems
                            .Cells(iMasterEntry, iRowIndex2) = olvs.Text
                            ' A subitem is treated as a global value when its fore colour matches
                            ' goGlobalColor on R, G and B. Alpha is ignored.
                            If olvs.ForeColor.R = goGlobalColor.R And olvs.ForeColor.G = goGlobalColor.G And olvs.ForeColor.B = goGlobalColor.B Then
                                .Range(.Cells(iMasterEntry, iRowIndex2), .Cells(iMasterEntry, iRowIndex2)).Font.ColorIndex = 28
                            End If
                            iRowIndex2 = iRowIndex2 + 1
                        Next olvs
                    Next oLVI

                    ' Same autofit and font span as the grid path, from row 1 (fonts from iStart)
                    ' to the last item row and one column past the last subitem written.
                    .Range(.Cells(1, 1), .Cells(iMasterEntry, iRowIndex2)).Columns.AutoFit()

                    'font-name and size 
                    .Range(.Cells(iStart, 1), .Cells(iMasterEntry, iRowIndex2)).Font.Name = gsAppFontName
                    .Range(.Cells(iStart, 1), .Cells(iMasterEntry, iRowIndex2)).Font.Size = giAppFontSize
                End With

            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
        End If

        Try
            ' Saves with shared access, leaving the other SaveAs arguments at their defaults. A
            ' failure is shown, and the cleanup in Finally still runs.
            oWBook.SaveAs(sFileName, , , , , , Excel.XlSaveAsAccessMode.xlShared)
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            Try
                ' Closing with False discards unsaved changes, which after a successful SaveAs
                ' loses nothing. Excel is then quit, the references are dropped and the wrapper is
                ' closed, and any error here is shown rather than rethrown.
                If oWBook IsNot Nothing Then oWBook.Close(False)
                oExcelApp.Quit()
                oSheet = Nothing
                oWBook = Nothing
                oExcelApp = Nothing
                oExcel.Close()
            Catch ex2 As Exception
                ShowErrorMessage(ex2)
            End Try
        End Try
        ' Returns the path built at the start, after cleanup, whether or not the save succeeded.
        Return sFileName
    End Function

End Module
