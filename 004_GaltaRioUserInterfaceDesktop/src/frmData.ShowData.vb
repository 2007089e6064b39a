' Builds the form's data grid from a DataView of data rows. It sorts the comma-separated column
' list in gsDataViewCols into MD_IND_, MD_AREA_, MD_SRC_ and CLS_ groups, and makes a DataTable
' with a fixed schema plus one string column per grouped name. It then copies each source row with
' type conversions and DBNull defaults, and fills the grouped columns from dictionaries cached
' across calls: goMDIndicator, goMDArea, goMDSource and goICInfo. It also reads and writes shared
' state: the recommended-source map moRecSource, goUserSelection.NormalDeleted, msDataNIds and the
' gbICInfoChanged flag, which is cleared only after every row has been checked. After binding, it
' runs HandlePaging, sets grid sorting, calls ApplyGridStyle, and sets up the notes panel, in that
' order.
Option Explicit On

Imports GaltaRio.Lib.DI_LibBAL.UtilityFunctions
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL.Import
Imports System.Data.OleDb
Imports GaltaRio.Lib.DI_LibBAL.Connection
Imports GaltaRio.Lib.DI_LibBAL


Partial Public Class frmData
    Inherits RTLForm


#Region " GLOBAL DECLARATIONS "

    '/// Contains "IUSNId_Source_NId" & "RecmmddSrc or not"

#End Region

