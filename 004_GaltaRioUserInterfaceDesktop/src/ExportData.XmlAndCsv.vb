' Exports data shown in the desktop interface to files: a grid or list view becomes a timestamped
' XML or CSV file in sFileFolder, and the user's indicator, time and area selections become an XML
' file shaped by a schema template. The grid paths read either the grid's bound DataTable or, for
' a complete-view export, the table behind the view returned by
' ExecuteMethod("AvailableDataView"). The CSV export adds metadata columns to each row. Their
' captions and keys come from goMDCaption, and their values are looked up in goMDIndicator,
' goMDArea and goMDSource. The grid and list view exports return the file path, an empty string
' when writing fails, or Nothing when an old file cannot be deleted; the selections export returns
' an empty string on every path.
Imports GaltaRio.Lib.DI_LibSpatial
Imports GaltaRio.Lib.DI_LibDA
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibMap.MapParam
Imports GaltaRio.Lib.DI_LibMap.Map
Imports System.Data.OleDb

Imports System.IO

Imports GaltaRio.Lib
Imports GaltaRio.Lib.DI_LibBAL.Report
Imports GaltaRio.Lib.DI_LibDAL.Connection
Partial Friend Module ExportData

    ''' <summary>
    ''' Writes a grid's or list view's data as XML. For a list view, a table passed in oDT is
    ''' written instead of one built from the items.
    ''' </summary>
    Function Export_XML(ByRef oDataObject As Object, Optional ByVal oDT As DataTable = Nothing, Optional ByVal bExportCompleteView As Boolean = False) As String

        ' A file already at this timestamped path is deleted first; if that delete throws, the
        ' function returns Nothing rather than the empty string used for write failures.
        Dim sXMLFile As String = sFileFolder & "\Export_XML_" & GetDateTimeStamp() & ".xml"
        Try

            If File.Exists(sXMLFile) = True Then
                File.Delete(sXMLFile)
            End If
        Catch exp_delete As Exception
            Return Nothing
        End Try

        If TypeOf oDataObject Is Infragistics.Win.UltraWinGrid.UltraGrid Then
            Try
                If bExportCompleteView = True Then

                    ' For a complete-view export the grid object only selects this branch; the
                    ' data comes from the table behind the AvailableDataView view, not from the
                    ' grid.
                    Dim oTable As DataTable = CType(ExecuteMethod("AvailableDataView", True).Table, DataTable)
                    ' WriteXml is called on a DataSet, so a table that has none is first added to
                    ' a new temporary DataSet, which gives the default NewDataSet root element.
                    If oTable.DataSet Is Nothing = True Then
                        Dim oTempTable As DataTable = oTable
                        Dim oTempDataSet As New DataSet
                        oTempDataSet.Tables.Add(oTempTable)
                        oTempTable.DataSet.WriteXml(sXMLFile)
                    Else
                        ' When the table already belongs to a DataSet, every table in that DataSet
                        ' is written, not only this one.
                        oTable.DataSet.WriteXml(sXMLFile)
                    End If

                Else

                    ' The grid's DataSource must be a DataTable; any other source makes CType
                    ' throw, and the catch below returns an empty string.
                    If CType(CType(oDataObject, Infragistics.Win.UltraWinGrid.UltraGrid).DataSource, DataTable).DataSet Is Nothing = True Then
                        Dim oTempTable As DataTable = CType(CType(oDataObject, Infragistics.Win.UltraWinGrid.UltraGrid).DataSource, DataTable)
                        Dim oTempDataSet As New DataSet
                        oTempDataSet.Tables.Add(oTempTable)
                        oTempTable.DataSet.WriteXml(sXMLFile)
                    Else
                        CType(CType(oDataObject, Infragistics.Win.UltraWinGrid.UltraGrid).DataSource, DataTable).DataSet.WriteXml(sXMLFile)
                    End If


                End If

            Catch exp_print As Exception
                Return ""
            End Try
        ElseIf TypeOf oDataObject Is System.Windows.Forms.ListView Then
            Try

                ' With no table supplied, one is built from the list view's column headers and
                ' item texts.
                If IsNothing(oDT) = True Then

                    Dim oSelection As Galtario.Userinterface.Queries.UserSelections = goDBConnection.UserSelections
                    ' The table name becomes the element name of each written row, so a database
                    ' named "World Data" gives rows written as World_Data elements.
                    oDT = New DataTable(Replace(oSelection.SelectedDbName, " ", "_"))
                    Dim oListview As ListView = CType(oDataObject, ListView)
                    Dim nCols As Integer
                    For nCols = 0 To oListview.Columns.Count - 1
                        ' Each column is named after its header text; two headers with the same
                        ' text make Columns.Add throw, which ends the export with an empty string.
                        oDT.Columns.Add(oListview.Columns(nCols).Text)
                    Next
                    Dim nRows As Integer
                    Dim oRow As DataRow
                    For nRows = 0 To oListview.Items.Count - 1
                        oRow = oDT.NewRow()
                        Dim nItems As Integer

                        ' Subitem i fills column i, and subitem 0 is the item's own text, so an
                        ' item with more subitems than there are columns throws.
                        For nItems = 0 To oListview.Items(nRows).SubItems.Count - 1
                            oRow(nItems) = oListview.Items(nRows).SubItems(nItems).Text
                        Next
                        oDT.Rows.Add(oRow)
                    Next
                    oListview = Nothing
                    ' A DataTable can write itself, so no DataSet is needed here.
                    oDT.WriteXml(sXMLFile)

                Else
                    ' A supplied table is written through the DataSet that owns it, so all of that
                    ' DataSet's tables go into the file.
                    oDT.DataSet.WriteXml(sXMLFile)
                End If

            Catch exp_print As Exception
                Return ""
            End Try
        End If

        ' The path is returned only when no write above failed.
        Return sXMLFile

    End Function


    ''' <summary>
    ''' Saves the user's indicator, time and area selections to an XML file in gsFldrData that the
    ''' user names; each flag chooses whether its section is written.
    ''' </summary>
    Function Export_XML(ByVal bExportInd As Boolean, ByVal bExportTime As Boolean, ByVal bExportArea As Boolean) As String
        Try
            Dim oFileName As frmGetFileName
            Dim sFileName As String = ""

            ' With nothing chosen, no dialog is shown and nothing is written.
            If (bExportArea = False) And (bExportInd = False) And (bExportTime = False) Then
                Return ""
            End If

            If File.Exists(gsFldrFileTemplates & "Selections.xml") = True Then
                Dim oXMLDs As New DataSet

                oFileName = New frmGetFileName
                ' The dialog is modal, so sFileName is read only after it closes; an empty name is
                ' taken as a cancel, and ".xml" is appended so the user types the bare name.
                oFileName.ShowDialog()
                sFileName = oFileName.sFileName
                oFileName = Nothing
                If sFileName.Length > 0 Then
                    sFileName = sFileName & ".xml"
                Else
                    Return ""
                End If

                ' Only the schema is read, which gives empty tables with the template's columns;
                ' the selection data is merged into them below.
                oXMLDs.ReadXmlSchema(gsFldrFileTemplates & "\Selections.xml")
                oXMLDs.AcceptChanges()

                If bExportInd = True Then
                    If goUserSelection.Indicators.Length > 0 Then

                        Dim oIndSubgrouVals As DataView
                        oIndSubgrouVals = CType(ExecuteMethod("GetIUSGIDS", True, "", "", ""), DataView)

                        If Not (oIndSubgrouVals Is Nothing) Then
                            ' Merge brings in rows of a copy of the returned table; columns
                            ' missing from the template are added, since Merge adds them by
                            ' default.
                            oXMLDs.Tables(0).Merge(oIndSubgrouVals.Table.Copy)

                        End If

                        If Not oIndSubgrouVals Is Nothing Then oIndSubgrouVals.Dispose()
                    Else
                        ' A single row of empty fields keeps the section in the file when
                        ' indicators were chosen but none are selected.
                        Dim NewRow As DataRow = oXMLDs.Tables(0).NewRow
                        NewRow(0) = ""
                        NewRow(1) = ""
                        NewRow(2) = ""
                        oXMLDs.Tables(0).Rows.Add(NewRow)
                    End If
                End If

                If bExportTime = True Then
                    If goUserSelection.Time.Length > 0 Then

                        Dim oTimeDataView As DataView
                        oTimeDataView = CType(ExecuteMethod("Time_GetSelections", goUserSelection.Time), DataView)

                        If Not (oTimeDataView Is Nothing) Then
                            ' The first column is dropped before merging, so it never reaches the
                            ' file.
                            oTimeDataView.Table.Columns.RemoveAt(0)
                            oXMLDs.Tables(1).Merge(oTimeDataView.Table.Copy)

                        End If

                        If Not oTimeDataView Is Nothing Then oTimeDataView.Dispose()
                    Else
                        Dim NewRow As DataRow = oXMLDs.Tables(1).NewRow
                        NewRow(0) = ""
                        oXMLDs.Tables(1).Rows.Add(NewRow)
                    End If
                End If

                If bExportArea = True Then
                    If goUserSelection.Areas.Length > 0 Then

                        Dim oAreaDataView As DataView = CType(ExecuteMethod("Area_GetSelections", goUserSelection.Areas), DataView)
                        If Not (oAreaDataView Is Nothing) Then
                            ' Columns are removed from the highest index down so earlier indexes
                            ' stay valid; removing 4, 2, 1 and 0 keeps the area ID (column 3), which
                            ' frmImport reads first, and columns 5 onward. This alters the returned
                            ' view's own table, not the copy.
                            oAreaDataView.Table.Columns.RemoveAt(4)
                            oAreaDataView.Table.Columns.RemoveAt(2)
                            oAreaDataView.Table.Columns.RemoveAt(1)
                            oAreaDataView.Table.Columns.RemoveAt(0)

                            oXMLDs.Tables(2).Merge(oAreaDataView.Table.Copy)

                        End If

                        If Not oAreaDataView Is Nothing Then oAreaDataView.Dispose()

                    Else
                        Dim NewRow As DataRow = oXMLDs.Tables(2).NewRow
                        NewRow(0) = ""
                        oXMLDs.Tables(2).Rows.Add(NewRow)
                    End If
                End If

                ' Merged rows are marked unchanged; the tables for unticked sections are then
                ' removed by name so they do not appear in the output.
                oXMLDs.AcceptChanges()

                If bExportInd = False Then
                    oXMLDs.Tables.Remove("IUS")
                End If
                If bExportTime = False Then
                    oXMLDs.Tables.Remove("TIME")
                End If
                If bExportArea = False Then
                    oXMLDs.Tables.Remove("AREA")
                End If

                ' The output folder is created on first use.
                If Directory.Exists(gsFldrData) = False Then
                    Directory.CreateDirectory(gsFldrData)
                End If

                Try
                    ' A failed write is reported as an invalid value, and the function returns
                    ' without reading the file back.
                    oXMLDs.WriteXml(gsFldrData & "\" & sFileName)
                Catch e As Exception
                    ShowMsg(MessageStrings.Invalid_Value, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                    Return ""
                End Try
                Dim oXMLDsNew As New DataSet
                oXMLDsNew.ReadXml(gsFldrData & "\" & sFileName)
                Dim oXMLDsSchema As New DataSet
                oXMLDsSchema.ReadXmlSchema(gsFldrData & "\" & sFileName)

                Return ""

            Else
                ' Without the Selections.xml template no file is written, and the user sees an
                ' invalid-file-format message.
                ShowMsg(MessageStrings.Invalid_file_format, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Return ""

            End If
        Catch exp As Exception
            ' Any other failure is shown to the user, and an empty string is returned as on every
            ' other path.
            ShowErrorMessage(exp)
            Return ""

        End Try


    End Function


    ''' <summary>
    ''' Writes a grid or list view as comma-separated text: a header line, then one line per row or
    ''' item. Grid rows also get metadata columns taken from the goMD stores.
    ''' </summary>
    Function Export_CSV(ByRef oDataObject As Object, Optional ByVal bExportCompleteView As Boolean = False) As String
        Dim sCSVFile As String = (sFileFolder & "\Export_CSV_" & GetDateTimeStamp() & ".CSV")
        Try

            If File.Exists(sCSVFile) = True Then
                File.Delete(sCSVFile)
            End If

        Catch exp_delete As Exception
            Return Nothing
        End Try

        Try
            ' Encoding.Unicode writes UTF-16 little-endian with a byte order mark, and False makes
            ' the writer overwrite rather than append.
            Using sw As New StreamWriter(sCSVFile, False, System.Text.Encoding.Unicode)

            If TypeOf oDataObject Is Infragistics.Win.UltraWinGrid.UltraGrid Then
                ' Despite its name, bFirstTime holds the separator to write before the next field:
                ' empty before the first field, then a comma.
                Dim bFirstTime As String = ""
                Dim oDT As DataTable

                If bExportCompleteView = True Then
                    oDT = CType(ExecuteMethod("AvailableDataView", True).Table, DataTable)
                Else
                    oDT = CType(CType(oDataObject, Infragistics.Win.UltraWinGrid.UltraGrid).DataSource, DataTable)
                End If
                ' Column names are written as they are, without quotes.
                For Each oColumn As DataColumn In oDT.Columns

                    sw.Write(bFirstTime)
                    sw.Write(oColumn.ColumnName)
                    bFirstTime = ","
                Next
                ' VB sizes the array by its upper bound, so three captions give four slots; CopyTo
                ' fills slots 0 to 2, and the loops stop at Length - 2, skipping the empty last
                ' slot.
                Dim sMetaArray(goMDCaption.Count) As String
                Dim nCounter As Integer
                Dim oMDEnumerator As IDictionaryEnumerator
                If goMDCaption.Count > 0 Then
                    goMDCaption.Keys.CopyTo(sMetaArray, 0)
                    For nCounter = 0 To sMetaArray.Length - 2
                        sw.Write(bFirstTime)
                        ' The header shows the caption stored under each metadata key, and the
                        ' rows use the same array order so values line up under their captions.
                        sw.Write(goMDCaption(sMetaArray(nCounter)))
                        bFirstTime = ","
                    Next
                End If
                sw.WriteLine()
                For Each oRow As DataRow In oDT.Rows
                    Dim nMetaCount As Integer
                    bFirstTime = ""
                    For Each obj As Object In oRow.ItemArray()

                        sw.Write(bFirstTime)
                        ' Strings are quoted, with inner quotes doubled, so He said "hi" is
                        ' written as "He said ""hi""".
                        If TypeOf obj Is String Then
                            sw.Write(Chr(34))
                            sw.Write(CStr(obj).Replace(CStr(Chr(34)), Chr(34) & Chr(34)))
                            sw.Write(Chr(34))
                        Else
                            ' Other values are written unquoted as text, and a DBNull value comes
                            ' out as an empty field.
                            sw.Write(obj)
                        End If
                        bFirstTime = ","
                    Next
                    If sMetaArray.Length > 0 Then

                        ' Each metadata key adds one field after its separator; the key's prefix,
                        ' checked case-insensitively, picks the store, and a key without an
                        ' MD_IND, MD_AREA or MD_SRC prefix leaves the field empty.
                        For nMetaCount = 0 To sMetaArray.Length - 2
                            sw.Write(bFirstTime)

                            If sMetaArray(nMetaCount).ToUpper.StartsWith("MD_") Then
                                If sMetaArray(nMetaCount).ToUpper.StartsWith("MD_IND") Then

                                    ' The row's indicator_nid, passed through GetValue, keys
                                    ' goMDIndicator, whose entries are Hashtables of metadata key
                                    ' to value. A matching key writes its value quoted, no match
                                    ' leaves the field empty, and an indicator with no entry
                                    ' writes "".
                                    If goMDIndicator.ContainsKey(GetValue(CStr(oRow("indicator_nid")), False, "_")) = True Then
                                        oMDEnumerator = CType(goMDIndicator(GetValue(CStr(oRow("indicator_nid")), False, "_")), Hashtable).GetEnumerator()
                                        While oMDEnumerator.MoveNext()
                                            If sMetaArray(nMetaCount) = oMDEnumerator.Key Then
                                                sw.Write(Chr(34))
                                                sw.Write(Convert.ToString(oMDEnumerator.Value).Replace(CStr(Chr(34)), Chr(34) & Chr(34)))
                                                sw.Write(Chr(34))
                                            End If

                                        End While
                                    Else
                                        sw.Write(Chr(34))
                                        sw.Write("")
                                        sw.Write(Chr(34))


                                    End If
                                End If


                                ' Area metadata is looked up the same way, keyed by the row's
                                ' area_id; a key cannot start with both MD_IND and MD_AREA, so at
                                ' most one of these blocks writes.
                                If sMetaArray(nMetaCount).ToUpper.StartsWith("MD_AREA") Then


                                    If goMDArea.ContainsKey(GetValue(CStr(oRow("area_id")), False, "_")) = True Then
                                        oMDEnumerator = CType(goMDArea(GetValue(CStr(oRow("area_id")), False, "_")), Hashtable).GetEnumerator()
                                        While oMDEnumerator.MoveNext()
                                            If sMetaArray(nMetaCount) = oMDEnumerator.Key Then
                                                sw.Write(Chr(34))
                                                sw.Write(Convert.ToString(oMDEnumerator.Value).Replace(CStr(Chr(34)), Chr(34) & Chr(34)))
                                                sw.Write(Chr(34))
                                            End If

                                        End While
                                    Else
                                        sw.Write(Chr(34))
                                        sw.Write("")
                                        sw.Write(Chr(34))

                                    End If

                                End If

                                ' Source metadata is keyed by the row's ic_nid, with the same
                                ' quoting and empty-field handling.
                                If sMetaArray(nMetaCount).ToUpper.StartsWith("MD_SRC") Then

                                    If goMDSource.ContainsKey(GetValue(CStr(oRow("ic_nid")), False, "_")) = True Then

                                        oMDEnumerator = CType(goMDSource(GetValue(CStr(oRow("ic_nid")), False, "_")), Hashtable).GetEnumerator()
                                        While oMDEnumerator.MoveNext()
                                            If sMetaArray(nMetaCount) = oMDEnumerator.Key Then
                                                sw.Write(Chr(34))
                                                sw.Write(Convert.ToString(oMDEnumerator.Value).Replace(CStr(Chr(34)), Chr(34) & Chr(34)))
                                                sw.Write(Chr(34))
                                            End If
                                        End While
                                    Else
                                        sw.Write(Chr(34))
                                        sw.Write("")
                                        sw.Write(Chr(34))

                                    End If

                                End If

                            End If


                        Next
                    End If
                    ' Every grid row ends its line here, whatever metadata was written.
                    sw.WriteLine()
                Next
            ElseIf TypeOf oDataObject Is System.Windows.Forms.ListView Then
                ' A list view export has no metadata columns: it writes the header texts unquoted,
                ' then every subitem quoted.
                Dim oListview As ListView = CType(oDataObject, ListView)
                Dim bFirstTime As String = ""
                Dim nCols As Integer
                For nCols = 0 To oListview.Columns.Count - 1
                    sw.Write(bFirstTime)
                    sw.Write(oListview.Columns(nCols).Text)
                    bFirstTime = ","
                Next
                sw.WriteLine()

                For Each Li As System.Windows.Forms.ListViewItem In oListview.Items
                    bFirstTime = ""
                    ' SubItems starts with the item's own text, and an item with fewer subitems
                    ' than columns gives a shorter line.
                    For Each SubLi As System.Windows.Forms.ListViewItem.ListViewSubItem In Li.SubItems
                        sw.Write(bFirstTime)
                        If TypeOf SubLi.Text Is String Then
                            sw.Write(Chr(34))
                            sw.Write(SubLi.Text.Replace(CStr(Chr(34)), Chr(34) & Chr(34)))
                            sw.Write(Chr(34))
                        Else
                            sw.Write(SubLi.Text)
                        End If
                        bFirstTime = ","
                    Next
                    sw.WriteLine()
                Next
            End If
            ' The writer is closed here and disposed again when the Using block ends.
            sw.Close()
            End Using
        Catch ep As Exception
            ' Any failure during writing returns an empty string, and the partly written file is
            ' left in place.
            Return ""
        End Try
        ' The path is also returned when the object is neither a grid nor a list view; the file
        ' then holds only the byte order mark.
        Return sCSVFile

    End Function

End Module
