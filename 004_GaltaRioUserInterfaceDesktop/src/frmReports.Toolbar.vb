' Handles the report form's toolbar. Each button position either works on the report XML files
' listed in lstReports and kept in the [Global].gsFldrReports folder, or, when the second tab of
' RtlTCReports is selected, hands the work to the form's ImportXML, ExportXML, DeleteXML or XLS
' generation methods. Positions 1 to 4 act as import, export, delete and an Excel listing of the
' indicators a report selects. Second-tab branches that end in Exit Sub refresh buttons through
' EnableDisableToolBarButtons. Every other path ends in a shared block that sets the buttons from
' the lstReports item count and reloads the toolbar.
Imports System.IO
Imports System.Globalization
Imports System.Threading
Imports DI5_MessageBox.frmMessage

#Region " GaltaRio Namespaces "
Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL.UIFramework.ButtonPanel
Imports GaltaRio.Lib.DI_LibBAL.UIFramework.clsWorkspace
Imports GaltaRio.Lib.DI_LibAppModules
Imports GaltaRio.Lib.DI_LibDASQLEditor
Imports GaltaRio.Lib.DI_LibDapCluster
Imports GaltaRio.GaltaRio.GaltaRio.Main_UI
#End Region

Partial Public Class frmReports
    Inherits GaltaRio.UserInterface.Desktop.RTLForm

