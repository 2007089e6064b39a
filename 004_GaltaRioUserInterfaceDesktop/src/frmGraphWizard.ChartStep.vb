' Builds the chart step of the wizard. It copies an Excel template into a Temp folder under
' gsFldrStock and opens it in an Excel window embedded in fraExcel. It then fills the workbook
' with data, renames its sheets from the language file and adds a chart over the filled range. The
' radio-button handler stores the chosen chart type in giChartType, which InitiateStep3 reads when
' it creates the chart. DisposeExcel closes the workbook and deletes the temporary copy, and both
' routines switch the thread culture to en-US and restore it afterwards.
Partial Public Class frmGraphWizard
    Inherits RTLForm
#Region " Windows Form Designer generated code "

#End Region


#Region "Private Sub Routines "

#Region "EXCEL"

    Private Sub InitiateStep3()
        Me.Cursor = Cursors.WaitCursor
        ' Invoke the Excel page
        Dim lngDataStartRow As Integer
        Dim strWorkSheetName As String
        Dim strChartRange As String
        Dim strTempPath As String = gsFldrStock


        strWorkSheetName = ""
        strChartRange = ""
        ' Initialize the statusbar
        SetLocalProgressbar(moStatusBar.progressBar, 1, 100)

        Dim currentThread As Threading.Thread = Threading.Thread.CurrentThread
        ' The entry culture is captured before switching so the Finally block can restore it. Its
        ' decimal separator is also handed to FillExcel, because the thread runs under en-US while
        ' Excel is driven.
        Dim entryCulture As System.Globalization.CultureInfo = currentThread.CurrentCulture
        Try

            currentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            If Not System.IO.Directory.Exists(strTempPath & "Temp") Then
                System.IO.Directory.CreateDirectory(strTempPath & "Temp")
            End If
            ' Overwrite is True, so a Graph.xls left from an earlier run is replaced rather than
            ' raising an error.
            System.IO.File.Copy(gsAppPath & "\Bin\Templates\GraphTmp.xls", strTempPath & "Temp\Graph.xls", True)
            moStatusBar.progressBar.Value = 2
            ' An existing clsExcel instance is reused, so repeated runs of this step do not create
            ' a second wrapper.
            If IsNothing(moExcel) Then
                moExcel = New clsExcel(True)
            End If
            ' Load up the excel file ( Here with an empty excel file )
            moExcel.LoadExcel()
            mxlApp = moExcel.ExcelApp

            moStatusBar.progressBar.Value = 20

            moStatusBar.progressBar.Value = 30
            fraExcel.Visible = True
            ' Passing the frame's window handle to SetParent hosts the Excel window inside the
            ' form.
            moExcel.SetParent(fraExcel.Handle.ToInt32)
            ' Increase the StatusBar by 10%
            moStatusBar.progressBar.Value = 40
            moExcel.SetAppSize(fraExcel, False, True)

            moStatusBar.progressBar.Value = 50


            ' Open the Excel WorkBook

            ' Open a new book based on template
            mxlBook = mxlApp.Workbooks.Open(strTempPath & "Temp\Graph.xls")
            moStatusBar.progressBar.Value = 60


            ' Fill up the excel page with the source data
            FillExcel(lngDataStartRow, entryCulture.NumberFormat.NumberDecimalSeparator)

            Dim oLang As Xml.XmlDocument
            Dim sTableName As String
            oLang = GetLanguageFile()

            sTableName = GetLngStringValue(oLang, "TABLE")
            ' Excel rejects sheet names longer than 31 characters, so each localized name is
            ' truncated first.
            If sTableName.Length > 31 Then sTableName = sTableName.Substring(0, 31)
            mxlBook.Sheets(1).name = sTableName

            sTableName = GetLngStringValue(oLang, "DATA")
            If sTableName.Length > 31 Then sTableName = sTableName.Substring(0, 31)
            mxlBook.Sheets(2).name = sTableName

            sTableName = GetLngStringValue(oLang, "SOURCECOMMON")
            If sTableName.Length > 31 Then sTableName = sTableName.Substring(0, 31)
            mxlBook.Sheets(3).name = sTableName

            moStatusBar.progressBar.Value = 100
            moStatusBar.progressBar.Visible = False
            moStatusBar.progressBar1.Visible = False
            mxlApp.Visible = True

            mxlSheet = mxlBook.Sheets(1)

            Try
                With mxlApp
                    .DisplayFormulaBar = False
                    .DisplayStatusBar = False
                    .CommandBars.ActiveMenuBar.Enabled = True
                    ' Add a Chart object and embedded it on moExcel

                    strChartRange = mxlSheet.Cells(4, 1).Address
                    ' The range ends at the last used column, on row UsedRange.Rows.Count - 4 -
                    ' lngDataStartRow. For example, 20 used rows and a start row of 0 give a range
                    ' from A4 to row 16.
                    strWorkSheetName = mxlSheet.Cells(mxlSheet.UsedRange.Rows.Count - 4 - lngDataStartRow, mxlSheet.UsedRange.Columns.Count).Address
                    mxlSheet.Select()
                    Dim rng As Object = mxlSheet.Range(strChartRange, strWorkSheetName)
                    rng.Select()
                    Me.Cursor = Cursors.Default
                    ' Charts.Add inserts a new chart sheet before the active sheet. Because
                    ' Sheets(1) was selected, the chart becomes the first sheet and the workbook
                    ' grows to four sheets.
                    Dim chrt As Excel.Chart = CType(mxlApp.Charts.Add, Excel.Chart)
                    With chrt
                        ' A failure while setting the title is ignored, so the chart is still
                        ' built without a caption.
                        Try
                            .HasTitle = True
                            .ChartTitle.Caption = txtTitle.Text & IIf(txtSubTitle.Text <> "", (ControlChars.NewLine & txtSubTitle.Text), "")
                        Catch excp As Exception
                        End Try
                        ' The stored number is cast straight to XlChartType, so each eChartType
                        ' value is read as an Excel chart-type value.
                        .ChartType = CType(giChartType, Excel.XlChartType)
                        .SetSourceData(Source:=rng)


                        ' Four sheets means the chart sheet was added at position 1, so that sheet
                        ' gets the localized GRAPH name.
                        If mxlBook.Sheets.Count = 4 Then
                            sTableName = GetLngStringValue(GetLanguageFile(), "GRAPH")
                            If sTableName.Length > 31 Then sTableName = sTableName.Substring(0, 31)
                            mxlBook.Sheets(1).name = sTableName
                        End If

                        ' set cell reference for the first cell that contain data
                        mxlSheet.Select()
                        mxlSheet.Cells(5, 1).Select()
                        mxlApp.Sheets(1).Select()

                        mxlApp.ActiveWorkbook.Save()
                        mxlApp.Visible = True
                    End With
                End With
            Catch exp As Exception
                ' On any Excel error the wrapper reference is dropped and the form closes. The
                ' outer Finally still restores the culture.
                moExcel = Nothing
                Me.Close()
            End Try
        Finally
            currentThread.CurrentCulture = entryCulture
        End Try
        mbProcessedStep3 = True
    End Sub


    Private Sub rbColumn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbBar.CheckedChanged, rbPie.CheckedChanged, rbLine.CheckedChanged, rbColumn.CheckedChanged

        ' The sender's control name is lowercased and compared with lowercase literals. A button
        ' whose name matches no case leaves giChartType unchanged.
        Select Case DirectCast(sender, RadioButton).Name.ToLower

            Case "rbcolumn"
                giChartType = eChartType.Graph_Column

            Case "rbbar"
                giChartType = eChartType.Graph_Bar

            Case "rbline"
                giChartType = eChartType.Graph_Line

            Case "rbpie"
                giChartType = eChartType.Graph_Pie

        End Select
    End Sub

    Private Sub DisposeExcel()
        Dim prevThread As Globalization.CultureInfo
        Dim currentThread As Threading.Thread = Threading.Thread.CurrentThread

        prevThread = currentThread.CurrentCulture

        Try
            currentThread.CurrentCulture = New Globalization.CultureInfo("en-US")


            mxlSheet = Nothing

            ' Close(False) discards any unsaved changes, because InitiateStep3 already saved the
            ' workbook.
            If Not IsNothing(mxlBook) Then mxlBook.Close(False)
            mxlBook = Nothing
            mxlApp = Nothing
            ' The temporary copy is deleted only after the workbook is closed and its references
            ' are released.
            System.IO.File.Delete(gsFldrStock + "Temp\Graph.xls")

            ' Any exception during cleanup is caught and ignored, and the Finally block still
            ' restores the caller's culture.
            moExcel.Close()
        Catch exp As Exception
        Finally
            currentThread.CurrentCulture = prevThread
        End Try
    End Sub
#End Region


    Private Sub GetData()
        ' The page number is reset to 1 before the data view is fetched again.
        goUserSelection.PageNumber = 1
        goDataView = Me.tables.GetData()
    End Sub
#End Region


#Region "General functions "

    ''' <summary>
    ''' The match ignores case. A label outside the seven listed ones falls through the Select and
    ''' returns Nothing.
    ''' </summary>
    Private Function GetFieldName(ByVal sDisplayName As String) As String
        Select Case sDisplayName.ToLower
            Case "Time".ToLower
                Return "TimePeriod"
            Case "Indicator".ToLower
                Return "Indicator_Name"
            Case "Unit".ToLower
                Return "Unit_Name"
            Case "Subgroup".ToLower
                Return "Subgroup_Val"
            Case "Area Name".ToLower
                Return "Area_Name"
            Case "Area ID".ToLower
                Return "Area_ID"
            Case "Source".ToLower
                Return "IC_Name"
        End Select
    End Function


#End Region

End Class
