' Supports a multi-step table wizard form: copying filtered rows into an ordered table, building a
' source list array, regenerating legend ranges for an indicator, and handling the gallery and
' report-saving step. UpdateRangeTable reads the break method, break count and decimal places from
' form controls, gets the indicator's minimum and maximum from moTable, generates ranges and
' appends them to moRangeTable, syncing colors with arrRangeColor. InitiateStep7 makes sure the
' gallery folder exists, shows it and lists its files; pressing Enter in the file name box on page
' 7 runs the Finish handler. Saving a report shows a warning instead when an XML file with that
' name already exists.
Option Strict Off
Option Explicit On

Imports GaltaRio.Lib
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL.DBDAL
Imports System.IO
Imports System.Data.OleDb
Imports System.Data.SqlTypes
Imports GaltaRio.Lib.DI_LibBAL.DBDAL.DataTypeConversion

Partial Public Class frmTable1
    Inherits RTLForm

#Region " Controls "

#End Region

#Region " Local Variables "

#End Region

#Region " Procedures & Functions "

    ''' <summary>
    ''' Rows are selected from the view's underlying table rather than the view, so any RowFilter or
    ''' sort on _DVNoOrder is ignored. Matches are appended to _TOrdered in Select order. An error
    ''' is shown, not rethrown, so rows imported before it stay.
    ''' </summary>
    Private Sub UpdateRowOrderedTable(ByRef _TOrdered As System.Data.DataTable, ByRef _DVNoOrder As System.Data.DataView, ByVal sFilterStr As String)

        Dim dRowNoOrder As DataRow

        Try
            For Each dRowNoOrder In _DVNoOrder.Table.Select(sFilterStr)
                _TOrdered.ImportRow(dRowNoOrder)
            Next
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' ReDim bounds are inclusive, so the array gets iRows + 1 rows and 3 columns. Column 0 holds
    ''' display text, and only the first row also fills column 2.
    ''' </summary>
    Private Sub GetDistinctSources(ByRef mArrSource(,) As String, ByRef iRows As Integer, Optional ByVal bIncludeDBName As Boolean = True)

        Dim objXMLDoc As Xml.XmlDocument
        objXMLDoc = GetLanguageFile()

        Dim tTableList As New System.Data.DataTable
        Dim dv As New DataView
        dv = ExecuteMethod("Table_GetUniqueList", Global.GaltaRio.Lib.DI_LibBAL.Utility.TableDataType.Source)
        tTableList = dv.Table
        Dim row As Integer

        If bIncludeDBName = True Then
            ' Example: 3 unique sources gives iRows = 5 and a 6x3 array. Row 0 is the localized
            ' common label with the database name, row 1 is blank, rows 2 to 4 are the sources and
            ' row 5 stays Nothing. Without the database name, iRows = 4 and the sources sit in
            ' rows 1 to 3.
            iRows = tTableList.Rows.Count + 2

            ReDim mArrSource(iRows, 2)

            mArrSource(0, 0) = GetLngStringValue(objXMLDoc, "SOURCECOMMON")
            mArrSource(0, 2) = goUserSelection.DbName

            mArrSource(1, 0) = ""

            For row = 2 To tTableList.Rows.Count + 1
                ' Column index 1 of each returned row is taken as the source text.
                mArrSource(row, 0) = tTableList.Rows(row - 2).Item(1).ToString
            Next
        Else
            iRows = tTableList.Rows.Count + 1
            ReDim mArrSource(iRows, 2)
            mArrSource(0, 0) = GetLngStringValue(objXMLDoc, "SOURCECOMMON")

            For row = 1 To tTableList.Rows.Count
                mArrSource(row, 0) = tTableList.Rows(row - 1).Item(1).ToString
            Next
        End If

    End Sub

    ''' <summary>
    ''' Ranges are regenerated only when the indicator has none or their count differs from
    ''' nudBreaks. Otherwise moRangeTable is left as it is, even if the break method or decimals
    ''' changed.
    ''' </summary>
    Private Sub UpdateRangeTable(ByVal sIndicatorF As String)

        Dim moTempTable As New System.Data.DataTable

        Dim dRow As System.Data.DataRow
        Dim dRows() As System.Data.DataRow
        Dim dMinimum As String
        Dim dMaximum As String
        Dim iBreakMethod As Integer

        iBreakMethod = CType(Me.cmbBreaks.SelectedValue, Integer)

        dRows = moRangeTable.Select("IndicatorName='" & RemoveQuotes(sIndicatorF) & "'")

        ' Example: 5 stored rows and nudBreaks = 4 removes all 5 and generates 4 new ones.
        If dRows.Length <= 0 OrElse dRows.Length <> Convert.ToInt32(nudBreaks.Value) Then
            If dRows.Length > 0 Then
                For Each dRow In dRows
                    moRangeTable.Rows.Remove(dRow)
                Next
            End If

            moTable.GetMinMaxValueOfIndicator(sIndicatorF, dMinimum, dMaximum)

            ' Method 0 uses GenerateEqualCount and passes the Boolean result of mbProcessedRange =
            ' False. Methods 1, 2 and 3 all use equal-size breaks. Any other value leaves
            ' moTempTable as the empty table created above.
            Select Case iBreakMethod
                Case 1
                    moTempTable = moTable.GenerateEqualSize(dMaximum, dMinimum, CType(nudBreaks.Value, Integer), CType(nudDecimal.Value, Integer), sIndicatorF)

                Case 0

                    'tables uses "GenerateEqualCount"
                    moTempTable = moTable.GenerateEqualCount(dMaximum, dMinimum, CType(nudBreaks.Value, Integer), CInt(nudDecimal.Value), sIndicatorF, mbProcessedRange = False)

                Case 2
                    'To be used later
                    moTempTable = moTable.GenerateEqualSize(dMaximum, dMinimum, CType(nudBreaks.Value, Integer), CType(nudDecimal.Value, Integer), sIndicatorF)

                Case 3
                    'To be used later
                    moTempTable = moTable.GenerateEqualSize(dMaximum, dMinimum, CType(nudBreaks.Value, Integer), CType(nudDecimal.Value, Integer), sIndicatorF)


            End Select
            Dim iRows As Integer
            Try
                ' When the last color slot is Nothing or the first is empty, generated colors are
                ' copied into arrRangeColor; otherwise the stored colors overwrite the generated
                ' ones. Any exception, such as the array having more entries than generated rows,
                ' is swallowed and leaves the copy partly done.
                If arrRangeColor(arrRangeColor.Length - 1) = Nothing OrElse arrRangeColor(0).Length = 0 Then
                    'This is called when color was not read from the code
                    For iRows = 0 To arrRangeColor.Length - 1
                        arrRangeColor(iRows) = moTempTable.Rows(iRows).Item("Color").ToString
                    Next
                Else
                    'Else if color has already been read from the code
                    For iRows = 0 To arrRangeColor.Length - 1
                        moTempTable.Rows(iRows).Item("Color") = CType(arrRangeColor(iRows), String)
                    Next
                End If
            Catch ex As Exception

            End Try
            ' These columns are appended after generation, so the generator's own columns keep
            ' their positions.
            With moTempTable
                .Columns.Add("IndicatorName")
                .Columns.Add("Minimum")
                .Columns.Add("Maximum")
                .Columns.Add("Decimal")
                .Columns.Add("ID")
                .Columns.Add("HighGood")
                .Columns.Add("BreakMethod")
            End With

            For Each dRow In moTempTable.Rows
                dRow.Item("IndicatorName") = sIndicatorF
                ' Every row gets the indicator's overall minimum and maximum, not its own range
                ' bounds.
                dRow.Item("Minimum") = dMinimum
                dRow.Item("Maximum") = dMaximum
                dRow.Item("Decimal") = nudDecimal.Value

                ' The ID joins the values at column positions 1, 2 and 5.
                dRow.Item("ID") = dRow.Item(1).ToString & "_" & dRow.Item(2).ToString & "_" & dRow.Item(5).ToString
                dRow.Item("HighGood") = 0
                dRow.Item("BreakMethod") = iBreakMethod
            Next

            ' Imported rows go to the end of moRangeTable, after the removal above.
            For Each dRow In moTempTable.Rows
                moRangeTable.ImportRow(dRow)
            Next

        End If

        moTempTable = Nothing
        dRows = Nothing

    End Sub

