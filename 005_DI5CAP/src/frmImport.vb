' Copies saved XML selection files into a temp folder under the startup path, shows them in a
' single-select list, and on OK loads the chosen file into a DataSet and applies its tables to
' whichever MDI child of goFrmMain is active. Load fills the temp folder and points the global
' gsFldrReports at it; Import builds its path from that folder and uses it until FormClosing
' deletes the whole folder. mbShowAllFiles must be set before the form is shown, because only Load
' reads it. Import reaches each target form through a fixed MdiChildren index cast to the type its
' case expects.
Imports System.IO

Public Class frmImport
    Private moToolTip As ToolTip
    Private mbCancelled As Boolean = True
    ''' <summary>
    ''' Chosen by the caller before showing the form: True gathers XML from every subfolder of the
    ''' startup path, False only from the folder named after this assembly.
    ''' </summary>
    Public mbShowAllFiles As Boolean = False
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Mirrored = gbRTL

    End Sub

#Region " Form Events "
    Private Sub frmImport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Both the OK and Cancel paths end in Close, so the temp copies are always removed here,
        ' after Import has already read the selected file.
        disposeTempDirectory()
    End Sub
    Private Sub frmImport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The trailing backslash lets later code join this folder straight to a file name, both
        ' here and through gsFldrReports in Import.
        Dim dirName As String = Application.StartupPath & "\temp\"
        If Not Directory.Exists(dirName) Then
            Directory.CreateDirectory(dirName)
        End If
        Dim diSource As DirectoryInfo


        diSource = New DirectoryInfo(Application.StartupPath)
        Dim fi As FileInfo
        If Me.mbShowAllFiles = True Then
            Dim di As DirectoryInfo
            For Each di In diSource.GetDirectories()
                ' The temp folder is skipped so its own copies are not copied back onto
                ' themselves.
                If di.Name <> "temp" Then
                    For Each fi In di.GetFiles("*.xml")
                        Try
                            ' Without the overwrite flag, CopyTo throws if that name is already in
                            ' temp. The empty Catch then keeps the copy made first, so same-named
                            ' files in other subfolders are dropped.
                            fi.CopyTo(dirName & fi.Name)
                        Catch
                        End Try
                    Next
                End If
            Next
        Else
            ' The folder frmCAPReport saves selections in (named after this assembly). GetFiles is
            ' outside the Try, so it must exist when the form loads.
            diSource = New DirectoryInfo(Application.StartupPath & "\" & System.Reflection.Assembly.GetExecutingAssembly.GetName.Name)
            For Each fi In diSource.GetFiles("*.xml")
                Try
                    ' Overwrite is on here, so a copy left in temp from an earlier load is
                    ' replaced with the current file.
                    fi.CopyTo(dirName & fi.Name, True)
                Catch

                End Try
            Next
        End If
        ' Global shared with Import, DoubleClickAVL and disposeTempDirectory; from here on it
        ' names the temp folder, not the source folder.
        gsFldrReports = dirName
        If Not Directory.Exists(gsFldrReports) Then
            Directory.CreateDirectory(gsFldrReports)
        End If

        'Filling Controls with Data
        Call ApplyLanguageSettings()
        'Illustration of the DI5_SelectionList Functional Module
        Me.DI5_SelectionList1.diprop_Extension = ".xml"
        ' The list shows the .xml files found in the temp folder just filled above.
        Me.DI5_SelectionList1.diprop_Address = gsFldrReports
        ' Single selection keeps diprop_GetSelectedItems to one file name, which Import appends
        ' directly to gsFldrReports to build the path.
        Me.DI5_SelectionList1.diprop_MultiSelect = False

    End Sub
#End Region
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' An empty selection shows a message and leaves the form open, so the user can pick a file
        ' or cancel.
        If Me.DI5_SelectionList1.diprop_GetSelectedItems = "" Then
            ShowMsg(geMessageStrings.ENTRY_CANNOT_BE_BLANK, _
                    DI5_MessageBox.frmMessage.Msg_IconType.Information, _
                    DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If
        ' Import catches and reports its own exceptions, so the form closes whether or not the
        ' import succeeded.
        Import()        'Call the function responsible for importing the xml
        Me.Close()
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Public so other code can give any DI5_SelectionList the same translated captions; here it is
    ''' called from ApplyLanguageSettings during Load.
    ''' </summary>
    Public Sub SetSelectionList(ByVal oUC_DI5SelectionList As DI5_SelectionList.DI5_SelectionList)
        Dim xmlLngDoc As Xml.XmlDocument = GetLanguageFile("")
        With oUC_DI5SelectionList
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.AvailableItems, GetLngStringValue(xmlLngDoc, "Available"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.SelectedItems, GetLngStringValue(xmlLngDoc, "Selected"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.Caption, GetLngStringValue(xmlLngDoc, "Files"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.btnRemoveAll, GetLngStringValue(xmlLngDoc, "Remove all"))

            ' When the language file has no text for this key, the caption falls back to the fixed
            ' "#" text, so the button is never left blank.
            If GetLngStringValue(xmlLngDoc, "REMOVEHIGHLIGHTED").Length = 0 Then
                .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.btnRemove, "#Remove highlighted")
            Else
                .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.btnRemove, GetLngStringValue(xmlLngDoc, "REMOVEHIGHLIGHTED"))
            End If

            .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.btnAddAll, GetLngStringValue(xmlLngDoc, "Select all"))
            If GetLngStringValue(xmlLngDoc, "SELECTHIGHLIGHTED").Length = 0 Then
                .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.btnAdd, "#Select highlighted")
            Else
                .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.btnAdd, GetLngStringValue(xmlLngDoc, "SELECTHIGHLIGHTED"))
            End If

            ' Runs after every caption is set, so the list layout is computed with the final text.
            .SetListsLayout()
        End With
    End Sub
    ''To implement the import functionality
    ''This is a generic function
    ''depending on the type of form calling the import menu option the required dataset is formed
    ''The current dataset is based on the status of the current form
    Private Sub Import()
        ' Any exception in the steps below, including a missing table, column or row, or a failed
        ' cast, goes to the single Catch at the end, which restores the cursor and shows the
        ' message.
        Try
            Cursor = Cursors.WaitCursor

            ''Implementation of fetching the data from import xml 
            ''and filling the current form with the data from the XML
            ''the dataviews is based on the form calling the import functionality
            Dim dsImport As New DataSet
            ' gsFldrReports already ends in a backslash, so for a selected "a.xml" this reads
            ' "<startup>\temp\a.xml".
            dsImport.ReadXml(gsFldrReports + DI5_SelectionList1.diprop_GetSelectedItems)
            'Read the program from the INI file
            Dim oIniFile As New DI5_INIFile.DI5_IniFileReader(gsFldrReports + DI5_SelectionList1.diprop_GetSelectedItems)
            'This uses the function which give the information about the current form.
            Dim sFormName As String
            ' If no MDI child is active, ActiveMdiChild is Nothing and this line throws, which
            ' ends up in the Catch below.
            sFormName = goFrmMain.ActiveMdiChild.Name
            ' The case is picked by the active form's Name; a name not listed here leaves the
            ' DataSet unused and does nothing.
            Select Case sFormName

                ' Like the cases that follow, except frmSource, this applies the file only when
                ' row 0 of TypeInfo has Type "CAP"; any other type exits without changing
                ' anything.
                Case "frmSelectDatabase"
                    'Implementation of import fucntionality of the database form 
                    'for loading the required database from the XML..
                    If Not (dsImport.Tables("TypeInfo").Rows(0).Item("Type") = "CAP") Then
                        Exit Sub
                    End If
                    ' The old selection is cleared before the database details from the file are
                    ' written to the globals.
                    DirectCast(goFrmMain.MdiChildren(0), frmSelectDatabase).DI5_SelectionList.diprop_ClearSelectedItems = True
                    gsLastSelectedFile = dsImport.Tables("DatabaseInfo").Rows(0).Item("Filename").ToString
                    goUserSelection.DbName = dsImport.Tables("DatabaseInfo").Rows(0).Item("Databasename").ToString
                    goUserSelection.SelectedDbName = dsImport.Tables("DatabaseInfo").Rows(0).Item("Selecteddbname").ToString
                    goUserSelection.DBSource = dsImport.Tables("DatabaseInfo").Rows(0).Item("dbsource").ToString
                    goUserSelection.UserName = dsImport.Tables("DatabaseInfo").Rows(0).Item("Username").ToString
                    goUserSelection.Password = dsImport.Tables("DatabaseInfo").Rows(0).Item("Password").ToString
                    ' VB's CType from String to an enum converts the text as a number, so the XML
                    ' must store the ServerType as its numeric value.
                    goUserSelection.ServerType = CType(dsImport.Tables("DatabaseInfo").Rows(0).Item("ServerType").ToString, Galtario.Userinterface.Queries.DBServerType)
                    goUserSelection.DataPrefix = dsImport.Tables("DatabaseInfo").Rows(0).Item("DataPrefix").ToString
                    goUserSelection.DefaultLanguage = dsImport.Tables("DatabaseInfo").Rows(0).Item("DefaultLanguage").ToString
                    geDBLocation = dsImport.Tables("DatabaseInfo").Rows(0).Item("DBlocation").ToString
                    gsOnlineConnectionName = dsImport.Tables("DatabaseInfo").Rows(0).Item("ConnectionName").ToString
                    gsDBFilepath = dsImport.Tables("DatabaseInfo").Rows(0).Item("Selecteddbname").ToString

                    ' Offline files are split at the last backslash. For example, "C:\data\db.mdb"
                    ' gives index 7, so the folder is "C:\data" and the list item is "db.mdb". A
                    ' name with no backslash gives -1, and Substring(0, -1) throws.
                    If geDBLocation = DBLocation.offline Then
                        'Setting the filepath and filename to the file path and file name controls and selecting the required file to list
                        Dim iIdx As Integer = gsLastSelectedFile.LastIndexOf("\")
                        'filling the filepath to the file path combo
                        DirectCast(goFrmMain.MdiChildren(0), frmSelectDatabase).cmbFilePath.Text = gsLastSelectedFile.Substring(0, iIdx)
                        'filling the databasename to the selection list
                        DirectCast(goFrmMain.MdiChildren(0), frmSelectDatabase).DI5_SelectionList.diprop_SetSelectedItems = gsLastSelectedFile.Substring(iIdx + 1)
                    Else
                        ' For online databases, the second tab of frmSelectDatabase is shown in
                        ' place of the file controls.
                        DirectCast(goFrmMain.MdiChildren(0), frmSelectDatabase).tabDE.SelectedIndex = 1
                    End If

                Case "frmIndicator"
                    'Implementation of the import functionality of 
                    'the Indicator form by filling the daaset with teh IUS details from the data
                    If Not (dsImport.Tables("TypeInfo").Rows(0).Item("Type") = "CAP") Then
                        Exit Sub
                    End If
                    Dim rows() As DataRow

                    ' With all four filters empty, this fetches the IUS view that each imported
                    ' GID is looked up in.
                    Dim dvview As DataView = report.capreport.DataHelper.GetIUS("", "", "", "")
                    For Each dr As DataRow In dsImport.Tables("IUS").Rows
                        ' A row that fails, for example one with a missing column or a GID with
                        ' fewer than five parts, is skipped silently and the loop continues.
                        Try
                            Dim sIndicatorGid As String = CType(dr("IndicatorGID"), String)
                            Dim sIUSDecimal As String = CType(dr("Decimal"), String)
                            ' Only GIDs joined with "||" are used. Splitting on a single "|" turns
                            ' "I||U||S" into I, "", U, "", S, so the parts sit at indices 0, 2 and
                            ' 4.
                            If sIndicatorGid.Contains("||") Then
                                If report.capreport.DataHelper.userSelection.ShowIUS = True Then
                                    Dim valueIUS() As String = sIndicatorGid.Split("|"c)
                                    Dim sIndiGid As String = valueIUS(0).Trim
                                    Dim sUnitGid As String = valueIUS(2).Trim
                                    Dim sSubGroup As String = valueIUS(4).Trim
                                    ' Single quotes are doubled so that a GID containing one still
                                    ' forms a valid DataTable.Select filter.
                                    rows = dvview.Table.Select("Indicator_GId='" & sIndiGid.Replace("'", "''") & "' and Unit_gid='" & sUnitGid.Replace("'", "''") & "'" & _
                                                            " and Subgroup_Val_GId='" & sSubGroup.Replace("'", "''") & "'")
                                    ' If no IUS row matches all three GIDs, the entry is left out
                                    ' of the list.
                                    If rows.Length = 0 Then
                                        '' if ius not found
                                    Else
                                        ' Only the first matching row is added, with the whole
                                        ' imported GID string kept as its key.
                                        DirectCast(goFrmMain.MdiChildren(1), frmIndicator).AddToList(True, rows(0)("IUSNID").ToString, rows(0)("Indicator_Name").ToString, CBool(rows(0)("Indicator_Global").ToString), rows(0)("Unit_Name").ToString, CBool(rows(0)("Unit_Global").ToString), _
                                                                                                     rows(0)("Subgroup_Val").ToString, CBool(rows(0)("Subgroup_Val_Global").ToString), True, False, sIndicatorGid, "")
                                    End If
                                Else
                                    ' When the user selection has ShowIUS off, only the indicator
                                    ' part is used. Each matching indicator is added with empty
                                    ' unit and subgroup values, keyed by the indicator GID alone.
                                    Dim valueIUS() As String = sIndicatorGid.Split("|"c)
                                    Dim sIndiGid As String = valueIUS(0).Trim
                                    Dim sUnitGid As String = valueIUS(2).Trim
                                    Dim sSubGroup As String = valueIUS(4).Trim
                                    Dim dvIndicatorView As DataView = report.capreport.DataHelper.GetIndicatorByGid("'" & sIndiGid & "'")
                                    For Each drview As DataRowView In dvIndicatorView
                                        DirectCast(goFrmMain.MdiChildren(1), frmIndicator).AddToList(True, drview("Indicator_Nid").ToString, drview("Indicator_Name").ToString, CBool(drview("Indicator_Global").ToString), "", False, "", False, True, False, sIndiGid, "")
                                    Next
                                End If
                            End If
                        Catch
                        End Try
                    Next
                    ' Updates the form's count display once, after all rows are added.
                    DirectCast(goFrmMain.MdiChildren(1), frmIndicator).ShowCount(False)

                Case "frmArea"
                    'Importing the Area details from XML
                    If Not (dsImport.Tables("TypeInfo").Rows(0).Item("Type") = "CAP") Then
                        Exit Sub
                    End If
                    ' Only row 0 of the Area table is used. Every available item whose Name equals
                    ' that AreaGID is copied into the selected list.
                    For Each avlitem As ListViewItem In DirectCast(goFrmMain.MdiChildren(2), frmArea).lstAvl.Items
                        If avlitem.Name = dsImport.Tables("Area").Rows(0).Item("AreaGID") Then

                            'filling the area details to the form.
                            Dim area_nid As String = avlitem.Tag.ToString
                            Dim area_display As String = avlitem.SubItems(0).Text
                            ' The global flag is rebuilt from the item's colour: it is True when
                            ' its ForeColor equals goGlobalColor.
                            Dim area_global As Boolean = IIf(avlitem.ForeColor.Equals(goGlobalColor), True, False)
                            Dim area_calcrule As String = avlitem.SubItems(1).Text
                            Dim area_level As String = avlitem.SubItems(2).Text
                            Dim area_gid As String = avlitem.Name
                            DirectCast(goFrmMain.MdiChildren(2), frmArea).AddToList(True, _
                                    area_nid, area_display, area_global, area_calcrule, area_level, True, False, area_gid)

                        End If
                    Next

                    DirectCast(goFrmMain.MdiChildren(2), frmArea).ShowCount()

                Case "frmRegion"
                    'Importing the Region details from XML
                    If Not (dsImport.Tables("TypeInfo").Rows(0).Item("Type") = "CAP") Then
                        Exit Sub
                    End If
                    For Each regionitem As ListViewItem In DirectCast(goFrmMain.MdiChildren(3), frmRegion).lstAvl.Items
                        ' This works the same way as the area case, using row 0 of the Region
                        ' table. report.RegionNid is cleared before each matched item is added.
                        If regionitem.Name = dsImport.Tables("Region").Rows(0).Item("RegionGID") Then

                            'filling the region details to the form.
                            report.RegionNid = ""
                            Dim region_nid As String = regionitem.Tag.ToString
                            Dim region_display As String = regionitem.SubItems(0).Text
                            Dim region_global As Boolean = IIf(regionitem.ForeColor.Equals(goGlobalColor), True, False)
                            Dim region_calcrule As String = regionitem.SubItems(1).Text
                            Dim region_level As String = regionitem.SubItems(2).Text
                            Dim region_gid As String = regionitem.Name
                            DirectCast(goFrmMain.MdiChildren(3), frmRegion).AddToList(True, _
                                        region_nid, region_display, region_global, region_calcrule, region_level, True, False, region_gid)
                        End If
                    Next

                    DirectCast(goFrmMain.MdiChildren(3), frmRegion).ShowCount()

                Case "frmTimePeriod"
                    'Importing the Timeperiod range
                    If Not (dsImport.Tables("TypeInfo").Rows(0).Item("Type") = "CAP") Then
                        Exit Sub
                    End If
                    ' Each imported period is added to the list, using column 0 for both its key
                    ' and its display text.
                    For Each drw As DataRow In dsImport.Tables("TimeperiodInfo").Rows

                        DirectCast(goFrmMain.MdiChildren(4), frmTimePeriod).AddToList(True, CType(drw(0), String), CType(drw(0), String), True)

                        ' The time-range table gets columns 1 and 2 joined by a comma, so values
                        ' "A" and "B" are stored as "A,B". An entry already in the table is left
                        ' as it is.
                        If Not (gHTTimeRange.ContainsKey(drw(0))) Then
                            gHTTimeRange.Add(drw(0), drw(1) & "," & drw(2))
                        End If
                    Next
                    DirectCast(goFrmMain.MdiChildren(4), frmTimePeriod).ShowCount()

                Case "frmTimeRange"
                    'Implementation of Import function for timerange form by filling the xml with the datset details
                    If Not (dsImport.Tables("TypeInfo").Rows(0).Item("Type") = "CAP") Then
                        Exit Sub
                    End If
                    For Each drw As DataRow In dsImport.Tables("TimeperiodInfo").Rows

                        ' An existing grid row whose first column matches an imported row takes
                        ' that row's columns 1 and 2. Imported periods with no match in the grid
                        ' are ignored.
                        For Each datarow As DataRow In DirectCast(goFrmMain.MdiChildren(5), frmTimeRange).mdts.Tables(0).Rows
                            If datarow(0) = drw(0) Then
                                datarow(1) = drw(1)
                                datarow(2) = drw(2)
                                ' The entry is removed before Add so that Add never meets a key
                                ' that is already there, and the table ends up holding the
                                ' imported range.
                                gHTTimeRange.Remove(datarow(0))
                                gHTTimeRange.Add(datarow(0), drw(1) & "," & drw(2))
                            End If
                            ' Committing after each row keeps the grid's table free of pending
                            ' changes before it is rebound below.
                            DirectCast(goFrmMain.MdiChildren(5), frmTimeRange).mdts.Tables(0).AcceptChanges()
                        Next
                    Next
                    ' The grid is rebound and customised so that it shows the updated table.
                    DirectCast(goFrmMain.MdiChildren(5), frmTimeRange).UltraGrid1.DataSource = DirectCast(goFrmMain.MdiChildren(5), frmTimeRange).mdts.Tables(0)
                    DirectCast(goFrmMain.MdiChildren(5), frmTimeRange).UltraGrid1.DataBind()
                    DirectCast(goFrmMain.MdiChildren(5), frmTimeRange).Customizegrid(True)

                ' Unlike the other cases, this one has no TypeInfo check.
                Case "frmSource"
                    'Implementation of Import function for source form by filling the xml with the datset details
                    For Each dr As DataRow In dsImport.Tables("IUSTimeperiodSource").Rows

                        For Each navItem As DataGridViewRow In DirectCast(goFrmMain.MdiChildren(6), frmSource).DataGridView1.Rows
                            'check whether item already exists in the list
                            Dim ChkIfAdded As String = CStr(navItem.Cells("IUSGID").Value & "#" & navItem.Cells("AREAGID").Value & "#" & navItem.Cells("TimePeriod").Value & "#" & navItem.Cells("IC_Name").Value)
                            If ChkIfAdded = dr("IndicatorGid").ToString & "#" & dr("UnitGid").ToString & "#" & dr("SubgroupGid").ToString & "#" & dr("Area").ToString & "#" & dr("TimePeriod").ToString & "#" & dr("Source").ToString Then
                                ' The first cell is expected to be a checkbox; if it is not,
                                ' TryCast gives Nothing and the next line throws.
                                Dim myCheck As DataGridViewCheckBoxCell = TryCast(navItem.Cells(0), DataGridViewCheckBoxCell)
                                myCheck.Value = True

                            End If
                        Next
                    Next
                    ' Runs once after all matching rows are checked.
                    DirectCast(goFrmMain.MdiChildren(6), frmSource).ApplyColorToRecommendedSources()
            End Select

            ' Restores the normal cursor after a case that completes.
            Cursor = Cursors.Default
        Catch ex As Exception
            Cursor = Cursors.Default
            ' The exception text is shown with the form title as the caption, and the method
            ' returns normally.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub ApplyLanguageSettings()
        Dim xmlLngDoc As Xml.XmlDocument = GetLanguageFile("")
        Dim Add As Integer = Math.Abs(CType(gbRTL, Integer))

        ' Captions for the selection list come from the same language file as the tooltips and
        ' title below.
        SetSelectionList(DI5_SelectionList1)

        '************************************************************************************
        'Tooltip
        Dim ToolTip As New ToolTip()
        ' Tooltip text comes from the language file, looked up by key.
        ToolTip.SetToolTip(cmdCancel, GetLngStringValue(xmlLngDoc, "CANCEL"))
        ToolTip.SetToolTip(cmdOK, GetLngStringValue(xmlLngDoc, "OK"))
        ToolTip = Nothing

        ' The window title also comes from the language file, under the "IMPORT" key.
        Me.Text = GetLngStringValue(xmlLngDoc, "IMPORT")
        xmlLngDoc = Nothing
    End Sub

    ''' <summary>
    ''' Parses the chosen file on double-click and discards the DataSet. Nothing on the form
    ''' changes, and a file that fails to parse throws here.
    ''' </summary>
    Private Sub DI5_SelectionList1_DoubleClickAVL() Handles DI5_SelectionList1.DoubleClickAVL
        If DI5_SelectionList1.diprop_GetSelectedItems = "" Then
            Return
        Else
            Dim dsImport As New DataSet
            dsImport.ReadXml(gsFldrReports + "\" + DI5_SelectionList1.diprop_GetSelectedItems)
        End If
    End Sub
    ''' <summary>
    ''' Fills the ListView only with files that pass IsValidReport. Each item shows the file name
    ''' without its extension and keeps the full path in Tag.
    ''' </summary>
    Private Sub FillReportsXML(ByVal lstbox As ListView, ByVal sPath As String, ByVal sFileType As String)
        '' fill only CAP reports
        lstbox.Items.Clear()
        Dim itm As ListViewItem
        Dim file As String

        For Each file In Directory.GetFiles(sPath, sFileType)
            If IsValidReport(file) Then
                itm = New ListViewItem
                itm.Text = Path.GetFileNameWithoutExtension(file)
                itm.Tag = file
                lstbox.Items.Add(itm)
            End If
        Next

        itm = Nothing
    End Sub
    ''' <summary>
    ''' A file counts only if its INI value for "type"/"reporttype" is exactly "CAP". Any other
    ''' value, or any error while reading the file, gives False.
    ''' </summary>
    Private Function IsValidReport(ByVal sFilename As String) As Boolean
        Dim sTemp As String
        Try
            Dim tempFile As New DI5_INIFile.DI5_IniFileReader(sFilename)
            sTemp = tempFile.GetIniValue("type", "reporttype")

            Select Case sTemp
                Case "CAP"
                    Return True
                Case Else
                    Return False
            End Select
        Catch
            Return False
        End Try

    End Function
    Private Sub DI5_SelectionList1_DoubleClickSEL() Handles DI5_SelectionList1.DoubleClickSEL
    End Sub

    ''' <summary>
    ''' Deletes the temp folder and everything in it. Any error, such as a file still in use, is
    ''' ignored, so closing the form never fails here.
    ''' </summary>
    Private Sub disposeTempDirectory()
        Try
            Directory.Delete(gsFldrReports, True)
        Catch
        End Try
    End Sub
End Class
