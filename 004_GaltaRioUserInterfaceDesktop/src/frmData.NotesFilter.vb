' Drives notes filtering on the data form. ApplyFilterCondition chooses which data record ids to
' filter, asks the shared Global dispatcher for the notes matching the current classification,
' note, profile and filter-condition settings, then reloads the grid and rebuilds the area, time
' and indicator selections of the other open child windows from the records found. Filter state is
' held in the form's mbComments_, msComments_ and miComments_ fields and in goUserSelection. The
' "DXN" variant also mirrors it into DX_Pref.xml and temp_Notes.xml under the data admin folder,
' kept in step by ClearFilterAndDataNid, SetDXPref and WriteDataNIds, while
' ApplyNotesLanguageSettings configures the notes control. Every method swallows its own
' exceptions, so a failure part way keeps the steps already done and is not reported to the
' caller.
Imports System.Text

Partial Public Class frmData
    Inherits RTLForm

#Region "Variables & Constants"

#Region "Variables"


#End Region

#End Region

#Region "Private Function"

    ''' <summary>
    ''' Applies the current notes filter. When the filter is database-wide, condition 2, or dataview
    ''' with comments, it also replaces the grid rows and the Area, Time and Indicator selections
    ''' with those of the matching records. It ends by passing the raw filtered notes to
    ''' DisplayFilteredImages.
    ''' </summary>
    Private Sub ApplyFilterCondition()
        Dim odssql As DataSet
        Dim odvwData As DataView
        Dim sDataNidList As String
        Dim osbData As StringBuilder
        Dim iCount As Integer

        Try


            ' The connection is created lazily from the stored user selection and kept in mconobj.
            ' ApplyNotesLanguageSettings creates it the same way, so whichever runs first builds
            ' it.
            If mconobj Is Nothing Then
                mconobj = New DI5_DB.DataBase([Global].goUserSelection.ServerType, [Global].goUserSelection.DbName, [Global].goUserSelection.Password, [Global].goUserSelection.DBSource, [Global].goUserSelection.UserName)

            End If

            odssql = New DataSet

            ' By default the filter is limited to the form's own record id list. It is only
            ' replaced below in dataview mode when paging is not suppressed.
            sDataNidList = msDataNIds

            If mbComments_IsDataView = True And ([Global].gbSupressPaging = False) Then  'condition to get the filtered datanid if filter condition is dataview
                If [Global].goUserSelection.NotesFilter = True Then
                    ' With NotesFilter set, the list saved by an earlier notes filter is reused
                    ' instead of rebuilding it from the available dataview.
                    sDataNidList = [Global].goUserSelection.Notes_DataNIds
                Else

                    odvwData = [Global].ExecuteMethod("AvailableDataView_Fast", True)
                    ' Capacity is a rough guess of five characters per id. Math.Max keeps it at 0
                    ' for an empty view, because a capacity of -1 would make the StringBuilder
                    ' constructor throw.
                    osbData = New StringBuilder("", Math.Max(0, (5 * odvwData.Count) - 1))
                    ' Only the first column of each row is used. For rows 12, 15 and 20 this
                    ' builds "12,15,20,".
                    For iCount = 0 To odvwData.Count - 1
                        osbData.Append(odvwData.Item(iCount)(0) & ",")
                    Next

                    If osbData.Length > 0 Then
                        sDataNidList = osbData.ToString()
                        ' Drops the trailing comma, so "12,15,20," becomes "12,15,20". When the
                        ' view is empty the builder stays empty and msDataNIds is kept.
                        If sDataNidList.EndsWith(",") Then
                            sDataNidList = sDataNidList.Substring(0, sDataNidList.Length - 1)
                        End If
                    End If
                End If
            End If

            ' The final argument is False for the "DXN" variant and True otherwise. The result is
            ' a DataView whose rows carry a Data_NId column, used below.
            odvwData = [Global].ExecuteMethod("Data_GetNotesFilteredDataView", mbComments_IsDataView, CInt(msComments_ClassificationNId), CInt(msComments_NotesNId), CInt(msComments_ProfileNId), miComments_FilterCondition, sDataNidList, IIf([Global].gsDX_Type = "DXN", False, True))
            ' odssql keeps its own table copy of the result, which is handed to
            ' DisplayFilteredImages at the end whichever branch runs.
            odssql.Tables.Add(odvwData.ToTable())


            ' The grid and the selection windows are rebuilt only in these cases. A dataview
            ' filter without comments and any condition other than 2 skips straight to
            ' DisplayFilteredImages.
            If mbComments_IsDataView = False Or miComments_FilterCondition = 2 Or (mbComments_IsDataView = True And mbComments_WithComments = True) Then
                ' The form is reloaded before the grid is narrowed to the filtered records by
                ' GetData below.
                ReLoadAll(False)
                Dim dCount As Integer = 0
                Dim dtTempNotes As DataTable
                Dim sDataNIDs As String = ""

                Try
                    ' ToTable(True, ...) returns distinct Data_NId values, so each record appears
                    ' once even when several notes share it. If the column is missing, the list
                    ' stays empty and the no-records path runs.
                    dtTempNotes = odvwData.ToTable(True, "Data_NId")

                    For dCount = 0 To dtTempNotes.Rows.Count - 1
                        ' Each id is followed by a comma. Later Substring calls strip the last
                        ' character, which relies on this list being non-empty.
                        sDataNIDs = sDataNIDs & dtTempNotes.Rows(dCount).Item("data_nid").ToString() & ","
                    Next
                Catch ex As Exception

                End Try
                ' No matching records: the grid is emptied and the notes state reset instead of
                ' loading data.
                If (sDataNIDs.Length = 0) Then
                    ' The reset runs only when the message returns Button1, but the method exits
                    ' in either case, so DisplayFilteredImages is not reached when nothing
                    ' matched.
                    If ([Global].ShowMsg([Global].MessageStrings.No_records_found, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Button1) Then
                        dgdata.ContextMenu = Nothing
                        ' Clone copies the grid table's columns without rows, leaving an empty
                        ' grid that keeps its layout. This cast assumes the grid is bound to a
                        ' DataTable.
                        dgdata.DataSource = CType(dgdata.DataSource, DataTable).Clone()

                        DI5_ToolBar1.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Notes_AddNotes, False)
                        DI5_ToolBar1.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Notes_EditNotes, False)
                        DI5_ToolBar1.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Notes_DeleteNotes, False)
                        DI5_ToolBar1.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Notes_ApproveNotes, False)
                        DI5_ToolBar1.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Notes_DisApproveNotes, False)
                        ' The toolbar is reloaded after the five notes buttons are disabled, so it
                        ' shows their new state.
                        DI5_ToolBar1.diMet_LoadToolBarButtons()

                        Dim notestempfilepath As String = ""
                        ' The temp notes file lives under the admin folder for "DXN" and under the
                        ' stock temp folder otherwise. WriteDataNIds builds the same path.
                        If ([Global].gsDX_Type = "DXN") Then
                            Dim sAdmin As String
                            Dim sExchangeFldr As String
                            Dim oIni As DI5_INIFile.DI5_IniFileReader

                            sAdmin = UtilityComp.GaltaRio.GetGaltaRioDataAdminPath()
                            sExchangeFldr = ""

                            oIni = New DI5_INIFile.DI5_IniFileReader(sAdmin & "\da.xml")
                            sExchangeFldr = oIni.GetIniValue("locations", "exchange_folder")
                            ' No separator is inserted between the admin path and exchange_folder
                            ' or before "bin\", so the configured folder value must supply its own
                            ' separators.
                            notestempfilepath = sAdmin & sExchangeFldr & "bin\" & "temp_Notes.xml"
                        Else
                            notestempfilepath = [Global].gsFldrStock & "\temp\" & "temp_Notes.xml"
                        End If

                        ' Clears only the stored record id, not the filter settings. For "DXN"
                        ' this also saves DX_Pref.xml and notifies the main form.
                        ClearFilterAndDataNid(True, False)

                        If System.IO.File.Exists(notestempfilepath) Then
                            ' An existing temp file is emptied rather than deleted, and is not
                            ' created when absent.
                            System.IO.File.WriteAllText(notestempfilepath, "")
                        End If

                        [Global].gbChangeDataview = True

                        [Global].goUserSelection.Notes_DataNIds = ""
                        lblRecordCount.Text = ""
                    End If
                    Exit Sub
                End If
                mdtNotes = New DataTable
                ' mdtNotes keeps the filtered notes for WriteDataNIds(True), which reads its
                ' DefaultView and then disposes it.
                mdtNotes = odssql.Tables(0).Copy

                ' The flag stays True while the grid and selection windows are rebuilt and is
                ' cleared at the end of this branch.
                [Global].gbChangeDataview = True
                ' Loads the grid for the matched records only, passing the id list without its
                ' trailing comma.
                GetData("", True, sDataNIDs.Substring(0, sDataNIDs.Length - 1))

                Dim iLoop As Integer
                Dim odvwArea As DataView
                Dim odvwTime As DataView
                Dim odvwInd As DataView
                Dim odvwSG_Val As DataView
                Dim odvwUnit As DataView
                Dim odvwIndicator As DataView
                Dim sAreaNId As String = ""
                Dim sTimeNId As String = ""
                Dim sIUSNId As String = ""
                ' The three lookups return the distinct area, time period and IUS ids found among
                ' the matched Data rows.
                odvwArea = [Global].ExecuteMethod("GetDistinctNIDs", "Area_NId", "Data", "data_nid", sDataNIDs.Substring(0, sDataNIDs.Length - 1))
                odvwTime = [Global].ExecuteMethod("GetDistinctNIDs", "TimePeriod_NId", "Data", "data_nid", sDataNIDs.Substring(0, sDataNIDs.Length - 1))
                odvwInd = [Global].ExecuteMethod("GetDistinctNIDs", "IUSNId", "Data", "data_nid", sDataNIDs.Substring(0, sDataNIDs.Length - 1))
                ' Only copies of the area and time tables go into this set. The loops below read
                ' them by position: Tables(0) for area and Tables(1) for time.
                Dim dsareatime As New DataSet
                dsareatime.Tables.Add(odvwArea.ToTable().Copy())
                dsareatime.Tables(0).TableName = "Area"
                dsareatime.Tables.Add(odvwTime.ToTable().Copy())
                dsareatime.Tables(0).TableName = "Time"

                Try
                    ' Both lists are built with trailing commas, stripped later where they are
                    ' passed on.
                    For iLoop = 0 To dsareatime.Tables(0).Rows.Count - 1
                        sAreaNId = sAreaNId & dsareatime.Tables(0).Rows(iLoop).Item(0).ToString() & ","
                    Next
                    For iLoop = 0 To dsareatime.Tables(1).Rows.Count - 1
                        sTimeNId = sTimeNId & dsareatime.Tables(1).Rows(iLoop).Item(0).ToString() & ","
                    Next
                    dsareatime.Dispose()
                Catch ex As Exception

                End Try

                ' Open child windows are matched by form Name. Windows that are not open get no
                ' update, and the area selection in goUserSelection is only updated when frmArea
                ' is open.
                For iLoop = 0 To goFrmMain.MdiChildren.Length - 1
                    If goFrmMain.MdiChildren(iLoop).Name = "frmArea" Then
                        CType(goFrmMain.MdiChildren(iLoop), frmArea).lstSel.Items.Clear()
                        ' Fetches name, global flag, id and level for the matched areas, which
                        ' AddToList needs.
                        odvwArea = [Global].ExecuteMethod("Area_GetDistinct", sAreaNId.Substring(0, sAreaNId.Length - 1))

                        [Global].goUserSelection.Areas = sAreaNId.Substring(0, sAreaNId.Length - 1)

                        If odvwArea IsNot Nothing Then
                            Dim odrwArea As DataRowView
                            For Each odrwArea In odvwArea
                                CType(goFrmMain.MdiChildren(iLoop), frmArea).AddToList(True, odrwArea("Area_NId").ToString(), odrwArea("Area_Name").ToString(), CBool(odrwArea("Area_Global").ToString()), odrwArea("Area_ID").ToString(), CInt(odrwArea("Area_Level").ToString()), False, False)
                            Next

                            ' The selected count is the number of comma-separated parts of the
                            ' stored area list.
                            [Global].SetLabelPanel(CType(goFrmMain.MdiChildren(iLoop), frmArea).lblPanSel, "SELECTED", [Global].goUserSelection.Areas.Split(",").Length)

                        End If
                    ElseIf goFrmMain.MdiChildren(iLoop).Name = "frmTime" Then
                        ' The time selection is rebuilt from scratch in goUserSelection.Time as
                        ' each period is added to the list.
                        [Global].goUserSelection.Time = ""

                        CType(goFrmMain.MdiChildren(iLoop), frmTime).lstSel.Items.Clear()
                        odvwTime = [Global].ExecuteMethod("Time_GetSelections", sTimeNId.Substring(0, sTimeNId.Length - 1))
                        If odvwTime IsNot Nothing Then
                            Dim odrwTime As DataRowView

                            Dim sTimeNIDs() As String

                            For Each odrwTime In odvwTime
                                CType(goFrmMain.MdiChildren(iLoop), frmTime).AddToList(True, odrwTime("TimePeriod_NId").ToString(), odrwTime("TimePeriod").ToString(), CBool(True))

                                ' Skips periods already stored. Starting from "", adding 7 then 9
                                ' gives "7,9", and a second 7 is ignored.
                                sTimeNIDs = Split([Global].goUserSelection.Time, ",")
                                If Array.IndexOf(sTimeNIDs, odrwTime("TimePeriod_NId").ToString()) = -1 Then

                                    If [Global].goUserSelection.Time.Length > 0 Then
                                        [Global].goUserSelection.Time = [Global].goUserSelection.Time + ","
                                    End If

                                    [Global].goUserSelection.Time = [Global].goUserSelection.Time + odrwTime("TimePeriod_NId").ToString()
                                End If

                            Next

                            [Global].SetLabelPanel(CType(goFrmMain.MdiChildren(iLoop), frmTime).lblPanSel, "SELECTED", [Global].goUserSelection.Time.Split(",").Length)

                        End If
                    ElseIf goFrmMain.MdiChildren(iLoop).Name = "frmIndicator" Then
                        Try
                            [Global].goUserSelection.Indicators = ""
                            Dim odvwIND_Local As DataView

                            CType(goFrmMain.MdiChildren(iLoop), frmIndicator).lstSel.Items.Clear()
                            If odvwInd IsNot Nothing Then
                                Dim odrwInd As DataRowView

                                Dim sIUSNIDs() As String
                                For Each odrwInd In odvwInd


                                    GarbageCollector()
                                    odvwIND_Local = Nothing

                                    ' For each IUS id this first reads its Indicator_NId,
                                    ' Subgroup_Val_NId and Unit_NId from Indicator_Unit_Subgroup.
                                    ' Each id then fetches its display row from the matching
                                    ' language table. Only the first row of each lookup is used.
                                    odvwIND_Local = [Global].ExecuteMethod("GetDistinctNIDs", "Indicator_NId", "Indicator_Unit_Subgroup", "IUSNId", odrwInd("IUSNId").ToString())

                                    ' The table name is the base name plus the DefaultLanguage
                                    ' suffix, the same pattern IsNotesTblExists uses for the notes
                                    ' tables.
                                    odvwIndicator = [Global].ExecuteMethod("GetDistinctNIDs", "Indicator_Name,Indicator_Global,Indicator_NId", "Indicator" & [Global].goUserSelection.DefaultLanguage, "Indicator_Nid", odvwIND_Local(0)(0).ToString())

                                    odvwIND_Local = Nothing
                                    odvwIND_Local = [Global].ExecuteMethod("GetDistinctNIDs", "Subgroup_Val_NId", "Indicator_Unit_Subgroup", "IUSNId", odrwInd("IUSNId").ToString())
                                    odvwSG_Val = [Global].ExecuteMethod("GetDistinctNIDs", "Subgroup_Val,Subgroup_Val_global", "Subgroup_Vals" & [Global].goUserSelection.DefaultLanguage, "Subgroup_val_nid", odvwIND_Local(0)(0).ToString())

                                    odvwIND_Local = Nothing
                                    odvwIND_Local = [Global].ExecuteMethod("GetDistinctNIDs", "Unit_NId", "Indicator_Unit_Subgroup", "IUSNId", odrwInd("IUSNId").ToString())
                                    odvwUnit = [Global].ExecuteMethod("GetDistinctNIDs", "Unit_name,unit_global", "Unit" & [Global].goUserSelection.DefaultLanguage, "Unit_nid", odvwIND_Local(0)(0).ToString())

                                    ' With ShowIUS the list entry is keyed by the IUS id.
                                    ' Otherwise it is keyed by the indicator id, so several IUS
                                    ' rows of one indicator map to the same key.
                                    If [Global].goUserSelection.ShowIUS = True Then
                                        CType(goFrmMain.MdiChildren(iLoop), frmIndicator).AddToList(True, odrwInd("IUSNId").ToString(), odvwIndicator(0)("Indicator_Name").ToString(), CBool(odvwIndicator(0)("Indicator_Global").ToString()), odvwUnit(0)("Unit_Name").ToString(), CBool(odvwUnit(0)("Unit_Global").ToString()), odvwSG_Val(0)("Subgroup_Val").ToString(), CBool(odvwSG_Val(0)("Subgroup_Val_Global").ToString()), True, True)
                                    Else
                                        CType(goFrmMain.MdiChildren(iLoop), frmIndicator).AddToList(True, odvwIndicator(0)("Indicator_NId").ToString(), odvwIndicator(0)("Indicator_Name").ToString(), CBool(odvwIndicator(0)("Indicator_Global").ToString()), odvwUnit(0)("Unit_Name").ToString(), CBool(odvwUnit(0)("Unit_Global").ToString()), odvwSG_Val(0)("Subgroup_Val").ToString(), CBool(odvwSG_Val(0)("Subgroup_Val_Global").ToString()), True, False)
                                    End If


                                    ' Same duplicate check as for time, applied to whichever key
                                    ' ShowIUS selects. When ShowIUS is off, two IUS ids of one
                                    ' indicator add that indicator id only once.
                                    sIUSNIDs = Split([Global].goUserSelection.Indicators, ",")

                                    If [Global].goUserSelection.ShowIUS Then
                                        If Array.IndexOf(sIUSNIDs, odrwInd("IUSNId").ToString()) = -1 Then
                                            If ([Global].goUserSelection.Indicators.Length > 0) Then
                                                [Global].goUserSelection.Indicators = [Global].goUserSelection.Indicators + ","
                                            End If
                                            [Global].goUserSelection.Indicators = [Global].goUserSelection.Indicators + odrwInd("IUSNId").ToString()
                                        End If
                                    Else
                                        If Array.IndexOf(sIUSNIDs, odvwIndicator(0)("Indicator_NId").ToString()) = -1 Then
                                            If ([Global].goUserSelection.Indicators.Length > 0) Then
                                                [Global].goUserSelection.Indicators = [Global].goUserSelection.Indicators + ","
                                            End If
                                            [Global].goUserSelection.Indicators = [Global].goUserSelection.Indicators + odvwIndicator(0)("Indicator_NId").ToString()
                                        End If
                                    End If
                                Next

                                ' The label count comes from splitting the stored indicator list.
                                [Global].SetLabelPanel(CType(goFrmMain.MdiChildren(iLoop), frmIndicator).lblPanSel, "SELECTED", [Global].goUserSelection.Indicators.Split(",").Length)

                                odvwIND_Local.Dispose()
                            End If

                        Catch ex As Exception

                        End Try

                    End If
                Next
                ' Views reused in the loop hold the last lookup result, and each is disposed only
                ' if it was assigned.
                If odvwArea IsNot Nothing Then odvwArea.Dispose()
                If odvwInd IsNot Nothing Then odvwInd.Dispose()
                If odvwSG_Val IsNot Nothing Then odvwSG_Val.Dispose()
                If odvwUnit IsNot Nothing Then odvwUnit.Dispose()
                If odvwTime IsNot Nothing Then odvwTime.Dispose()
                If odvwIndicator IsNot Nothing Then odvwIndicator.Dispose()
                [Global].gbChangeDataview = False
            End If

            ' Runs for every path that reaches the end, so filtered images are shown even when the
            ' selection rebuild was skipped.
            DisplayFilteredImages(odssql)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Saves the current record id and the dataview's record list into DX_Pref.xml under
    ''' mru_notes_data, then tells the main form. The active grid row is preferred, then the first
    ''' row.
    ''' </summary>
    Private Sub SetDXPref()
        Try
            Dim sAdmin As String = UtilityComp.GaltaRio.GetGaltaRioDataAdminPath()
            Dim sExchangeFldr As String = ""
            Dim oIni As DI5_INIFile.DI5_IniFileReader

            oIni = New DI5_INIFile.DI5_IniFileReader(sAdmin & "\da.xml")
            sExchangeFldr = oIni.GetIniValue("locations", "exchange_folder")


            ' The path is stored in msDX_PREF so ClearFilterAndDataNid can reuse it without
            ' reading da.xml again.
            msDX_PREF = sAdmin & sExchangeFldr & "bin\DX_Pref.xml"

            ' With no active row and an empty grid nothing is saved, but the main form is still
            ' notified below.
            If IsNothing(dgdata.ActiveRow) = False Then
                oIni = New DI5_INIFile.DI5_IniFileReader(msDX_PREF, True)
                oIni.SetIniValue("mru_notes_data", "datanid", CStr(dgdata.ActiveRow.Cells("Data_NId").Value))
                ' Drops the last character of msDataNIds, assumed to be a trailing comma. An empty
                ' msDataNIds makes Substring throw, and the Catch then skips the save and the
                ' notification.
                oIni.SetIniValue("mru_notes_data", "DVdatanid", msDataNIds.Substring(0, msDataNIds.Length - 1))
                oIni.OutputFilename = msDX_PREF
                oIni.Save()
            ElseIf dgdata.Rows.Count > 0 Then
                oIni = New DI5_INIFile.DI5_IniFileReader(msDX_PREF, True)
                oIni.SetIniValue("mru_notes_data", "datanid", CStr(dgdata.Rows(0).Cells("Data_NId").Value))
                oIni.SetIniValue("mru_notes_data", "DVdatanid", msDataNIds.Substring(0, msDataNIds.Length - 1))
                oIni.OutputFilename = msDX_PREF
                oIni.Save()

            End If

            ' Notifies the main form after the file is saved, so it reads the new values.
            [Global].goFrmMain.SendDataNidMessage()
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Checks that all four notes tables exist for the current data prefix and stores the outcome
    ''' in the global gbNotesExists. ClearFilterAndDataNid relies on that flag for the non-"DXN"
    ''' branch.
    ''' </summary>
    Public Function IsNotesTblExists(ByVal dbcon As DI5_DB.DataBase) As Boolean

        Dim obj As Object
        Dim sTblnames As String = ""
        Dim bResult As Boolean = True
        Dim iCount As Integer
        Try
            ' Only Notes and Notes_Classification carry the language suffix; Notes_Profile and
            ' Notes_Data are shared across languages.
            For iCount = 0 To 3
                If iCount = 0 Then
                    sTblnames = goUserSelection.DataPrefix & "Notes" & goUserSelection.DefaultLanguage
                ElseIf iCount = 1 Then
                    sTblnames = goUserSelection.DataPrefix & "Notes_Classification" & goUserSelection.DefaultLanguage
                ElseIf iCount = 2 Then
                    sTblnames = goUserSelection.DataPrefix & "Notes_Profile"
                ElseIf iCount = 3 Then
                    sTblnames = goUserSelection.DataPrefix & "Notes_Data"
                End If
                Try
                    ' A count query against a missing table throws, and that is caught as "not
                    ' found". The first missing table ends the check.
                    obj = dbcon.ExecuteScalar("SELECT count(*) FROM " & sTblnames & " WHERE 1=1")

                    If obj Is Nothing Then
                        gbNotesExists = False
                        Exit Function
                    End If

                Catch ex As Exception
                    gbNotesExists = False
                    Exit Function
                End Try
            Next
            ' Reached only when all four queries returned a value.
            gbNotesExists = True
        Catch ex As Exception
            gbNotesExists = False
        End Try
    End Function


    ''' <summary>
    ''' Writes the record ids of either the filtered notes (IsNote True, from mdtNotes) or all data
    ''' (from Data_GetDataNID_Fast) into temp_Notes.xml.
    ''' </summary>
    Private Sub WriteDataNIds(ByVal IsNote As Boolean)

        Dim dtDataNIDs As New DataTable
        Dim dsDataNIDs As New DataSet
        Try

            Dim odvData As DataView
            Dim sfilepath As String = ""

            If IsNote = True Then
                ' mdtNotes must have been filled by ApplyFilterCondition. It is disposed at the
                ' end of this method, so calling again with True needs a fresh filter first.
                odvData = mdtNotes.DefaultView
            Else
                odvData = [Global].ExecuteMethod("Data_GetDataNID_Fast")
            End If

            If [Global].gsDX_Type = "DXN" Then

                Dim sAdmin As String
                Dim sExchangeFldr As String
                Dim oIni As DI5_INIFile.DI5_IniFileReader

                sAdmin = UtilityComp.GaltaRio.GetGaltaRioDataAdminPath()
                sExchangeFldr = ""

                oIni = New DI5_INIFile.DI5_IniFileReader(sAdmin & "\da.xml")
                sExchangeFldr = oIni.GetIniValue("locations", "exchange_folder")
                sfilepath = sAdmin & sExchangeFldr & "bin\" & "temp_Notes.xml"
            Else
                sfilepath = [Global].gsFldrStock & "\temp\" & "temp_Notes.xml"
            End If

            ' A Nothing view empties any existing file, which clears the stored ids instead of
            ' leaving stale ones.
            If IsNothing(odvData) = False Then
                dsDataNIDs.Tables.Add(odvData.ToTable())
                ' The DataSet serialises the single copied table as XML, overwriting the file.
                dsDataNIDs.WriteXml(sfilepath)
            Else
                If System.IO.File.Exists(sfilepath) Then
                    System.IO.File.WriteAllText(sfilepath, "")
                End If

            End If
            If odvData IsNot Nothing Then odvData.Dispose()

            If Not mdtNotes Is Nothing Then
                mdtNotes.Dispose()
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Hands the notes control its connection, table prefix, language, current record id, localised
    ''' captions and font settings. Only then can it query and display notes.
    ''' </summary>
    Private Sub ApplyNotesLanguageSettings()
        Try
            If mconobj Is Nothing Then
                mconobj = New DI5_DB.DataBase([Global].goUserSelection.ServerType, [Global].goUserSelection.DbName, [Global].goUserSelection.Password, [Global].goUserSelection.DBSource, [Global].goUserSelection.UserName)
            End If

            UctNotes11.di_prp_TablePrefix = [Global].goUserSelection.DataPrefix
            ' Substring(1) drops the first character of DefaultLanguage. The full value is the
            ' suffix appended to table names elsewhere in this file.
            UctNotes11.di_prp_Language = [Global].goUserSelection.DefaultLanguage.Substring(1)
            UctNotes11.di_prp_Connection = mconobj
            ' The record id comes from the active row or else the first row. An empty grid leaves
            ' the control's previous ids in place.
            If IsNothing(dgdata.ActiveRow) = False Then
                UctNotes11.di_prp_NIds = CStr(dgdata.ActiveRow.Cells("Data_NId").Value)
            ElseIf dgdata.Rows.Count > 0 Then
                UctNotes11.di_prp_NIds = CStr(dgdata.Rows(0).Cells("Data_NId").Value)
            End If

            With UctNotes11.di_prp_Captions
                ' Each caption is looked up by key in the current language file. The control only
                ' shows whatever text these lookups return.
                .All = GetLngStringValue(GetLanguageFile(), "ALL")
                .Dataview = GetLngStringValue(GetLanguageFile(), "DATAVIEW_COMMON")
                .Database = GetLngStringValue(GetLanguageFile(), "DATABASE")
                .WithComments = GetLngStringValue(GetLanguageFile(), "NOTES_WITH_COMMENT")
                .Apply = GetLngStringValue(GetLanguageFile(), "APPLY")
                .Reset = GetLngStringValue(GetLanguageFile(), "NOTES_RESET_VIEW")
                .Author = GetLngStringValue(GetLanguageFile(), "NOTES_EXPERT")
                .Created = GetLngStringValue(GetLanguageFile(), "NOTES_CREATED")
                .CommentType = GetLngStringValue(GetLanguageFile(), "NOTES_CLASSIFICATION")
                .Commnets = GetLngStringValue(GetLanguageFile(), "NOTES_NOTES")
                .Approved = GetLngStringValue(GetLanguageFile(), "APPROVED")
                .ShowRelatedDetails = GetLngStringValue(GetLanguageFile(), "NOTES_SHOWRELATEDDETAILS")
                .UserName = GetLngStringValue(GetLanguageFile(), "USERNAME")
                .Organization = GetLngStringValue(GetLanguageFile(), "ORGANIZATION")
                .OrganizationType = GetLngStringValue(GetLanguageFile(), "NOTES_ORGANIZATIONTYPE")
                .Country = GetLngStringValue(GetLanguageFile(), "NOTES_COUNTRY")
                .EMailAddress = GetLngStringValue(GetLanguageFile(), "EMAIL")
                .ProfileDetails = GetLngStringValue(GetLanguageFile(), "NOTES_PROFILEDETAILS")
                .OK = GetLngStringValue(GetLanguageFile(), "OK")
                .Cancel = GetLngStringValue(GetLanguageFile(), "CANCEL")
                .ConfirmToDelete = GetLngStringValue(GetLanguageFile(), "MSG_2")
                .Warning = GetLngStringValue(GetLanguageFile(), "NOTES_WARNING")
            End With

            UctNotes11.di_prp_giAppFontSize = [Global].giAppFontSize
            UctNotes11.di_prp_giAppFontStyle = [Global].giAppFontStyle
            UctNotes11.di_prp_giButtonFontSize = [Global].giButtonFontSize
            UctNotes11.di_prp_giButtonFontStyle = [Global].giButtonFontStyle
            UctNotes11.di_prp_gsAppFontName = [Global].gsAppFontName
            UctNotes11.di_prp_gsButtonFont = [Global].gsAppFontName
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Resets the stored record id (bNid) and/or the filter settings (bFilter). For "DXN" this is
    ''' done in DX_Pref.xml with a message to the main form; otherwise it is done on the notes
    ''' control and the form fields.
    ''' </summary>
    Private Sub ClearFilterAndDataNid(Optional ByVal bNid As Boolean = False, Optional ByVal bFilter As Boolean = False)
        Try
            If [Global].gsDX_Type = "DXN" Then
                ' The preferences path is built only if SetDXPref has not already set msDX_PREF.
                ' This assumes the field was initialised to a string and not Nothing.
                If msDX_PREF.Length = 0 Then
                    Dim sAdmin As String = UtilityComp.GaltaRio.GetGaltaRioDataAdminPath()
                    Dim sExchangeFldr As String = ""
                    Dim oIni As DI5_INIFile.DI5_IniFileReader

                    oIni = New DI5_INIFile.DI5_IniFileReader(sAdmin & "\da.xml")
                    sExchangeFldr = oIni.GetIniValue("locations", "exchange_folder")


                    msDX_PREF = sAdmin & sExchangeFldr & "bin\DX_Pref.xml"
                End If

                ' The file is opened, changed and saved on every call, even when both flags are
                ' False.
                Dim oIni1 As DI5_INIFile.DI5_IniFileReader = New DI5_INIFile.DI5_IniFileReader(msDX_PREF, True)
                If bNid = True Then
                    oIni1.SetIniValue("mru_notes_data", "datanid", "")
                End If

                If bFilter = True Then
                    ' Default filter written to the file: condition 0, dataview scope, with
                    ' comments, and -1 for classification, note and profile.
                    oIni1.SetIniValue("mru_notes_data", "filtercondition", "0")

                    oIni1.SetIniValue("mru_notes_data", "isdataview", "True")
                    oIni1.SetIniValue("mru_notes_data", "withcomments", "True")
                    oIni1.SetIniValue("mru_notes_data", "classificationnid", "-1")
                    oIni1.SetIniValue("mru_notes_data", "notesnid", "-1")
                    oIni1.SetIniValue("mru_notes_data", "profile", "-1")
                End If


                oIni1.OutputFilename = msDX_PREF
                oIni1.Save()
                ' Each message goes out only after the save, so the main form reads the updated
                ' file.
                If bNid = True Then
                    [Global].goFrmMain.SendDataNidMessage()
                End If
                If bFilter = True Then
                    [Global].goFrmMain.SendClearFilterMessage()
                End If

            ElseIf ([Global].gbNotesExists = True) And (Not [Global].gsDX_Type = "DXN") Then
                If bNid = True Then
                    UctNotes11.di_prp_NIds = ""
                End If
                If bFilter = True Then
                    UctNotes11.di_prp_Language = [Global].goUserSelection.DefaultLanguage.Substring(1)
                    UctNotes11.di_prp_NoteNId = "-1"
                    UctNotes11.di_prp_ProfileNId = "-1"
                    UctNotes11.di_prp_ClassificationNId = "-1"
                    UctNotes11.di_prp_FilterCondition = 0
                    UctNotes11.di_prp_IsDataview = True
                    ' Unlike the "DXN" defaults, WithComments is reset to False here. The form's
                    ' own fields are set to the same values so the next ApplyFilterCondition uses
                    ' them.
                    UctNotes11.di_prp_WithComments = False
                    msComments_NotesNId = "-1"
                    msComments_ProfileNId = "-1"
                    msComments_ClassificationNId = "-1"
                    miComments_FilterCondition = 0
                    mbComments_IsDataView = True
                    mbComments_WithComments = False
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub
#End Region

End Class
