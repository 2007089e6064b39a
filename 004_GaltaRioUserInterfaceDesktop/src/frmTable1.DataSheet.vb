' Builds the data and sources sheets of the Excel export for frmTable1. FillDataSheet copies the
' rows of goDataView into a string grid, with localized headers in row 0 and values below, and
' writes the grid to the workbook's data sheet. When gbSP2 is set it also adds metadata and
' indicator classification columns, drawn from the goMD* and goICInfo tables. It then fills the
' sources sheet from GetDistinctSources. GetColumnLocation maps the items of lstRows to data
' column names and returns a 1-based position.
#Region "Imports"
Imports System.Data
Imports System.Resources
Imports System.Windows.Forms
Imports System.Windows.Forms.ListViewItem
Imports System.Text.RegularExpressions
Imports GaltaRio.Lib.DI_LibSPL
#End Region
Partial Public Class frmTable1
    Inherits RTLForm

#Region "Variables..."
#End Region

#Region "Functions to Export in Excel File..."
#Region "Variables..."
#End Region
    ''' <summary>
    ''' Requires mxlBook to be open already, with sheets at DATA_SHEET_INDEX and SOURCE_SHEET_INDEX.
    ''' Excel failures are reported through ShowErrorMessage and do not stop the method.
    ''' </summary>
    Private Sub FillDataSheet()
        Dim dtDataView As DataView
        ' Headers include Time Period, Area Id, Area Name, Indicator, Data Value, Unit, Subgroup, Source and Footnotes,
        ' so by default the last column index is 8. It will be increased based on metadata and indicator classification columns.
        Dim ilRows As Integer, iColCount As Integer = 8, iCurRow As Integer, asValues(,) As String, asSources(,) As String
        ' The three lists sort the column names in gsDataViewCols by prefix. htMetadata maps each
        ' extra column name to its grid column, so values can be placed by key.
        Dim alSubgroupValCols, alSourceCols, alMetadataCols As System.Collections.ArrayList, htMetadata As Hashtable, eMDEnum As System.Collections.IDictionaryEnumerator
        alSubgroupValCols = New System.Collections.ArrayList
        alSourceCols = New System.Collections.ArrayList
        alMetadataCols = New System.Collections.ArrayList
        htMetadata = New Hashtable

        dtDataView = goDataView.DefaultView

        ' Example: two MD_IND_ columns, one MD_SRC_ column and two goICCaption entries give
        ' iColCount = 8 + 3 + 2 = 13, which is 14 grid columns.
        If gbSP2 Then
            Dim asCols() As String = gsDataViewCols.Split(",")
            For iIndex As Integer = 0 To asCols.Length - 1
                If asCols(iIndex).StartsWith("MD_IND_") Then
                    alSubgroupValCols.Add(asCols(iIndex))
                ElseIf asCols(iIndex).StartsWith("MD_AREA_") Then
                    alSourceCols.Add(asCols(iIndex))
                ElseIf asCols(iIndex).StartsWith("MD_SRC_") Then
                    alMetadataCols.Add(asCols(iIndex))
                End If
            Next
            iColCount += alSubgroupValCols.Count + alSourceCols.Count + alMetadataCols.Count + goICCaption.Count
        End If

        ' ReDim takes upper bounds, so the grid has Rows.Count + 1 rows (row 0 holds headers) and
        ' iColCount + 1 columns. It is sized from the underlying table but filled up to the view's
        ' Count, so any rows past the view count stay empty.
        ReDim asValues(dtDataView.Table.Rows.Count, iColCount)

        ' Write Headers...
        Dim iCol As Integer, oXmlDoc As Xml.XmlDocument, iRow As Integer
        Dim sCol As String, sColCaption As String
        oXmlDoc = GetLanguageFile()
        ' Passes 0 to 8 fill the fixed columns. Pass 9 matches no case and leaves sCol empty;
        ' under gbSP2 it only starts the extra columns.
        For iCol = 0 To 9
            sCol = ""
            Select Case iCol
                Case 0
                    sCol = "TimePeriod"
                    sColCaption = GetLngStringValue(oXmlDoc, "TIMEPERIOD")
                Case 1
                    sCol = "Area_ID"
                    sColCaption = GetLngStringValue(oXmlDoc, "AREAID")
                Case 2
                    sCol = "Area_Name"
                    sColCaption = GetLngStringValue(oXmlDoc, "AREANAME")
                Case 3
                    sCol = "Indicator_Name"
                    sColCaption = GetLngStringValue(oXmlDoc, "INDICATOR")
                Case 4
                    sCol = "Data_Value"
                    sColCaption = GetLngStringValue(oXmlDoc, "DATAVALUE")
                Case 5
                    sCol = "Unit_Name"
                    sColCaption = GetLngStringValue(oXmlDoc, "UNIT")
                Case 6
                    sCol = "Subgroup_Val"
                    sColCaption = GetLngStringValue(oXmlDoc, "SUBGROUP")
                Case 7
                    sCol = "IC_Name"
                    sColCaption = GetLngStringValue(oXmlDoc, "SOURCECOMMON")
                Case 8
                    sCol = "Footnote"
                    sColCaption = GetLngStringValue(oXmlDoc, "FOOTNOTES")
            End Select
            If gbSP2 Then
                Try
                    ' Only pass 9 reaches this. Each MD_ or CLS_ name takes the next column from 9
                    ' upward. Because iCol advances inside this loop, it ends at 9 plus the number
                    ' of extra columns, and that also ends the outer For loop. A repeated name
                    ' makes Add throw; the error is reported and later headers are not written.
                    If iCol > 8 And iColCount > 8 Then
                        htMetadata.Clear()
                        Dim sCol1() As String = gsDataViewCols.Split(",")
                        For iCol1 As Integer = 0 To sCol1.Length - 1
                            'Header of indicator metadata
                            If sCol1(iCol1).StartsWith("MD_") Then
                                asValues(0, iCol) = goMDCaption(sCol1(iCol1))
                                htMetadata.Add(sCol1(iCol1), iCol)
                                iCol = iCol + 1
                                'Header of indicator Class
                            ElseIf sCol1(iCol1).StartsWith("CLS_") Then
                                asValues(0, iCol) = goICCaption(sCol1(iCol1))
                                htMetadata.Add(sCol1(iCol1), iCol)
                                iCol = iCol + 1
                            End If
                        Next
                    End If
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try
                Try
                    'Values of indicator metadata and indicator class
                    If iColCount > 8 And iCol >= iColCount Then
                        For iRow = 1 To dtDataView.Count
                            ' iCol is reset and counted for each row, but values are placed by
                            ' htMetadata using the metadata key, not by iCol.
                            iCol = 9
                            ' Indicator metadata is keyed by the row's Indicator_NId passed
                            ' through GetValue with "_". Each entry is a Hashtable from column
                            ' name to value.
                            If alSubgroupValCols.Count > 0 AndAlso goMDIndicator.ContainsKey(GetValue(CStr(dtDataView(iRow - 1)("Indicator_NId")), False, "_")) Then
                                eMDEnum = CType(goMDIndicator(GetValue(CStr(dtDataView(iRow - 1)("Indicator_NId")), False, "_")), Hashtable).GetEnumerator()
                                Do While eMDEnum.MoveNext
                                    ' Values longer than 800 characters are cut to their first 800
                                    ' characters; the same limit is applied to area, source and
                                    ' classification values.
                                    If eMDEnum.Value.ToString.Length > 800 Then
                                        asValues(iRow, htMetadata(eMDEnum.Key)) = eMDEnum.Value.ToString.Substring(0, 800)
                                    Else
                                        asValues(iRow, htMetadata(eMDEnum.Key)) = eMDEnum.Value
                                    End If
                                    iCol = iCol + 1
                                Loop
                            End If

                            ' Area metadata is looked up by the row's Area_Id, converted the same
                            ' way as the indicator key.
                            If alSourceCols.Count > 0 AndAlso goMDArea.ContainsKey(GetValue(dtDataView(iRow - 1)("Area_Id"), False, "_")) Then
                                eMDEnum = CType(goMDArea(GetValue(dtDataView(iRow - 1)("Area_Id"), False, "_")), Hashtable).GetEnumerator()
                                Do While eMDEnum.MoveNext
                                    If eMDEnum.Value.ToString.Length > 800 Then
                                        asValues(iRow, htMetadata(eMDEnum.Key)) = eMDEnum.Value.ToString.Substring(0, 800)
                                    Else
                                        asValues(iRow, htMetadata(eMDEnum.Key)) = eMDEnum.Value
                                    End If
                                    iCol = iCol + 1
                                Loop
                            End If

                            ' Source metadata is looked up by the row's IC_NId.
                            If alMetadataCols.Count > 0 AndAlso goMDSource.ContainsKey(GetValue(dtDataView(iRow - 1)("IC_NId"), False, "_")) Then
                                eMDEnum = CType(goMDSource(GetValue(dtDataView(iRow - 1)("IC_NId"), False, "_")), Hashtable).GetEnumerator()
                                Do While eMDEnum.MoveNext
                                    If eMDEnum.Value.ToString.Length > 800 Then
                                        asValues(iRow, htMetadata(eMDEnum.Key)) = eMDEnum.Value.ToString.Substring(0, 800)
                                    Else
                                        asValues(iRow, htMetadata(eMDEnum.Key)) = eMDEnum.Value
                                    End If
                                    iCol = iCol + 1
                                Loop
                            End If

                            ' Classification values are keyed by the integer IUSNId directly,
                            ' without going through GetValue.
                            If goICCaption.Count > 0 AndAlso goICInfo.ContainsKey(CInt(dtDataView(iRow - 1)("IUSNId"))) Then
                                eMDEnum = CType(goICInfo(CInt(dtDataView(iRow - 1)("IUSNId"))), Hashtable).GetEnumerator()
                                Do While eMDEnum.MoveNext
                                    If eMDEnum.Value.ToString.Length > 800 Then
                                        asValues(iRow, htMetadata(eMDEnum.Key)) = eMDEnum.Value.ToString.Substring(0, 800)
                                    Else
                                        asValues(iRow, htMetadata(eMDEnum.Key)) = eMDEnum.Value
                                    End If
                                    iCol = iCol + 1
                                Loop
                            End If
                        Next
                    End If
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try
            End If

            ' Write Headers...
            If iCol < 9 Then asValues(0, iCol) = sColCaption
            ' Only the fixed columns 0 to 8 get a caption and straight values here.
            If iCol < 9 Then
                For iRow = 1 To dtDataView.Count
                    ' Column 4 must be processed before column 8. Data_Value holds the value and a
                    ' footnote reference joined by FOOTNOTES_DELIMITER. GetValue with False puts
                    ' the value part in column 4. With True, the footnote part is parked in column
                    ' 8, or column 8 is left empty when chkFootnotes is unchecked.
                    If iCol = 4 Then
                        asValues(iRow, iCol) = GetValue(dtDataView(iRow - 1)(sCol), False, FOOTNOTES_DELIMITER)
                        If chkFootnotes.Checked Then
                            asValues(iRow, 8) = GetValue(dtDataView(iRow - 1)(sCol), True, FOOTNOTES_DELIMITER)
                        Else
                            asValues(iRow, 8) = ""
                        End If
                    ElseIf iCol = 8 Then
                        ' In pass 8 the parked footnote id is replaced. An empty id or -1 gives a
                        ' blank cell; otherwise the Footnote text of the tblFootnotes row with
                        ' that Footnote_Nid is used, passed through GetValue with "_".
                        If asValues(iRow, iCol).Length = 0 OrElse CDbl(asValues(iRow, iCol)) = -1 Then
                            asValues(iRow, iCol) = ""
                        Else
                            asValues(iRow, iCol) = GetValue(tblFootnotes.Select("Footnote_Nid='" & asValues(iRow, iCol) & "'")(0)(sCol).ToString, False, "_")
                        End If
                    ElseIf iCol < 9 Then
                        asValues(iRow, iCol) = dtDataView(iRow - 1)(sCol).ToString
                    End If
                Next
            End If
        Next
        ' Excel errors here are reported, and the progress update and the Sources sheet still run.
        Try
            Dim oXlsSheet As Object

            ' The grid is written from row 3, column 1. For example, 5 table rows and iColCount 8
            ' cover cells (3,1) to (8,9): headers go in row 3 and data in rows 4 to 8.
            oXlsSheet = mxlBook.Sheets(DATA_SHEET_INDEX)
            'Write Data sheet header and values...
            oXlsSheet.Range(oXlsSheet.Cells(3, 1), _
                                        oXlsSheet.Cells(dtDataView.Table.Rows.Count + 3, iColCount + 1)).Value = asValues

            ' Excel columns are 1-based, so columns 1 to iColCount + 1 match grid columns 0 to
            ' iColCount.
            For iCol = 1 To iColCount + 1
                oXlsSheet.Columns(iCol).EntireColumn.AutoFit()
            Next
            oXlsSheet = Nothing
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try


        ' The progress bar is set to 90 before the sources step.
        moStatusBar.progressBar1.Value = 90
        ' GetDistinctSources supplies asSources and ilRows. The range below spans ilRows rows and
        ' 3 columns starting at cell (1,1), with no header offset, unlike the data sheet.
        GetDistinctSources(asSources, ilRows, True)

        Try
            Dim oXlsSheet As Object

            oXlsSheet = mxlBook.Sheets(SOURCE_SHEET_INDEX)
            'Write Sources sheet values...
            oXlsSheet.Range(oXlsSheet.Cells(1, 1), _
                                        oXlsSheet.Cells(ilRows, 3)).Value = asSources
            oXlsSheet = Nothing

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Walks lstRows in display order and translates each item's Tag into a data column name. It
    ''' returns the 1-based position of the first item whose name matches sColName, ignoring case,
    ''' and 0 when no item matches.
    ''' </summary>
    Private Function GetColumnLocation(ByVal sColName As String) As Integer
        Dim sCol As String = ""
        Dim iCol As Integer
        For Each oItem As ListViewItem In lstRows.Items
            ' Both the Tag and the literals are lower-cased, so "AREAID" and "areaid" both map to
            ' Area_ID.
            Select Case oItem.Tag.ToString.ToLower
                Case "TimePeriod".ToLower
                    sCol = "TimePeriod"
                Case "AreaID".ToLower
                    sCol = "Area_ID"
                Case "AreaName".ToLower
                    sCol = "Area_Name"
                Case "Indicator".ToLower
                    sCol = "Indicator_Name"
                Case "DataValue".ToLower
                    sCol = "Data_Value"
                Case "Unit".ToLower
                    sCol = "Unit_Name"
                Case "Subgroup".ToLower
                    sCol = "Subgroup_Val"
                Case "Source".ToLower
                    sCol = "IC_Name"
                Case "Sex".ToLower
                    sCol = "Subgroup_Val_Sex"
                Case "Age Group".ToLower
                    sCol = "Subgroup_Val_Age"
                Case "Location".ToLower
                    sCol = "Subgroup_Val_Location"
                Case "Others".ToLower
                    sCol = "Subgroup_Val_Others"
            End Select
            If sCol.ToString.ToLower = sColName.ToLower Then
                ' ListViewItem.Index is 0-based; for example, the third item returns 3.
                iCol = oItem.Index + 1
                Exit For
            End If
        Next
        Return iCol
    End Function
#End Region
End Class
