' Builds one Excel worksheet from the form's shared goDataView. Data_Value cells are first tagged
' with footnote and note markers, then shaped by GenerateSeriesData, the optional row, column and
' indicator arrangements and aggregation, and written from cell A1 as a string array. State shared
' with the rest of the form includes goDataView and its DefaultView, tblFootnotes, tblNotes,
' mbNotesApplied, msSort and the workbook mxlBook. Order matters: markers go into Data_Value
' before the table is generated, values are written before being re-converted and sorted block by
' block, and each closing section is placed below the UsedRange of that moment. The thread culture
' is switched to en-US before the sheet is written and is not restored here.
#Region "Imports"
Imports GaltaRio.Lib.DI_LibBAL
Imports System.Collections.Generic
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.Utility
Imports System.Resources

Imports GaltaRio.Lib.DI_LibDAL

Imports System.Globalization
Imports Microsoft.Office.Core
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data.SqlClient


Imports Excel = Microsoft.Office.Interop.Excel
Imports PowerP = Microsoft.Office.Interop.PowerPoint

Imports GaltaRio.Lib.DI_LibDAL.WhereClause

Imports GaltaRio.Lib.DI_LibBAL.Utility.SharedFunctions
Imports GaltaRio.Lib.DI_LibBAL.Utility.FileDirectory
Imports GaltaRio.Lib.DI_LibDAL.Command.Execute
Imports GaltaRio.Lib.DI_LibDAL.Command

Imports GaltaRio.Lib.DI_LibBAL.Utility.GenericListAndKVP
Imports GaltaRio.Lib.DI_LibDAL.Command.Value
Imports GaltaRio.Lib.DI_LibDAL.Command.Column
Imports GaltaRio.Lib.DI_LibBAL.Utility.DataTableToCSV
Imports GaltaRio.Lib.DI_LibBAL.UtilityFreeFunctions
Imports System.Data.Common
Imports GaltaRio.Lib.DI_LibBAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.DBInfo
Imports GaltaRio.Lib.DI_LibBAL.Language
Imports GaltaRio.Lib.DI_LibBAL.List
Imports System.Xml

Imports System.Web

Imports GaltaRio.Lib.DI_LibBAL.Data


Imports Lassalle.Flow

Imports GaltaRio.Lib.DI_LibBAL.UtilityTextFunctions


#End Region

#Region "Part Class frmTable1"
Partial Public Class frmTable1
    Inherits RTLForm

