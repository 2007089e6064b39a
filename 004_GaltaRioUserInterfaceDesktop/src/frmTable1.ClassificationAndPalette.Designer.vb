#Region "Imports"

Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports Infragistics.Win.UltraWinMaskedEdit
Imports Infragistics.Win.UltraWinTabControl
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinToolbars
Imports System.Drawing
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors

#End Region


Partial Public Class frmTable1
    Inherits RTLForm


#Region "Local Variables"

#Region "Private Variables"


    Friend WithEvents lstClassiVal As RTLListView
    Friend WithEvents lstRows As RTLListView

#End Region

#Region "Shared Variables"

    Private arrRangeColor() As String
    Private mxlBook As Object ' To store reference of excel workbook
    Private sClassiSelected As String
    Private miClassiLevel As Integer ' Represents the classification level selected
    Private sSortRowIden As String
#End Region

#End Region

    Private Function GetIndArrangAggrFunct(ByRef _DVNoOrder As DataView) As DataView

        Dim dt As New DataTable
        Dim IsExcludMemExist As Boolean = False
        Dim dvData As DataView
        Dim i As Integer
        Dim drExcludMem As DataRow, dtTemp As DataTable, dtExcludMem As DataTable, drCurrExMem As DataRow, _drCurrExMem As DataRow
        Dim drCurrItem() As DataRow, drCurr As DataRow, drRow As DataRow, dvNewData As DataView, sColumnName As String, _i As Integer, _drNewData As DataRow
        Dim Param(1) As Object
        Param(0) = sClassiSelected
        Param(1) = miClassiLevel
        dtExcludMem = [Global].ExecuteMethod("Table_GetHierarchy", Param).Table
        'Add the Columns to the DataTable

        For count As Integer = 1 To _DVNoOrder.Table.Columns.Count - 1
            sColumnName = _DVNoOrder.Table.Columns(count).ColumnName
            dt.Columns.Add(sColumnName)
        Next
        For i = 0 To lstClassiVal.Items.Count - 1

            If lstClassiVal.Items(i).Checked Then
                drCurrItem = dtExcludMem.Select("AIC_Nid='" & lstClassiVal.Items(i).Tag & "'")
                For j As Integer = 0 To drCurrItem.Length - 1
                    drCurr = drCurrItem(j)
                    dtTemp = New DataTable

                    'Add the Columns to the DataTable

                    For count As Integer = 1 To _DVNoOrder.Table.Columns.Count - 1
                        sColumnName = _DVNoOrder.Table.Columns(count).ColumnName
                        dtTemp.Columns.Add(sColumnName)
                    Next


                    For RCount As Integer = 1 To miClassiLevel
                        drExcludMem = dt.NewRow
                        drExcludMem(0) = sSortRowIden & drCurr(Convert.ToChar(64 + RCount) & "IC_Name")
                        dt.Rows.Add(drExcludMem)
                    Next

                    IsExcludMemExist = False

                    For Each _drCurrExMem In _DVNoOrder.Table.Select("IC_NId = '" & drCurr(Convert.ToChar(64 + miClassiLevel) & "IC_Nid") & "'")
                        IsExcludMemExist = True
                        drRow = dtTemp.NewRow
                        For _i = 1 To _DVNoOrder.Table.Columns.Count - 1
                            drRow(_i - 1) = _drCurrExMem(_i)
                        Next
                        dtTemp.Rows.Add(drRow)
                    Next

                    If Not IsExcludMemExist Then
                        drCurrExMem = dtTemp.NewRow
                        drCurrExMem(0) = sSortRowIden
                        dtTemp.Rows.Add(drCurrExMem)
                    End If

                    Dim RestFlag As Boolean = False
                    dvNewData = New DataView

                    If Not (dtTemp.Rows.Count < miClassiLevel + 1) Then

                        dvNewData = GetAggregatedTable(dtTemp.DefaultView, lstRows.Items.Count)
                        RestFlag = True

                    Else
                        dvNewData = dtTemp.DefaultView
                    End If



                    For Each _drNewData In dvNewData.Table.Select("")

                        dt.ImportRow(_drNewData)

                    Next
                Next

            End If


        Next
        ''Add the rows that have no classification member


        IsExcludMemExist = True

        Dim CheckForNotIncItems() As DataRow = _DVNoOrder.Table.Select("IC_NId = ''")
        For i = 0 To CheckForNotIncItems.Length - 1
            Dim dr As DataRow = CheckForNotIncItems(i)

            drExcludMem = dt.NewRow

            For count As Integer = 1 To _DVNoOrder.Table.Columns.Count - 1
                drExcludMem(count - 1) = dr(count)
            Next
            dt.Rows.Add(drExcludMem)
        Next
        dvData = dt.DefaultView

        Return dvData

    End Function

    Private Function GetInteriorColor()

        Dim mRGB As Color, _ICount As Integer
        Dim xlBook As Object = mxlBook
        xlBook.Colors(1) = RGB(btnTitleBackColor.BackColor.R, btnTitleBackColor.BackColor.G, btnTitleBackColor.BackColor.B)
        xlBook.Colors(2) = RGB(btnTitleForeColor.BackColor.R, btnTitleForeColor.BackColor.G, btnTitleForeColor.BackColor.B)
        xlBook.Colors(3) = RGB(btnSubTitleBackColor.BackColor.R, btnSubTitleBackColor.BackColor.G, btnSubTitleBackColor.BackColor.B)
        xlBook.Colors(4) = RGB(btnSubTitleForeColor.BackColor.R, btnSubTitleForeColor.BackColor.G, btnSubTitleForeColor.BackColor.B)
        xlBook.Colors(5) = RGB(btnRowHdrBackColor.BackColor.R, btnRowHdrBackColor.BackColor.G, btnRowHdrBackColor.BackColor.B)
        xlBook.Colors(6) = RGB(btnRowHdrForeColor.BackColor.R, btnRowHdrForeColor.BackColor.G, btnRowHdrForeColor.BackColor.B)
        xlBook.Colors(7) = RGB(btnColHdrBackColor.BackColor.R, btnColHdrBackColor.BackColor.G, btnColHdrBackColor.BackColor.B)
        xlBook.Colors(8) = RGB(btnColHdrForeColor.BackColor.R, btnColHdrForeColor.BackColor.G, btnColHdrForeColor.BackColor.B)
        xlBook.Colors(9) = RGB(btnContentForeColor.BackColor.R, btnContentForeColor.BackColor.G, btnContentForeColor.BackColor.B)
        xlBook.Colors(10) = RGB(btnContentBgColor.BackColor.R, btnContentBgColor.BackColor.G, btnContentBgColor.BackColor.B)
        xlBook.Colors(11) = RGB(btnAggBackColor.BackColor.R, btnAggBackColor.BackColor.G, btnAggBackColor.BackColor.B)
        xlBook.Colors(12) = RGB(btnAggForeColor.BackColor.R, btnAggForeColor.BackColor.G, btnAggForeColor.BackColor.B)
        xlBook.Colors(13) = RGB(btnGAggBackColor.BackColor.R, btnGAggBackColor.BackColor.G, btnGAggBackColor.BackColor.B)
        xlBook.Colors(14) = RGB(btnGAggForeColor.BackColor.R, btnGAggForeColor.BackColor.G, btnGAggForeColor.BackColor.B)
        xlBook.Colors(15) = RGB(btnGrpHdrBgColor.BackColor.R, btnGrpHdrBgColor.BackColor.G, btnGrpHdrBgColor.BackColor.B)
        xlBook.Colors(16) = RGB(btnGrpHdrFColor.BackColor.R, btnGrpHdrFColor.BackColor.G, btnGrpHdrFColor.BackColor.B)
        xlBook.Colors(17) = RGB(btnLegendBgClr.BackColor.R, btnLegendBgClr.BackColor.G, btnLegendBgClr.BackColor.B)
        xlBook.Colors(18) = RGB(btnLegendForeClr.BackColor.R, btnLegendForeClr.BackColor.G, btnLegendForeClr.BackColor.B)
        xlBook.Colors(19) = RGB(btnFootnotesBgclr.BackColor.R, btnFootnotesBgclr.BackColor.G, btnFootnotesBgclr.BackColor.B)
        xlBook.Colors(20) = RGB(btnFootnotesFClr.BackColor.R, btnFootnotesFClr.BackColor.G, btnFootnotesFClr.BackColor.B)
        For _ICount = 0 To arrRangeColor.Length - 1
            mRGB = System.Drawing.ColorTranslator.FromHtml(arrRangeColor(_ICount))

            xlBook.Colors(22 + _ICount) = RGB(mRGB.R, mRGB.G, mRGB.B)

        Next
        xlBook.Colors(21) = RGB(btnNotesFClr.BackColor.R, btnNotesFClr.BackColor.G, btnNotesFClr.BackColor.B)
        xlBook.Colors(46) = RGB(btnFootnotesFClr.BackColor.R, btnFootnotesFClr.BackColor.G, btnFootnotesFClr.BackColor.B)

    End Function


End Class
