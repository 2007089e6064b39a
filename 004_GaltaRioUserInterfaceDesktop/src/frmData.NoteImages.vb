' Sets the icon on each data_value cell of the data grid to show whether that data row has a
' footnote and whether it appears in a notes-filtered view. The two Display methods each get that
' view through ExecuteMethod("Data_GetNotesFilteredDataView") using the form's comment-filter
' fields, wrap it in a DataSet, and match grid rows to it by Data_Nid. Flat grids are handled
' inline, while expandable grids go to DisplayNote, which recurses down to leaf rows and sets
' icons on each row of their parent's first child band. The icons come from goFrmMain.imgLst_16x16
' at indexes 19, 20 and 21.
Option Explicit On

Imports GaltaRio.Lib.DI_LibBAL.Bll.CodeMaster.GeoArea
Imports GaltaRio.Lib.DI_LibBAL.Bll
Imports GaltaRio.Lib.DI_LibBAL.UIControls
Imports GaltaRio.Lib.DI_LibBAL
Imports Infragistics.Win.UltraWinGrid
Imports GaltaRio.Lib.DI_LibBAL.Bll.AreaCoverageTableAdapters
#Region "Imports "

#End Region
Partial Public Class frmData
    Inherits RTLForm

    '------- variables
    '----  All variables are defiend here