#Region " Methods "
    ''' <summary>
    ''' Writes the current selection into worksheet iSheetIndex of mxlBook. First the Data_Value
    ''' cells of goDataView are rewritten in place with footnote and note suffixes. The table is
    ''' then built and written, numeric cells are re-converted and marked blocks are sorted.
    ''' Legend, footnote, note and source sections follow below the used range. Any exception
    ''' ends the fill and is passed on to the caller, leaving whatever was already written.
    ''' </summary>
    Private Sub FillExcel(ByVal iSheetIndex As Integer)
        ' iColCount and iRowCount get their values only from MakeArrayUsingDataView. The Range
        ' write below shows that iColCount is the sheet row extent and iRowCount the sheet column
        ' extent, despite their names.
        Dim j As Integer, i As Integer, lLastRow As Integer, iColCount As Integer, iRowCount As Integer
        Dim arrValues(,) As String
        Dim dv As System.Data.DataView, dvTemp As System.Data.DataView, dvData As System.Data.DataView
        Dim drRow As System.Data.DataRow
        Dim dvIndArrang As System.Data.DataView
        Dim dtTmp As tables
        Dim xmldoc As System.Xml.XmlDocument
        Dim xlSheet As Object
        Dim sAvlFields As String = "", sRowFields As String = "", sColFields As String = ""
        Dim dvDrView As System.Data.DataRowView
        Dim iIndex As Integer
        ' sOrigDecSep is the user's original decimal separator and sDecSep the en-US one. Numeric
        ' cells read back from the sheet are rewritten by replacing the first with the second
        ' before CDbl parses them.
        Dim sOrigDecSep As String
        Dim sDecSep As String

        '================== Used for selection_list =========================================
        Dim arrNotesToMake() As String

        Dim drNewRow As System.Data.DataRow
        Dim drDrView As System.Data.DataRowView
        Dim drCur As System.Data.DataRow
        ' Holds the character code of the next note label. Labels run "a" to "z", wrap to "A", and
        ' the note loop stops once the code reaches "[", the code just after "Z".
        Dim iLetterCount As Integer
        ' Counts footnote rows whose Footnote_Nid is -1. The row ranges of the footnote and note
        ' sections are shortened by this count.
        Dim iFootNoteRowCount As Integer = 0
        '======================================================================================
        Try

            Dim sFinalColfields As String = "", sFinalrowfields As String = ""

            dtTmp = New tables
            dv = New System.Data.DataView
            dvIndArrang = New System.Data.DataView
            dvData = New System.Data.DataView
            ' The language document supplies the localized captions read through GetLngStringValue
            ' (LEGEND, FOOTNOTES, NOTES_NOTES) and the DATAVALUE column name used to choose the
            ' ordering step.
            xmldoc = GetLanguageFile()
            sOrigDecSep = originalCulture.NumberFormat.NumberDecimalSeparator
            ' The en-US decimal separator is ".", so numbers read back from the sheet are
            ' normalised to a point before CDbl runs under the en-US culture set further down.
            sDecSep = New System.Globalization.CultureInfo("en-US").NumberFormat.NumberDecimalSeparator

#Region " Add Org Data Field "
            InitiateStepSorting()
            ' OrgData keeps the Data_Value text as it was before this method appends footnote and
            ' note markers. It is copied only when the column is missing, so a later call does not
            ' overwrite it with already-suffixed text.
            If goDataView.Columns.Contains("OrgData") = False Then
                goDataView.Columns.Add("OrgData").DataType = GetType(String)
                For Each drRow In goDataView.Rows
                    drRow("OrgData") = drRow("Data_Value")
                Next
            End If

            ' DefaultView belongs to goDataView's table, so every write through dvDrView changes
            ' the shared rows directly. The Sort set on dvData below also changes the order other
            ' code sees through DefaultView.
            dvData = goDataView.DefaultView
            ' Only cultures whose decimal separator is not "." pass each Data_Value through
            ' SetDecimalSeparator with that separator. For a "." culture the values stay as
            ' stored.
            If originalCulture.NumberFormat.NumberDecimalSeparator <> "." Then
                For Each dvDrView In dvData
                    dvDrView("Data_Value") = SetDecimalSeparator(dvDrView("Data_Value"), originalCulture.NumberFormat.NumberDecimalSeparator)
                Next dvDrView
            End If
#End Region

            ' Progress is reported in fixed steps through this method (2, 5, 15, 25, 35, 50, 75)
            ' and set to the bar's Maximum only after every section has been written.
            moStatusBar.progressBar1.Value = 2

            ' Create Dataview for Footnotes Information
            If (chkFootnotes.Checked = True) Then
                ' tblOrgContent refers to the same DataTable object as goDataView, not a copy, so
                ' later edits to Data_Value are visible through it too.
                tblOrgContent = dvData.Table
                ' tblFootnotes is rebuilt from scratch on each call, so footnotes gathered for an
                ' earlier sheet never carry over.
                tblFootnotes = Nothing
                tblFootnotes = New DataTable
                With tblFootnotes
                    Dim tblFootnotesRowArr() As String
                    ' The two-slot row array leaves slot 0 as Nothing so the auto-increment Sno
                    ' column generates its own number. Slot 1 carries the Footnote_Nid.
                    ReDim tblFootnotesRowArr(1)
                    ' Sno counts 1, 2, 3 in insertion order and becomes the footnote's printed
                    ' label, for example "1. " followed by the footnote text.
                    .Columns.Add("Sno").DataType = GetType(Integer)
                    .Columns("Sno").AutoIncrement = True
                    .Columns("Sno").AutoIncrementSeed = 1
                    .Columns("Sno").AutoIncrementStep = 1
                    .Columns.Add("Footnote_Nid")

                    ' Walks every row of the underlying table, not just the view, and keeps each
                    ' distinct Footnote_Nid except -1 in first-seen order. For ids 7, 7, -1, 3 the
                    ' table gets (1, 7) and (2, 3).
                    For iRow As Integer = 0 To dvData.Table.Rows.Count - 1
                        ' add footnote_Nid if it’s not already added and if it is not -1
                        If tblFootnotes.Select("Footnote_Nid='" & dvData.Table.Rows(iRow).Item("Footnote_Nid") & "'").Length = 0 Then
                            If dvData.Table.Rows(iRow).Item("Footnote_Nid") <> -1 Then
                                tblFootnotesRowArr(1) = dvData.Table.Rows(iRow).Item("Footnote_Nid")
                                .Rows.Add(tblFootnotesRowArr)
                            End If
                        End If
                    Next
                End With
                ' The text column is added only after the ids are collected. The lookup below
                ' fills it by matching Footnote_Nid.
                tblFootnotes.Columns.Add("Footnote")
                tblFootnotes.AcceptChanges()

                ' Joins the non-empty ids into a comma list for a single lookup call. The ids 7
                ' and 3 give "7,3", and an empty table gives "" and skips the lookup.
                Dim sFootNote_NId As String = ""
                Dim drFootnote As DataRow
                Dim drRows() As DataRow
                For Each drFootnote In tblFootnotes.Rows
                    If drFootnote("Footnote_Nid").ToString() <> "" Then
                        If sFootNote_NId.Length > 0 Then
                            sFootNote_NId = sFootNote_NId & ","
                        End If
                        sFootNote_NId = sFootNote_NId & drFootnote("Footnote_Nid").ToString()
                    End If
                Next


                If sFootNote_NId.Length > 0 Then
                    Dim dvFootNote As DataView
                    ' GetFootNote returns a DataView of id and text rows for the listed ids. These
                    ' rows are matched back to tblFootnotes by FootNote_NId.
                    dvFootNote = ExecuteMethod("GetFootNote", sFootNote_NId)

                    ' With more than one column, each returned row's Footnote is copied to every
                    ' tblFootnotes row with the same id. Otherwise only the first returned row is
                    ' used, and Select(...)(0) throws if its id is absent, which ends the whole
                    ' fill through the outer Catch.
                    If dvFootNote.Table.Columns.Count > 1 Then
                        For Each drFootnote In dvFootNote.Table.Rows
                            drRows = tblFootnotes.Select("Footnote_Nid ='" & drFootnote("FootNote_NId") & "'")
                            For Each drCur In drRows
                                drCur("Footnote") = drFootnote("Footnote")
                            Next
                        Next
                    Else
                        tblFootnotes.Select("Footnote_Nid ='" & dvFootNote.Table.Rows(0).Item("FootNote_NId") & "'")(0).Item("Footnote") = dvFootNote.Table.Rows(0).Item("Footnote")
                    End If
                    dvFootNote = Nothing
                End If

                ' Commits the filled text so later reads see the rows as unchanged.
                tblFootnotes.AcceptChanges()

                ' ------------------------------------------
                'Append footnote nid at the correct position
                ' ------------------------------------------
                moStatusBar.progressBar1.Value = 5

                ' Appends FOOTNOTES_DELIMITER and the row's Footnote_Nid to each visible
                ' Data_Value that has no footnote marker yet. A row whose Footnote_Nid is -1 gets
                ' -1 appended the same way. For value "12.5" with id 7 the result is "12.5", the
                ' delimiter, then "7".
                For Each dvDrView In dvData

                    If dvDrView("Data_Value").ToString.IndexOf(NOTES_DELIMITER) = -1 Then 'No notes
                        If dvDrView("Data_Value").ToString.IndexOf(FOOTNOTES_DELIMITER) = -1 Then ' does not have footnote
                            ' add footnote in front
                            dvDrView("Data_Value") = dvDrView("Data_Value").ToString & FOOTNOTES_DELIMITER & dvDrView("Footnote_Nid").ToString
                        End If
                    Else
                        ' Position where the notes part begins. The footnote marker must sit
                        ' before it so the notes stay at the end of the string.
                        Dim iNoteDelimeterStart As Integer = dvDrView("Data_Value").ToString.IndexOf(NOTES_DELIMITER)

                        If chkNotes.Checked = True Then
                            ' check if there are already footnote fields 
                            If (dvDrView("Data_Value").ToString.Substring(0, iNoteDelimeterStart).IndexOf(FOOTNOTES_DELIMITER) = -1) Then
                                ' Notes are shown, so the footnote marker is inserted just before
                                ' the notes part. For example "12.5", the notes delimiter, "4"
                                ' becomes "12.5", the footnote delimiter, "7", the notes
                                ' delimiter, "4".
                                dvDrView("Data_Value") = dvDrView("Data_Value").ToString.Insert(iNoteDelimeterStart, FOOTNOTES_DELIMITER & dvDrView("Footnote_Nid").ToString)
                            End If

                        Else
                            ' Notes are hidden, so everything from the notes delimiter onward is
                            ' cut off first. The footnote marker is then appended only if the
                            ' remaining text has none.
                            dvDrView("Data_Value") = dvDrView("Data_Value").ToString.Remove(iNoteDelimeterStart)
                            ' check if there are already footnote fields 
                            If (dvDrView("Data_Value").ToString.IndexOf(FOOTNOTES_DELIMITER) = -1) Then
                                dvDrView("Data_Value") = dvDrView("Data_Value").ToString & FOOTNOTES_DELIMITER & dvDrView("Footnote_Nid").ToString
                            End If
                        End If
                    End If

                Next dvDrView
            End If




            ' If notes then add notes in the final 
            ' table .Else do not add
            ' Similarly for Indicator Arrangement
            ' Option need to be made a global variable
            '=========================================
            ' Case 1 :
            ' If notes have to be shown 
            ' retriev and store the table.
            ' Loop through whole table and copy the 
            ' notes into the final table
            '============================================
            ' case 2 : if notes do not have to be shown
            ' Do not even retrieve it 
            mbNotesApplied = False
            ' tblNotes is created only when Nothing, so rows from an earlier call stay and the
            ' duplicate check by Note_NId also sees them. The letter counter still restarts at "a"
            ' on each call.
            If chkNotes.Checked = True Then
                iLetterCount = Asc("a")
                If IsNothing(tblNotes) Then
                    tblNotes = Nothing
                    tblNotes = New DataTable
                    With tblNotes
                        Dim arr() As String
                        ReDim arr(1)
                        .Columns.Add("Sno")
                        .Columns.Add("Note_Nid")
                        .Columns.Add("Note")
                    End With
                End If

                ' The "[" check runs at the start of each row. Once 52 labels (a to z, then A to
                ' Z) are used, the remaining rows get no notes suffix.
                For Each drDrView In dvData
                    If iLetterCount = Asc("[") Then
                        Exit For
                    End If
                    ' Rows whose Data_Value already holds a notes delimiter are skipped. A second
                    ' pass therefore does not append another notes part or call GetNotes again.
                    If drDrView("Data_Value").ToString.IndexOf(NOTES_DELIMITER) = -1 Then 'No notes
                        Dim sNotes As String = ""
                        ' GetNotes returns the row's note ids as one string. Its last character is
                        ' dropped before splitting on commas, so "4,9," becomes "4,9" and gives
                        ' the ids 4 and 9.
                        sNotes = ExecuteMethod("GetNotes", drDrView("Data_NId").ToString).Table.Rows(0).Item(0).ToString
                        ' A row with no notes records "-1" as its notes part. The row still gets a
                        ' delimiter, which lets the skip check above recognise it later.
                        If sNotes.Length = 0 Then
                            sNotes = "-1"
                        Else
                            sNotes = sNotes.Substring(0, sNotes.Length - 1)
                            arrNotesToMake = Split(sNotes, ",")
                            For iNoteCount As Integer = 0 To arrNotesToMake.Length - 1

                                ' Each note id not yet in tblNotes gets the current letter as Sno
                                ' and its text from GetNotesString, and the letter advances. After
                                ' "z" the code 123 wraps to "A". Ids already present keep their
                                ' first letter.
                                If tblNotes.Rows.Count > 0 Then
                                    If tblNotes.Select("Note_NId='" & arrNotesToMake(iNoteCount) & "'").Length = 0 Then
                                        drNewRow = tblNotes.NewRow
                                        drNewRow(0) = Chr(iLetterCount)
                                        drNewRow(1) = arrNotesToMake(iNoteCount)
                                        drNewRow(2) = ExecuteMethod("GetNotesString", arrNotesToMake(iNoteCount)).Table.Rows(0).Item(0).ToString
                                        tblNotes.Rows.Add(drNewRow)
                                        tblNotes.AcceptChanges()
                                        iLetterCount = iLetterCount + 1
                                        If iLetterCount = Asc("{") Then ' increment till z
                                            iLetterCount = Asc("A")
                                        End If
                                    End If
                                Else ' first row entry
                                    ' The first entry needs no duplicate check, because Select on
                                    ' an empty table could only return nothing.
                                    drNewRow = tblNotes.NewRow
                                    drNewRow(0) = Chr(iLetterCount)
                                    drNewRow(1) = arrNotesToMake(iNoteCount)
                                    drNewRow(2) = ExecuteMethod("GetNotesString", arrNotesToMake(iNoteCount)).Table.Rows(0).Item(0).ToString
                                    tblNotes.Rows.Add(drNewRow)
                                    tblNotes.AcceptChanges()
                                    iLetterCount = iLetterCount + 1
                                    If iLetterCount = Asc("{") Then ' increment till z
                                        iLetterCount = Asc("A")
                                    End If
                                End If

                            Next iNoteCount
                        End If
                        ' Appends the notes delimiter and the comma list of note ids, such as
                        ' "4,9" or "-1", after any footnote marker already present.
                        drDrView("Data_Value") = drDrView("Data_Value").ToString & NOTES_DELIMITER & sNotes
                    End If
                Next drDrView
                tblNotes.AcceptChanges()

            Else
                ' Notes are off, so any notes part left from an earlier call is cut from the
                ' delimiter onward.
                For Each drDrView In dvData
                    If drDrView("Data_Value").ToString.IndexOf(NOTES_DELIMITER) <> -1 Then
                        Dim iNoteDelimeterStart As Integer = drDrView("Data_Value").ToString.IndexOf(NOTES_DELIMITER)
                        drDrView("Data_Value") = drDrView("Data_Value").ToString.Remove(iNoteDelimeterStart)
                    End If
                Next drDrView
            End If
            ' msSort orders the rows fed to GenerateSeriesData. When it names Data_Value, it also
            ' drives the block-wise sheet sort further down.
            If msSort.Length > 0 Then
                dvData.Sort = msSort
            End If


            ' if there is no classification in the list of availabfields
            ' the database view (depends on the no of Domain_Nids)
            '  the problem is that when you make two sets of indicator using 
            ' classification levels same classification is appearing in allotted area
            ' tables(GenerateData)
            With dtTmp
                ' Each list's field names come from the item Tags, joined with commas and stripped
                ' of the trailing comma. An empty list leaves the matching property unset.
                For iIndex = 0 To lstAvl.Items.Count - 1
                    sAvlFields = sAvlFields & lstAvl.Items(iIndex).Tag & ","
                Next
                If Len(sAvlFields) > 0 Then
                    .AvailableFields = sAvlFields.Substring(0, sAvlFields.Length - 1)
                End If

                ' There is no check for the number of domain column exist in list box for row and  column

                For iIndex = 0 To lstRows.Items.Count - 1
                    sRowFields = sRowFields & lstRows.Items(iIndex).Tag & ","
                Next
                If Len(sRowFields) > 0 Then
                    .RowFields = sRowFields.Substring(0, sRowFields.Length - 1)
                End If
                For iIndex = 0 To lstColumns.Items.Count - 1
                    sColFields = sColFields & lstColumns.Items(iIndex).Tag & ","
                Next
                If Len(sColFields) > 0 Then
                    .ColumnFields = sColFields.Substring(0, sColFields.Length - 1)
                End If

            End With
            moStatusBar.progressBar1.Value = 15
            ' Plain path with no arrangement options. The series table is generated without
            ' classification, notes are applied, and only then is it aggregated over the number of
            ' row fields, so aggregation works on noted values.
            If chkICArrang.Checked = False And chkRowArrang.Checked = False And chkColArrang.Checked = False Then
                'set the values to the dt
                dvTemp = dtTmp.GenerateSeriesData(dvData, False, False, "", 1, "", mbShowIcons)
                ' Case-1 Aggregation is checked start
                dvTemp = ApplyNotes(dvTemp)
                moStatusBar.progressBar1.Value = 25
                If chkAggrFunc.Checked = True Then
                    dvTemp = GetAggregatedTable(dvTemp, lstRows.Items.Count)
                End If
                moStatusBar.progressBar1.Value = 35
                moStatusBar.progressBar1.Value = 50
                ' Converts the view into the two-dimensional string array written to the sheet,
                ' and sets iColCount and iRowCount.
                arrValues = MakeArrayUsingDataView(dvTemp, iColCount, iRowCount)
            Else

                ' Joins the Tags of the checked classification values with commas. This happens
                ' only when indicator arrangement is on and the list has items; otherwise the
                ' string stays "".
                Dim sClassiVals As String = ""
                If chkICArrang.Checked = True And lstClassiVal.Items.Count > 0 Then
                    For iIndex = 0 To lstClassiVal.Items.Count - 1
                        If lstClassiVal.Items(iIndex).Checked Then
                            If sClassiVals.Length > 0 Then sClassiVals = sClassiVals & ","
                            sClassiVals = sClassiVals & lstClassiVal.Items(iIndex).Tag
                        End If
                    Next
                End If

                ' The call is the same whether or not column arrangement is checked. The column
                ' handling happens in the ordering step below.
                If Len(sClassiVals) > 0 Then
                    If chkColArrang.Checked Then
                        dvTemp = dtTmp.GenerateSeriesData(dvData, True, True, sClassiVals, miClassiLevel, sClassiSelected, mbShowIcons)
                    Else
                        dvTemp = dtTmp.GenerateSeriesData(dvData, True, True, sClassiVals, miClassiLevel, sClassiSelected, mbShowIcons)
                    End If
                Else
                    ' No classification values were selected, so the series is generated with the
                    ' arrangement flag set but no classification level.
                    dvTemp = dtTmp.GenerateSeriesData(dvData, True, False, "", 1, "", mbShowIcons)
                End If
                moStatusBar.progressBar1.Value = 25
                ' Column ordering alone (or row ordering with no rows in dtRowValArrang) uses
                ' GetColsOrdereDv. Row ordering alone uses GetRowsOrderDV. Both apply rows first
                ' and then columns with the True flag. If neither applies and the last column
                ' carries the localized DATAVALUE name, the view is used as is; otherwise
                ' GetColumnHeaderFixed reshapes it.
                If (chkRowArrang.Checked = False OrElse dtRowValArrang.Rows.Count = 0) And chkColArrang.Checked = True Then  ' //Function 1
                    dv = GetColsOrdereDv(dvTemp, lstRows.Items.Count, False)
                ElseIf chkRowArrang.Checked = True And dtRowValArrang.Rows.Count > 0 And chkColArrang.Checked = False Then ' Function 2
                    dv = GetRowsOrderDV(dvTemp, lstRows.Items.Count)
                ElseIf chkRowArrang.Checked = True And dtRowValArrang.Rows.Count > 0 And chkColArrang.Checked = True Then ' Function 3 
                    dv = GetRowsOrderDV(dvTemp, lstRows.Items.Count)
                    dv = GetColsOrdereDv(dv, lstRows.Items.Count, True)
                ElseIf dvTemp.Table.Columns(dvTemp.Table.Columns.Count - 1).ColumnName = GetLngStringValue(xmldoc, "DATAVALUE") Then
                    dv = dvTemp '  // function 4
                Else
                    dv = GetColumnHeaderFixed(dvTemp)
                End If

                moStatusBar.progressBar1.Value = 35
                ' With indicator arrangement and no aggregation, rows are arranged before notes
                ' are applied. With aggregation, notes come first and GetIndArrangAggrFunct
                ' follows. Aggregation alone applies notes and then aggregates over the row
                ' fields.
                If chkICArrang.Checked = True And Len(sClassiVals) > 0 And chkAggrFunc.Checked = False Then ' checkbox Indicator arrangement is checked
                    dv = GetIndicatorArrang(dv)
                    dv = ApplyNotes(dv)
                ElseIf chkICArrang.Checked = True And Len(sClassiVals) > 0 And chkAggrFunc.Checked = True Then
                    dv = ApplyNotes(dv)
                    dv = GetIndArrangAggrFunct(dv)
                ElseIf chkICArrang.Checked = False And chkAggrFunc.Checked = True Then
                    dv = ApplyNotes(dv)
                    dv = GetAggregatedTable(dv, lstRows.Items.Count)
                End If
                ' For inline notes, ApplyNotes runs here only while mbNotesApplied is still False.
                ' The flag was reset before the notes step, so this covers the paths above that
                ' did not apply notes.
                If chkNotes.Checked = True Then
                    If chkNotesInline.Checked = True Then
                        'Notes inline checked
                        If mbNotesApplied = False Then
                            dv = ApplyNotes(dv)
                        End If
                    End If
                End If
                moStatusBar.progressBar1.Value = 50

                ' Same conversion as the plain path. It sets the row and column extents used for
                ' every later range on the sheet.
                arrValues = MakeArrayUsingDataView(dv, iColCount, iRowCount)
            End If ' end of normal plotting process
            ' Switching the thread culture to en-US makes IsNumeric, CDbl and the values passed to
            ' Excel below use "." as the decimal separator. The culture is left so after this
            ' method returns.
            thisThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            With mxlBook.Sheets(iSheetIndex)

                ' iRowCount is the sheet column count here. More than 256 output columns only
                ' shows a warning and writes no table, but the legend, footnote, note and source
                ' sections below still run.
                If iRowCount > 256 Then
                    ShowMsg(MessageStrings.Too_Many_Selections, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Else
                    'plot excel values in sheet
                    .Range(.Cells(1, 1), .Cells(iColCount, iRowCount)).Value = arrValues

                    'Format the excel sheet and insert notes and footnotes at last and legend
                    FormatxlSheet(iColCount, iRowCount, arrValues, iSheetIndex)

                    ' Icons are pasted only when mbShowIcons is set. The same flag was passed to
                    ' GenerateSeriesData.
                    If mbShowIcons Then
                        PasteImages(iColCount, iRowCount, arrValues, iSheetIndex)
                    End If

                    ' Convert the numeric data values to the decimal separator used by the sheet
                    '=========================================================
                    Dim xlArrSerValues(,) As Object = .Range(.Cells(4 + lstColumns.Items.Count + 1, lstRows.Items.Count + 1), .Cells(iColCount, iRowCount)).Value
                    ' The numeric block starts at row 4 + column fields + 1 and at column row
                    ' fields + 1; with 2 column fields and 1 row field that is row 7, column 2.
                    ' The array from Value is 1-based, hence the +1 indexing. Non-zero numbers get
                    ' sOrigDecSep replaced by "." before CDbl, so with "," a value read as "3,75"
                    ' is stored as 3.75. Zero cells are written back as their own value, and any
                    ' per-cell error is ignored.
                    For i = 0 To xlArrSerValues.GetUpperBound(1) - 1
                        For j = 0 To xlArrSerValues.GetUpperBound(0) - 1
                            Try
                                If IsNumeric(xlArrSerValues(j + 1, i + 1)) Then
                                    If CDbl(xlArrSerValues(j + 1, i + 1)) <> 0 Then
                                        .Cells(4 + lstColumns.Items.Count + 1 + j, lstRows.Items.Count + 1 + i) = CDbl(Replace(CStr(xlArrSerValues(j + 1, i + 1)), sOrigDecSep, sDecSep))
                                    Else
                                        .Cells(4 + lstColumns.Items.Count + 1 + j, lstRows.Items.Count + 1 + i) = .Cells(4 + lstColumns.Items.Count + 1 + j, lstRows.Items.Count + 1 + i).value
                                    End If
                                End If
                            Catch exp As Exception

                            End Try
                        Next
                    Next

                    ' Runs only when msSort names Data_Value. Data rows are split into blocks
                    ' separated by rows whose first cell contains sSortRowIden, and each block is
                    ' sorted separately so no row crosses a marker row. Any error here is
                    ' swallowed and leaves the sheet as written.
                    Try
                        ' this code is to sort the data values in only sorted indicator case
                        If msSort.IndexOf("Data_Value") <> -1 Then
                            Dim k As Integer = -1
                            Dim temp_i As Integer = -1
                            Dim temp_k As Integer = -1
                            Dim isOneAssigned As Boolean = False
                            Dim sVal As String = ""

                            Dim iCurrent As Integer = 0
                            Dim inoRows As Integer
                            ' inoRows is the first data row (4 + column fields + 1). iColumnCount
                            ' is the first value column, just after the row-field columns, and
                            ' serves as the Data_Value sort key.
                            inoRows = 4 + lstColumns.Items.Count + 1

                            Dim iColumnCount As Integer = lstRows.Items.Count + 1

                            temp_i = inoRows '(4  + lstcolumns count + 1)

                            isOneAssigned = False
                            ' A non-empty non-marker row opens a block when none is open. A marker
                            ' row closes the open block at the row above it and sorts it. Empty
                            ' cells neither open nor close. With data in rows 7 to 9, a marker in
                            ' row 10 and data in rows 11 to 12, rows 7 to 9 are sorted here and
                            ' rows 11 to 12 after the loop.
                            For k = temp_i To iColCount ' 'Global Variable to maintain the row count 'checking for each row

                                ' An empty cell leaves sVal as Nothing, which the next check
                                ' skips. A numeric cell is converted to its text.
                                sVal = .cells(k, 1).value


                                If Not IsNothing(sVal) Then
                                    If sVal.IndexOf(sSortRowIden) = -1 And sVal.Length <> 0 Then
                                        If isOneAssigned = True Then
                                            Continue For
                                        Else
                                            temp_i = k
                                            isOneAssigned = True
                                        End If
                                    ElseIf sVal.IndexOf(sSortRowIden) <> -1 Then
                                        If isOneAssigned = True Then
                                            temp_k = k - 1
                                            Dim range As Object
                                            ' The block spans every output column, from 1 to
                                            ' iRowCount, so whole rows move together when sorted.
                                            range = .Range(.Cells(temp_i, 1), .Cells(temp_k, iRowCount))

                                            'sort with multiple colums using array

                                            Dim arr() As String
                                            ' Each sort key is lowercased, " asc" is stripped, and
                                            ' "desc" switches the order to descending and is
                                            ' stripped. "Data_Value DESC" becomes "data_value"
                                            ' sorted descending on column iColumnCount. Other keys
                                            ' are located with GetColumnLocation, and every key
                                            ' range runs from inoRows to the last row.
                                            arr = Split(msSort, ",")

                                            Dim sColKey, objValOrder As Object
                                            ReDim sColKey(UBound(arr)), objValOrder(UBound(arr))

                                            Dim sTempSort As Object
                                            Dim keyRange As Object

                                            Dim ictr1 As Integer
                                            For ictr1 = 0 To UBound(arr)
                                                sTempSort = Excel.XlSortOrder.xlAscending
                                                arr(ictr1) = Replace(arr(ictr1).ToLower, " asc", "")

                                                If InStr(1, arr(ictr1).ToLower, "desc") > 0 Then
                                                    sTempSort = Excel.XlSortOrder.xlDescending
                                                    arr(ictr1) = Replace(arr(ictr1).ToLower, " desc", "")
                                                End If

                                                If arr(ictr1).ToLower = "Data_value".ToLower Then
                                                    keyRange = .Range(.Cells(inoRows, iColumnCount), .Cells(iColCount, iColumnCount))
                                                Else
                                                    keyRange = .Range(.Cells(inoRows, GetColumnLocation(arr(ictr1).ToLower)), .Cells(iColCount, GetColumnLocation(arr(ictr1).ToLower)))
                                                End If
                                                sColKey(ictr1) = keyRange
                                                objValOrder(ictr1) = sTempSort
                                            Next
                                            ' Range.Sort takes at most three keys. One key or two
                                            ' keys are passed as given, three to eight keys use
                                            ' only the first three, and more than eight keys match
                                            ' no branch, so that block stays unsorted.
                                            If UBound(arr) = 0 Then ' For single key sort
                                                range.Sort(Key1:=sColKey(0), Order1:=objValOrder(0), _
                                                           Header:=Excel.XlYesNoGuess.xlNo, OrderCustom:=1, MatchCase:=False, _
                                                           Orientation:=Excel.XlSortOrientation.xlSortColumns, _
                                                           DataOption1:=Excel.XlSortDataOption.xlSortTextAsNumbers)
                                            End If
                                            If UBound(arr) = 1 Then ' For multiple key sort

                                                range.Sort(Key1:=sColKey(0), Order1:=objValOrder(0), _
                                                           Key2:=sColKey(1), Order2:=objValOrder(1), _
                                                           Header:=Excel.XlYesNoGuess.xlNo, OrderCustom:=1, MatchCase:=False, _
                                                           Orientation:=Excel.XlSortOrientation.xlSortColumns, _
                                                           DataOption1:=Excel.XlSortDataOption.xlSortTextAsNumbers)
                                            End If

                                            If UBound(arr) = 2 Or UBound(arr) = 3 Or UBound(arr) = 4 Or UBound(arr) = 5 Or UBound(arr) = 6 Or UBound(arr) = 7 Then
                                                range.Sort(Key1:=sColKey(0), Order1:=objValOrder(0), _
                                                           Key2:=sColKey(1), Order2:=objValOrder(1), _
                                                           Key3:=sColKey(2), Order3:=objValOrder(2), _
                                                           Header:=Excel.XlYesNoGuess.xlNo, OrderCustom:=1, MatchCase:=False, _
                                                           Orientation:=Excel.XlSortOrientation.xlSortColumns, _
                                                           DataOption1:=Excel.XlSortDataOption.xlSortTextAsNumbers)
                                            End If

                                            ' Closes the block so the next non-marker row after
                                            ' this marker opens a new one.
                                            isOneAssigned = False
                                            temp_i = k + 1
                                        Else
                                            ' A marker row with no open block only moves temp_i.
                                            ' The next non-marker row replaces it as the block
                                            ' start.
                                            temp_i = k
                                        End If
                                    End If
                                End If

                            Next


                            ' A block still open after the loop is sorted here. A finished For
                            ' leaves k at iColCount + 1, so temp_k is iColCount and the block runs
                            ' to the last written row. These calls also treat text as numbers for
                            ' the second and third keys.
                            If isOneAssigned = True Then
                                temp_k = k - 1
                                Dim range As Object
                                range = .Range(.Cells(temp_i, 1), .Cells(temp_k, iRowCount))

                                Dim arr() As String
                                arr = Split(msSort, ",")

                                Dim sColKey, objValOrder As Object
                                ReDim sColKey(UBound(arr)), objValOrder(UBound(arr))

                                Dim sTempSort As Object
                                Dim keyRange As Object
                                Dim ictr1 As Integer

                                For ictr1 = 0 To UBound(arr)
                                    sTempSort = Excel.XlSortOrder.xlAscending
                                    arr(ictr1) = Replace(arr(ictr1).ToLower, " asc", "")

                                    If InStr(1, arr(ictr1).ToLower, "desc") > 0 Then
                                        sTempSort = Excel.XlSortOrder.xlDescending
                                        arr(ictr1) = Replace(arr(ictr1).ToLower, " desc", "")
                                    End If

                                    If arr(ictr1).ToLower = "Data_value".ToLower Then
                                        keyRange = .Range(.Cells(inoRows, iColumnCount), .Cells(iColCount, iColumnCount))
                                    Else
                                        keyRange = .Range(.Cells(inoRows, GetColumnLocation(arr(ictr1).ToLower)), .Cells(iColCount, GetColumnLocation(arr(ictr1).ToLower)))
                                    End If
                                    sColKey(ictr1) = keyRange
                                    objValOrder(ictr1) = sTempSort
                                Next

                                If UBound(arr) = 0 Then
                                    range.Sort(Key1:=sColKey(0), Order1:=objValOrder(0), _
                                               Header:=Excel.XlYesNoGuess.xlNo, OrderCustom:=1, MatchCase:=False, _
                                               Orientation:=Excel.XlSortOrientation.xlSortColumns, _
                                               DataOption1:=Excel.XlSortDataOption.xlSortTextAsNumbers)
                                End If
                                If UBound(arr) = 1 Then
                                    range.Sort(Key1:=sColKey(0), Order1:=objValOrder(0), _
                                               Key2:=sColKey(1), Order2:=objValOrder(1), _
                                               Header:=Excel.XlYesNoGuess.xlNo, OrderCustom:=1, MatchCase:=False, _
                                               Orientation:=Excel.XlSortOrientation.xlSortColumns, _
                                               DataOption1:=Excel.XlSortDataOption.xlSortTextAsNumbers, _
                                               DataOption2:=Excel.XlSortDataOption.xlSortTextAsNumbers)
                                End If

                                If UBound(arr) = 2 Or UBound(arr) = 3 Or UBound(arr) = 4 Or UBound(arr) = 5 Or UBound(arr) = 6 Or UBound(arr) = 7 Then
                                    range.Sort(Key1:=sColKey(0), Order1:=objValOrder(0), _
                                               Key2:=sColKey(1), Order2:=objValOrder(1), _
                                               Key3:=sColKey(2), Order3:=objValOrder(2), _
                                               Header:=Excel.XlYesNoGuess.xlNo, OrderCustom:=1, MatchCase:=False, _
                                               Orientation:=Excel.XlSortOrientation.xlSortColumns, _
                                               DataOption1:=Excel.XlSortDataOption.xlSortTextAsNumbers, _
                                               DataOption2:=Excel.XlSortDataOption.xlSortTextAsNumbers, _
                                               DataOption3:=Excel.XlSortDataOption.xlSortTextAsNumbers)
                                End If

                            End If
                        End If

                    Catch exp As Exception

                    End Try

                    ' The loop below removes the sort row identifier from the first column.
                    Try
                        ' Removes the sSortRowIden text from the first column of every data row
                        ' once sorting no longer needs it. Each cell's error is ignored, so one
                        ' bad cell does not stop the rest.
                        For i = 4 + lstColumns.Items.Count + 1 To iColCount
                            Try
                                If Not IsNothing(.cells(i, 1).value) Then
                                    If .cells(i, 1).value.ToString.Length > 0 Then
                                        .cells(i, 1).value = Replace(.cells(i, 1).value, sSortRowIden, "")
                                    End If
                                End If

                            Catch exp As Exception

                            End Try
                        Next
                    Catch exp As Exception

                    End Try
                End If
                '==========
            End With 'end of worksheet printing operations

            ' Reached after the worksheet block, including when the table was skipped for having
            ' too many columns.
            moStatusBar.progressBar1.Value = 75

            '=========================================================================================================

            If chkSuppressDuplicate.Checked = True Then
                ' Duplicate heading suppression and border lines work on the sheet as written, so
                ' they must run after the values and the sort.
                SuppressHeadings(iSheetIndex)
            End If

            If chkBorderLines.Checked = True Then
                ShowBorderLines(iSheetIndex)
            End If

            If chkApplyColor.Checked = True Then

                xlSheet = mxlBook.Sheets(iSheetIndex)
                With xlSheet
                    ' UsedRange.Rows.Count serves as the last row because the table starts at A1.
                    ' The caption goes three rows below it and the entries start one row after the
                    ' caption.
                    lLastRow = .UsedRange.Rows.Count
                    .Cells(lLastRow + 3, 1) = GetLngStringValue(xmldoc, "LEGEND")
                    .Cells(lLastRow + 3, 1).Font.Bold = True

                    For i = 0 To arrRangeColor.Length - 1
                        ' Each arrRangeColor entry is an HTML colour string turned into the OLE
                        ' colour value Excel expects. The label comes from arrLegend at the same
                        ' index, so arrLegend needs at least as many entries.
                        .Cells(lLastRow + 4 + i, 1).Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(arrRangeColor(i)))
                        ' The "@" text format keeps each legend label as typed instead of letting
                        ' Excel convert it to a number or date.
                        .Cells(lLastRow + 4 + i, 2).NumberFormat = "@"
                        .Cells(lLastRow + 4 + i, 2).value = (arrLegend(i).ToString)
                    Next i


                    .Range(.Cells(lLastRow + 4, 2), .Cells(lLastRow + 4 + arrRangeColor.Length - 1, 2)).Font.Size = nudLegendFSize.Value
                    ' The style name is compared in lower case and exactly one font attribute is
                    ' set. "Regular" and any unknown name leave the font unchanged.
                    Select Case cmbLegendFontStyle.Text.ToLower
                        Case "Bold".ToLower
                            .Range(.Cells(lLastRow + 4, 2), .Cells(lLastRow + 4 + arrRangeColor.Length - 1, 2)).Font.Bold = True
                        Case "Italic".ToLower
                            .Range(.Cells(lLastRow + 4, 2), .Cells(lLastRow + 4 + arrRangeColor.Length - 1, 2)).Font.Italic = True
                        Case "Regular".ToLower

                        Case "strikeout".ToLower
                            .Range(.Cells(lLastRow + 4, 2), .Cells(lLastRow + 4 + arrRangeColor.Length - 1, 2)).Font.Strikethrough = True
                        Case "underline".ToLower
                            .Range(.Cells(lLastRow + 4, 2), .Cells(lLastRow + 4 + arrRangeColor.Length - 1, 2)).Font.Underline = True
                    End Select
                    ' The font name is the one chosen in the combo box.
                    .Range(.Cells(lLastRow + 4, 2), .Cells(lLastRow + 4 + arrRangeColor.Length - 1, 2)).Font.Name = cmbLegendFName.Text
                    ' The legend's background and text colours come from the BackColor of the two
                    ' colour buttons.
                    .Range(.Cells(lLastRow + 4, 2), .Cells(lLastRow + 4 + arrRangeColor.Length - 1, 2)).Interior.Color = System.Drawing.ColorTranslator.ToOle(btnLegendBgClr.BackColor)
                    .Range(.Cells(lLastRow + 4, 2), .Cells(lLastRow + 4 + arrRangeColor.Length - 1, 2)).Font.Color = System.Drawing.ColorTranslator.ToOle(btnLegendForeClr.BackColor)
                End With

            End If


            ' ----------------------------------
            ' foot notes
            ' ----------------------------------

            If chkFootnotes.Checked = True AndAlso chkInLine.Checked = False Then

                ' The footnote list is written only when footnotes are not shown inline and at
                ' least one distinct footnote was collected.
                If tblFootnotes.Rows.Count > 0 Then                 'If there are rows to print then print
                    Dim arrStr(,) As String
                    ReDim arrStr(tblFootnotes.Rows.Count - 1, 1)
                    For i = 0 To tblFootnotes.Rows.Count - 1
                        If tblFootnotes.Rows(i).Item("Footnote_Nid").ToString = -1 Then
                            'If the Footnote_Nid is -1 then that footnote is not applicable only general notes and title text are selected
                            'Hence for these footnotes the sno should not be counted
                            iFootNoteRowCount = iFootNoteRowCount + 1
                        Else
                            ' Each entry reads "Sno. text", such as "2. " followed by the
                            ' footnote. The array's second column stays empty, and only its first
                            ' column fits the one-column target range.
                            arrStr(i, 0) = tblFootnotes.Rows(i).Item("Sno").ToString & ". " & tblFootnotes.Rows(i).Item("Footnote").ToString
                        End If
                    Next

                    xlSheet = mxlBook.Sheets(iSheetIndex)
                    With xlSheet
                        ' With a used range of 20 rows and 3 footnotes, the caption goes in row 23
                        ' and the entries in rows 24 to 26.
                        lLastRow = .UsedRange.Rows.Count
                        .Cells(lLastRow + 3, 1) = GetLngStringValue(xmldoc, "FOOTNOTES")
                        .Cells(lLastRow + 3, 1).Font.Bold = True

                        .Range(.Cells(lLastRow + 4, 1), .Cells(lLastRow + tblFootnotes.Rows.Count + 3 - iFootNoteRowCount, 1)).Value = arrStr
                        ' Font size, style, name and colours are applied over two columns, the
                        ' entry column and the one beside it.
                        .Range(.Cells(lLastRow + 4, 1), .Cells(lLastRow + tblFootnotes.Rows.Count + 3 - iFootNoteRowCount, 2)).Font.Size = nudFootnotesFSize.Value
                        Select Case cmbFootnotesFStyle.Text.ToLower
                            Case "Bold".ToLower
                                .Range(.Cells(lLastRow + 4, 1), .Cells(lLastRow + tblFootnotes.Rows.Count + 3 - iFootNoteRowCount, 2)).Font.Bold = True
                            Case "Italic".ToLower
                                .Range(.Cells(lLastRow + 4, 1), .Cells(lLastRow + tblFootnotes.Rows.Count + 3 - iFootNoteRowCount, 2)).Font.Italic = True
                            Case "Regular".ToLower

                            Case "strikeout".ToLower
                                .Range(.Cells(lLastRow + 4, 1), .Cells(lLastRow + tblFootnotes.Rows.Count + 3 - iFootNoteRowCount, 2)).Font.Strikethrough = True
                            Case "underline".ToLower
                                .Range(.Cells(lLastRow + 4, 1), .Cells(lLastRow + tblFootnotes.Rows.Count + 3 - iFootNoteRowCount, 2)).Font.Underline = True
                        End Select
                        .Range(.Cells(lLastRow + 4, 1), .Cells(lLastRow + tblFootnotes.Rows.Count + 3 - iFootNoteRowCount, 2)).Font.Name = cmbFootnotesFName.Text
                        .Range(.Cells(lLastRow + 4, 1), .Cells(lLastRow + tblFootnotes.Rows.Count + 3 - iFootNoteRowCount, 2)).Interior.Color = System.Drawing.ColorTranslator.ToOle(btnFootnotesBgclr.BackColor)
                        .Range(.Cells(lLastRow + 4, 1), .Cells(lLastRow + tblFootnotes.Rows.Count + 3 - iFootNoteRowCount, 2)).Font.Color = System.Drawing.ColorTranslator.ToOle(btnFootnotesFClr.BackColor)
                    End With
                End If
            End If

            ' ----------------------------------
            ' Notes
            ' ----------------------------------

            If chkNotes.Checked = True AndAlso chkNotesInline.Checked = False Then
                ' Entries read "letter. text", such as "a. " followed by the note. The array is
                ' built before the row check, and zero rows gives an empty array that is never
                ' written.
                Dim arrStr(,) As String
                ReDim arrStr(tblNotes.Rows.Count - 1, 1)
                For i = 0 To tblNotes.Rows.Count - 1
                    arrStr(i, 0) = tblNotes.Rows(i).Item("Sno").ToString & ". " & tblNotes.Rows(i).Item("Note").ToString
                Next
                If tblNotes.Rows.Count > 0 Then
                    xlSheet = mxlBook.Sheets(iSheetIndex)
                    With xlSheet
                        lLastRow = .UsedRange.Rows.Count
                        ' Uses the localized caption when the language file has one, and "#Notes"
                        ' when the lookup returns an empty string.
                        If GetLngStringValue(xmldoc, "NOTES_NOTES").Length <> 0 Then
                            .Cells(lLastRow + 3, 1) = GetLngStringValue(xmldoc, "NOTES_NOTES")
                        Else
                            .Cells(lLastRow + 3, 1) = "#Notes"
                        End If

                        .Cells(lLastRow + 3, 1).Font.Bold = True


                        ' The note entries follow the same layout as the footnotes: caption three
                        ' rows below the current used range, entries from the next row on.
                        .Range(.Cells(lLastRow + 4, 1), .Cells(lLastRow + tblNotes.Rows.Count + 3 - iFootNoteRowCount, 1)).Value = arrStr
                        .Range(.Cells(lLastRow + 4, 1), .Cells(lLastRow + tblNotes.Rows.Count + 3 - iFootNoteRowCount, 2)).Font.Size = nudNotesFSize.Value
                        Select Case cmbNotesFStyle.Text.ToLower
                            Case "Bold".ToLower
                                .Range(.Cells(lLastRow + 4, 1), .Cells(lLastRow + tblNotes.Rows.Count + 3 - iFootNoteRowCount, 2)).Font.Bold = True
                            Case "Italic".ToLower
                                .Range(.Cells(lLastRow + 4, 1), .Cells(lLastRow + tblNotes.Rows.Count + 3 - iFootNoteRowCount, 2)).Font.Italic = True
                            Case "Regular".ToLower

                            Case "strikeout".ToLower
                                .Range(.Cells(lLastRow + 4, 1), .Cells(lLastRow + tblNotes.Rows.Count + 3 - iFootNoteRowCount, 2)).Font.Strikethrough = True
                            Case "underline".ToLower
                                .Range(.Cells(lLastRow + 4, 1), .Cells(lLastRow + tblNotes.Rows.Count + 3 - iFootNoteRowCount, 2)).Font.Underline = True
                        End Select

                        .Range(.Cells(lLastRow + 4, 1), .Cells(lLastRow + tblNotes.Rows.Count + 3 - iFootNoteRowCount, 2)).Font.Name = cmbNotesFName.Text
                        .Range(.Cells(lLastRow + 4, 1), .Cells(lLastRow + tblNotes.Rows.Count + 3 - iFootNoteRowCount, 2)).Interior.Color = System.Drawing.ColorTranslator.ToOle(btnNotesBgclr.BackColor)
                        .Range(.Cells(lLastRow + 4, 1), .Cells(lLastRow + tblNotes.Rows.Count + 3 - iFootNoteRowCount, 2)).Font.Color = System.Drawing.ColorTranslator.ToOle(btnNotesFClr.BackColor)
                    End With
                End If

            End If

            ' GetDistinctSources fills aSourceArr with the source rows of the table. Both range
            ' ends are computed from UsedRange before the write, so the block starts after one
            ' blank row and spans iColCount + 1 rows and three columns.
            Dim aSourceArr(,) As String
            GetDistinctSources(aSourceArr, iColCount, False)
            With mxlBook.Sheets(iSheetIndex)
                .Range(.Cells(.UsedRange.Rows.Count + 2, 1), .Cells(.UsedRange.Rows.Count + iColCount + 2, 3)).Value = aSourceArr
            End With

            ' The bar reaches its maximum only when every section above finished without throwing.
            moStatusBar.progressBar1.Value = moStatusBar.progressBar1.Maximum

        Catch ex As Exception
            ' Throw with no operand rethrows the same exception with its stack trace, so the
            ' caller sees where the fill failed while the sheet keeps what was already written.
            Throw
        End Try
    End Sub

#End Region

End Class
#End Region
