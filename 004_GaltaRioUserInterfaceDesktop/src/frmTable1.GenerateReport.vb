' Restores a saved table report into the form's wizard controls and builds the data view for it.
' GenerateReport reads the report's XML settings through the INI-style reader and drops saved
' field names that have no known metadata or classification caption. It then packs the saved
' selections into one string, which Report_GetNIDs resolves to NIds. Those NIds fill the user
' selection's indicator list and drive a second lookup, Report_GetTimeIndNIds, after which
' tables.GetData produces goDataView. The remaining sections restore aggregation, colour ranges,
' sorting, classifications, formatting and column order, and each InitiateStep call runs before
' its controls are filled.
#Region "Imports"

Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.Utility
Imports GaltaRio.Lib.DI_LibBAL
Imports System.Data.OleDb

#End Region

Partial Public Class frmTable1
    Inherits RTLForm

#Region "Methods - Private"

#Region "Method - GenerateReport()"

    ''' <summary>
    ''' Returns False only when the data-limit check fails or any step throws, after closing the
    ''' form in both cases. Otherwise it returns True, including when no indicator matched and
    ''' goDataView stays Nothing.
    ''' </summary>
    Private Function GenerateReport() As Boolean

        Dim bOtherField As Boolean
        ' Starts True and is set False only by the data-limit failure or the Catch block.
        Dim bFinalPass As Boolean = True
        ' Row 0 holds key names and row 1 the matching values. Column 1 is never filled, so it
        ' adds an empty slot when the array is packed below. Columns from 3 upward are appended by
        ' the column-arrangement loop.
        Dim aIUSGID(0 To 1, 0 To 2) As String 'Main selection array which contains IUS and ICS selected by user.
        Dim aValue() As String 'Stores INI section values..
        Dim aColGID() As String
        Dim iCtr, jCtr, kCtr As Integer
        Dim lCtr As Integer
        Dim drRow As DataRow

        Dim IniFile As DI5_INIFile.DI5_IniFileReader
        Dim sIndicatorGIDs As String = ""
        Dim sUnitGIDs As String = ""
        Dim sSubgroupGIDs As String = ""
        Dim sectName, node As String

        Dim dtIUS As DataTable
        Dim dtTimeIndNIds As DataTable

        Dim sICAvlCols() As String
        Dim j As Integer
        'Read the report configuration ini file
        IniFile = New DI5_INIFile.DI5_IniFileReader(gsFldrReports & Me.msReportName & ".xml")

        ' Cleared before anything else so that an early exit or a failure leaves no data view from
        ' a previous report.
        goDataView = Nothing

        Try

            'Get the selections from the ini file
            sectName = "selections"
            ' The checked_items value is stored exactly as read; the classification loop further
            ' down splits the same key on "{#}" and expects each GID wrapped in single quotes.
            aIUSGID(0, 0) = "IUSGId"
            aIUSGID(1, 0) = IniFile.GetIniValue(sectName, "ius_gids")
            aIUSGID(0, 2) = "ICNIDs"
            aIUSGID(1, 2) = IniFile.GetIniValue("classification_arrangement", "checked_items")

            'Initiate Step 1
            sectName = "rows_cols"

            ' These three are form-level fields, so the filtered lists stay visible to the rest of
            ' the form after this method returns.
            sAvl = IniFile.GetIniValue(sectName, "avl")
            sAvlRows = IniFile.GetIniValue(sectName, "rows")
            sAvlCols = IniFile.GetIniValue(sectName, "cols")

            ' A leading comma puts a comma before every entry, including the first, so that
            ' Replace("," & entry, "") can remove any entry. For example, ",sex,MD_X,age" becomes
            ' ",sex,age" when MD_X has no caption.
            sAvl = "," & sAvl
            sAvlRows = "," & sAvlRows
            sAvlCols = "," & sAvlCols

            ' The split runs after the comma is prepended, so index 0 of each array is an empty
            ' string that never matches the MD_ or CLS_ prefixes. The arrays are not rebuilt after
            ' removals; entries removed in the MD_ pass still appear in them.
            Dim tMD As String() = sAvl.Split(","c)
            Dim tMDRows As String() = sAvlRows.Split(","c)
            Dim tMDCols As String() = sAvlCols.Split(","c)

            ' MD_ entries survive only when goMDCaption holds their upper-cased name. The Contains
            ' test skips the loop when no entry can match.
            If sAvl.ToUpper.Contains("MD_") Then
                For j = 0 To tMD.Length - 1
                    If tMD(j).ToUpper.StartsWith("MD_") Then
                        If Not goMDCaption.ContainsKey(tMD(j).ToUpper) Then
                            sAvl = sAvl.Replace("," & tMD(j), "")
                        End If
                    End If
                Next
            End If

            ' Same MD_ filtering for the saved row fields.
            If sAvlRows.ToUpper.Contains("MD_") Then
                For j = 0 To tMDRows.Length - 1
                    If tMDRows(j).ToUpper.StartsWith("MD_") Then
                        If Not goMDCaption.ContainsKey(tMDRows(j).ToUpper) Then
                            sAvlRows = sAvlRows.Replace("," & tMDRows(j), "")
                        End If
                    End If
                Next
            End If

            ' Same MD_ filtering for the saved column fields. The column order left here is the
            ' order that saved combination parts are read in below.
            If sAvlCols.ToUpper.Contains("MD_") Then
                For j = 0 To tMDCols.Length - 1
                    If tMDCols(j).ToUpper.StartsWith("MD_") Then
                        If Not goMDCaption.ContainsKey(tMDCols(j).ToUpper) Then
                            sAvlCols = sAvlCols.Replace("," & tMDCols(j), "")
                        End If
                    End If
                Next
            End If

            ' CLS_ entries are kept only when goICCaption holds their upper-cased name. This is
            ' checked against the same token arrays used for the MD_ pass.
            If sAvl.ToUpper.Contains("CLS_") Then
                For j = 0 To tMD.Length - 1
                    If tMD(j).ToUpper.StartsWith("CLS_") Then
                        If Not goICCaption.ContainsKey(tMD(j).ToUpper) Then
                            sAvl = sAvl.Replace("," & tMD(j), "")
                        End If
                    End If
                Next
            End If

            If sAvlRows.ToUpper.Contains("CLS_") Then
                For j = 0 To tMDRows.Length - 1
                    If tMDRows(j).ToUpper.StartsWith("CLS_") Then
                        If Not goICCaption.ContainsKey(tMDRows(j).ToUpper) Then
                            sAvlRows = sAvlRows.Replace("," & tMDRows(j), "")
                        End If
                    End If
                Next
            End If

            If sAvlCols.ToUpper.Contains("CLS_") Then
                For j = 0 To tMDCols.Length - 1
                    If tMDCols(j).ToUpper.StartsWith("CLS_") Then
                        If Not goICCaption.ContainsKey(tMDCols(j).ToUpper) Then
                            sAvlCols = sAvlCols.Replace("," & tMDCols(j), "")
                        End If
                    End If
                Next
            End If

            ' Removes the helper comma added earlier. If every entry was removed, the result is an
            ' empty string.
            If sAvl.StartsWith(",") = True Then
                sAvl = sAvl.Substring(1)
            End If

            If sAvlRows.StartsWith(",") = True Then
                sAvlRows = sAvlRows.Substring(1)
            End If
            If sAvlCols.StartsWith(",") = True Then
                sAvlCols = sAvlCols.Substring(1)
            End If

            ' Runs only after all three lists are filtered and returned to plain comma form.
            Me.FillContent()

            sectName = "column_arrangement"
            ' The text from the file is converted to Boolean implicitly. Text that does not
            ' convert throws, and control passes to the Catch block.
            chkColArrang.Checked = IniFile.GetIniValue(sectName, "active")

            'Set values in combinations arr from ini file
            If chkColArrang.Checked = True Then
                ' The next line replaces this array, so its final length is the number of saved
                ' combinations, not the number of columns.
                ReDim aValue((Split(sAvlCols, ",").Length - 1))
                aValue = Split(IniFile.GetIniValue(sectName, "combinations"), "{[#]}")
                ' Only sex, age, location, others and the areas add a column to aIUSGID. Its
                ' values come from position iCtr of every saved combination, so combination
                ' parts follow the order of sAvlCols. With cols "sex,timeperiod" and combinations
                ' "M{#}2000{[#]}F{#}2001", subgroup_val_sex becomes "'M','F'".
                For iCtr = 0 To Split(sAvlCols, ",").Length - 1
                    ' Lower-cased so that field names in the file match whatever their case.
                    node = Split(sAvlCols, ",")(iCtr).ToString.ToLower
                    If node = "sex" Then
                        ' A new column is added only when the last key slot is already used.
                        ' Because column 2 holds "ICNIDs" from the start, the first match always
                        ' creates column 3. For example, cols "sex,age" yields column 3 for
                        ' subgroup_val_sex and column 4 for subgroup_val_age.
                        If Not IsNothing(aIUSGID(0, aIUSGID.GetUpperBound(1))) Then
                            ReDim Preserve aIUSGID(0 To 1, 0 To aIUSGID.GetUpperBound(1) + 1)
                        End If
                        aIUSGID(0, aIUSGID.GetUpperBound(1)) = "subgroup_val_sex"
                    ElseIf node = "age" Then
                        If Not IsNothing(aIUSGID(0, aIUSGID.GetUpperBound(1))) Then
                            ReDim Preserve aIUSGID(0 To 1, 0 To aIUSGID.GetUpperBound(1) + 1)
                        End If
                        aIUSGID(0, aIUSGID.GetUpperBound(1)) = "subgroup_val_age"
                    ElseIf node = "location" Then
                        If Not IsNothing(aIUSGID(0, aIUSGID.GetUpperBound(1))) Then
                            ReDim Preserve aIUSGID(0 To 1, 0 To aIUSGID.GetUpperBound(1) + 1)
                        End If
                        aIUSGID(0, aIUSGID.GetUpperBound(1)) = "subgroup_val_location"
                    ElseIf node = "others" Then
                        If Not IsNothing(aIUSGID(0, aIUSGID.GetUpperBound(1))) Then
                            ReDim Preserve aIUSGID(0 To 1, 0 To aIUSGID.GetUpperBound(1) + 1)
                        End If
                        aIUSGID(0, aIUSGID.GetUpperBound(1)) = "subgroup_val_others"
                    ElseIf node = "areaname" Or node = "areaid" Then
                        If Not IsNothing(aIUSGID(0, aIUSGID.GetUpperBound(1))) Then
                            ReDim Preserve aIUSGID(0 To 1, 0 To aIUSGID.GetUpperBound(1) + 1)
                        End If
                        aIUSGID(0, aIUSGID.GetUpperBound(1)) = "area_gid"
                    Else
                        ' Fields with no key column set this flag so that the value collection
                        ' below is skipped. The flag is cleared again in the Else branch.
                        bOtherField = True
                    End If
                    If bOtherField = False Then
                        For jCtr = 0 To aValue.Length - 1
                            sICAvlCols = Split(aValue(jCtr), "{#}")
                            ' A comma is added only when something is already collected and the
                            ' new part is non-empty, so empty parts leave no stray commas. A
                            ' combination with fewer parts than there are columns raises an index
                            ' error, which ends in the Catch block.
                            If IsNothing(aIUSGID(1, aIUSGID.GetUpperBound(1))) = False AndAlso sICAvlCols(iCtr).Length > 0 Then
                                aIUSGID(1, aIUSGID.GetUpperBound(1)) &= ","
                            End If
                            If sICAvlCols(iCtr).Length > 0 Then
                                aIUSGID(1, aIUSGID.GetUpperBound(1)) &= "'" & sICAvlCols(iCtr) & "'"
                            End If
                        Next
                    Else
                        bOtherField = False
                    End If
                Next
                ' Released here; the name is reused later for a different purpose.
                sICAvlCols = Nothing
            End If

            ' Columns of one row are joined with "{[#~#]}" and rows with "{[(#~#)]}". A separator
            ' is added only once the row text is non-empty, so leading empty values leave no
            ' placeholder. Example row 0: "IUSGId{[#~#]}{[#~#]}ICNIDs", where the empty column 1
            ' shows as two adjacent separators.
            Dim sNIDs As String = ""
            Dim sAggrNIDs As String = ""
            For jCtr = 0 To aIUSGID.GetUpperBound(0)
                If sNIDs.Length > 0 Then
                    sNIDs &= "{[(#~#)]}"
                End If
                For kCtr = 0 To aIUSGID.GetUpperBound(1)
                    If sAggrNIDs.Length > 0 Then
                        sAggrNIDs &= "{[#~#]}"
                    End If
                    sAggrNIDs &= aIUSGID(jCtr, kCtr)
                Next
                sNIDs &= sAggrNIDs
                sAggrNIDs = ""
            Next

            'Use Report_getnids procedure to find nid from the selected gid
            dtIUS = ExecuteMethod("Report_GetNIDs", sNIDs).Table

            ' Each IUS row adds its NId to the user selection. It also adds its GID, split on
            ' "_{#}_" into indicator, unit and subgroup parts, to three quoted lists. For example,
            ' GID "I1_{#}_U1_{#}_S1" adds 'I1', 'U1' and 'S1'. Indicators is appended to, not
            ' reset, in this method.
            For Each drRow In dtIUS.Select("Field_Name='IUS'")
                If goUserSelection.Indicators.Length > 0 Then goUserSelection.Indicators &= ","
                If sIndicatorGIDs.Length > 0 Then sIndicatorGIDs &= ","
                If sUnitGIDs.Length > 0 Then sUnitGIDs &= ","
                If sSubgroupGIDs.Length > 0 Then sSubgroupGIDs &= ","
                goUserSelection.Indicators &= drRow("NId")
                ' The re-select by NId takes the first IUS row with that NId. GIDs with fewer than
                ' three parts raise an index error that ends in the Catch block.
                sIndicatorGIDs &= "'" & Split(dtIUS.Select("Field_Name='IUS' AND NID =" & drRow("NId"))(0)("GID"), "_{#}_")(0) & "'"
                sUnitGIDs &= "'" & Split(dtIUS.Select("Field_Name='IUS' AND NID =" & drRow("NId"))(0)("GID"), "_{#}_")(1) & "'"
                sSubgroupGIDs &= "'" & Split(dtIUS.Select("Field_Name='IUS' AND NID =" & drRow("NId"))(0)("GID"), "_{#}_")(2) & "'"
            Next
            ' When nothing matches, True is returned with goDataView still Nothing, which Load
            ' reports as invalid selections. Leaving the Try still reaches the gbReport reset.
            If goUserSelection.Indicators.Length = 0 Then
                Exit Try
            End If

            ' Indicator, unit, subgroup and time details for the matched IUS combinations. The
            ' colour ranges and the column matching below read from this table.
            dtTimeIndNIds = ExecuteMethod("Report_GetTimeIndNIds", sIndicatorGIDs, sUnitGIDs, sSubgroupGIDs).Table

            'To enable show ius option in tabular view on left pane
            goUserSelection.ShowIUS = True
            ' This is the only place in this method that assigns goDataView, after ShowIUS is set.
            goDataView = Me.tables.GetData()

            ' Check data limits
            If (CheckTableDataLimits() = False) Then
                ' This path returns directly, so it skips the IniFile release and the gbReport
                ' reset at the end of the method.
                Me.Close()
                bFinalPass = False
                Return bFinalPass
            End If

            ' Initiate  Aggregate Function 
            sectName = "aggregate_function"
            Me.chkAggrFunc.Checked = IniFile.GetIniValue(sectName, "active")
            If Me.chkAggrFunc.Checked = True Then

                ' sAggrNIDs is reused as scratch text, first for the function name and then for
                ' the field name. An unrecognised function name leaves the radio buttons
                ' unchanged.
                sAggrNIDs = IniFile.GetIniValue(sectName, "function_name")

                Select Case sAggrNIDs.ToUpper

                    Case "SUM" : Me.rdoSum.Checked = True
                    Case "AVG" : Me.rdoAverage.Checked = True
                    Case "COUNT" : Me.rdoCount.Checked = True
                End Select

                'Selected row is required.
                sAggrNIDs = IniFile.GetIniValue(sectName, "field_name").ToUpper

                ' The aggregate row is restored only while gbReport is set. "NONE" selects the
                ' first combo entry. Otherwise the combo text is set from the first lstRows item
                ' whose Tag matches case-insensitively; with no match, the combo is unchanged.
                If gbReport Then
                    If sAggrNIDs = "NONE" Then
                        cmbRowsList.SelectedIndex = 0
                    Else
                        For Each lvItem As ListViewItem In Me.lstRows.Items
                            If lvItem.Tag.toupper = sAggrNIDs.ToUpper Then
                                Me.cmbRowsList.Text = lvItem.Text
                                Exit For
                            End If
                        Next
                    End If
                End If
                sAggrNIDs = ""
            End If
            'Check for suppress the duplicate
            sectName = "suppress_duplicate"
            ' Converted from the file text in the same implicit way as the other active flags.
            Me.chkSuppressDuplicate.Checked = IniFile.GetIniValue(sectName, "active")

            'Initiate step 2 title &sub title
            sectName = "title_subtitle"
            ' Kept in form fields instead of controls.
            Me.msTitle = IniFile.GetIniValue(sectName, "title")
            Me.msSubTitle = IniFile.GetIniValue(sectName, "subtitle")

            ' Initiate step 4footnotes and notes
            sectName = "footnotes"
            Me.chkFootnotes.Checked = IniFile.GetIniValue(sectName, "active")
            Me.chkInLine.Checked = IniFile.GetIniValue(sectName, "inline")

            sectName = "notes"
            Me.chkNotes.Checked = IniFile.GetIniValue(sectName, "active")
            Me.chkNotesInline.Checked = IniFile.GetIniValue(sectName, "inline")

            ' Initiate step 2 range
            sectName = "apply_color"
            ' This flag decides whether the range table below is rebuilt.
            Me.mbReportApplyColor = IniFile.GetIniValue(sectName, "active")

            If mbReportApplyColor = True Then
                ' The number of breaks fixes how many range rows each indicator gets. CDec throws
                ' on text that is not numeric.
                nudBreaks.Value = CDec(IniFile.GetIniValue(sectName, "breaks"))
                'Fetch and apply range properties to the grid
                arrLegend = Split(IniFile.GetIniValue(sectName, "labels"), "{#}")
                ' Initiate step 2 range fill
                arrRangeColor = Split(IniFile.GetIniValue(sectName, "colors"), "{#}")
                ' Runs after the legend and colour arrays are set and before the range table is
                ' cleared and refilled.
                Me.InitiateStep2()
                msRangeTbl.Rows.Clear()
                ' Reads sections indicator_1 to indicator_n. Each one is used only if its gid
                ' appears among the Indicator rows of dtTimeIndNIds, so indicators absent from the
                ' current data are skipped. sectName is reassigned in every section that follows.
                For lCtr = 1 To CType(IniFile.GetIniValue(sectName, "number_indicators"), Integer)
                    sectName = "indicator_" & lCtr
                    If dtTimeIndNIds.Select(("Field_Name='Indicator' AND GID='" & IniFile.GetIniValue(sectName, "gid") & "'")).Length > 0 Then
                        aValue = Split(IniFile.GetIniValue(sectName, "ranges"), "{[#]}")
                        ' One row per break. Ranges, labels and colours each need at least as many
                        ' entries as there are breaks, or an index error reaches the Catch block.
                        ' Example: with 3 breaks and ranges "0{#}10{[#]}10{#}20{[#]}20{#}30", the
                        ' rows cover 0–10, 10–20 and 20–30 with labels 0 to 2.
                        For kCtr = 1 To CInt(Me.nudBreaks.Value)
                            drRow = moRangeTable.NewRow()
                            drRow("INDICATORNAME") = dtTimeIndNIds.Select(("Field_Name='Indicator' AND GID='" & IniFile.GetIniValue(sectName, "gid") & "'"))(0)("Name")
                            drRow("MINIMUM") = IniFile.GetIniValue(sectName, "min")
                            drRow("MAXIMUM") = IniFile.GetIniValue(sectName, "max")
                            drRow("DECIMAL") = IniFile.GetIniValue(sectName, "decimal")
                            drRow("BREAKMETHOD") = IniFile.GetIniValue(sectName, "break_method")
                            drRow("HIGHGOOD") = IniFile.GetIniValue(sectName, "high_good")
                            drRow("RANGEFROM") = Split(aValue(kCtr - 1), "{#}")(0)
                            drRow("RANGETO") = Split(aValue(kCtr - 1), "{#}")(1)
                            drRow("RANGE") = arrLegend(kCtr - 1)
                            drRow("COLOR") = arrRangeColor(kCtr - 1)
                            ' The ID joins the values in columns 1, 2 and 5 by position. It
                            ' therefore depends on the column order of moRangeTable, not on the
                            ' names assigned above.
                            drRow("ID") = drRow(1).ToString & "_" & drRow(2).ToString & "_" & drRow(5).ToString
                            ' Receives the zero-based break index and is called before the row is
                            ' added to the table.
                            GetRangeCount(drRow, kCtr - 1)
                            moRangeTable.Rows.Add(drRow)
                        Next

                    End If
                Next
                drRow = Nothing
                ' Set only when colour ranges were loaded from the file.
                mbProcessedRange = True
            End If

            'Initiate step 2 sorting
            sectName = "sort_order"
            msSort = IniFile.GetIniValue(sectName, "sort_order")
            ' Called after msSort is set from the file.
            Me.InitiateStepSorting()

            'Initiate step 3
            sectName = "classification_arrangement"
            ' Runs before the active flag is read, so the classification list exists before a
            ' saved type is selected in it.
            InitiateStep3()

            chkICArrang.Checked = IniFile.GetIniValue(sectName, "active")

            'Set classifications from created report
            If chkICArrang.Checked = True Then
                node = IniFile.GetIniValue(sectName, "type")
                ' Selects the first classification whose Tag matches the saved type, ignoring
                ' case. If none matches, nothing is selected.
                For Each lvItem As ListViewItem In Me.lstClassi.Items
                    If lvItem.Tag.ToString.ToLower = node.ToLower Then
                        lvItem.Selected = True
                        Exit For
                    End If
                Next
                node = ""
                ' Converted to Decimal. A value outside the control's Minimum and Maximum throws.
                txtClassiLevel.Value = CType(IniFile.GetIniValue(sectName, "level"), Decimal)
            End If

            ' Initiate Step 5 frmt
            sectName = "format"
            ' Runs before the format controls are filled. FromHtml accepts "#RRGGBB" or colour
            ' names; other text throws. A font size outside a NumericUpDown's range also throws.
            ' Either failure ends in the Catch block.
            InitiateStep5()
            cmbRowHdrFontName.Text = IniFile.GetIniValue(sectName, "RowHeaderFontName")
            cmbRowHdrFontStyle.Text = IniFile.GetIniValue(sectName, "RowHeaderFontStyle")
            nudRowHdr.Value = IniFile.GetIniValue(sectName, "RowHeaderFontSize")
            btnRowHdrBackColor.BackColor = System.Drawing.ColorTranslator.FromHtml(IniFile.GetIniValue(sectName, "RowHeaderBGColor"))
            btnRowHdrForeColor.BackColor = System.Drawing.ColorTranslator.FromHtml(IniFile.GetIniValue(sectName, "RowHeaderForeColor"))

            cmbColHdrFontName.Text = IniFile.GetIniValue(sectName, "ColumnHeaderFontName")
            cmbColHdrFontStyle.Text = IniFile.GetIniValue(sectName, "ColumnHeaderFontStyle")
            nudColHdr.Value = IniFile.GetIniValue(sectName, "ColumnHeaderFontSize")
            btnColHdrBackColor.BackColor = System.Drawing.ColorTranslator.FromHtml(IniFile.GetIniValue(sectName, "ColumnHeaderBGColor"))
            btnColHdrForeColor.BackColor = System.Drawing.ColorTranslator.FromHtml(IniFile.GetIniValue(sectName, "ColumnHeaderForeColor"))

            cmbContentFName.Text = IniFile.GetIniValue(sectName, "DataValueFontName")
            cmbContentFontStyle.Text = IniFile.GetIniValue(sectName, "DataValueFontStyle")
            nudContent.Value = IniFile.GetIniValue(sectName, "DataValueFontSize")
            btnContentBgColor.BackColor = System.Drawing.ColorTranslator.FromHtml(IniFile.GetIniValue(sectName, "DataValueBGColor"))
            btnContentForeColor.BackColor = System.Drawing.ColorTranslator.FromHtml(IniFile.GetIniValue(sectName, "DataValueForeColor"))

            ' The saved text is an index into the alignment list. An index beyond its items
            ' throws.
            cmbContentAlign.SelectedIndex = CType(IniFile.GetIniValue(sectName, "DataValueAlignment"), Integer)

            cmbAggFontName.Text = IniFile.GetIniValue(sectName, "AggregateFontName")
            cmbAggFontStyle.Text = IniFile.GetIniValue(sectName, "AggregateFontStyle")
            nudAggFontSize.Value = IniFile.GetIniValue(sectName, "AggregateFontSize")
            btnAggBackColor.BackColor = System.Drawing.ColorTranslator.FromHtml(IniFile.GetIniValue(sectName, "AggregateBGColor"))
            btnAggForeColor.BackColor = System.Drawing.ColorTranslator.FromHtml(IniFile.GetIniValue(sectName, "AggregateForeColor"))
            ' Initiate Grouped Agg 
            cmbGAggFontName.Text = IniFile.GetIniValue(sectName, "GAggregateFontName")
            cmbGAggFontStyle.Text = IniFile.GetIniValue(sectName, "GAggregateFontStyle")
            nudGAgg.Value = IniFile.GetIniValue(sectName, "GAggregateFontSize")
            btnGAggBackColor.BackColor = System.Drawing.ColorTranslator.FromHtml(IniFile.GetIniValue(sectName, "GAggregateBGColor"))
            btnGAggForeColor.BackColor = System.Drawing.ColorTranslator.FromHtml(IniFile.GetIniValue(sectName, "GAggregateForeColor"))

            'Initiate step 6

            cmbTitlefontName.Text = IniFile.GetIniValue(sectName, "TitleFontName")
            ' Title, subtitle, group header, legend, footnote and note styles are all still read
            ' from the format section, because sectName is not changed after this point.
            cmbTitleFontStyle.Text = IniFile.GetIniValue(sectName, "TitleFontStyle")
            nudTitle.Value = IniFile.GetIniValue(sectName, "TitleFontSize")
            btnTitleBackColor.BackColor = System.Drawing.ColorTranslator.FromHtml(IniFile.GetIniValue(sectName, "TitleBGColor"))
            btnTitleForeColor.BackColor = System.Drawing.ColorTranslator.FromHtml(IniFile.GetIniValue(sectName, "TitleForeColor"))

            cmbSubTitleFontName.Text = IniFile.GetIniValue(sectName, "STitleFontName")
            cmbSubTitleFontStyle.Text = IniFile.GetIniValue(sectName, "STitleFontStyle")
            nudSubTitle.Value = IniFile.GetIniValue(sectName, "STitleFontSize")
            btnSubTitleBackColor.BackColor = System.Drawing.ColorTranslator.FromHtml(IniFile.GetIniValue(sectName, "STitleBGColor"))
            btnSubTitleForeColor.BackColor = System.Drawing.ColorTranslator.FromHtml(IniFile.GetIniValue(sectName, "STitleForeColor"))
            'Initiate classification subgroup
            cmbGrpHdrFontName.Text = IniFile.GetIniValue(sectName, "GrpHdrFontName")
            cmbGrpHdrFontStyle.Text = IniFile.GetIniValue(sectName, "GrpHdrFontStyle")
            nudGrpHdr.Value = IniFile.GetIniValue(sectName, "GrpHdrFontSize")
            btnGrpHdrBgColor.BackColor = System.Drawing.ColorTranslator.FromHtml(IniFile.GetIniValue(sectName, "GrpHdrBGColor"))
            btnGrpHdrFColor.BackColor = System.Drawing.ColorTranslator.FromHtml(IniFile.GetIniValue(sectName, "GrpHdrForeColor"))
            'Initiate Legend
            cmbLegendFName.Text = IniFile.GetIniValue(sectName, "LegendFontName")
            cmbLegendFontStyle.Text = IniFile.GetIniValue(sectName, "LegendFontStyle")
            nudLegendFSize.Value = IniFile.GetIniValue(sectName, "LegendFontSize")
            btnLegendBgClr.BackColor = System.Drawing.ColorTranslator.FromHtml(IniFile.GetIniValue(sectName, "LegendBGColor"))
            btnLegendForeClr.BackColor = System.Drawing.ColorTranslator.FromHtml(IniFile.GetIniValue(sectName, "LegendForeColor"))
            'Initiate footnotes
            cmbFootnotesFName.Text = IniFile.GetIniValue(sectName, "FootnoteFontName")
            cmbFootnotesFStyle.Text = IniFile.GetIniValue(sectName, "FootnoteFontStyle")
            nudFootnotesFSize.Value = IniFile.GetIniValue(sectName, "FootnoteFontSize")
            btnFootnotesBgclr.BackColor = System.Drawing.ColorTranslator.FromHtml(IniFile.GetIniValue(sectName, "FootnoteBGColor"))
            btnFootnotesFClr.BackColor = System.Drawing.ColorTranslator.FromHtml(IniFile.GetIniValue(sectName, "FootnoteForeColor"))
            'Initiate Notes
            cmbNotesFName.Text = IniFile.GetIniValue(sectName, "NoteFontName")
            cmbNotesFStyle.Text = IniFile.GetIniValue(sectName, "NoteFontStyle")
            nudNotesFSize.Value = IniFile.GetIniValue(sectName, "NoteFontSize")
            btnNotesBgclr.BackColor = System.Drawing.ColorTranslator.FromHtml(IniFile.GetIniValue(sectName, "NoteBGColor"))
            btnNotesFClr.BackColor = System.Drawing.ColorTranslator.FromHtml(IniFile.GetIniValue(sectName, "NoteForeColor"))

            ' This is the last value read from the format section.
            chkBorderLines.Checked = IniFile.GetIniValue(sectName, "borderlines_active")
            'id_name fr set selection
            aValue = Split(IniFile.GetIniValue("classification_arrangement", "checked_items"), "{#}")
            ' Each classification value's Tag is an NId that is looked up among the IC rows of
            ' dtIUS. The item is checked only when its quoted GID, such as 'G1', appears in
            ' checked_items split on "{#}". Items with no IC row are unchecked.
            For lCtr = 0 To lstClassiVal.Items.Count - 1
                If dtIUS.Select(("Field_Name='IC' AND NID=" & lstClassiVal.Items(lCtr).Tag)).Length > 0 Then
                    If Array.IndexOf(aValue, "'" & dtIUS.Select(("Field_Name='IC' AND NID=" & lstClassiVal.Items(lCtr).Tag))(0)("GID") & "'") = -1 Then
                        lstClassiVal.Items(lCtr).Checked = False
                    Else
                        lstClassiVal.Items(lCtr).Checked = True
                        lstClassiVal.Items(lCtr).Selected = True
                        ' Calls the up handler once for each step between the item's current index
                        ' and its saved index. The item is selected before these calls. For
                        ' example, an item at index 4 saved at position 1 runs Ctr = 4, 3, 2,
                        ' giving three moves up. No moves happen when the saved position is not
                        ' above the item.
                        For Ctr As Integer = lCtr To Array.IndexOf(aValue, "'" & dtIUS.Select(("Field_Name='IC' AND NID=" & lstClassiVal.Items(lCtr).Tag))(0)("GID") & "'") + 1 Step -1
                            Call btnClassiUp_Click(Nothing, Nothing)
                        Next
                    End If
                Else
                    lstClassiVal.Items(lCtr).Checked = False
                End If
            Next

            'Fill Column value 
            Dim sCombination As String = ""
            ' Holds clones of the column values in their current order. Matched items are written
            ' into it at their saved positions.
            Dim tempList As New RTLListView
            For lCtr = 0 To Me.lstColVal.Items.Count - 1
                tempList.Items.Add(Me.lstColVal.Items(lCtr).Clone())
            Next
            ' The same saved combinations used for aIUSGID earlier, now used to order and select
            ' column values.
            aValue = Split(IniFile.GetIniValue("column_arrangement", "combinations"), "{[#]}")
            For lCtr = 0 To lstColVal.Items.Count - 1
                ' Each Tag part is an NId for the column field at the same place in lstColumns.
                ' The parts are converted to GIDs so that the joined key can be compared with the
                ' saved combinations.
                aColGID = Split(lstColVal.Items(lCtr).Tag, "_")
                kCtr = -1
                For jCtr = 0 To aColGID.Length - 1
                    ' kCtr follows lstColumns and jCtr follows tag parts. They go out of step
                    ' after an MD or CLS entry, where three parts belong to one column.
                    kCtr += 1
                    ' Empty parts stay empty and do not advance the lookup.
                    If aColGID(jCtr).Length > 0 Then
                        Select Case lstColumns.Items(kCtr).Tag.tolower
                            Case "indicator"
                                ' Indicator, unit and subgroup NIds resolve through dtTimeIndNIds,
                                ' while the other fields use dtIUS. An NId with no row becomes an
                                ' empty part.
                                If dtTimeIndNIds.Select("Field_Name='Indicator' AND NID=" & aColGID(jCtr)).Length > 0 Then
                                    aColGID(jCtr) = dtTimeIndNIds.Select("Field_Name='Indicator' AND NID=" & aColGID(jCtr))(0)("GID")
                                Else
                                    aColGID(jCtr) = ""
                                End If
                            Case "unit"
                                If dtTimeIndNIds.Select("Field_Name='Unit' AND NID=" & aColGID(jCtr)).Length > 0 Then
                                    aColGID(jCtr) = dtTimeIndNIds.Select("Field_Name='Unit' AND NID=" & aColGID(jCtr))(0)("GID")
                                Else
                                    aColGID(jCtr) = ""
                                End If
                            Case "subgroup"
                                If dtTimeIndNIds.Select("Field_Name='Subgroup' AND NID=" & aColGID(jCtr)).Length > 0 Then
                                    aColGID(jCtr) = dtTimeIndNIds.Select("Field_Name='Subgroup' AND NID=" & aColGID(jCtr))(0)("GID")
                                Else
                                    aColGID(jCtr) = ""
                                End If
                            Case "timeperiod"
                                If dtIUS.Select("Field_Name='timeperiod' AND NID=" & aColGID(jCtr)).Length > 0 Then
                                    aColGID(jCtr) = dtIUS.Select("Field_Name='timeperiod' AND NID=" & aColGID(jCtr))(0)("GID")
                                Else
                                    aColGID(jCtr) = ""
                                End If
                            Case "ic_name"
                                If dtIUS.Select("Field_Name='IC' AND NID=" & aColGID(jCtr)).Length > 0 Then
                                    aColGID(jCtr) = dtIUS.Select("Field_Name='IC' AND NID=" & aColGID(jCtr))(0)("GID")
                                Else
                                    aColGID(jCtr) = ""
                                End If
                            Case "areaname", "areaid"
                                If dtIUS.Select("Field_Name='Area' AND NID=" & aColGID(jCtr)).Length > 0 Then
                                    aColGID(jCtr) = dtIUS.Select("Field_Name='Area' AND NID=" & aColGID(jCtr))(0)("GID")
                                Else
                                    aColGID(jCtr) = ""
                                End If
                            Case "sex"
                                If dtIUS.Select("Field_Name='sex' AND NID=" & aColGID(jCtr)).Length > 0 Then
                                    aColGID(jCtr) = dtIUS.Select("Field_Name='sex' AND NID=" & aColGID(jCtr))(0)("GID")
                                Else
                                    aColGID(jCtr) = ""
                                End If
                            Case "age"
                                If dtIUS.Select("Field_Name='age' AND NID=" & aColGID(jCtr)).Length > 0 Then
                                    aColGID(jCtr) = dtIUS.Select("Field_Name='age' AND NID=" & aColGID(jCtr))(0)("GID")
                                Else
                                    aColGID(jCtr) = ""
                                End If
                            Case "others"
                                If dtIUS.Select("Field_Name='others' AND NID=" & aColGID(jCtr)).Length > 0 Then
                                    aColGID(jCtr) = dtIUS.Select("Field_Name='others' AND NID=" & aColGID(jCtr))(0)("GID")
                                Else
                                    aColGID(jCtr) = ""
                                End If
                            Case "location"
                                If dtIUS.Select("Field_Name='location' AND NID=" & aColGID(jCtr)).Length > 0 Then
                                    aColGID(jCtr) = dtIUS.Select("Field_Name='location' AND NID=" & aColGID(jCtr))(0)("GID")
                                Else
                                    aColGID(jCtr) = ""
                                End If
                            Case Else
                                'Md and IC must be present in same column. Second need not be checked.
                                If aColGID(jCtr).ToUpper = "MD" Or aColGID(jCtr).ToUpper = "CLS" Then
                                    aColGID(jCtr) = ""
                                    jCtr = jCtr + 2
                                End If
                        End Select

                    End If
                Next
                ' Parts are joined with "{#}", the same separator as in the saved combinations.
                ' The match index is the saved position, so the clone is placed there. For
                ' example, with saved combinations [A, B, C], an item whose key is C goes to
                ' tempList index 2. Unmatched items keep their original clone at their own index.
                If String.Join("{#}", aColGID).Length > 0 Then
                    If Array.IndexOf(Of String)(aValue, String.Join("{#}", aColGID)) <> -1 Then
                        lstColVal.Items(lCtr).Selected = True
                        kCtr = Array.IndexOf(Of String)(aValue, String.Join("{#}", aColGID))
                        tempList.Items(kCtr) = lstColVal.Items(lCtr).Clone()
                    End If
                End If
            Next
            'copy back ordered items to original list
            For lCtr = 0 To Me.lstColVal.Items.Count - 1
                ' Copies the reordered clones back position by position, replacing the original
                ' items.
                Me.lstColVal.Items(lCtr) = tempList.Items(lCtr).Clone()
            Next

            aColGID = Nothing

        Catch ex As Exception
            ' Any exception in the steps above shows an invalid-format message, marks failure and
            ' closes the form.
            ShowMsg(MessageStrings.Invalid_file_format, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            bFinalPass = False
            Me.Close()
        End Try
        IniFile = Nothing
        ' Cleared after both success and a caught failure, so the aggregate row restore applies
        ' only when gbReport was set before this call.
        gbReport = False

        ' False only when the Catch block ran; the data-limit failure returns earlier.
        Return bFinalPass
    End Function

#End Region

#End Region

End Class