#Region "Daily footnoting/comments project "
    ''' <summary>
    ''' Rebuilds the icon on each data_value cell from the notes-filtered view. On an empty
    ''' grid no icons are changed. Any exception ends the method and its message is shown.
    ''' </summary>
    Private Sub DisplayFilteredImages(Optional ByVal ds As DataSet = Nothing)
        Try
            Dim dr() As DataRow
            Dim dv As DataView
            ' The last argument is False when gsDX_Type is "DXN" and True otherwise; the filter
            ' IDs are converted with CInt, so a non-numeric value throws and ends the method
            ' through the Catch.
            dv = ExecuteMethod("Data_GetNotesFilteredDataView", mbComments_IsDataView, _
                                CInt(msComments_ClassificationNId), CInt(msComments_NotesNId), _
                                CInt(msComments_ProfileNId), miComments_FilterCondition, msDataNIds, _
                                 IIf(gsDX_Type = "DXN", False, True))

            ' Any DataSet passed in is not used; it is replaced here by a new one holding only the
            ' filtered view's table.
            ds = New DataSet
            ds.Tables.Add(dv.ToTable())
            ' Expandability is checked on the first row only, and that choice decides the path for
            ' the whole grid.
            If dgdata.Rows.Count > 0 AndAlso dgdata.Rows(0).IsExpandable Then
                For i As Integer = 0 To dgdata.Rows.Count - 1
                    DisplayNote(dgdata.Rows(i), ds)
                Next
            Else
                Dim bflag As Boolean = True
                For Counter As Integer = 0 To dgdata.Rows.Count - 1
                    ' When notes were just inserted, unselected rows are skipped and keep their
                    ' current icon.
                    If gbNotesInserted = True And dgdata.Rows(Counter).Cells("selected").Value = False Then
                    Else
                        ' The filter is built by concatenation, so a data_nid of 42 gives
                        ' "Data_Nid =42"; a match means the row is in the filtered view.
                        dr = ds.Tables(0).Select("Data_Nid =" & dgdata.Rows(Counter).Cells("data_nid").Value)
                        If -1 Then
                            If dr.Length >= 1 Then
                                ' For a matched row, FootNote_Nid 0 or less gives index 20 and any
                                ' positive value gives index 21, both left-aligned.
                                If CInt(dgdata.Rows(Counter).Cells("FootNote_Nid").Value) <= 0 Then
                                    dgdata.Rows(Counter).Cells("data_value").Appearance.Image = goFrmMain.imgLst_16x16.Images(20)
                                    dgdata.Rows(Counter).Cells("data_value").Appearance.ImageHAlign = Infragistics.Win.HAlign.Left
                                ElseIf CInt(dgdata.Rows(Counter).Cells("FootNote_Nid").Value) > 0 Then
                                    dgdata.Rows(Counter).Cells("data_value").Appearance.Image = goFrmMain.imgLst_16x16.Images(21)
                                    dgdata.Rows(Counter).Cells("data_value").Appearance.ImageHAlign = Infragistics.Win.HAlign.Left
                                End If
                            Else
                                ' For an unmatched row, gbNotesInserted decides the icon. With
                                ' FootNote_Nid 0, index 20 is used if notes were inserted,
                                ' otherwise the icon is cleared.
                                If CInt(dgdata.Rows(Counter).Cells("FootNote_Nid").Value) <= 0 Then
                                    If gbNotesInserted = True Then

                                        dgdata.Rows(Counter).Cells("data_value").Appearance.Image = goFrmMain.imgLst_16x16.Images(20)
                                    Else
                                        dgdata.Rows(Counter).Cells("data_value").Appearance.Image = Nothing
                                    End If
                                ElseIf CInt(dgdata.Rows(Counter).Cells("FootNote_Nid").Value) > 0 Then
                                    ' With a positive FootNote_Nid, the icon is index 21 if notes
                                    ' were inserted and index 19 otherwise.
                                    If gbNotesInserted = True Then
                                        dgdata.Rows(Counter).Cells("data_value").Appearance.Image = goFrmMain.imgLst_16x16.Images(21)
                                    Else
                                        dgdata.Rows(Counter).Cells("data_value").Appearance.Image = goFrmMain.imgLst_16x16.Images(19)
                                    End If
                                End If
                                bflag = False
                            End If

                        End If

                    End If
                Next
            End If
            ds.Dispose()
        Catch ex As Exception
            ' The message is shown to the user, and icons set before the failure stay as they are.
            MsgBox(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Recursively walks expandable grid rows and sets icons from ds using the same matched and
    ''' unmatched rules as the flat path, without the gbNotesInserted cases. Any exception is
    ''' swallowed without a message.
    ''' </summary>
    Public Sub DisplayNote(ByVal row As UltraGridRow, ByVal ds As DataSet)
        Try
            ' Rows with children pass each row of their first child band down, so the icon work is
            ' done only from leaf rows.
            If row.HasChild Then
                Dim CBand As UltraGridChildBand
                CBand = row.ChildBands(0)
                For i As Integer = 0 To CBand.Rows.Count - 1
                    DisplayNote(CBand.Rows(i), ds)
                Next
            Else

                ' From a leaf row, the loop covers every sibling in the parent's first child band,
                ' the leaf row itself included.
                For iCtr As Integer = 0 To row.ParentRow.ChildBands(0).Rows.Count - 1
                    Dim dr() As DataRow
                    dr = ds.Tables(0).Select("Data_Nid =" & row.ParentRow.ChildBands(0).Rows(iCtr).Cells("data_nid").Value)
                    ' In the filtered view, FootNote_Nid 0 or less gives index 20 and a positive
                    ' value gives index 21. For example, 7 gives index 21.
                    If dr.Length >= 1 Then
                        If CInt(row.ParentRow.ChildBands(0).Rows(iCtr).Cells("FootNote_Nid").Value) <= 0 Then
                            row.ParentRow.ChildBands(0).Rows(iCtr).Cells("data_value").Appearance.Image = goFrmMain.imgLst_16x16.Images(20)
                            row.ParentRow.ChildBands(0).Rows(iCtr).Cells("data_value").Appearance.ImageHAlign = Infragistics.Win.HAlign.Left
                        ElseIf CInt(row.ParentRow.ChildBands(0).Rows(iCtr).Cells("FootNote_Nid").Value) > 0 Then
                            row.ParentRow.ChildBands(0).Rows(iCtr).Cells("data_value").Appearance.Image = goFrmMain.imgLst_16x16.Images(21)
                            row.ParentRow.ChildBands(0).Rows(iCtr).Cells("data_value").Appearance.ImageHAlign = Infragistics.Win.HAlign.Left
                        End If
                    Else
                        ' Outside the view, FootNote_Nid 0 or less clears the icon and a positive
                        ' value gives index 19.
                        If CInt(row.ParentRow.ChildBands(0).Rows(iCtr).Cells("FootNote_Nid").Value) <= 0 Then
                            row.ParentRow.ChildBands(0).Rows(iCtr).Cells("data_value").Appearance.Image = Nothing
                        ElseIf CInt(row.ParentRow.ChildBands(0).Rows(iCtr).Cells("FootNote_Nid").Value) > 0 Then
                            row.ParentRow.ChildBands(0).Rows(iCtr).Cells("data_value").Appearance.Image = goFrmMain.imgLst_16x16.Images(19)
                        End If
                    End If
                Next

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Does the same icon refresh as DisplayFilteredImages, but only when notes exist or gsDX_Type
    ''' is "DXN". It applies neither the selected-row skip nor the gbNotesInserted icon choices.
    ''' </summary>
    Private Sub DisplayImages()
        Try
            If gbNotesExists = True Or gsDX_Type = "DXN" Then
                Dim dr() As DataRow
                Dim ds As DataSet
                Dim dv As DataView

                ds = New DataSet
                ' The first argument is fixed to True here rather than taken from
                ' mbComments_IsDataView.
                dv = ExecuteMethod("Data_GetNotesFilteredDataView", True, _
                                CInt(msComments_ClassificationNId), CInt(msComments_NotesNId), _
                                CInt(msComments_ProfileNId), miComments_FilterCondition, msDataNIds, _
                                 IIf(gsDX_Type = "DXN", False, True))

                ds.Tables.Add(dv.ToTable())
                ' Hierarchical grids are handed to DisplayNote one top-level row at a time.
                If dgdata.Rows.Count > 0 AndAlso dgdata.Rows(0).IsExpandable Then
                    For i As Integer = 0 To dgdata.Rows.Count - 1
                        DisplayNote(dgdata.Rows(i), ds)
                    Next
                Else
                    For Counter As Integer = 0 To dgdata.Rows.Count - 1
                        ' A matching Data_Nid in the filtered table selects the left-aligned icons
                        ' below. For example, a match with FootNote_Nid 0 gives index 20.
                        dr = ds.Tables(0).Select("Data_Nid =" & dgdata.Rows(Counter).Cells("data_nid").Value)
                        If -1 Then
                            If dr.Length >= 1 Then
                                If CInt(dgdata.Rows(Counter).Cells("FootNote_Nid").Value) <= 0 Then
                                    dgdata.Rows(Counter).Cells("data_value").Appearance.Image = goFrmMain.imgLst_16x16.Images(20)
                                    dgdata.Rows(Counter).Cells("data_value").Appearance.ImageHAlign = Infragistics.Win.HAlign.Left
                                ElseIf CInt(dgdata.Rows(Counter).Cells("FootNote_Nid").Value) > 0 Then
                                    dgdata.Rows(Counter).Cells("data_value").Appearance.Image = goFrmMain.imgLst_16x16.Images(21)
                                    dgdata.Rows(Counter).Cells("data_value").Appearance.ImageHAlign = Infragistics.Win.HAlign.Left
                                End If
                            Else
                                ' Unmatched rows lose their icon when FootNote_Nid is 0 or less;
                                ' for example, FootNote_Nid 3 instead gives index 19.
                                If CInt(dgdata.Rows(Counter).Cells("FootNote_Nid").Value) <= 0 Then
                                    dgdata.Rows(Counter).Cells("data_value").Appearance.Image = Nothing
                                ElseIf CInt(dgdata.Rows(Counter).Cells("FootNote_Nid").Value) > 0 Then
                                    dgdata.Rows(Counter).Cells("data_value").Appearance.Image = goFrmMain.imgLst_16x16.Images(19)
                                End If
                            End If
                        End If
                    Next
                End If
                ds.Dispose()
            End If
        Catch ex As Exception
            ' A failure in the lookup or on any row ends the pass and shows its message.
            MsgBox(ex.Message)

        End Try
    End Sub

#End Region

End Class
