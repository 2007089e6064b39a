' Writes exported data to files: an HTML table taken from either an Infragistics UltraGrid or a
' WinForms ListView, and DES workbooks built through Excel automation. Export_HTML builds a
' timestamped .html path under sFileFolder and fills table cells from a data view or from metadata
' hashtables held in [Global]. It returns that path, or an empty string if writing fails.
' Export_DES groups consecutive rows that share an indicator and unit into one worksheet each, and
' passes each filled array to SaveExcelSheet before the next sheet is created. It then saves and
' closes every open workbook, quits Excel, and may open the destination folder.
Imports GaltaRio.Lib.DI_LibBAL
Imports Infragistics.Win
Partial Module ExportData

    ' ----- 14 Aug 2010
    ' --------------

#Region "HTML"
    ''' <summary>
    ''' Export_HTML
    ''' </summary>
    ''' <param name="oDataObject"></param>
    ''' <param name="sMapGlobal"></param>
    ''' <returns>Returns htm file path</returns>
    ''' <remarks>
    ''' Exports data to HTML format
    ''' </remarks>
    Public Function Export_HTML(ByRef oDataObject As Object, Optional ByVal sMapGlobal As String = "", Optional ByVal bExportCompleteView As Boolean = False) As String
        Dim iRCount, iCCount As Integer
        Dim bColorFont As Boolean
        Dim StreamWriter_HTM As System.IO.StreamWriter
        Dim dtData As DataView
        Dim iDataCount As Integer = 0
        ' The name carries a timestamp from GetDateTimeStamp, so an existing file is only hit when
        ' two exports get the same stamp.
        Dim sHTMLFilePath As String = sFileFolder & "\Export_HTML_" & GetDateTimeStamp() & ".html"
        Dim idesc As IDictionaryEnumerator
        Dim sPDataValue As String
        Dim a_sColLB(), a_sColCap() As String
        Dim ArrayColDesc() As String
        Dim aValue As Object
        Dim aVoiMain As Object

        ' ----- 14 Aug 2010
        Try
            ' If the stale file cannot be deleted, Exit Function leaves the String result at its
            ' default of Nothing rather than "", and nothing is written.
            If System.IO.File.Exists(sHTMLFilePath) = True Then
                System.IO.File.Delete(sHTMLFilePath)
            End If
        Catch ex As Exception
            Exit Function
        End Try
        ' --------------

        Dim sFontAttr As String = "<font style=" & """FONT-FAMILY:" & [Global].gsAppFontName & ";FONT-SIZE:" & [Global].giAppFontSize & "pt;"">"
        ' The html dir attribute follows [Global].gbRTL, so right-to-left layouts render with
        ' columns mirrored in the browser.
        Dim sDir As String = "ltr"
        If [Global].gbRTL = True Then sDir = "rtl"
        ' Only these two control types produce output; for any other object nothing is written,
        ' yet the path is still returned at the end.
        If TypeOf oDataObject Is UltraWinGrid.UltraGrid Then
            Try
                ' The writer overwrites rather than appends and uses UTF-8, matching the charset
                ' declared in the meta tag written just below.
                StreamWriter_HTM = New System.IO.StreamWriter(sHTMLFilePath, False, System.Text.Encoding.UTF8)

                Dim oDataGrid As UltraWinGrid.UltraGrid = CType(oDataObject, UltraWinGrid.UltraGrid)

                'Writing the HTML file header part
                StreamWriter_HTM.Write("<HTML dir='" & sDir & "'>" _
                                       & "<HEAD>" _
                                       & "<TITLE>" & " # Application Name " & "</TITLE>")
                StreamWriter_HTM.WriteLine()
                StreamWriter_HTM.Write("<meta http-equiv=" & """Content-Type"" " & "content=" & """text/html;charset=UTF-8;""" & ">")
                StreamWriter_HTM.Write("</HEAD>" & "<BODY>")
                StreamWriter_HTM.WriteLine()

                ' Rows come either from the full data view returned by [Global].ExecuteMethod or
                ' from the grid's own bound DataTable. In the second case a DataSource of any
                ' other type makes the cast throw, and the Catch returns "".
                If bExportCompleteView Then
                    dtData = [Global].ExecuteMethod("AvailableDataView", New Object() {True})
                Else
                    dtData = CType(oDataGrid.DataSource, DataTable).DefaultView
                End If

                ' Both arrays start with one empty slot and grow by one after each slot is filled,
                ' so they always end with an unused trailing slot. That is why every later loop
                ' stops at UBound - 1.
                ReDim a_sColLB(0)
                ReDim a_sColCap(0)
                With oDataGrid.DisplayLayout.Bands(0)
                    ' The outer loop walks visible positions and the inner loop finds the column
                    ' sitting at each one, so keys and captions come out in on-screen order.
                    ' Hidden and Boolean columns are skipped. Example: keys A, B, C at positions
                    ' 2, 0, 1 with B hidden give a_sColLB = {C, A, ""}.
                    For iRCount = 0 To .Columns.Count - 1
                        For iCCount = 0 To .Columns.Count - 1
                            If (.Columns(iCCount).Header.VisiblePosition = iRCount) AndAlso (.Columns(iCCount).Hidden = False) AndAlso (.Columns(iCCount).DataType IsNot GetType(System.Boolean)) Then
                                iDataCount += 1
                                a_sColLB(UBound(a_sColLB)) = .Columns(iCCount).Key
                                a_sColCap(UBound(a_sColCap)) = .Columns(iCCount).Header.Caption
                                ReDim Preserve a_sColLB(UBound(a_sColLB) + 1)
                                ReDim Preserve a_sColCap(UBound(a_sColCap) + 1)
                            End If
                        Next
                    Next
                End With

                'Writing DataGrid Column Caption
                StreamWriter_HTM.Write("<table width=90% align=center>")
                StreamWriter_HTM.WriteLine()
                StreamWriter_HTM.Write("<TR bgcolor='#cccccc' style='font-color:#ffffff'>")
                StreamWriter_HTM.WriteLine()
                ' Header cells use the grid captions, while the body below uses the matching keys
                ' at the same index, so each caption lines up with its data.
                For iCCount = 0 To UBound(a_sColLB) - 1
                    StreamWriter_HTM.Write("<TD>" & sFontAttr)
                    StreamWriter_HTM.Write(a_sColCap(iCCount))
                    StreamWriter_HTM.Write("</TD>")
                    StreamWriter_HTM.WriteLine()
                Next
                StreamWriter_HTM.WriteLine()
                StreamWriter_HTM.Write("</TR>")
                StreamWriter_HTM.WriteLine()

                ' sMapGlobal is a comma-separated list of entries of the form column-flagcolumn.
                ' Without it, aVoiMain stays Nothing and no cell is colored.
                If sMapGlobal.Length > 0 Then
                    aVoiMain = Split(sMapGlobal, ",")
                End If
                Dim alIndicator As New ArrayList()
                Dim alArea As New ArrayList()
                Dim alSource As New ArrayList()
                If [Global].gbSP2 Then
                    ArrayColDesc = [Global].gsDataViewCols.Split(",")
                    For n As Integer = 0 To ArrayColDesc.Length - 1
                        If ArrayColDesc(n).StartsWith("MD_IND_") Then
                            alIndicator.Add(ArrayColDesc(n))
                        ElseIf ArrayColDesc(n).StartsWith("MD_AREA_") Then
                            alArea.Add(ArrayColDesc(n))
                        ElseIf ArrayColDesc(n).StartsWith("MD_SRC_") Then
                            alSource.Add(ArrayColDesc(n))
                        End If
                    Next
                End If
                'Writing DataGrid data
                With dtData
                    For iRCount = 0 To .Count - 1
                        StreamWriter_HTM.Write("<TR>")
                        StreamWriter_HTM.WriteLine()

                        For iCCount = 0 To UBound(a_sColLB) - 1
                            StreamWriter_HTM.Write("<TD>")
                            StreamWriter_HTM.WriteLine()
                            bColorFont = False
                            sPDataValue = ""


                            ' For each cell, the first map entry whose text contains the column
                            ' key as a substring is used. The part after "-" names a row field
                            ' whose value, converted to Boolean, decides coloring. Example: entry
                            ' "ColA-FlagA" colors ColA when the row's FlagA is True.
                            If aVoiMain IsNot Nothing Then
                                For k As Integer = 0 To UBound(aVoiMain, 1)
                                    If InStr(1, aVoiMain(k), a_sColLB(iCCount), CompareMethod.Binary) > 0 Then
                                        aValue = Split(aVoiMain(k), "-")
                                        bColorFont = .Item(iRCount).Item(aValue(1))
                                        Exit For
                                    End If
                                Next
                            End If

                            ' Column keys starting with MD_ are not read from the row. They are
                            ' looked up in per-record metadata hashtables keyed by the row's
                            ' Indicator_NId, Area_Id or IC_NId, depending on the MD_IND, MD_AREA
                            ' or MD_SRC prefix.
                            If a_sColLB(iCCount).ToUpper.StartsWith("MD_") Then

                                If a_sColLB(iCCount).ToUpper.StartsWith("MD_IND") Then
                                    If [Global].goMDIndicator.ContainsKey(.Item(iRCount).Item("Indicator_NId").ToString) Then
                                        idesc = CType([Global].goMDIndicator(.Item(iRCount).Item("Indicator_NId").ToString), Hashtable).GetEnumerator()
                                        While idesc.MoveNext
                                            ' The whole inner hashtable is enumerated and the
                                            ' entry whose key equals the column key supplies the
                                            ' text. When no key matches, the cell stays empty.
                                            If a_sColLB(iCCount) = idesc.Key Then
                                                sPDataValue = idesc.Value
                                            End If
                                        End While
                                    Else
                                        sPDataValue = ""
                                    End If
                                End If
                                If a_sColLB(iCCount).ToUpper.StartsWith("MD_AREA") Then
                                    If [Global].goMDArea.ContainsKey(.Item(iRCount).Item("Area_Id").ToString) Then
                                        idesc = CType([Global].goMDArea(.Item(iRCount).Item("Area_Id").ToString), Hashtable).GetEnumerator()
                                        While idesc.MoveNext
                                            If a_sColLB(iCCount) = idesc.Key Then
                                                sPDataValue = idesc.Value
                                            End If
                                        End While
                                    Else
                                        sPDataValue = ""
                                    End If
                                End If
                                If a_sColLB(iCCount).ToUpper.StartsWith("MD_SRC") Then
                                    If [Global].goMDSource.ContainsKey(.Item(iRCount).Item("IC_NId").ToString) Then
                                        idesc = CType([Global].goMDSource(.Item(iRCount).Item("IC_NId").ToString), Hashtable).GetEnumerator()
                                        While idesc.MoveNext
                                            If a_sColLB(iCCount) = idesc.Key Then
                                                sPDataValue = idesc.Value
                                            End If
                                        End While
                                    Else
                                        sPDataValue = ""
                                    End If
                                End If

                            ElseIf a_sColLB(iCCount).ToUpper.StartsWith("CLS_") Then

                                ' CLS_ columns look up goICInfo with the raw IUSNId value, unlike
                                ' the MD_ lookups, which convert their ids with ToString. The
                                ' stored keys must therefore have the same type as that field.
                                If [Global].goICInfo.ContainsKey(.Item(iRCount).Item("IUSNId")) Then

                                    idesc = CType([Global].goICInfo(.Item(iRCount).Item("IUSNId")), Hashtable).GetEnumerator()

                                    While idesc.MoveNext

                                        If a_sColLB(iCCount) = idesc.Key Then
                                            sPDataValue = idesc.Value
                                        End If

                                    End While

                                Else
                                    sPDataValue = ""
                                End If

                            Else
                                ' All other columns take the row value directly, and DBNull
                                ' becomes an empty cell. The grid key must exist as a column in
                                ' dtData, or the Catch returns "".
                                sPDataValue = IIf(IsDBNull(.Item(iRCount).Item(a_sColLB(iCCount))) = True, "", .Item(iRCount).Item(a_sColLB(iCCount)))
                            End If

                            ' Flagged cells get a second font tag in the global highlight color
                            ' nested inside the common font tag, so two closing tags follow.
                            If bColorFont = True Then
                                StreamWriter_HTM.Write(sFontAttr & "<font color='" & System.Drawing.ColorTranslator.ToHtml([Global].gogloBalColor) & "'>")
                                StreamWriter_HTM.Write(sPDataValue)
                                StreamWriter_HTM.Write("</font></font>")
                            Else
                                StreamWriter_HTM.Write(sFontAttr & sPDataValue & "</font>")
                            End If

                            StreamWriter_HTM.Write("</TD>")
                            StreamWriter_HTM.WriteLine()
                        Next
                        StreamWriter_HTM.Write("</TR>")
                        StreamWriter_HTM.WriteLine()
                    Next
                End With
                StreamWriter_HTM.WriteLine()
                StreamWriter_HTM.Write("</table>")
                StreamWriter_HTM.WriteLine()
                StreamWriter_HTM.Write("</BODY>" & "</HTML>")
                StreamWriter_HTM.Close()

            Catch ex As Exception
                ' Release the file and return an empty path so the caller sees the export failed.
                If StreamWriter_HTM IsNot Nothing Then StreamWriter_HTM.Close()
                Return ""
            End Try

        ElseIf TypeOf oDataObject Is ListView Then

            Dim streamWriter_HTML As System.IO.StreamWriter = Nothing
            Try

                streamWriter_HTML = New System.IO.StreamWriter(sHTMLFilePath, False, System.Text.Encoding.UTF8)
                Dim lv As ListView = CType(oDataObject, ListView)
                Dim lvi As ListViewItem
                Dim lvs As ListViewItem.ListViewSubItem

                'Writing the HTML file header part
                streamWriter_HTML.Write("<HTML dir='" & sDir & "'>" _
                                        & "<HEAD>" _
                                        & "<TITLE>" & " # Application Name " & "</TITLE>")
                streamWriter_HTML.WriteLine()
                streamWriter_HTML.Write("<meta http-equiv=" & """Content-Type"" " & "content=" & """text/html;charset=UTF-8;""" & ">")
                streamWriter_HTML.Write("</HEAD>" & "<BODY>")
                streamWriter_HTML.WriteLine()

                'Writing ListView Column Caption
                streamWriter_HTML.Write("<table width=90% align=center>")
                streamWriter_HTML.WriteLine()
                streamWriter_HTML.Write("<TR bgcolor='#cccccc' style='font-color:#ffffff'>")
                streamWriter_HTML.WriteLine()
                ' The ListView header is written from its own column texts, in the ListView's
                ' column order.
                For icount As Integer = 0 To lv.Columns.Count - 1
                    streamWriter_HTML.Write("<TD>" & sFontAttr)
                    streamWriter_HTML.Write(lv.Columns(icount).Text)
                    streamWriter_HTML.Write("</TD>")
                    streamWriter_HTML.WriteLine()
                Next
                streamWriter_HTML.WriteLine()
                streamWriter_HTML.Write("</TR>")
                streamWriter_HTML.WriteLine()

                'Writing ListView data

                For Each lvi In lv.Items
                    streamWriter_HTML.Write("<TR>")
                    streamWriter_HTML.WriteLine()

                    ' In WinForms the first subitem is the item's own text, so each row gets one
                    ' cell per subitem including the first column.
                    For Each lvs In lvi.SubItems
                        streamWriter_HTML.Write("<TD>")
                        streamWriter_HTML.WriteLine()
                        bColorFont = False
                        ' Only the red, green and blue parts are compared, so a subitem whose
                        ' color differs from the global color only in alpha is still highlighted.
                        If lvs.ForeColor.R = [Global].gogloBalColor.R And lvs.ForeColor.G = [Global].gogloBalColor.G And lvs.ForeColor.B = [Global].gogloBalColor.B Then
                            bColorFont = True
                        End If

                        sPDataValue = lvs.Text

                        If bColorFont = True Then
                            streamWriter_HTML.Write(sFontAttr & "<font color='" & System.Drawing.ColorTranslator.ToHtml([Global].gogloBalColor) & "'>")
                            streamWriter_HTML.Write(sPDataValue)
                            streamWriter_HTML.Write("</font></font>")
                        Else
                            streamWriter_HTML.Write(sFontAttr & sPDataValue & "</font>")
                        End If

                        streamWriter_HTML.Write("</TD>")
                        streamWriter_HTML.WriteLine()
                    Next
                    streamWriter_HTML.Write("</TR>")
                    streamWriter_HTML.WriteLine()
                Next

                streamWriter_HTML.WriteLine()
                streamWriter_HTML.Write("</table>")
                streamWriter_HTML.WriteLine()
                streamWriter_HTML.Write("</BODY>" & "</HTML>")
                streamWriter_HTML.Close()

            Catch ex As Exception
                ' Release the file and return an empty path so the caller sees the export failed.
                If streamWriter_HTML IsNot Nothing Then streamWriter_HTML.Close()
                Return ""
            End Try
        End If

        ' Reached after either branch finishes writing, and also when the object was neither type.
        Return sHTMLFilePath

    End Function
#End Region
    ''' <summary>
    ''' Fetches the auto-selected rows and starts a new DES worksheet whenever the indicator/unit
    ''' pair changes from the previous row. Each group's rows are collected into an object array
    ''' that SaveExcelSheet writes when the group ends. The decimal symbol passed in is handed to
    ''' [Global].SetDecimalSeparator for each Data_Value.
    ''' </summary>
    Private Sub Export_DES(Optional ByVal sDecimalSymbol As String = ".")
        Dim objApp As Object
        Dim objArrData As Object
        Dim objDESWorksheet As Object
        Dim iRowIndex As Integer
        Dim iIndicatorID As Integer
        Dim iUnitID As Integer
        Dim iDESRow As Integer
        Dim dt As DataTable
        Dim objDESWorkBook As Object
        Dim iNoOfDataRows As Integer
        Dim bDataExists As Boolean
        Dim sIndicatorName As String
        Dim sUnitName As String


        ' The clsExcel wrapper supplies the Excel application object that CreateNewDES opens
        ' workbooks in. The same application is later walked to save workbooks, then quit.
        Dim m_excelOps As New clsExcel(True)
        m_excelOps.LoadExcel()

        objApp = m_excelOps.ExcelApp
        Dim sIndicatorGID As String = ""
        iIndicatorID = 0
        iUnitID = 0
        bDataExists = False
        Try

            ' Only the table is kept after the view is disposed. The Finally block disposes the
            ' table, so dt must not be used after Try.
            Dim objv As DataView = [Global].ExecuteMethod("Data_GetAutoSelect_Exp")
            dt = objv.Table
            objv.Dispose()
            objv = Nothing

            ' The bar's range is one more than the row count, and its value is set to each row
            ' index as rows are processed.
            [Global].SetProgressbar(0, dt.Rows.Count + 1)


            For iRowIndex = 0 To dt.Rows.Count - 1

                With dt.Rows(iRowIndex)

                    ' A row with the same indicator and unit as the previous row falls through to
                    ' being appended to the current array.
                    If iIndicatorID = CInt(.Item("Indicator_NId")) And iUnitID = CInt(.Item("Unit_NId")) Then

                    Else
                        'Save the previous Excel sheet
                        If objDESWorksheet IsNot Nothing Then
                            ' The finished group is saved before the indicator, unit, names and
                            ' array are overwritten for the new group.
                            SaveExcelSheet(objDESWorkBook, objDESWorksheet, objArrData, _
                                           iNoOfDataRows, sIndicatorName, sUnitName)
                        End If


                        iIndicatorID = CInt(.Item("Indicator_NId"))
                        iUnitID = CInt(.Item("Unit_NId"))
                        sIndicatorName = CStr(.Item("Indicator_Name"))
                        sUnitName = CStr(.Item("Unit_Name"))
                        objDESWorksheet = CreateNewDES(objApp, objDESWorkBook, .Item("Indicator_Name"), _
                                                    .Item("Unit_Name"), .Item("Indicator_GId"), .Item("Unit_GId"), _
                                                     CInt(.Item("IUSNId")))

                        ' Exit Try abandons all remaining rows. Finally still runs, and the
                        ' workbooks already opened are still saved and closed below.
                        If objDESWorksheet Is Nothing Then
                            Exit Try
                        End If

                        ' The array is sized from all rows in the table with this pair, not just
                        ' the consecutive run. Example: 5 matching rows give iNoOfDataRows = 5.
                        iNoOfDataRows = dt.Select("Indicator_NId=" & iIndicatorID & " AND " & _
                                                  "Unit_NId=" & iUnitID).Length
                        ' VB upper bounds are inclusive, so this makes rows 0 to iNoOfDataRows and
                        ' columns 0 to 12, one spare row and column beyond what is filled.
                        ReDim objArrData(iNoOfDataRows, 12)

                        iDESRow = 0

                        bDataExists = True
                    End If
                    ' Missing values become a single space, except columns 8 to 10, which are
                    ' always empty strings, and column 12, which is never set.
                    objArrData(iDESRow, 0) = IIf(IsDBNull(.Item("TimePeriod")) = True, " ", .Item("TimePeriod"))
                    objArrData(iDESRow, 1) = IIf(IsDBNull(.Item("Area_ID")) = True, " ", .Item("Area_ID"))
                    objArrData(iDESRow, 2) = IIf(IsDBNull(.Item("Area_Name")) = True, " ", .Item("Area_Name"))
                    ' If evaluates only the chosen branch, so CStr is never applied to DBNull
                    ' here, unlike the IIf calls around it, which evaluate both branches.
                    objArrData(iDESRow, 3) = If(IsDBNull(.Item("Data_Value")) = True, " ", [Global].SetDecimalSeparator(CStr(.Item("Data_Value")), sDecimalSymbol))
                    objArrData(iDESRow, 4) = IIf(IsDBNull(.Item("Subgroup_Val")) = True, " ", .Item("Subgroup_Val"))
                    objArrData(iDESRow, 5) = IIf(IsDBNull(.Item("IC_Name")) = True, " ", .Item("IC_Name"))
                    objArrData(iDESRow, 6) = IIf(IsDBNull(.Item("Footnote")) = True, " ", .Item("Footnote"))
                    objArrData(iDESRow, 7) = IIf(IsDBNull(.Item("Data_Denominator")) = True, " ", .Item("Data_Denominator"))
                    objArrData(iDESRow, 8) = ""
                    objArrData(iDESRow, 9) = ""
                    objArrData(iDESRow, 10) = ""
                    objArrData(iDESRow, 11) = IIf(IsDBNull(.Item("Subgroup_Val_GId")) = True, " ", .Item("Subgroup_Val_GId"))
                    iDESRow += 1

                End With

                ' The bar advances once per source row, whichever group the row belongs to.
                [Global].goStatusBar.progressBar.Value = iRowIndex

            Next

            ' Only the last group still needs saving here; every earlier group was saved when its
            ' pair changed.
            If bDataExists Then
                If objDESWorksheet IsNot Nothing Then
                    'Save the last DES sheet
                    SaveExcelSheet(objDESWorkBook, objDESWorksheet, objArrData, _
                                               iNoOfDataRows, sIndicatorName, sUnitName)
                End If
            End If

        Catch ex As Exception
            ' Errors are shown but not rethrown, so the Excel cleanup below runs on both success
            ' and failure.
            [Global].ShowErrorMessage(ex)
        Finally
            If dt IsNot Nothing Then
                dt.Dispose()
            End If
        End Try


        objDESWorksheet = Nothing

        ' Every workbook open in this Excel instance is saved and closed before Quit, including
        ' those created for each DES sheet.
        For Each objDESWorkBook In objApp.Workbooks
            objDESWorkBook.Save()
            objDESWorkBook.Close(True)
        Next
        objDESWorkBook = Nothing


        objApp.Quit()

        m_excelOps.Close()
        ' The progress bar is hidden only after Excel has quit and the wrapper is closed.
        [Global].goStatusBar.progressBar.Visible = False

        ' ----- 14 Aug 2010
        If bPathSelected Then
            ' Cleared first, so the next export asks for its file even when the folder can't
            ' be opened.
            bPathSelected = False
            Try
                Dim p As System.Diagnostics.Process
                ' The start info targets the folder that holds sDestPath, not the file, and is
                ' handed to StartShell with a normal window style.
                Dim psi As New System.Diagnostics.ProcessStartInfo(System.IO.Path.GetDirectoryName(sDestPath))
                psi.WindowStyle = ProcessWindowStyle.Normal
                p = UtilityComp.GaltaRio.StartShell(psi)
            Catch ex As Exception
                [Global].ShowErrorMessage(ex)
            End Try
        End If
        ' ---------------
    End Sub

End Module