#Region " SHOW DATA "

    ''' <summary>
    ''' Progress handling depends on bNewProgress. With bNewProgress False, the caller's range is
    ''' used as is. Otherwise the bar is reset to 0..100 and counting starts at 1. Example:
    ''' ShowData(dv, False, 40, 80) starts at 40 and jumps to 60 after setup. It then adds 1 per row
    ''' until it reaches 80.
    ''' </summary>
    Private Sub ShowData(ByVal DV As DataView, Optional ByVal bNewProgress As Boolean = True, Optional ByVal iProgressStart As Integer = 0, Optional ByVal iProgresMax As Integer = 100)

        Dim iProgStart As Integer
        Dim iProgMax As Integer
        If bNewProgress = False Then
            iProgStart = iProgressStart
            iProgMax = iProgresMax
        Else
            SetProgressbar(0, 100)
            iProgStart = 1
            iProgMax = 100
        End If

        Me.Cursor = Cursors.WaitCursor

        ' Each name lands in at most one list, chosen by its prefix. Names matching no prefix are
        ' skipped here because the base columns are added explicitly below.
        Dim MDHeader() As String = gsDataViewCols.Split(CChar(","))

        Dim alInd As New ArrayList
        Dim alArea As New ArrayList
        Dim alSrc As New ArrayList
        Dim alIC As New ArrayList

        For i As Integer = 0 To MDHeader.Length - 1

            If MDHeader(i).StartsWith("MD_IND_") Then
                alInd.Add(MDHeader(i))
            ElseIf MDHeader(i).StartsWith("MD_AREA_") Then
                alArea.Add(MDHeader(i))
            ElseIf MDHeader(i).StartsWith("MD_SRC_") Then
                alSrc.Add(MDHeader(i))
            ElseIf MDHeader(i).StartsWith("CLS_") Then
                alIC.Add(MDHeader(i))
            End If
        Next

        '/// Set paging option to false to populate dictionary with recmmnded sources
        Dim bPagingOnOFfStatus As Boolean = goUserSelection.FilterBySource
        ' FilterBySource is switched off only around this call, so Data_GetUniqueList returns
        ' every normal source. The previous value is put back on the next line.
        goUserSelection.FilterBySource = False

        Dim dv1 As DataView = ExecuteMethod("Data_GetUniqueList", Queries.SelectionType.NormalSources)
        goUserSelection.FilterBySource = bPagingOnOFfStatus '/// reset paging option 

        ' The map is rebuilt on every call and keyed as IUSNId, underscore, Source_NId. For
        ' example, IUSNId 12 with Source_NId 7 gives "12_7". On duplicate keys the first row's
        ' RecommendedSource value is kept.
        moRecSource.Clear()
        For Each Row As DataRowView In dv1
            If Not moRecSource.ContainsKey(Row("IUSNId") & "_" & Row("Source_NId")) Then
                moRecSource.Add(Row("IUSNId") & "_" & Row("Source_NId"), CType(Row("RecommendedSource"), Boolean))
            End If
        Next

        'Create a datatable
        Dim dt As New DataTable()

        ' These columns are always present. Selected defaults to True for any row that does not
        ' set it.
        With dt.Columns
            .Add("Data_NId", GetType(Int32))
            .Add("IUSNID", GetType(Int32))
            .Add("Indicator_NId", GetType(Int32))
            .Add("Indicator_Name", GetType(String))
            .Add("Indicator_Global", GetType(Boolean))
            .Add("Unit_Name", GetType(String))
            .Add("Unit_Global", GetType(Boolean))
            .Add("Subgroup_Val", GetType(String))
            .Add("Subgroup_Val_Global", GetType(Boolean))
            .Add("TimePeriod", GetType(String))
            .Add("Area_NId", GetType(Int32))
            .Add("Area_ID", GetType(String))
            .Add("Area_Name", GetType(String))
            .Add("Area_Global", GetType(Boolean))
            .Add("IC_Nid", GetType(Int32))
            .Add("IC_Name", GetType(String))
            .Add("IC_Global", GetType(Boolean))
            .Add("Data_Precision", GetType(String))
            .Add("Data_Denominator", GetType(String))
            .Add("Data_Org", GetType(String))
            .Add("Data_Value", GetType(String))
            .Add("FootNote_Nid", GetType(Int32))
            .Add("Selected", GetType(Boolean)).DefaultValue = True
            .Add("Subgroup_Age", GetType(String))
            .Add("Subgroup_Age_Global", GetType(Boolean))
            .Add("Subgroup_Sex", GetType(String))
            .Add("Subgroup_Sex_Global", GetType(Boolean))
            .Add("Subgroup_Location", GetType(String))
            .Add("Subgroup_Location_Global", GetType(Boolean))
            .Add("Subgroup_Others", GetType(String))
            .Add("Subgroup_Others_Global", GetType(Boolean))
            .Add("SelectRow", GetType(Boolean))
            .Add("FootNotes", GetType(String))
            .Add("Unit_NId", GetType(Int32))
            .Add("Subgroup_Val_NId", GetType(Int32))

            ' Every grouped name becomes a string column. Its caption is fetched only once and
            ' then kept in goMDCaption for later calls. A name listed twice in gsDataViewCols
            ' makes Add throw, because a DataTable needs unique column names.
            For i As Integer = 0 To alInd.Count - 1
                .Add(CType(alInd.Item(i), String), GetType(String))
                If goMDCaption.ContainsKey(alInd.Item(i)) = False Then
                    goMDCaption.Add(alInd.Item(i), FetchMDCaption(CType(alInd.Item(i), String)))
                End If
            Next

            For i As Integer = 0 To alArea.Count - 1
                .Add(CType(alArea.Item(i), String), GetType(String))
                If goMDCaption.ContainsKey(alArea.Item(i)) = False Then
                    goMDCaption.Add(alArea.Item(i), FetchMDCaption(CType(alArea.Item(i), String)))
                End If
            Next

            For i As Integer = 0 To alSrc.Count - 1
                .Add(CType(alSrc.Item(i), String), GetType(String))
                If goMDCaption.ContainsKey(alSrc.Item(i)) = False Then
                    goMDCaption.Add(alSrc.Item(i), FetchMDCaption(CType(alSrc.Item(i), String)))
                End If
            Next

            ' CLS_ columns take their captions from goICCaption rather than goMDCaption.
            For i As Integer = 0 To alIC.Count - 1
                .Add(CType(alIC.Item(i), String), GetType(String))
                If goICCaption.ContainsKey(alIC.Item(i)) = False Then
                    goICCaption.Add(alIC.Item(i), FetchICCaption(CType(alIC.Item(i), String)))
                End If
            Next

        End With

        ' The first 20 steps of the range cover the setup above. Each row then adds one more.
        iProgStart += 20
        goStatusBar.progressBar.Value = iProgStart
        ' msDataNIds gets every Data_NId followed by a comma, for example "5,9,".
        ' sSelectedDataNIds gets only the ids found in the deleted list.
        msDataNIds = ""
        Dim sSelectedDataNIds As String = ""
        ' NormalDeleted is split on commas and compared by exact string. An id with a space beside
        ' it in that list will not match.
        Dim DelList() As String = goUserSelection.NormalDeleted.Split(CChar(","))

        If DV IsNot Nothing Then

            For Each drv As DataRowView In DV

                '/// Add DataRow
                Dim dr As DataRow = dt.NewRow

                msDataNIds &= drv("Data_NId").ToString & ","

                ' A row whose Data_NId is in the deleted list is unticked and recorded. Example:
                ' NormalDeleted "3,8" with rows 3, 5 and 8 unticks 3 and 8. It builds ",3,8",
                ' which becomes "3,8" once the leading comma is cut.
                If Array.IndexOf(DelList, drv("Data_NId").ToString) = -1 Then
                    dr.Item("Selected") = True
                Else
                    dr.Item("Selected") = False
                    sSelectedDataNIds &= "," & drv("Data_NId").ToString
                End If

                ' These fields are converted without a DBNull check, so the source view must hold
                ' values for them. An empty string will not convert to Int32 or Boolean.
                dr.Item("Data_NId") = CType(drv("Data_NId").ToString, Int32)
                dr.Item("IUSNID") = CType(drv("IUSNID").ToString, Int32)
                dr.Item("Indicator_NId") = CType(drv("Indicator_NId").ToString, Int32)
                dr.Item("Indicator_Name") = drv("Indicator_Name").ToString
                dr.Item("Indicator_Global") = CType(drv("Indicator_Global").ToString, Boolean)
                dr.Item("Unit_Name") = drv("Unit_Name").ToString
                dr.Item("Unit_Global") = CType(drv("Unit_Global").ToString, Boolean)
                dr.Item("Subgroup_Val") = drv("Subgroup_Val").ToString
                dr.Item("Subgroup_Val_Global") = CType(drv("Subgroup_Val_Global").ToString, Boolean)
                dr.Item("TimePeriod") = drv("TimePeriod").ToString
                dr.Item("Area_NId") = CType(drv("Area_NId").ToString, Int32)
                dr.Item("Area_ID") = drv("Area_ID").ToString
                dr.Item("Area_Name") = drv("Area_Name").ToString
                dr.Item("Area_Global") = CType(drv("Area_Global").ToString, Boolean)
                dr.Item("IC_Nid") = CType(drv("IC_Nid").ToString, Int32)
                dr.Item("IC_Name") = drv("IC_Name").ToString
                dr.Item("IC_Global") = CType(drv("IC_Global").ToString, Boolean)
                ' Data_Org keeps the raw Data_Value before formatting. It is removed again before
                ' the table is bound.
                dr.Item("Data_Precision") = ""
                dr.Item("Data_Org") = drv("Data_Value").ToString

                ' The denominator is stored as text. A DBNull becomes an empty string rather than
                ' zero.
                If Not IsDBNull(drv("Data_Denominator")) Then
                    dr.Item("Data_Denominator") = CType(drv("Data_Denominator").ToString, Int32)
                Else
                    dr.Item("Data_Denominator") = ""
                End If
                If Not IsDBNull(drv("Data_Value")) Then
                    ' The displayed value goes through GetProperNumberValue. A DBNull value shows
                    ' as an empty string.
                    dr.Item("Data_Value") = GetProperNumberValue(CType(drv("Data_Value"), String)).ToString
                Else
                    dr.Item("Data_Value") = ""
                End If

                ' A missing footnote is stored as 0 so the Int32 column never holds DBNull.
                If Not IsDBNull(drv("FootNote_Nid")) Then
                    dr.Item("FootNote_Nid") = CType(drv("FootNote_Nid").ToString, Int32)
                Else
                    dr.Item("FootNote_Nid") = 0
                End If
                dr.Item("SelectRow") = True
                dr.Item("FootNotes") = ""

                dr.Item("Subgroup_Age") = drv("Subgroup_Age").ToString
                ' A DBNull in any of the four subgroup Global flags is stored as False.
                If Not IsDBNull(drv("Subgroup_Age_Global")) Then
                    dr.Item("Subgroup_Age_Global") = CType(drv("Subgroup_Age_Global").ToString, Boolean)
                Else
                    dr.Item("Subgroup_Age_Global") = False
                End If

                dr.Item("Subgroup_Sex") = drv("Subgroup_Sex").ToString
                If Not IsDBNull(drv("Subgroup_Sex_Global")) Then
                    dr.Item("Subgroup_Sex_Global") = CType(drv("Subgroup_Sex_Global").ToString, Boolean)
                Else
                    dr.Item("Subgroup_Sex_Global") = False
                End If

                dr.Item("Subgroup_Location") = drv("Subgroup_Location").ToString
                If Not IsDBNull(drv("Subgroup_Location_Global")) Then
                    dr.Item("Subgroup_Location_Global") = CType(drv("Subgroup_Location_Global").ToString, Boolean)
                Else
                    dr.Item("Subgroup_Location_Global") = False
                End If

                dr.Item("Subgroup_Others") = drv("Subgroup_Others").ToString
                If Not IsDBNull(drv("Subgroup_Others_Global")) Then
                    dr.Item("Subgroup_Others_Global") = CType(drv("Subgroup_Others_Global").ToString, Boolean)
                Else
                    dr.Item("Subgroup_Others_Global") = False
                End If

                ' These are string values placed into Int32 columns, and the DataRow converts them
                ' on assignment.
                dr.Item("Unit_NId") = drv("Unit_NId").ToString
                dr.Item("Subgroup_Val_NId") = drv("Subgroup_Val_NId").ToString
                ' Indicator metadata is cached by Indicator_NId. The id passed to SetMetadata is
                ' the IUSNID when ShowIUS is set, and the Indicator_NId otherwise. Errors are
                ' swallowed, so a failed lookup leaves the MD_IND_ columns empty for that row.
                ' Each key of a cached Hashtable is written as a column name, so every key must be
                ' one of the table's columns.
                If alInd.Count > 0 Then
                    If goMDIndicator.ContainsKey(dr.Item("Indicator_NId").ToString) = False Then
                        Dim strDictInd As String = CStr(IIf(goUserSelection.ShowIUS, dr.Item("IUSNID").ToString, dr.Item("Indicator_NId").ToString))

                        Try
                            SetMetadata("I", strDictInd, dr.Item("Indicator_NId").ToString, alInd)
                        Catch ex As Exception
                        End Try

                    End If
                    If goMDIndicator.ContainsKey(dr.Item("Indicator_NId").ToString) Then
                        Dim enuIndicator As IDictionaryEnumerator = CType(goMDIndicator.Item(dr.Item("Indicator_NId").ToString), Hashtable).GetEnumerator()
                        Do While enuIndicator.MoveNext
                            dr.Item(enuIndicator.Key) = enuIndicator.Value
                        Loop
                    End If
                End If

                ' Area metadata is cached by Area_ID, while SetMetadata receives both Area_NId and
                ' Area_ID. Failures are swallowed here as well.
                If alArea.Count > 0 Then
                    If goMDArea.ContainsKey(dr.Item("Area_ID").ToString) = False Then
                        Try
                            SetMetadata("A", dr.Item("Area_NId").ToString, dr.Item("Area_Id").ToString, alArea)
                        Catch ex As Exception
                        End Try

                    End If

                    If goMDArea.ContainsKey(dr.Item("Area_ID").ToString) Then
                        Dim enuArea As IDictionaryEnumerator = CType(goMDArea.Item(dr.Item("Area_ID").ToString), Hashtable).GetEnumerator()
                        Do While enuArea.MoveNext

                            dr.Item(enuArea.Key) = enuArea.Value
                        Loop
                    End If
                End If

                ' Source metadata is cached by IC_NId. This call is not wrapped in Try, so any
                ' error from SetMetadata leaves ShowData at this point.
                If alSrc.Count > 0 Then
                    If goMDSource.ContainsKey(dr.Item("IC_NId").ToString) = False Then
                        SetMetadata("S", dr.Item("IC_NId").ToString, dr.Item("IC_NId").ToString, alSrc)
                    End If

                    If goMDSource.ContainsKey(dr.Item("IC_NId").ToString) Then
                        Dim enuSource As IDictionaryEnumerator = CType(goMDSource.Item(dr.Item("IC_NId").ToString), Hashtable).GetEnumerator()

                        Do While enuSource.MoveNext
                            dr.Item(enuSource.Key) = enuSource.Value
                        Loop
                    End If
                End If

                ' Classification info is cached per IUSNID, keyed by the boxed Int32 taken from
                ' the row. A cached entry is rebuilt in three cases: its count differs from alIC,
                ' any current CLS_ name is missing from it, or gbICInfoChanged is set. Example:
                ' cached CLS_A and CLS_B against a current CLS_A and CLS_C have equal counts, but
                ' CLS_C is missing, so the entry is rebuilt.
                If alIC.Count > 0 Then
                    Dim bNewclass As Boolean
                    If goICInfo.ContainsKey(dr.Item("IUSNID")) = False Then
                        SetICInfo(CType(dr.Item("IUSNID"), Integer), alIC)
                    Else
                        bNewclass = False
                        Dim htbl As Hashtable = CType(goICInfo.Item(dr.Item("IUSNID")), Hashtable)
                        If htbl.Count <> alIC.Count Then
                            bNewclass = True
                        End If

                        For i As Integer = 0 To alIC.Count - 1
                            If htbl.ContainsKey(alIC.Item(i)) = False Then
                                bNewclass = True
                                Exit For
                            End If
                        Next

                        If gbICInfoChanged Then
                            bNewclass = True

                        End If

                        If bNewclass Then
                            ' The entries in goICInfo and goICNId are removed together before
                            ' SetICInfo refills them for this IUSNID.
                            goICInfo.Remove(dr.Item("IUSNID"))
                            goICNId.Remove(dr.Item("IUSNID"))
                            SetICInfo(CType(dr.Item("IUSNID"), Integer), alIC)
                        End If
                        htbl = Nothing
                    End If

                    If goICInfo.ContainsKey(dr.Item("IUSNID")) Then
                        Dim enuIC As IDictionaryEnumerator = CType(goICInfo.Item(dr.Item("IUSNID")), Hashtable).GetEnumerator()

                        Do While enuIC.MoveNext
                            dr.Item(enuIC.Key) = enuIC.Value
                        Loop
                    End If
                End If

                dt.Rows.Add(dr)

                ' The bar rises by one per row but stops at iProgMax. Rows past that point leave
                ' it at the maximum.
                If goStatusBar.progressBar.Value < iProgMax Then
                    goStatusBar.progressBar.Value = goStatusBar.progressBar.Value + 1
                End If

            Next

        End If

        ' Strips the leading comma added before each recorded id.
        If sSelectedDataNIds.Length > 0 Then
            sSelectedDataNIds = sSelectedDataNIds.Substring(1)
        End If

        ' NormalDeleted is replaced only when paging is not required. In that case, deleted ids
        ' not present in DV drop out of the list.
        If gbPagingRequired = False Then
            goUserSelection.NormalDeleted = sSelectedDataNIds

        End If

        ' The flag is cleared only after every row has been checked. Later calls can then reuse
        ' the cached classification info.
        gbICInfoChanged = False

        dt.AcceptChanges()

        ' Data_Org is taken out before binding, so it never reaches the grid.
        dt.Columns.Remove("Data_Org")
        dt.AcceptChanges()
        dt.TableName = DATA_SET_TBL_NAME
        dt.DefaultView.AllowNew = False
        dt.DefaultView.AllowDelete = False
        dt.DefaultView.AllowEdit = False

        ' mbProcessing stays True while the grid's DataSource is cleared and reassigned. It is
        ' reset to False before HandlePaging runs.
        mbProcessing = True
        dgdata.DataSource = Nothing

        dgdata.DataSource = dt



        mbProcessing = False
        HandlePaging()

        ' When the page status panel is visible, header clicks use ExternalSortMulti. In that mode
        ' the grid shows sort indicators but leaves reordering the rows to the application.
        ' Otherwise the grid sorts by a single column itself.
        If pnlPageStatus.Visible = True Then
            dgdata.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.ExternalSortMulti
        Else
            dgdata.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        End If

        ' Setting the parameter to Nothing affects only this local reference, not the caller's
        ' view.
        DV = Nothing
        dt = Nothing
        ApplyGridStyle()

        goStatusBar.progressBar.Visible = False
        Me.Cursor = Cursors.Default


        ' Any error while setting up the notes panel is swallowed, so the grid stays bound
        ' whatever happens here.
        Try
            If gsDX_Type = "DXN" Then
                SetDXPref()
                UctNotes11.di_prp_Mode = DI5_Notes.uctNotes1.Mode.DXNType
            Else
                '/// For Manage SWDX, DXL and DP data editor window
                If gbNotesExists = True Then
                    UctNotes11.di_prp_Mode = DI5_Notes.uctNotes1.Mode.OtherType
                    ' The database connection is created once and kept in mconobj, and later calls
                    ' reuse it.
                    If mconobj Is Nothing Then
                        mconobj = New DI5_DB.DataBase _
                        (goUserSelection.ServerType, goUserSelection.DbName _
                        , goUserSelection.Password, goUserSelection.DBSource _
                        , goUserSelection.UserName)
                    End If
                    ' Notes follow the active row's Data_NId, or the first row's if no row is
                    ' active. With an empty grid, the notes control's ids are left unchanged.
                    If Not IsNothing(dgdata.ActiveRow) Then
                        If UctNotes11.di_prp_Connection Is Nothing Then
                            UctNotes11.di_prp_Connection = mconobj
                        End If

                        UctNotes11.di_prp_NIds = dgdata.ActiveRow.Cells("Data_NId").Value
                    Else
                        If dgdata.Rows.Count > 0 Then
                            If UctNotes11.di_prp_Connection Is Nothing Then
                                UctNotes11.di_prp_Connection = mconobj
                            End If
                            UctNotes11.di_prp_NIds = dgdata.Rows(0).Cells("Data_NId").Value
                        End If
                    End If

                    ' The notes panel is shown or collapsed according to gbShowComments. This
                    ' happens only on the non-DXN path where notes exist.
                    If gbShowComments Then
                        SplitContainer1.Panel2Collapsed = False
                    Else
                        SplitContainer1.Panel2Collapsed = True
                    End If

                End If
            End If
        Catch ex As Exception

        End Try
        ' Images are displayed for DXN data, or whenever notes exist.
        If gbNotesExists = True Or gsDX_Type = "DXN" Then
            DisplayImages()
        End If

    End Sub

#End Region

End Class