#Region " Private Sub - TOOLBAR_EVENTS "

    ''' <summary>
    ''' iButtonLocation is the position of the clicked button. Values other than 1 to 4 go straight
    ''' to the shared button-state block at the end.
    ''' </summary>
    Private Sub TLBRReports_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles TLBRReports.DI_ToolBar_Button_Clicked

        ' Holds the report type code read for the lstAvl selection. Only button 4 uses it.
        Dim sTitle As String = ""
        Select Case iButtonLocation
            Case 1
                ' The early Exit Sub skips the shared enable block below and uses
                ' EnableDisableToolBarButtons instead.
                If RtlTCReports.SelectedIndex = 1 Then
                    ImportXML()
                    EnableDisableToolBarButtons()
                    Exit Sub
                Else
                    With New System.Windows.Forms.OpenFileDialog
                        .Filter = "XML Files (*.xml)|*.xml"
                        ' The dialog result is not checked. A cancelled dialog leaves FileName
                        ' empty, which the length test treats as no selection.
                        .ShowDialog()
                        If .FileName.Length > 0 Then
                            ' Imported files keep their name and are appended directly to
                            ' gsFldrReports, so that folder path must end with a separator.
                            If File.Exists([Global].gsFldrReports & Path.GetFileName(.FileName)) Then
                                If [Global].ShowMsg([Global].MessageStrings.Overwrite, Msg_IconType.Question, Msg_ButtonType.YesNo, True, Nothing) = Msg_Buttons.Button1 Then
                                    ' The case-insensitive full-path comparison skips the copy
                                    ' when the chosen file already is the one in the reports
                                    ' folder, since File.Copy cannot copy a file onto itself.
                                    If String.Compare(Path.GetFullPath(.FileName), Path.GetFullPath([Global].gsFldrReports & Path.GetFileName(.FileName)), True) <> 0 Then
                                        File.Copy(.FileName, [Global].gsFldrReports & Path.GetFileName(.FileName), True)
                                    End If
                                End If
                            Else
                                File.Copy(.FileName, [Global].gsFldrReports & Path.GetFileName(.FileName), False)
                            End If

                            ' Reloaded for any chosen file, whether or not a copy happened, so
                            ' lstReports reflects the folder contents.
                            FillReportsList()
                        End If
                    End With
                End If
            Case 2
                If RtlTCReports.SelectedIndex = 1 Then
                    ExportXML()
                    Exit Sub
                End If

                ' List items hold report names without extension. ".xml" is appended to rebuild
                ' both the source path and the destination path.
                If lstReports.SelectedItems.Count = 0 Then Exit Sub

                With New System.Windows.Forms.FolderBrowserDialog
                    .ShowDialog()
                    If .SelectedPath.Length > 0 Then
                        ' Same rule as import: ask before overwriting, then skip the copy when
                        ' source and destination resolve to the same file.
                        If File.Exists(.SelectedPath & "\" & lstReports.SelectedItem & ".xml") Then
                            If [Global].ShowMsg([Global].MessageStrings.Overwrite, Msg_IconType.Question, Msg_ButtonType.YesNo, True, Nothing) = Msg_Buttons.Button1 Then
                                If String.Compare(Path.GetFullPath([Global].gsFldrReports & lstReports.SelectedItem & ".xml"), Path.GetFullPath(.SelectedPath & "\" & lstReports.SelectedItem & ".xml"), True) <> 0 Then
                                    File.Copy([Global].gsFldrReports & lstReports.SelectedItem & ".xml", .SelectedPath & "\" & lstReports.SelectedItem & ".xml", True)
                                End If
                            End If
                        Else
                            File.Copy([Global].gsFldrReports & lstReports.SelectedItem & ".xml", .SelectedPath & "\" & lstReports.SelectedItem & ".xml", False)
                        End If
                    End If
                End With
            Case 3
                If RtlTCReports.SelectedIndex = 0 Then
                    If lstReports.SelectedItems.Count = 0 Then Exit Sub

                    If [Global].ShowMsg([Global].MessageStrings.Confirm_to_delete, Msg_IconType.Question, Msg_ButtonType.YesNo, True, Nothing) = Msg_Buttons.Button1 Then
                        ' After confirmation, a file that is already gone is ignored and the list
                        ' is still refreshed, so a stale entry disappears.
                        If File.Exists([Global].gsFldrReports & lstReports.SelectedItem & ".xml") Then File.Delete([Global].gsFldrReports & lstReports.SelectedItem & ".xml")
                        FillReportsList()
                    End If
                ElseIf RtlTCReports.SelectedIndex = 1 Then
                    If lstAvl.SelectedItems.Count = 0 Then
                        Exit Sub
                    Else
                        DeleteXML()
                        EnableDisableToolBarButtons()
                        Exit Sub
                    End If
                End If
            Case 4
                If RtlTCReports.SelectedIndex = 1 Then

                    If lstAvl.SelectedItems.Count <> 0 Then

                        ' GetReportType returns Nothing when there is no type to act on. "CAP" and
                        ' "MDG" pick the matching generator, and any other code shows an
                        ' invalid-format message. After a generator runs, control falls through to
                        ' the shared enable block.
                        sTitle = GetReportType()

                        If sTitle Is Nothing Then
                            Exit Sub

                        Else
                            Select Case sTitle
                                Case "CAP" : GenerateXLSForCAP()
                                Case "MDG" : GenerateXLSForMDG()
                                Case Else : [Global].ShowMsg([Global].MessageStrings.Invalid_file_format, Msg_IconType.Error, Msg_ButtonType.OK, True, Nothing) : Exit Sub
                            End Select
                        End If
                    End If

                Else

                    If lstReports.SelectedItems.Count = 0 Then Exit Sub

                    ' Reads the report through the INI reader. A missing "ius_gids" value shows
                    ' the invalid-format message, and an empty one does nothing.
                    Dim objIni As New DI5_INIFile.DI5_IniFileReader(gsFldrReports & lstReports.SelectedItem & ".xml")
                    Dim lst As String

                    lst = objIni.GetIniValue("selections", "ius_gids")

                    If Not IsNothing(lst) Then
                        If lst.Length > 0 Then
                            Dim arrIUs() As String = Split(lst, "{[#]}")
                            Dim arrIndicators(,) As String
                            Dim i As Integer
                            Dim sIndIDs As String = ""

                            For i = 0 To arrIUs.Length - 1
                                If sIndIDs.Length > 0 Then
                                    sIndIDs = sIndIDs & ","
                                End If

                                ' The id is the text before the first underscore, minus its first
                                ' character, quoted and comma-joined. For example,
                                ' "A10_5{[#]}A11_7" gives "'10','11'".
                                sIndIDs = sIndIDs & "'" & arrIUs(i).Split("_"c)(0).Substring(1) & "'"
                            Next i

                            Dim objXML As Xml.XmlDocument = GetLanguageFile()
                            ' Both the quoted id list and the raw selection string are passed to
                            ' Report_GetIndicators. Result rows are told apart by their Field_Name
                            ' column.
                            Dim dtbIndicator As DataTable = (ExecuteMethod("Report_GetIndicators", New Object() {sIndIDs, lst}).Table)

                            ' Row 0 is the header, so the array has one more row than there are
                            ' Indicator rows. Column 0 holds a running number and column 1 the
                            ' name. After the loop, i equals the array's row count; for example, 3
                            ' indicators give i = 4.
                            ReDim arrIndicators(dtbIndicator.Select("Field_Name='Indicator'").Length, 1)
                            i = 1
                            arrIndicators(0, 1) = GetLngStringValue(objXML, "INDICATOR")
                            For Each row As DataRow In dtbIndicator.Select("Field_Name='Indicator'")
                                arrIndicators(i, 0) = i
                                arrIndicators(i, 1) = row.Item("Name")
                                i += 1
                            Next row

                            Dim objThrExl As Threading.Thread = Thread.CurrentThread
                            Dim objCIBack As CultureInfo = objThrExl.CurrentCulture

                            Try
                                ' Excel automation runs under en-US. The Finally block restores
                                ' the previous culture even if an Excel call throws.
                                objThrExl.CurrentCulture = New CultureInfo("en-US")

                                'Sub open the excel 
                                Dim objXL As Object = CreateObject("Excel.Application")
                                objXL.Workbooks.Add()
                                Dim wbXLBook As Object = objXL.Workbooks(1)
                                Dim wsXLSheet As Object = wbXLBook.Worksheets(1)

                                With wsXLSheet
                                    ' The block starts at row 2 and spans i rows to match the
                                    ' array. With i = 4 it fills A2:B5, and row 2, the header, is
                                    ' made bold.
                                    .Range(.Cells(2, 1), .Cells(i + 1, 2)).Value = arrIndicators
                                    .Range(.Cells(2, 1), .Cells(2, 2)).Font.Bold = True
                                    .Range(.Cells(2, 1), .Cells(i + 1, 2)).Columns.AutoFit()
                                End With

                                ' The second array has a header row plus one row per IUS entry, in
                                ' four columns: the running number, then indicator, unit and
                                ' subgroup.
                                ReDim arrIndicators(dtbIndicator.Select("Field_Name='IUS'").Length, 3)
                                arrIndicators(0, 1) = GetLngStringValue(objXML, "INDICATOR")
                                arrIndicators(0, 2) = GetLngStringValue(objXML, "UNIT")
                                arrIndicators(0, 3) = GetLngStringValue(objXML, "SUBGROUP")
                                i = 1
                                For Each row As DataRow In dtbIndicator.Select("Field_Name='IUS'")
                                    arrIndicators(i, 0) = i
                                    ' Each IUS name must hold three parts separated by "_{#}_".
                                    arrIndicators(i, 1) = Split(row.Item("Name"), "_{#}_")(0)
                                    arrIndicators(i, 2) = Split(row.Item("Name"), "_{#}_")(1)
                                    arrIndicators(i, 3) = Split(row.Item("Name"), "_{#}_")(2)
                                    i += 1
                                Next row

                                With wsXLSheet
                                    ' UsedRange begins at row 2, so count is the number of rows
                                    ' the first block used and its last row is count + 1. Starting
                                    ' at count + 3 leaves one blank row. For example, with 3
                                    ' indicators (count = 4) and 5 IUS entries (i = 6), rows 7 to
                                    ' 12 are filled and row 6 stays empty.
                                    Dim count As Integer = .UsedRange.Rows.Count
                                    .Range(.Cells(count + 3, 1), .Cells(count + i + 2, 4)).Value = arrIndicators
                                    .Range(.Cells(count + 3, 1), .Cells(count + 3, 4)).Font.Bold = True
                                    .Range(.Cells(2, 1), .Cells(count + i + 2, 4)).Columns.AutoFit()
                                End With

                                ' Excel is shown and left open for the user. The workbook is not
                                ' saved here.
                                objXL.Visible = True
                            Finally
                                objThrExl.CurrentCulture = objCIBack
                            End Try
                        End If
                    Else
                        [Global].ShowMsg([Global].MessageStrings.Invalid_file_format, Msg_IconType.Error, Msg_ButtonType.OK, True, Nothing)
                    End If
                    objIni = Nothing
                End If
        End Select
        ' After every action that reaches this point, the information, export and delete buttons
        ' follow whether the reports list still has items.
        With TLBRReports
            ' Import stays available whatever the list holds. diMet_LoadToolBarButtons at the end
            ' applies all the new states.
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.diImportButton, True)
            If lstReports.Items.Count > 0 Then
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.diInformationButton, True)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.diExportButton, True)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.diDeleteButton, True)
            Else
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.diInformationButton, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.diExportButton, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.diDeleteButton, False)
            End If
            .diMet_LoadToolBarButtons()
        End With

    End Sub

#End Region

End Class
