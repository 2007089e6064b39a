' Builds an Excel data-entry worksheet from the DataEntry.xls template for one indicator and unit,
' and checks whether a language-specific assistant table exists in a database. CreateNewDES keeps
' state in module-level fields between calls. bPathSelected and sDestPath keep the chosen save
' path, so the dialog appears only on the first call. mbOneWorkbook decides whether later calls
' add sheets to the same workbook or recopy the template over the file.
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports Lassalle.Flow

Imports System
Imports System.IO
Imports System.Data
Imports System.Xml
Imports System.Windows.Forms
Imports system.Drawing

Imports Infragistics.Win.UltraWinGrid

Partial Module ExportData
    ''' <summary>
    ''' Values are numbered explicitly from 1, so the default value 0 matches no export type.
    ''' </summary>
    Public Enum DI5ExportType
        XLS = 1
        XML = 2
        PDF = 3
        HTML = 4
        CSV = 5
        MDB = 6
        DES = 7
        SDMX = 8
    End Enum

    ''' <summary>
    ''' Returns the filled worksheet, or Nothing if the user cancels the save dialog or any step
    ''' throws. oExlWB is ByRef so the caller keeps the opened workbook and can pass it back on
    ''' later calls in one-workbook mode.
    ''' </summary>
    Private Function CreateNewDES(ByRef oExlApp As Object, ByRef oExlWB As Object, ByVal sIndicatorName As String, ByVal sUnitName As String, ByVal sIndicatorGId As String, ByVal sUnitGId As String, ByVal IUSNId As Integer) As Object
        Try
            Dim sSaveDialog As SaveFileDialog, oExlWS As Object, dvChainRes As DataView, sSector As String, sClass As String
            ' Once a path is chosen, every later call reuses sDestPath without asking again.
            If Not bPathSelected Then
                sSaveDialog = New SaveFileDialog()
                sSaveDialog.InitialDirectory = GetDefaultFolders(sSaveDialog.InitialDirectory)
                sSaveDialog.Filter = "Microsoft Excel Files |*.xls"
                sSaveDialog.FileName = "Data_" & System.IO.Path.GetFileNameWithoutExtension(goUserSelection.DbName) & ".xls"
                If sSaveDialog.ShowDialog() = DialogResult.OK Then
                    sDestPath = sSaveDialog.FileName
                    bPathSelected = True
                Else
                    Exit Function
                End If
            End If

            If mbOneWorkbook Then
                ' On the first call of one-workbook mode the template is copied and opened, and
                ' later calls only add a sheet. Sheets are named from the current sheet count, so
                ' a workbook that has 3 sheets after the add gets "Data 3".
                If oExlWB Is Nothing Then
                    ' File.Copy without overwrite throws if the destination exists, so the old
                    ' file is deleted first.
                    If IO.File.Exists(sDestPath) = True Then
                        IO.File.Delete(sDestPath)
                    End If
                    IO.File.Copy(gsFldrFileTemplates & "\DataEntry.xls", sDestPath)

                    oExlWB = oExlApp.Workbooks.Open(sDestPath)
                    oExlWS = oExlWB.Worksheets(1)

                    oExlWS.name = "Data " & CStr(CType(oExlWB, Excel.Workbook).Sheets.Count)
                Else
                    oExlWS = oExlWB.Worksheets.Add()
                    oExlWS.name = "Data " & CStr(CType(oExlWB, Excel.Workbook).Sheets.Count)
                End If
            Else
                ' In separate-workbook mode each call replaces the file at sDestPath with a fresh
                ' template copy, and the sheet keeps its template name.
                If IO.File.Exists(sDestPath) = True Then
                    IO.File.Delete(sDestPath)
                End If
                IO.File.Copy(gsFldrFileTemplates & "\DataEntry.xls", sDestPath)

                oExlWB = oExlApp.Workbooks.Open(sDestPath)
                oExlWS = oExlWB.Worksheets(1)
            End If

            'Check If Selected Indicator BelongsTo Same Sector or Different Sector
            'Get the Sector and Class Name based on IUSN ID
            sSector = ""
            sClass = ""
            ' Row 0 of the chain is the sector and the remaining rows are classes. With rows S, A,
            ' B the class becomes " A B" with a leading space. With exactly two rows it is just
            ' the second row. With one row the class stays empty.
            dvChainRes = ExecuteMethod("GetSectorChain_Indicator", IUSNId)
            Dim i As Integer
            If dvChainRes.Count > 0 Then
                sSector = dvChainRes.Item(0).Item(0)
                'Get Class
                If dvChainRes.Count > 2 Then
                    'More than one class
                    For i = 1 To dvChainRes.Count - 1
                        sClass = sClass & " " & dvChainRes.Item(i).Item(0)
                    Next
                ElseIf dvChainRes.Count = 2 Then
                    sClass = dvChainRes.Item(1).Item(0)
                End If
            End If
            dvChainRes.Dispose()

            'Get Settings related stuff!!
            Dim oXLMLDOM As XmlDocument
            ' Labels come from the language file and are stored in module-level fields before they
            ' are written to the sheet.
            oXLMLDOM = GetLanguageFile()


            msDataEntrySpreadsheet = GetLngStringValue(oXLMLDOM, "GALTARIO_DATA_ENTRY_SPREADSHEET")
            msSector = GetLngStringValue(oXLMLDOM, "SECTOR")
            msClass = GetLngStringValue(oXLMLDOM, "CLASS")
            msIndicator = GetLngStringValue(oXLMLDOM, "INDICATOR")
            msUnit = GetLngStringValue(oXLMLDOM, "UNIT")
            msDecimals = GetLngStringValue(oXLMLDOM, "DECIMALPLACES")
            msTime = GetLngStringValue(oXLMLDOM, "TIME")
            msAreaId = GetLngStringValue(oXLMLDOM, "AREAID")
            msAreaName = GetLngStringValue(oXLMLDOM, "AREANAME")
            msDataValue = GetLngStringValue(oXLMLDOM, "DATAVALUE")
            msSubgroup = GetLngStringValue(oXLMLDOM, "SUBGROUP")
            msSource = GetLngStringValue(oXLMLDOM, "SOURCE")
            msFootnote = GetLngStringValue(oXLMLDOM, "FOOTNOTES")
            msDenominator = GetLngStringValue(oXLMLDOM, "DENOMINATOR")

            'Template related configuration stuff!!
            oExlWS.Cells(1, 1) = "   " & msDataEntrySpreadsheet

            ' Labels go in column A and values in column B. The indicator and unit GIds are
            ' written far right in column L (12) beside their names.
            oExlWS.Cells(3, 1) = msSector
            oExlWS.Cells(3, 2) = sSector

            oExlWS.Cells(4, 1) = msClass
            oExlWS.Cells(4, 2) = sClass

            oExlWS.Cells(5, 1) = msIndicator
            oExlWS.Cells(5, 2) = sIndicatorName
            oExlWS.Cells(5, 12) = sIndicatorGId

            oExlWS.Cells(7, 1) = msUnit
            oExlWS.Cells(7, 2) = sUnitName
            oExlWS.Cells(7, 12) = sUnitGId

            oExlWS.Cells(7, 7) = msDecimals
            ' The decimal-places value cell is cleared so the user can fill it in.
            oExlWS.Cells(7, 8) = ""

            ' Row 9 holds the eight column headers, A through H, for the data rows the user enters
            ' below.
            oExlWS.Cells(9, 1) = msTime
            oExlWS.Cells(9, 2) = msAreaId
            oExlWS.Cells(9, 3) = msAreaName
            oExlWS.Cells(9, 4) = msDataValue
            oExlWS.Cells(9, 5) = msSubgroup
            oExlWS.Cells(9, 6) = msSource
            oExlWS.Cells(9, 7) = msFootnote
            oExlWS.Cells(9, 8) = msDenominator

            oExlWS.Range(oExlWS.Cells(1, 1), oExlWS.Cells(1, 1)).Font.Size = 14

            oExlWS.Range(oExlWS.Cells(1, 1), oExlWS.Cells(7, 1)).Font.Bold = True

            oExlWS.Range(oExlWS.Cells(7, 7), oExlWS.Cells(7, 7)).Font.Bold = True

            ' The header row gets continuous top and bottom borders, and its diagonal and
            ' left-edge borders are removed.
            With oExlWS.Range(oExlWS.Cells(9, 1), oExlWS.Cells(9, 8))
                .Font.Italic = True
                .Borders(Excel.XlBordersIndex.xlDiagonalDown).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                .Borders(Excel.XlBordersIndex.xlDiagonalUp).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                .Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                With .Borders(Excel.XlBordersIndex.xlEdgeTop)
                    .LineStyle = Excel.XlLineStyle.xlContinuous
                End With
                With .Borders(Excel.XlBordersIndex.xlEdgeBottom)
                    .LineStyle = Excel.XlLineStyle.xlContinuous
                End With
            End With
            CreateNewDES = oExlWS
        Catch ex As Exception
            ' Errors are reported to the user and Nothing is returned, so callers must check the
            ' result before using the sheet.
            ShowErrorMessage(ex)
            CreateNewDES = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Builds the table name from the data prefix, "Assistant" and the default language code, then
    ''' runs a count query on it. The result is True only when the query succeeds and returns a
    ''' value. Any exception is taken to mean the table is missing.
    ''' </summary>
    Public Function IsAssistantTblExists(ByVal dbcon As DI5_DB.DataBase) As Boolean
        Dim sAsstTbl As String = ""
        IsAssistantTblExists = True
        Try
            With dbcon
                sAsstTbl = goUserSelection.DataPrefix & "Assistant" & goUserSelection.DefaultLanguage
                Try
                    ' A Nothing result from the scalar query is treated the same as a missing
                    ' table.
                    If .ExecuteScalar("SELECT count(*) FROM " & sAsstTbl & " WHERE 1=1") Is Nothing Then
                        Return False
                    End If
                Catch ex As Exception
                    'Table does not exists
                    Return False
                End Try
                Return True
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function
End Module