#End Region

#Region " Control Events "

    ''' <summary>
    ''' The dialog result is not checked, so Cancel writes the unchanged SelectedPath back to the
    ''' text box.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        'Select saving folder
        Dim brFolderBrowser As New System.Windows.Forms.FolderBrowserDialog
        brFolderBrowser.ShowNewFolderButton = True
        brFolderBrowser.SelectedPath = gsFldrGall
        brFolderBrowser.ShowDialog()
        txtGalleryLocation.Text = brFolderBrowser.SelectedPath
        brFolderBrowser = Nothing
    End Sub

    Private Sub InitiateStep7()

        ' The folder is created first because GetFiles in LoadGalleryFiles needs an existing
        ' directory.
        If Directory.Exists(gsFldrGall) = False Then
            Directory.CreateDirectory(gsFldrGall)
        End If

        txtGalleryLocation.Text = gsFldrGall

        LoadGalleryFiles()

        txtFileName.Focus()

        mbProcessedStep7 = True

    End Sub

    ''' <summary>
    ''' lstFiles is not cleared, so repeated calls add duplicates. Files that share a base name but
    ''' have different extensions each appear.
    ''' </summary>
    Private Sub LoadGalleryFiles()

        Dim sDirPath As String
        Dim sFileName As String
        Dim oDirectory As DirectoryInfo
        Dim aryFiles As FileInfo()
        Dim objFile As FileInfo

        sDirPath = gsFldrGall
        sFileName = ""

        oDirectory = New DirectoryInfo(sDirPath)
        aryFiles = oDirectory.GetFiles("*.*")

        For Each objFile In aryFiles
            sFileName = Path.GetFileNameWithoutExtension(objFile.Name)
            lstFiles.Items.Add(sFileName)
        Next

    End Sub

    Private Sub txtFileName_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFileName.KeyUp
        If miPgNumber = 7 Then
            ' KeyData equals Keys.Enter only when no modifier is held, so Shift+Enter does
            ' nothing.
            If e.KeyData = Keys.Enter Then DI5_NavigationBar1_DINav_Finish_Clicked()
        End If
    End Sub

    Private Sub InitializeStatusBar()

        Dim panStatus As New System.Windows.Forms.StatusBarPanel
        Dim panStatus1 As New System.Windows.Forms.StatusBarPanel

        panStatus.AutoSize = StatusBarPanelAutoSize.Spring

        panStatus1.Alignment = HorizontalAlignment.Center
        ' The second panel's width is fixed at 60% of the form width when this runs, and the first
        ' panel springs to fill the rest.
        panStatus1.Width = CInt(Me.Width * 0.6)

        With moStatusBar
            .Panels.Clear()
            .Panels.Add(panStatus)
            .Panels.Add(panStatus1)
            .ShowPanels = True
            .setProgressBar = 0
            .setProgressBar2 = 1

        End With

        Me.Controls.Add(moStatusBar)

    End Sub

    Private Sub btnSaveReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveReport.Click
        Dim oFileName As New frmGetFileName
        ' The dialog is prefilled with the last report name when there is one.
        If IsNothing(msReportName) = False Then
            If msReportName.Length > 0 Then oFileName.sFileName = msReportName
        End If
        oFileName.ShowDialog()

        ' An empty name after the dialog means nothing is saved.
        If oFileName.sFileName.Length > 0 Then
            ' The path is built by concatenation, so gsFldrReports must end with a separator.
            If File.Exists(gsFldrReports & oFileName.sFileName & ".xml") Then
                ShowMsg(MessageStrings.Entry_already_exists, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Else
                SaveReport(oFileName.sFileName)
            End If
        End If
        oFileName.Dispose()
        oFileName = Nothing
    End Sub

#End Region

End Class
