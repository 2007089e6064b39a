' Builds the subtotal log workbook for the first selected indicator. The log template is copied to
' a temporary file, opened in Excel, and filled with a summary sheet and a detail log sheet. Data
' values of the lowest area level are summed into their parent areas by subgroup and time period.
' Those sums then roll up one area level at a time, each level's totals being added into the next
' level's parents. The level loop runs twice, first only to count rows so the arrays can be sized
' and then to fill them, so both passes must visit areas in the same order and test the same level
' check boxes. The arrays are written to the sheets in single range assignments, the detail rows
' are also kept in msDataArray, and the workbook is embedded in a form panel and saved.
Imports System.IO
Imports Microsoft.Office.Interop.Excel    'Office 2007 & Excel 2007
Imports Microsoft.Office.Interop.PowerPoint 'Office 2007 & PowerPoint 2007
Imports Microsoft.Office.Core
Imports System.Runtime.InteropServices
Imports GaltaRio.Lib.DI_LibBAL
Imports Lassalle.Flow
Imports Lassalle.XMLFlow
Imports System.Collections.Specialized


Partial Public Class frmCalculates
    Inherits RTLForm


#Region "Log Excel sheet"

    ''' <summary>
    ''' Relies on form state set earlier: the indicator in lv4_1_Selected, the checked levels in
    ''' lv4_2_Level, miLastAreaLevel as the deepest area level of the data, and the Excel wrapper
    ''' moExcel. The workbook is held in a local declared outside the Try so that the Catch can
    ''' close it.
    ''' </summary>
    Private Sub FillSubtotalSummaryLog()
        Dim moExcelWkBk As Object = Nothing
        Try

            Me.Cursor = Cursors.WaitCursor

            ' Keyed by area NId; each value is a Hashtable of subtotals keyed by
            ' "subgroupNId|period".
            Dim arrSubgroupNid As Hashtable
            Dim arrSubgroupNidSave As Hashtable
            ' Area NIds of the level being processed, in the order their rows are written.
            Dim alAreaIds As ArrayList
            Dim alAreaIdsSave As ArrayList
            Dim oAreaDataview As DataRowView
            Dim mAreaDataview As DataView
            Dim mTSDataview As DataView
            Dim mTSDataviewFilter As DataView

            Dim arrHstSubgroup As Object

            Dim lRowNo As Integer
            Dim lTotalCount As Integer
            Dim iSubgroupCnt As Integer
            Dim iColumnCount As Integer
            Dim iAreaLevel As Integer

            Dim moLogSheet As Object
            Dim arrExcelData As Object(,)
            Dim arrExcelDataDetail As Object(,)
            Dim arrData As Object(,)

            ' Distinct subgroup NIds of the indicator in first-seen order; an index here is the
            ' subgroup's column offset and matches the same index in arrSubgroup_Name.
            Dim arrSubgroupNid_Sort As Specialized.StringCollection
            Dim arrSubgroup_Name_Sort As Specialized.StringCollection
            Dim arrSubgroup_Name As Specialized.StringCollection

            ' Classify selected subgroups to master array
            Dim sRowFilter As String
            Dim sIndicatorName As String, sTimeperiod As String
            Dim moSummarySheet As Object
            ' The next level up: parents of the current areas plus areas found directly at that
            ' level. It replaces alAreaIds and arrSubgroupNid after each level.
            Dim BeforeArrHash As Hashtable
            Dim BeforeArrAreaListID As ArrayList
            Dim iAreaid_Parent As Object
            Dim iRowNo_Before As Integer
            Dim iTotalCount_Detail_Before As Integer
            Dim alPeriods As ArrayList
            Dim sPeriod As String
            Dim sKey As String
            ' Number of areas registered as parents before the direct-level rows are scanned;
            ' areas at an index at or past it have no children in the data and take their own data
            ' values.
            Dim iParents As Integer

            Dim lRowNoInsert As Integer

            iTotalCount_Detail_Before = 0
            sRowFilter = ""

            Call SetLocalProgressbar(moStatusBar.progressBar, 1, 100)

            ' The template is copied over the temporary file, so saving never writes into the
            ' template itself. If no template exists, whatever is already at msTempLogFile is
            ' opened.
            If File.Exists(msLogFile) Then
                File.Copy(msLogFile, msTempLogFile, True)
            End If
            moExcel.LoadExcel()
            moExcelApp = moExcel.ExcelApp

            moExcelApp.Workbooks.Open(msTempLogFile)

            moExcelWkBk = moExcelApp.ActiveWorkbook
            ' Sheet 1 gets the subtotal summary and sheet 2 the raw log rows, so the workbook
            ' needs at least two sheets.
            moSummarySheet = moExcelWkBk.Sheets(1)
            moLogSheet = moExcelWkBk.Sheets(2)

            moSummarySheet.Name = msLangugeString.SUMMARY 'Assign Name to Excel sheet
            moLogSheet.name = msLangugeString.LOG

            moStatusBar.progressBar.Value = 10

            ' AvailableDataView holds the data rows; its existing RowFilter is kept and extended
            ' below with AND.
            mTSDataview = (ExecuteMethod("AvailableDataView", True))
            mTSDataviewFilter = (ExecuteMethod("Indicator_Subgroup_Selected", True))
            mAreaDataview = ExecuteMethod("Data_GetMasters", "AREA", goUserSelection.Areas)

            ' Log sheet rows: header, the data rows, and up to one blank separator per area, since
            ' each new Area_ID block skips a row. The eight columns match the headers written
            ' later. The size uses the row count under the filter the data view has at this point.
            ReDim arrExcelData(mTSDataview.Count - 1 + mAreaDataview.Count + 2, 7)

            '=====================================================================================
            ' Classify Subgroup Id and Name to master collections
            '=====================================================================================
            mTSDataviewFilter.RowFilter = "Indicator_NId = " & lv4_1_Selected.Items(0).Tag

            arrSubgroupNid_Sort = New Specialized.StringCollection
            arrSubgroup_Name = New Specialized.StringCollection
            arrSubgroup_Name_Sort = New Specialized.StringCollection

            ' Rows repeating a subgroup NId are skipped, so each subgroup gets one column, named
            ' from the first row seen for it.
            For iSubgroupCnt = 0 To mTSDataviewFilter.Count - 1
                If arrSubgroupNid_Sort.Contains(mTSDataviewFilter(iSubgroupCnt)("Subgroup_Val_NId")) = False Then
                    arrSubgroupNid_Sort.Add(mTSDataviewFilter(iSubgroupCnt)("Subgroup_Val_NId"))
                    arrSubgroup_Name.Add(mTSDataviewFilter(iSubgroupCnt)("Subgroup_Val"))
                End If
            Next

            '=====================================================================================
            ' Data for AreaLevel 1 i.e. Parent Country
            '=====================================================================================
            'Filter TSDataview for SelectedIndicators and Lowest Area 
            Dim sGroupByCoulumn As String = ""
            alAreaIds = New ArrayList
            arrSubgroupNid = New Hashtable

            ' An empty filter must not get a leading AND, or the filter expression would not
            ' parse.
            If mTSDataview.RowFilter = "" Then
                sRowFilter = ""
            Else
                sRowFilter = mTSDataview.RowFilter & " AND "
            End If

            ' Each period of the data gets its own subtotal rows: the values are kept by subgroup
            ' and period ("NId|period").
            alPeriods = New ArrayList
            ' Only the first selected indicator is reported. Periods are gathered from every area
            ' level of that indicator in descending sort order, and their count sets how many rows
            ' each area gets.
            mTSDataview.RowFilter = sRowFilter & "Indicator_NId = " & lv4_1_Selected.Items(0).Tag
            mTSDataview.Sort = " TimePeriod DESC"
            For Each oAreaDataview In mTSDataview
                If Not alPeriods.Contains(oAreaDataview("TimePeriod")) Then alPeriods.Add(oAreaDataview("TimePeriod"))
            Next

            ' Rows of the deepest level are never written to the sheets themselves; they only feed
            ' their parents.
            mTSDataview.RowFilter = sRowFilter _
                                    & "Indicator_NId = " & lv4_1_Selected.Items(0).Tag & " AND Area_Level=" & miLastAreaLevel
            mTSDataview.Sort = " TimePeriod DESC"


            For Each oAreaDataview In mTSDataview
                mAreaDataview.RowFilter = "Area_NId=" & oAreaDataview("Area_NId")
                ' The parent is read from the area master view loaded above; filtering by this
                ' area's NId must leave at least one row.
                iAreaid_Parent = mAreaDataview(0).Item("Area_Parent_NId")
                mAreaDataview.RowFilter = "Area_NId=" & iAreaid_Parent

                ' A parent is registered once, with a zero for every subgroup and period pair, so
                ' the addition below always finds its key.
                If arrSubgroupNid.ContainsKey(iAreaid_Parent) = False Then
                    alAreaIds.Add(iAreaid_Parent)
                    arrSubgroupNid.Add(iAreaid_Parent, 0)

                    arrSubgroupNid(iAreaid_Parent) = New Hashtable()

                    For iSubgroupCnt = 0 To arrSubgroupNid_Sort.Count - 1
                        For Each sPeriod In alPeriods
                            CType(arrSubgroupNid(iAreaid_Parent), Hashtable).Add(arrSubgroupNid_Sort.Item(iSubgroupCnt) & "|" & sPeriod, 0)
                        Next
                    Next

                End If

                ' Add value for subgroup val for lowest area level
                sKey = oAreaDataview("Subgroup_Val_NId") & "|" & oAreaDataview("TimePeriod")
                ' Accumulates children into the parent: two children with 10 and 15 for subgroup 5
                ' in period 2010 leave 25 under the parent's key "5|2010". CInt rounds any
                ' fractional value before it is added.
                CType(arrSubgroupNid(iAreaid_Parent), Hashtable).Item(sKey) = CInt(CType(arrSubgroupNid(iAreaid_Parent), Hashtable).Item(sKey)) + CInt(oAreaDataview("Data_Value"))
                'end add value for subgroup val for lowest area level

                sIndicatorName = oAreaDataview("IC_Name")

            Next

            ' Data for AreaLevel 2 i.e. State
            ' Starts with Bangladesh, Bhutan, Nepal data_value for all TimePeriods upto and insert data till first TimePeriod encounters
            mTSDataview.RowFilter = sRowFilter _
                                    & "Indicator_NId = " & lv4_1_Selected.Items(0).Tag & " AND Area_Level=" & miLastAreaLevel - 1
            mTSDataview.Sort = " TimePeriod DESC"
            ' The parents just registered occupy indexes 0 to iParents-1 of alAreaIds.
            iParents = alAreaIds.Count

            For Each oAreaDataview In mTSDataview

                ' Areas at this level that were not reached as a parent are appended after the
                ' parents.
                If arrSubgroupNid.ContainsKey(oAreaDataview("Area_NId")) = False Then
                    alAreaIds.Add(oAreaDataview("Area_NId"))
                    arrSubgroupNid.Add(oAreaDataview("Area_NId"), 0)

                    arrSubgroupNid(oAreaDataview("Area_NId")) = New Hashtable()

                    For iSubgroupCnt = 0 To arrSubgroupNid_Sort.Count - 1
                        For Each sPeriod In alPeriods
                            CType(arrSubgroupNid(oAreaDataview("Area_NId")), Hashtable).Add(arrSubgroupNid_Sort.Item(iSubgroupCnt) & "|" & sPeriod, 0)
                        Next
                    Next

                End If

                ' Add value for subgroup val for lowest AreaLevel subsequent area level; an area
                ' reached as a parent above keeps the sum of its children.
                If alAreaIds.IndexOf(oAreaDataview("Area_NId")) >= iParents Then
                    ' Direct values replace rather than add, so repeated rows for the same key
                    ' keep the last one read.
                    CType(arrSubgroupNid(oAreaDataview("Area_NId")), Hashtable).Item(oAreaDataview("Subgroup_Val_NId") & "|" & oAreaDataview("TimePeriod")) = CType(oAreaDataview("Data_Value"), Integer)
                End If
                '... end subgroup val for lowest AreaLevel subsequent

            Next
            ' Condition for level 2 ends

            alAreaIdsSave = New ArrayList

            ' Only references are kept. The counting loop assigns new collections to alAreaIds and
            ' arrSubgroupNid and never changes these, so restoring them afterwards gives the fill
            ' pass the same starting level.
            alAreaIdsSave = alAreaIds
            arrSubgroupNidSave = New Hashtable
            arrSubgroupNidSave = arrSubgroupNid

            ' Counting pass: lRowNo starts at 2 to leave room for the header and a blank row of
            ' the summary array, and lTotalCount counts detail rows.
            lRowNo = 2
            ' Walks from the level just above the deepest one up to level 1. Each iteration
            ' handles the areas of level iAreaLevel and builds the list for level iAreaLevel-1.
            For iAreaLevel = miLastAreaLevel - 1 To 1 Step -1

                BeforeArrHash = New Hashtable
                BeforeArrAreaListID = New ArrayList()

                ' count rows and values for lowest AreaLevel
                For iAreaid As Integer = 0 To alAreaIds.Count - 1

                    arrHstSubgroup = arrSubgroupNid(alAreaIds(iAreaid))
                    mAreaDataview = Nothing
                    ' A master lookup is made for each area to find its parent; the fill pass
                    ' repeats the same lookups.
                    mAreaDataview = ExecuteMethod("Data_GetMasters", "AREA", CStr(alAreaIds(iAreaid)))
                    iAreaid_Parent = mAreaDataview(0).Item("Area_Parent_NId")

                    If BeforeArrHash.ContainsKey(iAreaid_Parent) = False Then
                        BeforeArrAreaListID.Add(iAreaid_Parent)
                        BeforeArrHash.Add(iAreaid_Parent, 0)
                        BeforeArrHash(iAreaid_Parent) = New Hashtable
                    End If
                    ' The item index is the level minus one, so item 0 is level 1. An unchecked
                    ' level adds no rows, but its areas' parents are still registered for the next
                    ' level.
                    If lv4_2_Level.Items(iAreaLevel - 1).Checked = True Then
                        For iSubgroupCnt = 0 To arrSubgroupNid_Sort.Count - 1
                            ' There is one detail row per subgroup and period, and one summary
                            ' row per period, for each area on a checked level.
                            lTotalCount = lTotalCount + alPeriods.Count
                        Next
                        ' With 2 subgroups and 3 periods, each area of a checked level adds 6
                        ' detail rows and 3 summary rows.
                        lRowNo = lRowNo + alPeriods.Count
                    End If
                Next

                ' Areas that have data directly at the next level up are registered too, so the
                ' next iteration counts rows for them even when they have no children in the data.
                mTSDataview.RowFilter = sRowFilter _
                                  & "Indicator_NId = " & lv4_1_Selected.Items(0).Tag & " AND Area_Level=" & iAreaLevel - 1
                mTSDataview.Sort = " TimePeriod DESC"

                For Each oAreaDataview In mTSDataview
                    If BeforeArrHash.ContainsKey(oAreaDataview("Area_NId")) = False Then
                        BeforeArrAreaListID.Add(oAreaDataview("Area_NId"))
                        BeforeArrHash.Add(oAreaDataview("Area_NId"), 0)

                        BeforeArrHash(oAreaDataview("Area_NId")) = New Hashtable

                        For iSubgroupCnt = 0 To arrSubgroupNid_Sort.Count - 1
                            For Each sPeriod In alPeriods
                                CType(BeforeArrHash(oAreaDataview("Area_NId")), Hashtable).Add(arrSubgroupNid_Sort.Item(iSubgroupCnt) & "|" & sPeriod, 0)
                            Next
                        Next

                    End If
                Next
                ' Moves one level up for the next iteration.
                alAreaIds = BeforeArrAreaListID
                arrSubgroupNid = BeforeArrHash
            Next

            alAreaIds = alAreaIdsSave
            arrSubgroupNid = arrSubgroupNidSave

            '=====================================================================================
            ' Classify Area_Id,Area_Name and Subgroup_Val wise Data_Value to 2d summary array
            '=====================================================================================

            ReDim arrData(lRowNo - 1 + 2, 2 + arrSubgroupNid_Sort.Count)
            ' One detail row per area, period and subgroup, with six columns: period, area ID,
            ' area name, value, subgroup name and indicator name.
            ReDim arrExcelDataDetail(lTotalCount - 1, 5)

            ' Row 0 holds the headers, row 1 stays blank, counted rows start at row 2, and the
            ' array also has two empty rows at its end. The columns are area ID, name, time and
            ' one per subgroup, so 2 subgroups give indexes 0 to 4.
            arrData(0, 0) = msLangugeString.AREAID
            arrData(0, 1) = msLangugeString.AREANAME
            arrData(0, 2) = msLangugeString.TIME

            ' Assign Selected Subgroup names to the summary header
            For iSubgroupCnt = 0 To arrSubgroupNid_Sort.Count - 1
                ' The header name is looked up by NId through the filter view, which replaces that
                ' view's earlier indicator filter.
                mTSDataviewFilter.RowFilter = "Subgroup_Val_NId=" & arrSubgroupNid_Sort.Item(iSubgroupCnt)
                arrData(0, 3 + iSubgroupCnt) = mTSDataviewFilter(0).Item("Subgroup_Val")
            Next

            ' Data fill for AreaLevel 1 i.e. Parent Country
            lRowNo = 2
            ' Fill pass: both counters restart and must end at the values reached by the counting
            ' pass, so that the arrays are filled exactly and never overrun.
            lTotalCount = 0
            For iAreaLevel = miLastAreaLevel - 1 To 1 Step -1

                BeforeArrHash = New Hashtable
                BeforeArrAreaListID = New ArrayList()

                ' Assign Parent Area Level Data
                For iAreaid As Integer = 0 To alAreaIds.Count - 1

                    arrHstSubgroup = arrSubgroupNid(alAreaIds(iAreaid))
                    mAreaDataview = Nothing
                    mAreaDataview = ExecuteMethod("Data_GetMasters", "AREA", CStr(alAreaIds(iAreaid)))
                    iAreaid_Parent = mAreaDataview(0).Item("Area_Parent_NId")

                    If BeforeArrHash.ContainsKey(iAreaid_Parent) = False Then
                        BeforeArrAreaListID.Add(iAreaid_Parent)
                        BeforeArrHash.Add(iAreaid_Parent, 0)
                        ' Unlike the counting pass, the parent's table is filled with zeros here,
                        ' so the addition below has a value to add to.
                        BeforeArrHash(iAreaid_Parent) = New Hashtable
                        For iSubgroupCnt = 0 To arrSubgroupNid_Sort.Count - 1
                            For Each sPeriod In alPeriods
                                CType(BeforeArrHash(iAreaid_Parent), Hashtable).Add(arrSubgroupNid_Sort.Item(iSubgroupCnt) & "|" & sPeriod, 0)
                            Next
                        Next

                    End If

                    ' Same check as in the counting pass, keeping the row positions in step with
                    ' the sizes computed there.
                    If lv4_2_Level.Items(iAreaLevel - 1).Checked = True Then
                        ' One summary row for each period
                        For Each sTimeperiod In alPeriods
                            arrData(lRowNo, 0) = mAreaDataview(0).Item("Area_ID")
                            arrData(lRowNo, 1) = mAreaDataview(0).Item("Area_Name")
                            arrData(lRowNo, 2) = sTimeperiod
                            ' Write Data for Subgroup_Val wise Data_Value for Lowest AreaLevel
                            For iSubgroupCnt = 0 To arrSubgroupNid_Sort.Count - 1
                                sKey = arrSubgroupNid_Sort.Item(iSubgroupCnt) & "|" & sTimeperiod
                                ' The summary cell and the detail row take the same value from
                                ' this area's table.
                                arrData(lRowNo, iSubgroupCnt + 3) = CType(arrSubgroupNid(alAreaIds(iAreaid)), Hashtable).Item(sKey)
                                ' Fill data to master array for detail sheet
                                arrExcelDataDetail(lTotalCount, 0) = sTimeperiod
                                arrExcelDataDetail(lTotalCount, 1) = mAreaDataview(0).Item("Area_ID")
                                arrExcelDataDetail(lTotalCount, 2) = mAreaDataview(0).Item("Area_Name")
                                arrExcelDataDetail(lTotalCount, 3) = arrData(lRowNo, iSubgroupCnt + 3)
                                arrExcelDataDetail(lTotalCount, 4) = arrSubgroup_Name.Item(iSubgroupCnt)
                                arrExcelDataDetail(lTotalCount, 5) = sIndicatorName
                                lTotalCount = lTotalCount + 1

                                ' add values
                                CType(BeforeArrHash(iAreaid_Parent), Hashtable).Item(sKey) += CType(arrSubgroupNid(alAreaIds(iAreaid)), Hashtable).Item(sKey)
                            Next
                            lRowNo = lRowNo + 1
                        Next
                    End If
                Next


                ' Data for AreaLevel 2 i.e. State
                ' Starts with Bangladesh, Bhutan, Nepal data_value for all TimePeriods upto and insert data till first TimePeriod encounters
                mTSDataview.RowFilter = sRowFilter _
                                      & "Indicator_NId = " & lv4_1_Selected.Items(0).Tag & " AND Area_Level=" & iAreaLevel - 1
                mTSDataview.Sort = " TimePeriod DESC"
                ' Areas reached as parents in this iteration come first; only those appended after
                ' them take their direct data values.
                iParents = BeforeArrAreaListID.Count

                For Each oAreaDataview In mTSDataview

                    If BeforeArrHash.ContainsKey(oAreaDataview("Area_NId")) = False Then
                        BeforeArrAreaListID.Add(oAreaDataview("Area_NId"))
                        BeforeArrHash.Add(oAreaDataview("Area_NId"), 0)

                        BeforeArrHash(oAreaDataview("Area_NId")) = New Hashtable


                        For iSubgroupCnt = 0 To arrSubgroupNid_Sort.Count - 1
                            For Each sPeriod In alPeriods
                                CType(BeforeArrHash(oAreaDataview("Area_NId")), Hashtable).Add(arrSubgroupNid_Sort.Item(iSubgroupCnt) & "|" & sPeriod, 0)
                            Next
                        Next

                    End If

                    ' Add value for subgroup val for lowest AreaLevel subsequent area level; an
                    ' area reached as a parent above keeps the sum of its children.
                    If BeforeArrAreaListID.IndexOf(oAreaDataview("Area_NId")) >= iParents Then
                        CType(BeforeArrHash(oAreaDataview("Area_NId")), Hashtable).Item(oAreaDataview("Subgroup_Val_NId") & "|" & oAreaDataview("TimePeriod")) = CType(oAreaDataview("Data_Value"), Integer)
                    End If
                    '... end subgroup val for lowest AreaLevel subsequent

                Next

                alAreaIds = BeforeArrAreaListID
                arrSubgroupNid = BeforeArrHash
            Next

            ' msDataArray receives the detail rows for use outside this method; lRowNo and
            ' iAreaLevel are reused here only as loop indexes.
            ReDim msDataArray(lTotalCount - 1, 5)
            For lRowNo = 0 To lTotalCount - 1
                For iAreaLevel = 0 To 5
                    msDataArray(lRowNo, iAreaLevel) = arrExcelDataDetail(lRowNo, iAreaLevel)
                Next
            Next

            '=====================================================================================
            ' Classify Area_Id,Area_Name,Indicator_Name-Subgroup_Val,Time_Period,Unit_name,IC_Name to 2d Detail master array
            '=====================================================================================

            ' Assign master string coln.
            arrExcelData(0, 0) = msLangugeString.AREAID
            arrExcelData(0, 1) = msLangugeString.AREANAME
            arrExcelData(0, 2) = msLangugeString.INDICATOR
            arrExcelData(0, 3) = msLangugeString.SUBGROUP
            arrExcelData(0, 4) = msLangugeString.TIME
            arrExcelData(0, 5) = msLangugeString.DATAVALUE
            arrExcelData(0, 6) = msLangugeString.UNIT
            arrExcelData(0, 7) = msLangugeString.SOURCE


            sGroupByCoulumn = ""
            ' Row 1 is left blank under the header; lRowNo is raised again when the first area
            ' starts.
            lRowNo = 1
            'Filter the dataview for the selected Indicator

            mTSDataview.RowFilter = sRowFilter & "Indicator_NId = " & lv4_1_Selected.Items(0).Tag
            mTSDataview.GetEnumerator.Reset()
            ' Sorting by Area_ID groups each area's rows into one block. sGroupByCoulumn holds the
            ' current block's ID and starts empty, so the first row always opens a block.
            mTSDataview.Sort = " Area_ID"

            For Each oAreaDataview In mTSDataview
                '=====================================================================================
                ' Assign data to 2d array
                '=====================================================================================

                If sGroupByCoulumn <> oAreaDataview("Area_ID") Then 'Start a new block of rows for each Area_ID
                    ' Raising the row here leaves one blank row between area blocks; the area ID
                    ' and name appear only on a block's first row.
                    lRowNo = lRowNo + 1
                    sGroupByCoulumn = oAreaDataview("Area_ID")


                    arrExcelData(lRowNo, 0) = oAreaDataview("Area_ID")
                    arrExcelData(lRowNo, 1) = oAreaDataview("Area_Name")
                End If
                arrExcelData(lRowNo, 2) = oAreaDataview("Indicator_Name")
                arrExcelData(lRowNo, 3) = oAreaDataview("Subgroup_Val")
                arrExcelData(lRowNo, 4) = oAreaDataview("TimePeriod")
                arrExcelData(lRowNo, 5) = oAreaDataview("Data_Value")
                arrExcelData(lRowNo, 6) = oAreaDataview("Unit_Name")
                arrExcelData(lRowNo, 7) = oAreaDataview("IC_Name")

                lRowNo = lRowNo + 1
            Next

            ' Assign Subgroup Name to 1-d string array
            ReDim moDESheetInfo.Subgroup(arrSubgroupNid_Sort.Count - 1)
            ' Subgroup names and GUIDs are stored in column order. A subgroup with no details
            ' returned gets a new random GUID and no name.
            ReDim moDESheetInfo.SubgroupGUID(arrSubgroupNid_Sort.Count - 1)
            For lRowNo = 0 To arrSubgroupNid_Sort.Count - 1
                ' mTSDataview is replaced here and is not read for data rows after this point.
                mTSDataview = ExecuteMethod("GetElementDetails", arrSubgroupNid_Sort.Item(lRowNo), 1, 3) 'Passing Subgroup value Nid for particular Subgroup value id
                If mTSDataview.Count > 0 Then
                    moDESheetInfo.Subgroup(lRowNo) = mTSDataview(0)("Subgroup_Val")
                    moDESheetInfo.SubgroupGUID(lRowNo) = mTSDataview(0)("Subgroup_Val_GId")
                Else
                    moDESheetInfo.SubgroupGUID(lRowNo) = Guid.NewGuid.ToString
                End If
            Next


            '===================================================================================================================================
            '======================================Info sheet==================================================================================================================


            With moSummarySheet

                'Assign Summary sheet header information
                .Cells(1, 1) = msLangugeString.VAR_WIZARD_NAME 'Variable name
                .Cells(3, 1) = msLangugeString.sMODULE
                .Cells(3, 2) = msLangugeString.VAR_WIZARD_NAME
                .Cells(4, 1) = msLangugeString.DATE_TIME
                .Cells(4, 2) = msTimeStamp
                .Cells(5, 1) = msLangugeString.LOG_FILE_NAME
                ' The name shown in the sheet uses the same time stamp as the header, while the
                ' workbook itself is saved to msTempLogFile.
                .Cells(5, 2) = "Log_Subtotal (" & msTimeStamp & ").xls"
                .Cells(9, 3) = moDESheetInfo.Indicator 'Assign the First Indicator

                ' Assign data to the summary sheet
                moStatusBar.progressBar.Value = 25

                iColumnCount = 3 + (arrSubgroupNid_Sort.Count)
                lRowNoInsert = 10
                ' Last row of the block: arrData with N rows placed from row 10 ends at row 9+N,
                ' so the header lands on row 10 and the data from row 12 on.
                iRowNo_Before = lRowNoInsert + arrData.GetLength(0) - 1
                ' Assigning the whole 2-D array to a range of the same shape writes every cell in
                ' one call.
                .Application.Range(.Cells(lRowNoInsert, 1), .Cells(iRowNo_Before, iColumnCount)).Value = arrData


                moStatusBar.progressBar.Value = 35
                ' Fonts apply from row 1 so the title and header cells match the data block.
                .Application.Range(.Cells(1, 1), .Cells(iRowNo_Before, iColumnCount)).Font.Name = gsAppFontName
                .Application.Range(.Cells(1, 1), .Cells(iRowNo_Before, iColumnCount)).Font.Size = giAppFontSize
                .Application.Range(.Cells(lRowNoInsert, 1), .Cells(iRowNo_Before, iColumnCount)).Columns.AutoFit()

                .Cells(1, 1).Font.Bold = True
                .Cells(1, 1).Font.Italic = True
                .Cells(1, 1).Font.SIZE = miTitleFontSize
                .Cells(9, 3).Font.Bold = True

            End With

            moStatusBar.progressBar.Value = 45

            ' Cell format for Log Sheet

            With moLogSheet

                'Assign Log sheet header information
                .Cells(1, 1) = msLangugeString.VAR_LOG_NAME 'Log Name
                .Cells(3, 1) = msLangugeString.sMODULE
                .Cells(3, 2) = msLangugeString.VAR_WIZARD_NAME
                .Cells(4, 1) = msLangugeString.DATE_TIME
                .Cells(4, 2) = msTimeStamp
                .Cells(5, 1) = msLangugeString.LOG_FILE_NAME
                .Cells(5, 2) = "Log_Subtotol (" & msTimeStamp & ").xls"

                'Insert master string coln.
                lRowNoInsert = 9

                ' The header row goes to row 9; the range spans as many rows as arrExcelData and
                ' its eight columns.
                .Application.Range(.Cells(lRowNoInsert, 1), .Cells(lRowNoInsert + arrExcelData.GetLength(0) - 1, 8)).Value = arrExcelData

                .Application.Range(.Cells(lRowNoInsert, 1), .Cells(lRowNoInsert + arrExcelData.GetLength(0) - 1, 8)).Columns.AutoFit()

                ' Column 5 holds the time period, which is left aligned.
                .Application.Range(.Cells(lRowNoInsert, 5), .Cells(lRowNoInsert + arrExcelData.GetLength(0) - 1, 5)).HorizontalAlignment = XlHAlign.xlHAlignLeft

                .Application.Range(.Cells(1, 1), .Cells(lRowNoInsert + arrExcelData.GetLength(0) - 1, 8)).Font.Name = gsAppFontName
                .Application.Range(.Cells(1, 1), .Cells(lRowNoInsert + arrExcelData.GetLength(0) - 1, 8)).Font.Size = giAppFontSize

                .Cells(1, 1).Font.Bold = True
                .Cells(1, 1).Font.Italic = True
                .Cells(1, 1).Font.SIZE = miTitleFontSize

            End With

            moStatusBar.progressBar.Value = 100

            ' The summary sheet is activated so it is the one shown first.
            moExcelWkBk.Sheets(1).Cells(1, 1).Activate()

            ' The Excel window is placed inside panel pnl4_3 and sized to it before being made
            ' visible.
            moExcel.SetParent(pnl4_3.Handle.ToInt32)
            moExcel.SetAppSize(pnl4_3, False, True)
            moExcelApp.Visible = True
            ' Saving writes to the temporary copy opened above.
            moExcelApp.ActiveWorkbook.Save()

            moStatusBar.progressBar.Visible = False

            moStatusBar.progressBar1.Visible = False

            ' Releasing the references lets the interop objects be freed; the workbook stays open
            ' in the embedded window.
            moSummarySheet = Nothing
            moLogSheet = Nothing
            moExcelWkBk = Nothing

        Catch ex As Exception
            ' Failures are written to the console and shown to the user; the Finally still restores the cursor.
            Console.Write(ex.Message)
            moStatusBar.progressBar.Visible = False
            moStatusBar.progressBar1.Visible = False
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            If moExcelWkBk IsNot Nothing Then
                Try
                    ' The workbook is closed without saving, and errors from closing are ignored
                    ' so the message already shown stays the only one.
                    moExcelWkBk.Close(False)
                Catch
                End Try
                moExcelWkBk = Nothing
            End If
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub


#End Region


End Class
