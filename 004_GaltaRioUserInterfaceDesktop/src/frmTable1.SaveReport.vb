' Saves the report settings chosen on this form as an XML file in the reports folder. It first
' copies a template file to the destination, opens the copy with the INI reader/writer, and fills
' section after section with keys built from the form's lists, check boxes, combos and colour
' buttons and from the shared goUserSelection. Selected NIds are sent to the data layer through
' [Global].ExecuteMethod, and the returned table oDt is searched again later to turn NIds into
' GIDs for the IUS, classification, colour and column-arrangement sections. Multi-valued keys are
' joined with fixed markers such as "{[#]}" and "{#}", and the file is written only by the final
' Save call.
Partial Public Class frmTable1
    Inherits RTLForm

    Private Sub SaveReport(ByVal sFileName As String)
        ' The wait cursor is restored in two places: on the template-copy failure path and as the
        ' last step of the method.
        Me.Cursor = Cursors.WaitCursor

        'Check whether the dest. folder exists, else create it.
        If System.IO.Directory.Exists([Global].gsFldrReports) = False Then
            ' File.Copy needs the destination folder to exist, so the folder is created before the
            ' copy.
            System.IO.Directory.CreateDirectory([Global].gsFldrReports)
        End If

        'First create a copy of the template file
        Try
            ' Passing True overwrites an existing report of the same name; the INI reader below is
            ' opened on this copy, so the template supplies the file's starting content.
            System.IO.File.Copy([Global].gsFldrFileTemplates & "Report-Template.xml", [Global].gsFldrReports & sFileName & ".xml", True)
        Catch ex As Exception
            ' Only the template copy is wrapped in Try; if it fails the user sees a message, the
            ' cursor is reset and nothing is written. Errors from later steps are not caught here.
            [Global].ShowMsg([Global].MessageStrings.Invalid_Value, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Me.Cursor = Cursors.Default
            Return
        End Try

        'Create instance of INI read/writer class
        Dim oIni As New DI5_INIFile.DI5_IniFileReader([Global].gsFldrReports & sFileName & ".xml")

        ' Row 0 holds field names and row 1 holds the matching NId lists; column 0 is IUS, column
        ' 2 is IC, column 1 is left empty, and one column is added for each further
        ' non-classification column chosen.
        Dim sIds(1, 2) As String
        ' Re-dimensioned further down to the number of IUS rows returned by Report_GetGIDs.
        Dim sIUSGIds(0) As String

        'Flag used to check if its Classification or Only NID column
        Dim bClassiOrONID As Boolean

        'Used to loop x,y and multi axis
        Dim k As Integer

        Dim sAllFields As String
        Dim sSrcId, sID As String
        Dim sGIDCommand As String
        Dim oDt As DataTable
        Dim tArr As String
        Dim oDv, oDvInd, oDvUnit, oDvSubgrp, oDvDataNID As DataView
        Dim iCtr As Integer
        Dim sArrayIC(), sArrayIU(), sArraySubgroup() As String
        Dim arOtherfields(), arAxisFields() As String
        Dim sAxisFields As String
        Dim sColValueSet As String
        Dim sUnitId, sUnitList As String
        Dim sSubgroupId, sSubgroupList As String
        Dim sIUSNIds, sIUSNId, sIdNid As String
        Dim k1Ctr, l1Ctr As Integer
        Dim l1 As Integer


#Region "Save table setting"

        '#########################################################################
        'Code in this region used for Saving the setting and pass these setting to 
        'Interpretation for the display of table.
        '*******************************************************************
#Region "Code for Saving Data"

        'Section to loop X,Y and Other Column fields
        For k = 0 To lstColumns.Items.Count + 2

            ' Reset on each pass; True means this k adds no entry to sIds.
            bClassiOrONID = False

            'Assign column name
            Select Case k

                Case 0 'Main heading
                    tArr = "IUSNId"
                Case 1 ' Multi axis-if any
                    ' Nothing is written for k = 1, so column 1 of sIds stays Nothing and joins as
                    ' an empty slot.
                    bClassiOrONID = True
                Case 2 'sources heading
                    tArr = "IC_NID"
                ' Because the loop runs to Count + 2, k - 3 runs from 0 to Count - 1 and covers
                ' each item of lstColumns once.
                Case Is > 2
                    'Add sex, age, location & others if selected
                    'These fields are by def. not present in Area table
                    Select Case lstColumns.Items(k - 3).Tag.ToString.ToLower

                        Case "sex"
                            tArr = "subgroup_val_sex"
                        Case "age"
                            tArr = "subgroup_val_age"
                        Case "location"
                            tArr = "subgroup_val_location"
                        Case "others"
                            tArr = "subgroup_val_others"
                        Case "areaname", "areaid"
                            ' Area GIds for the column arrangement below.
                            tArr = "area_nid"

                            'Classification case
                        Case Else
                            ' Any column tag not listed above (for example indicator, unit, source
                            ' or timeperiod) is skipped here.
                            bClassiOrONID = True
                    End Select
            End Select

            'Classification or UIS
            If Not bClassiOrONID Then

                ' The last column is probed to decide where to write. Example: with one extra
                ' "sex" column, k = 0 writes to column 0 and k = 2 to column 2 while column 2 is
                ' still empty; at k = 3 column 2 is already filled, so the array grows to four
                ' columns and "subgroup_val_sex" lands in column 3.
                If Not IsNothing(sIds(1, sIds.GetUpperBound(1))) Then

                    'Expand the array
                    ReDim Preserve sIds(sIds.GetUpperBound(0), sIds.GetUpperBound(1) + 1)
                    'Add the NId and GId
                    sIds(0, sIds.GetUpperBound(1)) = tArr
                    ' New entries always go into the column just added, so their order follows
                    ' lstColumns.
                    sIds(1, sIds.GetUpperBound(1)) = GetNIds(tArr)

                Else
                    'Add the NId and GId
                    sIds(0, k) = tArr
                    ' This branch is used while the three starting columns are not all filled,
                    ' which writes k = 0 and k = 2 at their own index.
                    sIds(1, k) = GetNIds(tArr)
                End If

            End If
        Next

        'Add checked Classifications

        'Get all the IC NId
        sSrcId = sIds(1, 2)
        ' Checked classification tags are appended to the IC NId list in column 2, so
        ' Report_GetGIDs also returns their GIDs for the classification_arrangement section.
        For k = 0 To lstClassiVal.Items.Count - 1
            If lstClassiVal.Items(k).Checked() Then
                If sSrcId.Length > 0 Then sSrcId = sSrcId + ","
                sSrcId = sSrcId & lstClassiVal.Items(k).Tag
            End If
        Next
        sIds(1, 2) = sSrcId

        'Assign variable to hold all the fields
        sAllFields = ""

        'Used to add each Id list Like Indicator NId list
        sID = ""

        'Join all the NIds into one string
        For k1Ctr = 0 To sIds.GetUpperBound(0)
            ' Columns are joined with "{[#~#]}" and the two rows with "{[(#~#)]}". Example: names
            ' A, empty, C over NIds 1, empty, 3 give "A{[#~#]}{[#~#]}C{[(#~#)]}1{[#~#]}{[#~#]}3";
            ' the empty slot keeps every column in its position.
            If sAllFields.Length > 0 Then sAllFields = sAllFields & "{[(#~#)]}"
            For l1Ctr = 0 To sIds.GetUpperBound(1)
                If sID.Length > 0 Then sID = sID & "{[#~#]}"
                sID = sID & sIds(k1Ctr, l1Ctr)
            Next
            sAllFields = sAllFields & sID
            sID = ""
        Next

        'Set command for all NIds
        sGIDCommand = "Report_GetGIDs"

        'Data Review command ....get the nids hierarchy. passing all the nids in string
        oDt = [Global].ExecuteMethod(sGIDCommand, sAllFields).Table

        sAxisFields = "selections"

        ' With no IUS rows the bound is -1, which yields an empty array, and ius_gids is saved as
        ' an empty string.
        ReDim sIUSGIds(oDt.Select("Field_Name='IUS'").Length - 1)

        k = 0
        ' k is reused as the write index into sIUSGIds; each GID is wrapped in single quotes.
        For Each oRow As DataRow In oDt.Select("Field_Name='IUS'")

            'Add to IUS gid string
            sIUSGIds(k) = "'" & oRow("GID") & "'"

            k += 1
        Next

        oIni.SetIniValue(sAxisFields, "ius_gids", String.Join("{[#]}", sIUSGIds))

        'Store the time period selection
        Dim sTimePeriod As String = ""

        ' The time section is filled only when goUserSelection.Time is not empty; otherwise
        ' timeperiod_values is saved empty.
        If goUserSelection.Time <> "" Then

            oDvDataNID = [Global].ExecuteMethod("Time_GetSelections", "")

            Dim sbTime As Text.StringBuilder

            ' The capacity of 6 characters per row is only an initial size; the builder grows as
            ' needed.
            sbTime = New System.Text.StringBuilder("", 6 * oDvDataNID.Count)
            For iCtr = 0 To oDvDataNID.Count - 1
                sbTime.Append(oDvDataNID(iCtr)("TimePeriod") & "{[#]}")
            Next

            If sbTime.Length > 0 Then

                sTimePeriod = sbTime.ToString
                ' Each value was appended with a trailing "{[#]}", so the last one is cut off.
                ' Example: "2000{[#]}2001{[#]}" becomes "2000{[#]}2001".
                If sTimePeriod.EndsWith("{[#]}") Then
                    sTimePeriod = sTimePeriod.Substring(0, sTimePeriod.Length - "{[#]}".Length)
                End If
            End If
        End If

        oIni.SetIniValue(sAxisFields, "timeperiod_values", sTimePeriod)

        'Store the area selection
        Dim sArea As String = ""

        If goUserSelection.Areas <> "" Then

            ' Area_GetDistinct receives the raw area selection and returns the Area_Id values
            ' written below.
            oDvDataNID = [Global].ExecuteMethod("Area_GetDistinct", goUserSelection.Areas)

            Dim sbArea As Text.StringBuilder

            sbArea = New System.Text.StringBuilder("", 6 * oDvDataNID.Count)
            For iCtr = 0 To oDvDataNID.Count - 1
                sbArea.Append(oDvDataNID(iCtr)("Area_Id") & "{[#]}")
            Next

            If sbArea.Length > 0 Then

                sArea = sbArea.ToString
                If sArea.EndsWith("{[#]}") Then
                    sArea = sArea.Substring(0, sArea.Length - "{[#]}".Length)
                End If
            End If
        End If

        ' Empty when no areas are selected.
        oIni.SetIniValue(sAxisFields, "area_ids", sArea)

        'User selection
        sAxisFields = "userselections"
        ' The userselections section stores the raw selection values as they are, next to the GID
        ' lists derived from them below.
        oIni.SetIniValue(sAxisFields, "dbname", goUserSelection.DbName)
        oIni.SetIniValue(sAxisFields, "selecteddbname", goUserSelection.SelectedDbName)
        ' ServerType is cast to System.Enum so that the member name is stored rather than its
        ' number.
        oIni.SetIniValue(sAxisFields, "servertype", CType(goUserSelection.ServerType, System.Enum).ToString)
        oIni.SetIniValue(sAxisFields, "dbsource", goUserSelection.DBSource.ToString)
        oIni.SetIniValue(sAxisFields, "timeperiod_nids", goUserSelection.Time)
        oIni.SetIniValue(sAxisFields, "area_nids", goUserSelection.Areas)
        oIni.SetIniValue(sAxisFields, "filterType", goUserSelection.FilterType)
        oIni.SetIniValue(sAxisFields, "filters", goUserSelection.Filters)
        oIni.SetIniValue(sAxisFields, "normaldeleted", goUserSelection.NormalDeleted)
        oIni.SetIniValue(sAxisFields, "sourcedeleted", goUserSelection.SourceDeleted)
        oIni.SetIniValue(sAxisFields, "unitdeleted", goUserSelection.UnitDeleted)
        oIni.SetIniValue(sAxisFields, "filterbysource", CType(goUserSelection.FilterBySource, String))
        oIni.SetIniValue(sAxisFields, "subgroupdeleted", goUserSelection.SubgroupDeleted)
        oIni.SetIniValue(sAxisFields, "filterbyunit", CType(goUserSelection.FilterByUnit, String))
        oIni.SetIniValue(sAxisFields, "filterbysubgroup", CType(goUserSelection.FilterBySubgroup, String))
        oIni.SetIniValue(sAxisFields, "sort", goUserSelection.Sort)

        'Get the entire DATANID list
        oDvDataNID = [Global].ExecuteMethod("Data_GetDataNID_Fast")

        ' The NId taken is the first column of each row; entries are joined with commas, unlike
        ' the "{[#]}" lists above.
        Dim sbDataNId = New System.Text.StringBuilder("", 5 * oDvDataNID.Count)

        ' sTimePeriod is reused as a buffer here; timeperiod_values has already been written, so
        ' that key is not changed.
        sTimePeriod = ""

        For iCtr = 0 To oDvDataNID.Count - 1
            sbDataNId.Append(oDvDataNID(iCtr)(0) & ",")
        Next

        If sbDataNId.Length > 0 Then

            sTimePeriod = sbDataNId.ToString

            If sTimePeriod.EndsWith(",") Then
                sTimePeriod = sTimePeriod.Substring(0, sTimePeriod.Length - 1)
            End If
        End If

        oIni.SetIniValue(sAxisFields, "datanid", sTimePeriod)

        'Assign the variable
        sAllFields = goUserSelection.SourceDeleted & ""
        sSrcId = ""
        sIUSNIds = ""
        sIdNid = ""

        ' Appending "" turns a Nothing selection into an empty string, so this test covers both
        ' cases.
        If sAllFields = "" Then
            sSrcId = ""
        Else

            'Split using comma to get individual NIds of selected sources
            sArrayIC = sAllFields.Split(",")

            'Retrieve the selected ICs
            oDv = [Global].ExecuteMethod("IC_Selected", 4)

            'First condition is for source filter selection criteria
            'Second condition is for Indicator/Unit/Source filter selection
            If goUserSelection.FilterBySource Then

                ' With the source filter on, each entry is a plain IC NId, and only the IC_Name of
                ' the first matching row in oDv is stored.
                For iCtr = 0 To sArrayIC.Length - 1

                    'Add Data Filter to the dataview
                    oDv.RowFilter = "IC_NId = " & sArrayIC(iCtr)

                    'Add to source string
                    sSrcId = sSrcId & oDv(0)("IC_Name") & "{[#]}"

                Next

            Else

                ' Otherwise each entry is quoted as IUS NId and IC NId joined by an underscore.
                ' Example: "'12_7'" is stripped to "12_7", and 12 is added to the IUS list.
                For iCtr = 0 To sArrayIC.Length - 1

                    'Remove the first and last quote mark
                    sArrayIC(iCtr) = sArrayIC(iCtr).Substring(1, sArrayIC(iCtr).Length - 2)

                    'Creating IUS List from the sArrayIC Array
                    sIUSNIds = sIUSNIds & sArrayIC(iCtr).Split("_")(0) & ","

                Next

                'Remove extra comma
                If sIUSNIds.EndsWith(",") Then
                    sIUSNIds = sIUSNIds.Substring(0, sIUSNIds.Length - 1)

                End If

                Dim sReportQueryGIDs As String
                sReportQueryGIDs = "Report_GetIUSGIds"
                ' All IUS NIds go out in one call; the loop below then filters its view per entry
                ' instead of querying again.
                oDvInd = [Global].ExecuteMethod(sReportQueryGIDs, sIUSNIds)

                For iCtr = 0 To sArrayIC.Length - 1

                    ' Both halves are re-split from the already unquoted entry: IUS NId before the
                    ' underscore, IC NId after it.
                    sIUSNId = sArrayIC(iCtr).Split("_")(0)
                    sIdNid = sArrayIC(iCtr).Split("_")(1)

                    oDvInd.RowFilter = "IUSNId = " & sIUSNId
                    oDv.RowFilter = "IC_NId = " & sIdNid

                    'To protect run time error while the object is not found in dataview
                    If oDvInd.Count > 0 And oDv.Count > 0 Then
                        ' Entries whose IUS or IC cannot be found are dropped. Kept entries store
                        ' indicator, unit and subgroup GIDs plus the IC name, separated by
                        ' "_{#}_".
                        sSrcId = sSrcId & oDvInd(0)("Indicator_GId") & "_{#}_" & oDvInd(0)("Unit_GId") & "_{#}_" & oDvInd(0)("Subgroup_Val_GId") & "_{#}_" & oDv(0)("IC_Name") & "{[#]}"
                    End If

                Next
            End If

            ' The trailing "{[#]}" left after the last entry is removed; an all-dropped list stays
            ' empty.
            If sSrcId.EndsWith("{[#]}") Then
                sSrcId = sSrcId.Substring(0, sSrcId.Length - "{[#]}".Length)

            End If

        End If

        oIni.SetIniValue(sAxisFields, "sourcedeletedgid", sSrcId)


        ' Same pattern as the sources: a Nothing unit selection becomes an empty string. The
        ' unique unit list is fetched even when that string is empty.
        sUnitId = goUserSelection.UnitDeleted & ""
        'Gid list
        sUnitList = ""
        'Get the distinct unit nids and sort as per listing
        oDvUnit = [Global].ExecuteMethod("Data_GetUniqueList", Galtario.Userinterface.Queries.SelectionType.Unit)

        If sUnitId = "" Then
            sUnitList = ""
        Else

            sArrayIU = sUnitId.Split(",")

            ' With the unit filter on, entries are plain Unit NIds and only the Unit_GId is
            ' stored.
            If goUserSelection.FilterByUnit Then

                For iCtr = 0 To sArrayIU.Length - 1

                    'Add Data Filter to the dataview
                    oDvUnit.RowFilter = "Unit_NId = " & sArrayIU(iCtr)

                    ' Add Gid
                    sUnitList = sUnitList & oDvUnit(0)("Unit_GId") & "{[#]}"
                Next

            Else

                ' Otherwise entries look like "'5_9'", meaning indicator 5 and unit 9. Both NIds
                ' filter the view, and a pair with no row is skipped.
                For iCtr = 0 To sArrayIU.Length - 1

                    'Remove the first and last quote mark
                    sArrayIU(iCtr) = sArrayIU(iCtr).Substring(1, sArrayIU(iCtr).Length - 2)

                    'In this case filter = Indicator_NId = x AND Unit_NId = y
                    oDvUnit.RowFilter = "Indicator_NId = " & sArrayIU(iCtr).Split("_")(0) & " AND Unit_NId = " & sArrayIU(iCtr).Split("_")(1)

                    'To protect run time error where subscript out of bound
                    If oDvUnit.Count > 0 Then
                        ' The stored pair is the indicator GID and unit GID joined by "_{#}_".
                        sUnitList = sUnitList & oDvUnit(0)("Indicator_GId") & "_{#}_" & oDvUnit(0)("Unit_GId") & "{[#]}"
                    End If

                Next
            End If

            If sUnitList.EndsWith("{[#]}") Then
                sUnitList = sUnitList.Substring(0, sUnitList.Length - "{[#]}".Length)
            End If

        End If

        oIni.SetIniValue(sAxisFields, "unitdeletedgid", sUnitList)


        ' Subgroups follow the unit logic, with Subgroup_Val_NId and Subgroup_Val_GId in place of
        ' the unit columns.
        sSubgroupId = goUserSelection.SubgroupDeleted & ""
        sSubgroupList = ""
        'Get the distinct subgroup nids and sort as per listing
        oDvSubgrp = [Global].ExecuteMethod("Data_GetUniqueList", Galtario.Userinterface.Queries.SelectionType.Subgroup)

        If sSubgroupId = "" Then
            sSubgroupList = ""
        Else

            sArraySubgroup = sSubgroupId.Split(",")

            If goUserSelection.FilterBySubgroup Then

                For iCtr = 0 To sArraySubgroup.Length - 1

                    'Add Data Filter to the dataview
                    oDvSubgrp.RowFilter = "Subgroup_Val_NId = " & sArraySubgroup(iCtr)

                    ' Add Gid
                    sSubgroupList = sSubgroupList & oDvSubgrp(0)("Subgroup_Val_GId") & "{[#]}"
                Next

            Else

                For iCtr = 0 To sArraySubgroup.Length - 1

                    'Remove the first and last quote mark
                    sArraySubgroup(iCtr) = sArraySubgroup(iCtr).Substring(1, sArraySubgroup(iCtr).Length - 2)

                    ' As with units, an entry such as "'5_3'" filters on indicator 5 and subgroup
                    ' value 3.
                    oDvSubgrp.RowFilter = "Indicator_NId = " & sArraySubgroup(iCtr).Split("_")(0) & " AND Subgroup_Val_NId = " & sArraySubgroup(iCtr).Split("_")(1)

                    'To protect run time error where subscript out of bound
                    If oDvSubgrp.Count > 0 Then
                        sSubgroupList = sSubgroupList & oDvSubgrp(0)("Indicator_GId") & "_{#}_" & oDvSubgrp(0)("Subgroup_Val_GId") & "{[#]}"
                    End If


                Next

            End If

            If sSubgroupList.EndsWith("{[#]}") Then
                sSubgroupList = sSubgroupList.Substring(0, sSubgroupList.Length - "{[#]}".Length)
            End If
        End If

        ' Still in the userselections section, since sAxisFields changes only on the next step.
        oIni.SetIniValue(sAxisFields, "subgroupdeletedgid", sSubgroupList)

        'Begin Rows and Column info
        sAxisFields = "rows_cols"

        sColValueSet = ""

        ' The tags of the available, row and column list items are each saved as a comma list; the
        ' list order is the saved order.
        For k = 0 To lstAvl.Items.Count - 1
            If sColValueSet.Length > 0 Then sColValueSet = sColValueSet + ","
            sColValueSet = sColValueSet & lstAvl.Items(k).Tag
        Next
        oIni.SetIniValue(sAxisFields, "avl", sColValueSet)

        sColValueSet = ""
        For k = 0 To lstRows.Items.Count - 1
            If sColValueSet.Length > 0 Then sColValueSet = sColValueSet + ","
            sColValueSet = sColValueSet & lstRows.Items(k).Tag
        Next
        oIni.SetIniValue(sAxisFields, "rows", sColValueSet)

        sColValueSet = ""
        For k = 0 To lstColumns.Items.Count - 1
            If sColValueSet.Length > 0 Then sColValueSet = sColValueSet + ","
            sColValueSet = sColValueSet & lstColumns.Items(k).Tag
        Next
        oIni.SetIniValue(sAxisFields, "cols", sColValueSet)


        sAxisFields = "aggregate_function"
        ' The active flag is always written; the function and field keys are written only when the
        ' box is checked.
        oIni.SetIniValue(sAxisFields, "active", chkAggrFunc.Checked)
        If chkAggrFunc.Checked Then
            ' Average wins over Count, and any other state saves SUM.
            oIni.SetIniValue(sAxisFields, "function_name", IIf(rdoAverage.Checked, "AVG", IIf(rdoCount.Checked, "COUNT", "SUM")))
            sColValueSet = ""
            For k = 0 To lstRows.Items.Count - 1
                ' The field is the tag of the first row item whose text equals the combo text;
                ' with no match, "NONE" is saved.
                If cmbRowsList.Text = lstRows.Items(k).Text Then
                    sColValueSet = lstRows.Items(k).Tag
                    Exit For
                End If
            Next
            oIni.SetIniValue(sAxisFields, "field_name", IIf(sColValueSet <> "", sColValueSet, "NONE"))
        End If

        'Section added
        sAxisFields = "suppress_duplicate"

        ' The suppress_duplicate, title_subtitle, footnotes and notes sections copy control states
        ' directly.
        oIni.SetIniValue(sAxisFields, "active", chkSuppressDuplicate.Checked)

        'Section added
        sAxisFields = "title_subtitle"

        oIni.SetIniValue(sAxisFields, "title", txtTitle.Text)
        oIni.SetIniValue(sAxisFields, "subtitle", txtSubTitle.Text)

        'Section Added
        sAxisFields = "footnotes"
        oIni.SetIniValue(sAxisFields, "active", chkFootnotes.Checked)
        oIni.SetIniValue(sAxisFields, "inline", chkInLine.Checked)

        'Section added
        sAxisFields = "notes"
        oIni.SetIniValue(sAxisFields, "active", chkNotes.Checked)
        oIni.SetIniValue(sAxisFields, "inline", chkNotesInline.Checked)

        sAxisFields = "apply_color"
        oIni.SetIniValue(sAxisFields, "active", chkApplyColor.Checked)
        If chkApplyColor.Checked Then
            ' Legend labels and range colours come from the form-level arrays arrLegend and
            ' arrRangeColor, each joined with "{#}".
            oIni.SetIniValue(sAxisFields, "breaks", nudBreaks.Value)
            oIni.SetIniValue(sAxisFields, "labels", String.Join("{#}", arrLegend))
            oIni.SetIniValue(sAxisFields, "colors", String.Join("{#}", arrRangeColor))

            ' Readers need this count to know how many indicator_1 … indicator_n sections follow.
            oIni.SetIniValue(sAxisFields, "number_indicators", cmbIndicator.Items.Count)

            For k = 0 To cmbIndicator.Items.Count - 1
                'Section for each indicator
                sAxisFields = "indicator_" & k + 1

                'Add the section
                If k = 0 Then
                    ' SetIniSection is called only for k = 0, pairing the template name
                    ' "indicator_n" with "indicator_1"; later indicator sections are written
                    ' through SetIniValue alone.
                    oIni.SetIniSection("indicator_n", sAxisFields)
                End If

                'Add the keys
                Dim oDrRange As DataRow
                ' The settings come from the first range row for this indicator name, matched
                ' after RemoveQuotes is applied to the name.
                oDrRange = moRangeTable.Select("IndicatorName='" & RemoveQuotes(cmbIndicator.Items(k)(0)) & "'")(0)
                ' The second element of the combo item is the NId that GetGID looks up among the
                ' IUS rows of oDt.
                oIni.SetIniValue(sAxisFields, "gid", GetGID(oDt, cmbIndicator.Items(k)(1), "IUS", 0))
                ' An empty Minimum or Maximum is saved as 0.
                oIni.SetIniValue(sAxisFields, "min", IIf(oDrRange.Item("Minimum").ToString.Length > 0, oDrRange.Item("Minimum"), 0))
                oIni.SetIniValue(sAxisFields, "max", IIf(oDrRange.Item("Maximum").ToString.Length > 0, oDrRange.Item("Maximum"), 0))
                oIni.SetIniValue(sAxisFields, "decimal", oDrRange.Item("Decimal"))
                oIni.SetIniValue(sAxisFields, "break_method", oDrRange.Item("Breakmethod"))
                oIni.SetIniValue(sAxisFields, "high_good", oDrRange.Item("highgood"))

                'Save the ranges
                sColValueSet = ""
                ' Every range row for the indicator is saved as from{#}to, and the pairs are
                ' joined with "{[#]}".
                For Each oDrRangeRow As DataRow In moRangeTable.Select("IndicatorName='" & RemoveQuotes(cmbIndicator.Items(k)(0)) & "'")
                    If sColValueSet.Length > 0 Then sColValueSet = sColValueSet & "{[#]}"
                    ' Group separators of originalCulture are stripped. Example: with "," as the
                    ' separator, "1,000" is stored as "1000".
                    sColValueSet = sColValueSet & Replace(oDrRangeRow.Item("RangeFrom"), originalCulture.NumberFormat.NumberGroupSeparator, "") & "{#}" & Replace(oDrRangeRow.Item("RangeTo"), originalCulture.NumberFormat.NumberGroupSeparator, "")
                Next

                oIni.SetIniValue(sAxisFields, "ranges", sColValueSet)
                oDrRange = Nothing
            Next
        End If

        'Section Added
        sAxisFields = "classification_arrangement"
        ' The level is saved as an integer and the type as sClassiSelected.
        oIni.SetIniValue(sAxisFields, "active", chkICArrang.Checked)
        If chkICArrang.Checked Then
            sColValueSet = ""
            oIni.SetIniValue(sAxisFields, "level", Convert.ToInt32(txtClassiLevel.Value))
            oIni.SetIniValue(sAxisFields, "type", sClassiSelected)

            'Save the checked items
            For k = 0 To lstClassiVal.Items.Count - 1
                If lstClassiVal.Items(k).Checked() Then
                    If sColValueSet.Length > 0 Then sColValueSet = sColValueSet + "{#}"
                    ' Each checked tag was added to the IC list sent to Report_GetGIDs, and its
                    ' GID is read from the IC rows of that result and quoted.
                    sColValueSet = sColValueSet & "'" & oDt.Select("NID='" & lstClassiVal.Items(k).Tag & "' AND Field_Name='IC'")(0)("GID") & "'"
                End If
            Next
            oIni.SetIniValue(sAxisFields, "checked_items", sColValueSet)
        End If

        'Section Added
        sAxisFields = "column_arrangement"
        oIni.SetIniValue(sAxisFields, "active", chkColArrang.Checked)

        If chkColArrang.Checked Then
            sColValueSet = ""
            ' This initial array is replaced by the Split result for each combination.
            arOtherfields = New String(lstColumns.Items.Count - 1) {}
            arAxisFields = New String(lstColVal.Items.Count - 1) {}
            For l1 = 0 To lstColVal.Items.Count - 1

                ' The tag of each column-value item is split on "_" into one part per lstColumns
                ' position. Example: "12_3_5" with columns indicator, source, areaname maps 12 to
                ' an IUS GID, 3 to an IC name and 5 to an area GID.
                arOtherfields = Split(lstColVal.Items(l1).Tag, "_", -1, vbBinaryCompare)
                For k = 0 To lstColumns.Items.Count - 1
                    ' The separator is added for each position after the first even if nothing is
                    ' appended, so positions stay aligned with lstColumns.
                    If k > 0 Then sColValueSet = sColValueSet & "{#}"

                    Select Case lstColumns.Items(k).Tag.ToString.ToLower
                        Case "indicator"
                            sColValueSet = sColValueSet & GetGID(oDt, arOtherfields(k), "IUS", 0)
                        Case "unit"
                            sColValueSet = sColValueSet & GetGID(oDt, arOtherfields(k), "IUS", 1)
                        Case "subgroup"
                            sColValueSet = sColValueSet & GetGID(oDt, arOtherfields(k), "IUS", 2)
                        Case "source"
                            ' Source and time period are stored as names found in goDataView, not
                            ' as GIDs.
                            sColValueSet = sColValueSet & goDataView.Select("IC_nid='" & arOtherfields(k) & "'")(0).Item("ic_name")
                        Case "timeperiod"
                            sColValueSet = sColValueSet & goDataView.Select("timeperiod_nid='" & arOtherfields(k) & "'")(0).Item("timeperiod")
                        Case "areaname", "areaid"
                            sColValueSet = sColValueSet & GetGID(oDt, arOtherfields(k), "Area", -1)
                        'Sex, Age, Location, Others
                        Case "sex"
                            ' An empty part is passed to GetGID as -1.
                            sColValueSet = sColValueSet & GetGID(oDt, IIf(arOtherfields(k).Length = 0, -1, arOtherfields(k)), "Sex", -1)
                        Case "location"
                            sColValueSet = sColValueSet & GetGID(oDt, IIf(arOtherfields(k).Length = 0, -1, arOtherfields(k)), "Location", -1)
                        Case "age"
                            sColValueSet = sColValueSet & GetGID(oDt, IIf(arOtherfields(k).Length = 0, -1, arOtherfields(k)), "Age", -1)
                        Case "others"
                            sColValueSet = sColValueSet & GetGID(oDt, IIf(arOtherfields(k).Length = 0, -1, arOtherfields(k)), "Others", -1)

                    End Select

                Next
                ' Each combination is stored in the same order as lstColVal, and the buffer is
                ' cleared for the next one.
                arAxisFields(l1) = sColValueSet

                sColValueSet = ""

            Next

            ' Combinations are joined with "{[#]}", and the values within a combination with
            ' "{#}".
            oIni.SetIniValue(sAxisFields, "combinations", String.Join("{[#]}", arAxisFields))
            sColValueSet = ""

            arOtherfields = Nothing
        End If

        'Retain the user selected sort order
        sAxisFields = "sort_order"

        ' msSort holds the sort order kept on the form.
        oIni.SetIniValue(sAxisFields, "sort_order", msSort)

        'Font Control Section

        sAxisFields = "format"

        ' Each text element gets a font name, style, size, background colour and fore colour;
        ' colours are stored as HTML strings through ColorTranslator.ToHtml.
        oIni.SetIniValue(sAxisFields, "RowHeaderFontName", cmbRowHdrFontName.Text)
        oIni.SetIniValue(sAxisFields, "RowHeaderFontStyle", cmbRowHdrFontStyle.Text)
        oIni.SetIniValue(sAxisFields, "RowHeaderFontSize", nudRowHdr.Value)
        oIni.SetIniValue(sAxisFields, "RowHeaderBGColor", System.Drawing.ColorTranslator.ToHtml(btnRowHdrBackColor.BackColor))
        oIni.SetIniValue(sAxisFields, "RowHeaderForeColor", System.Drawing.ColorTranslator.ToHtml(btnRowHdrForeColor.BackColor))

        oIni.SetIniValue(sAxisFields, "ColumnHeaderFontName", cmbColHdrFontName.Text)
        oIni.SetIniValue(sAxisFields, "ColumnHeaderFontStyle", cmbColHdrFontStyle.Text)
        oIni.SetIniValue(sAxisFields, "ColumnHeaderFontSize", nudColHdr.Value)
        oIni.SetIniValue(sAxisFields, "ColumnHeaderBGColor", System.Drawing.ColorTranslator.ToHtml(btnColHdrBackColor.BackColor))
        oIni.SetIniValue(sAxisFields, "ColumnHeaderForeColor", System.Drawing.ColorTranslator.ToHtml(btnColHdrForeColor.BackColor))

        oIni.SetIniValue(sAxisFields, "DataValueFontName", cmbContentFName.Text)
        oIni.SetIniValue(sAxisFields, "DataValueFontStyle", cmbContentFontStyle.Text)
        oIni.SetIniValue(sAxisFields, "DataValueFontSize", nudContent.Value)
        oIni.SetIniValue(sAxisFields, "DataValueBGColor", System.Drawing.ColorTranslator.ToHtml(btnContentBgColor.BackColor))
        oIni.SetIniValue(sAxisFields, "DataValueForeColor", System.Drawing.ColorTranslator.ToHtml(btnContentForeColor.BackColor))
        ' The alignment is stored as the combo's selected index, not its text.
        oIni.SetIniValue(sAxisFields, "DataValueAlignment", cmbContentAlign.SelectedIndex)

        oIni.SetIniValue(sAxisFields, "AggregateFontName", cmbAggFontName.Text)
        oIni.SetIniValue(sAxisFields, "AggregateFontStyle", cmbAggFontStyle.Text)
        oIni.SetIniValue(sAxisFields, "AggregateFontSize", nudAggFontSize.Value)
        oIni.SetIniValue(sAxisFields, "AggregateBGColor", System.Drawing.ColorTranslator.ToHtml(btnAggBackColor.BackColor))
        oIni.SetIniValue(sAxisFields, "AggregateForeColor", System.Drawing.ColorTranslator.ToHtml(btnAggForeColor.BackColor))

        oIni.SetIniValue(sAxisFields, "GAggregateFontName", cmbGAggFontName.Text)
        oIni.SetIniValue(sAxisFields, "GAggregateFontStyle", cmbGAggFontStyle.Text)
        oIni.SetIniValue(sAxisFields, "GAggregateFontSize", nudGAgg.Value)
        oIni.SetIniValue(sAxisFields, "GAggregateBGColor", System.Drawing.ColorTranslator.ToHtml(btnGAggBackColor.BackColor))
        oIni.SetIniValue(sAxisFields, "GAggregateForeColor", System.Drawing.ColorTranslator.ToHtml(btnGAggForeColor.BackColor))

        oIni.SetIniValue(sAxisFields, "TitleFontName", cmbTitlefontName.Text)
        oIni.SetIniValue(sAxisFields, "TitleFontStyle", cmbTitleFontStyle.Text)
        oIni.SetIniValue(sAxisFields, "TitleFontSize", nudTitle.Value)
        oIni.SetIniValue(sAxisFields, "TitleBGColor", System.Drawing.ColorTranslator.ToHtml(btnTitleBackColor.BackColor))
        oIni.SetIniValue(sAxisFields, "TitleForeColor", System.Drawing.ColorTranslator.ToHtml(btnTitleForeColor.BackColor))

        oIni.SetIniValue(sAxisFields, "STitleFontName", cmbSubTitleFontName.Text)
        oIni.SetIniValue(sAxisFields, "STitleFontStyle", cmbSubTitleFontStyle.Text)
        oIni.SetIniValue(sAxisFields, "STitleFontSize", nudSubTitle.Value)
        oIni.SetIniValue(sAxisFields, "STitleBGColor", System.Drawing.ColorTranslator.ToHtml(btnSubTitleBackColor.BackColor))
        oIni.SetIniValue(sAxisFields, "STitleForeColor", System.Drawing.ColorTranslator.ToHtml(btnSubTitleForeColor.BackColor))


        'Added new column header font controls
        oIni.SetIniValue(sAxisFields, "GrpHdrFontName", cmbGrpHdrFontName.Text)
        oIni.SetIniValue(sAxisFields, "GrpHdrFontStyle", cmbGrpHdrFontStyle.Text)
        oIni.SetIniValue(sAxisFields, "GrpHdrFontSize", nudGrpHdr.Value)
        oIni.SetIniValue(sAxisFields, "GrpHdrBGColor", System.Drawing.ColorTranslator.ToHtml(btnGrpHdrBgColor.BackColor))
        oIni.SetIniValue(sAxisFields, "GrpHdrForeColor", System.Drawing.ColorTranslator.ToHtml(btnGrpHdrFColor.BackColor))

        oIni.SetIniValue(sAxisFields, "LegendFontName", cmbLegendFName.Text)
        oIni.SetIniValue(sAxisFields, "LegendFontStyle", cmbLegendFontStyle.Text)
        oIni.SetIniValue(sAxisFields, "LegendFontSize", nudLegendFSize.Value)
        oIni.SetIniValue(sAxisFields, "LegendBGColor", System.Drawing.ColorTranslator.ToHtml(btnLegendBgClr.BackColor))
        oIni.SetIniValue(sAxisFields, "LegendForeColor", System.Drawing.ColorTranslator.ToHtml(btnLegendForeClr.BackColor))

        oIni.SetIniValue(sAxisFields, "FootnoteFontName", cmbFootnotesFName.Text)
        oIni.SetIniValue(sAxisFields, "FootnoteFontStyle", cmbFootnotesFStyle.Text)
        oIni.SetIniValue(sAxisFields, "FootnoteFontSize", nudFootnotesFSize.Value)
        oIni.SetIniValue(sAxisFields, "FootnoteBGColor", System.Drawing.ColorTranslator.ToHtml(btnFootnotesBgclr.BackColor))
        oIni.SetIniValue(sAxisFields, "FootnoteForeColor", System.Drawing.ColorTranslator.ToHtml(btnFootnotesFClr.BackColor))

        oIni.SetIniValue(sAxisFields, "NoteFontName", cmbNotesFName.Text)
        oIni.SetIniValue(sAxisFields, "NoteFontStyle", cmbNotesFStyle.Text)
        oIni.SetIniValue(sAxisFields, "NoteFontSize", nudNotesFSize.Value)
        oIni.SetIniValue(sAxisFields, "NoteBGColor", System.Drawing.ColorTranslator.ToHtml(btnNotesBgclr.BackColor))
        oIni.SetIniValue(sAxisFields, "NoteForeColor", System.Drawing.ColorTranslator.ToHtml(btnNotesFClr.BackColor))

        ' The border lines flag shares the format section.
        oIni.SetIniValue(sAxisFields, "borderlines_active", chkBorderLines.Checked)

        'Save the file
        oIni.OutputFilename = [Global].gsFldrReports & sFileName & ".xml"
        ' The output name points back to the copied file, so Save overwrites the copy made at the
        ' start.
        oIni.Save()

        'Dispose objects
        oDt = Nothing
        oIni = Nothing
        sIds = Nothing
        ' The cursor is restored only once Save has finished.
        Me.Cursor = Cursors.Default


#End Region


#End Region


    End Sub

End Class
