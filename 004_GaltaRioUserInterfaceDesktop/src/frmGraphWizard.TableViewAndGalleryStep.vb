' Drives part of a graph wizard form: it fills the Step 1 rows and columns lists, writes a data
' table and cell comments into an Excel workbook, and sets up the gallery step and the status bar.
' ReOrderStep1 moves matching items out of lstAvl through FindItemByTag, then rebuilds msAvlRows
' and msAvlCols from the lists. CreateTableView later reads those two strings to lay out the
' sheet. mbRegenrateGraph is the shared flag: both ReOrderStep1 and the formatting text boxes set
' it whenever the graph's inputs change. InitiateStep4 makes sure the gallery folder exists before
' LoadGalleryFiles lists it.
Imports System.Xml
Imports System.IO                           'For Directory Searching
Imports System.Text                         'For StringBuilder
Imports System.Math

Imports Microsoft.Office.Interop            'Proper functioning of Office Automation requires that the Interop components are available. 

Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL.UI.UIUtility

Partial Public Class frmGraphWizard
    Inherits RTLForm


#Region "declarations"

#End Region


#Region "Methods"
    ''' <summary>
    ''' ReDim upper bounds are inclusive, so the array has iRows + 1 rows, and the last row is left
    ''' unset. With 3 source rows and bIncludeDBName True, iRows is 5: row 0 holds the common label
    ''' with DbName in column 2, row 1 is blank, rows 2 to 4 hold sources, and row 5 stays Nothing.
    ''' Without the DB name, iRows is 4, rows 1 to 3 hold sources, and row 4 stays Nothing. Only
    ''' column 0 gets a source name, taken from column 1 of the returned table.
    ''' </summary>
    Private Sub GetDistinctSources(ByRef mArrSource As String(,), ByRef iRows As Integer, Optional ByVal bIncludeDBName As Boolean = True)
        'Populates the Sources list in the Title page
        Dim oDataView As DataView
        Dim oDataTable As New DataTable
        Dim oLangDoc As XmlDocument = GetLanguageFile()
        oDataView = New DataView

        ' The returned view replaces the empty DataView created just above.
        oDataView = ExecuteMethod("Table_GetUniqueList", 5)
        oDataTable = oDataView.Table

        If bIncludeDBName Then
            iRows = oDataTable.Rows.Count + 2

            ReDim mArrSource(iRows, 2)
            mArrSource(0, 0) = GetLngStringValue(oLangDoc, "SOURCECOMMON")
            mArrSource(0, 2) = goUserSelection.DbName
            mArrSource(1, 0) = ""


            Dim iLoop As Integer
            For iLoop = 2 To oDataTable.Rows.Count + 1
                mArrSource(iLoop, 0) = oDataTable.Rows(iLoop - 2)(1).ToString()
            Next
        Else
            iRows = oDataTable.Rows.Count + 1
            ReDim mArrSource(iRows, 2)
            mArrSource(0, 0) = GetLngStringValue(oLangDoc, "SOURCECOMMON")

            Dim iLoop As Integer
            For iLoop = 1 To oDataTable.Rows.Count
                mArrSource(iLoop, 0) = oDataTable.Rows(iLoop - 1)(1).ToString()
            Next
        End If

    End Sub

    Private Sub CreateTableView()
        'code for creating table for export in excell
        Dim sColumns() As String = Split(msAvlRows, ",")
        Dim sRows() As String = Split(msAvlCols, ",")
        ' Row 0 is the header row and rows 1 to Count hold the data. The array has one column for
        ' each entry of sColumns plus each entry of sRows.
        Dim msTableArr(goDataView.Rows.Count, sColumns.Length + sRows.Length - 1) As String
        Dim iTblCol, iTblRow As Integer
        Dim xlRange As Object
        Dim xlSheet As Object
        Dim sFieldName As String

        For iTblCol = 0 To sColumns.Length - 1
            msTableArr(0, iTblCol) = sColumns(iTblCol)
        Next
        For iTblRow = 0 To sRows.Length - 1
            ' iTblCol carries on from sColumns.Length after the first loop, so these headers
            ' follow the sColumns headers.
            msTableArr(0, iTblCol) = sRows(iTblRow)
            iTblCol = iTblCol + 1
        Next

        'display the contents of the goDataView object in the excel sheet
        For iTblRow = 1 To goDataView.Rows.Count
            ' Only the sColumns fields are filled for each data row, so the columns under the
            ' sRows headers stay empty below row 0.
            For iTblCol = 0 To sColumns.Length - 1
                sFieldName = GetFieldName(sColumns(iTblCol))
                msTableArr(iTblRow, iTblCol) = goDataView.Rows(iTblRow - 1)(sFieldName)
            Next
        Next

        '---displaying data in excel steps---
        xlSheet = mxlBook.Sheets(1)
        ' The range starts at row 3, column 1 and is sized to match the array exactly. With 2
        ' sColumns, 1 sRows entry and 10 data rows, the array is 11 by 3 and fills A3:C13.
        xlRange = xlSheet.Range(xlSheet.Cells(3, 1), xlSheet.Cells(3 + goDataView.Rows.Count, sColumns.Length + sRows.Length))
        xlRange.Value = msTableArr

        xlSheet = Nothing
    End Sub

    Private Sub AddFootnotes(ByVal iRowNumber As Integer, ByVal iColNumber As Integer, ByVal iSno As Integer)

        Dim xlSheet As Object
        Dim iShapeText As String

        xlSheet = mxlBook.Sheets(1)
        'apply the comments on the cell
        xlSheet.Cells(iRowNumber, iColNumber).AddComment()
        ' Takes the first tblFootnotes row whose Sno matches. If no row matches, indexing (0) on
        ' the empty result raises an error.
        xlSheet.Cells(iRowNumber, iColNumber).Comment.Text(Text:=tblFootnotes.Select("Sno=" & iSno)(0)("Footnote").ToString())

        'Set the size of the comment box
        iShapeText = xlSheet.Cells(iRowNumber, iColNumber).Comment.Text
        xlSheet.Cells(iRowNumber, iColNumber).comment.Shape.Width = 100
        ' The width is fixed at 100, and the height grows with the text length. A 200-character
        ' note gets height 150 and a 400-character note gets 300. Notes of 100 characters or fewer
        ' keep Excel's default height.
        If iShapeText.Length > 100 And iShapeText.Length < 350 Then
            xlSheet.Cells(iRowNumber, iColNumber).Comment.Shape.Height = iShapeText.Length - 50
        ElseIf iShapeText.Length >= 350 Then
            xlSheet.Cells(iRowNumber, iColNumber).Comment.Shape.Height = iShapeText.Length - 100
        End If

        ' Hidden comments show only when the pointer is over the cell.
        xlSheet.Cells(iRowNumber, iColNumber).Comment.Visible = False
        xlSheet = Nothing

    End Sub
#End Region


#Region "Form Level Events"

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim fldrGalleryBrowse As New FolderBrowserDialog()

        fldrGalleryBrowse.ShowNewFolderButton = True
        fldrGalleryBrowse.SelectedPath = gsFldrGall
        ' The dialog result is ignored. If the user cancels, SelectedPath still holds gsFldrGall,
        ' so the text box shows the starting folder.
        fldrGalleryBrowse.ShowDialog()

        txtGalleryLocation.Text = fldrGalleryBrowse.SelectedPath
        fldrGalleryBrowse = Nothing
    End Sub

    Private Sub InitiateStep4()
        ' The folder is created first so that GetFiles in LoadGalleryFiles has a directory to
        ' read.
        If Not Directory.Exists(gsFldrGall) Then
            Directory.CreateDirectory(gsFldrGall)
        End If

        txtGalleryLocation.Text = gsFldrGall
        LoadGalleryFiles()
        txtFileName.Focus()
        mbProcessedStep4 = True
    End Sub

    Private Sub LoadGalleryFiles()
        Dim FSO As DirectoryInfo
        Dim sFile As String
        Dim sFolder As String
        Dim oFile As FileInfo

        sFolder = gsFldrGall
        sFile = ""

        FSO = New DirectoryInfo(sFolder)
        ' Names are shown without extensions, so two files that differ only by extension appear as
        ' two identical entries. The list is appended to without being cleared.
        For Each oFile In FSO.GetFiles("*.*")
            sFile = System.IO.Path.GetFileNameWithoutExtension(oFile.Name)
            lstFiles.Items.Add(sFile)
        Next
    End Sub

    Private Sub InitializeStatusBar()
        Dim pnlStatus As StatusBarPanel
        Dim pnlWait As StatusBarPanel

        With moStatusBar
            pnlStatus = New StatusBarPanel
            With pnlStatus
                .AutoSize = StatusBarPanelAutoSize.Spring
            End With

            pnlWait = New StatusBarPanel
            With pnlWait
                .Alignment = HorizontalAlignment.Center
                ' The wait panel takes 60 percent of the form width, so an 800-pixel form gives it
                ' 480 pixels. The spring panel fills the rest.
                .Width = Me.Width * 0.6
            End With
            .Panels.Clear()
            .Panels.Add(pnlStatus)
            .Panels.Add(pnlWait)

            .ShowPanels = True
            .setProgressBar = 0
            .setProgressBar2 = 1
            .progressBar.Visible = False
        End With
        Me.Controls.Add(moStatusBar)
    End Sub

#End Region

    Private Sub txtTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.TextChanged, _
    txtSubTitle.TextChanged, txtColHdrFont.TextChanged, txtColHdrFColor.TextChanged, txtColBGColor.TextChanged
        ' Any change to these title or header formatting fields marks the graph for rebuilding.
        mbRegenrateGraph = True
    End Sub

    Private Sub frmGraphWizard_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp, _
    txtFileName.KeyUp
        ' Enter acts as Finish only on page 4. This handler covers both the form and txtFileName.
        If miPgNumber = 4 Then
            If e.KeyData = Keys.Enter Then
                DI5_NavigationBar1_DINav_Finish_Clicked()
            End If
        End If
    End Sub

    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Select Case e.KeyChar
            ' These characters are blocked as typed keys. Blocking "." also stops the user from
            ' typing an extension.
            Case "."c, "/"c, "\"c, "?"c, "*"c, """"c, "|"c, "<"c, ">"c, ":"c, "["c, "]"c, "#"c
                e.Handled = True
        End Select
    End Sub

    Private Sub ReOrderStep1()
        Dim sLngDoc As XmlDocument
        Dim strRows As String
        Dim strColumns As String
        Dim sArrLabel() As String
        Dim sSubGroups() As String
        Dim iLabelInd As Integer
        Dim iSubgroupInd As Integer
        Dim sCols As String
        Dim sRows As String

        sLngDoc = GetLanguageFile()
        moTable.GetAvlRowsCols(Nothing, strRows, strColumns, Nothing, Nothing, mbIncludeDenominator)

        ' AreaID is handled only when AreaName is not at the very start of the string.
        ' "AreaID,Indicator,AreaName" qualifies and becomes "Indicator,AreaName".
        ' "AreaName,AreaID" is left unchanged. Rows are checked before columns, so at most one of
        ' the two lists loses AreaID.
        If strRows.IndexOf("AreaID") > -1 AndAlso _
            strRows.IndexOf("AreaName") <> 0 Then
            If msAvl.Length > 0 Then
                msAvl &= ","
            End If
            msAvl &= "AreaID"

            sArrLabel = Split(strRows, ",")

            ' Only the first AreaID entry is blanked. In the loop below, a VB string compared with
            ' Nothing treats Nothing as "", so blank entries are dropped as well.
            sArrLabel(Array.IndexOf(sArrLabel, "AreaID")) = Nothing

            strRows = ""
            For iLabelInd = 0 To sArrLabel.Length - 1
                If sArrLabel(iLabelInd) <> Nothing Then
                    If strRows.Length > 0 Then
                        strRows &= ","
                    End If
                    strRows &= sArrLabel(iLabelInd)
                End If
            Next
        ElseIf strColumns.IndexOf("AreaID") > -1 AndAlso _
                strColumns.IndexOf("AreaName") <> 0 Then

            If msAvl.Length > 0 Then
                msAvl &= ","
            End If
            msAvl &= "AreaID"

            sArrLabel = Split(strColumns, ",")
            sArrLabel(Array.IndexOf(sArrLabel, "AreaID")) = Nothing

            strColumns = ""
            For iLabelInd = 0 To sArrLabel.Length - 1
                If sArrLabel(iLabelInd) <> Nothing Then
                    If strColumns.Length > 0 Then
                        strColumns &= ","
                    End If
                    strColumns &= sArrLabel(iLabelInd)
                End If
            Next
        End If

        If strRows <> "" Then
            sSubGroups = Split(strRows, ",")
            For iSubgroupInd = 0 To sSubGroups.Length - 1
                ' FindItemByTag both tests and removes the item from lstAvl, so a field is added
                ' here only if it is still available. The display text comes from the language
                ' file using the upper-cased name, while Tag keeps the raw field name.
                If FindItemByTag(sSubGroups(iSubgroupInd)) Then
                    lstRows.Items.Add(GetLngStringValue(sLngDoc, sSubGroups(iSubgroupInd).ToUpper)).Tag = sSubGroups(iSubgroupInd)
                End If
            Next
        End If

        If strColumns <> "" Then
            sArrLabel = Split(strColumns, ",")
            For iSubgroupInd = 0 To sArrLabel.Length - 1
                If FindItemByTag(sArrLabel(iSubgroupInd)) Then
                    lstColumns.Items.Add(GetLngStringValue(sLngDoc, sArrLabel(iSubgroupInd).ToUpper)).Tag = sArrLabel(iSubgroupInd)
                End If
            Next
        End If

        'columns list view
        sCols = ""
        ' Rebuilt from every item in the list, including items that were there before this call,
        ' so msAvlCols always matches what the list shows.
        For Each lstItem As ListViewItem In lstColumns.Items
            If sCols.Length > 0 Then
                sCols = sCols & ","
            End If
            sCols = sCols & lstItem.Tag
        Next

        If sCols <> msAvlCols Then
            msAvlCols = sCols
            mbRegenrateGraph = True
        End If

        'rows list view
        sRows = ""
        For Each lstItem As ListViewItem In lstRows.Items
            If sRows.Length > 0 Then
                sRows = sRows & ","
            End If
            sRows = sRows & lstItem.Tag
        Next

        If sRows <> msAvlRows Then
            msAvlRows = sRows
            mbRegenrateGraph = True
        End If
    End Sub

    Private Function FindItemByTag(ByVal sTag As String) As Boolean
        For Each oItem As ListViewItem In lstAvl.Items
            If oItem.Tag = sTag Then
                ' The function returns right after Remove, so the For Each never continues over
                ' the changed collection.
                lstAvl.Items.Remove(oItem)
                Return True
            End If
        Next

        Return False
    End Function

End Class
