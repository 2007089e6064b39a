' Lets the user pick one saved XML selection file and replays its contents into whichever MDI
' child of the main form is active. On load, XML files are copied into a temp folder under the
' startup path, the shared global gsFldrReports is pointed at that folder, and the selection list
' control is fed from it. OK reads the chosen file into a DataSet and branches on the active
' child's name to restore database, area, indicator, year or source selections. The temp folder is
' deleted on OK, on Cancel and again while closing, so deletion must tolerate a folder that is
' already gone. Each branch casts a fixed MdiChildren index, so the casts only succeed when the
' main form's children sit in that order.
#Region " Imports "
Imports System.Xml
Imports System.IO
Imports DI5_MessageBox.frmMessage
Imports DI5_MDG.AppGeneral
Imports DI5_MDG.AppGeneral.report
Imports Galtario.Userinterface.Queries
#End Region


Partial Public Class frmImport

    Sub New()
        InitializeComponent()
        ' Mirrors the layout when the global right-to-left flag is set, before any captions are
        ' applied in Load.
        Me.Mirrored = gbRTL
    End Sub

#Region " Class Specific Constant & Variables Declaration "
    Private moToolTip As ToolTip
    Private mbCancelled As Boolean = True
    ''' <summary>
    ''' Set by the caller before the form is shown; when True, Load gathers XML from every subfolder
    ''' of the startup path except "temp", otherwise only from the folder named after the executing
    ''' assembly.
    ''' </summary>
    Public mbShowAllFiles As Boolean = False
#End Region

#Region " frmImport_FormClosing "
    ''' <summary> 
    ''' delete temp folder 
    ''' </summary>
    Private Sub frmImport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Runs for every close path, including after cmdOK and btnCancel have already deleted the
        ' folder; the second delete fails and disposeTempDirectory swallows the error.
        disposeTempDirectory()
    End Sub
#End Region
#Region " frmImport_Load "
    ''' <summary> 
    ''' Copy all xml files to the Temp directory for import 
    ''' </summary>
    Private Sub frmImport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The temp path ends with a backslash, so later code can append a bare file name to it.
        Dim sTempdir As String
        'Create temp folder 
        sTempdir = Application.StartupPath & "\temp\"
        If Not Directory.Exists(sTempdir) Then
            Directory.CreateDirectory(sTempdir)
        End If
        ' Copy all .xml files from Report Folder
        Dim rootDir As DirectoryInfo = New DirectoryInfo(Application.StartupPath)
        Dim subDir As DirectoryInfo
        Dim xmlFile As FileInfo
        If mbShowAllFiles Then
            'For copy all .xml files from All modules folder
            For Each subDir In rootDir.GetDirectories
                ' The temp folder is itself a subfolder of the startup path, so it is skipped to
                ' avoid copying files onto themselves; the comparison is case-sensitive.
                If subDir.Name <> "temp" Then
                    For Each xmlFile In subDir.GetFiles("*.xml")
                        Try
                            ' CopyTo without overwrite throws when the name already exists in
                            ' temp, and the empty Catch ignores it, so when two module folders
                            ' hold the same file name the first one enumerated is kept.
                            xmlFile.CopyTo(sTempdir + xmlFile.Name)
                        Catch
                        End Try
                    Next
                End If
            Next

        Else
            'For copy all .xml files from Report module (the folder frmMDGReport saves into)
            rootDir = New DirectoryInfo(Application.StartupPath & "\" & System.Reflection.Assembly.GetExecutingAssembly.GetName.Name)
            ' This branch overwrites existing temp copies, so a file left over from an earlier run
            ' is refreshed from the module folder.
            For Each xmlFile In rootDir.GetFiles("*.xml")
                Try
                    xmlFile.CopyTo(sTempdir + xmlFile.Name, True)
                Catch
                End Try
            Next
        End If
        ' From here on the shared report-folder global names the temp folder, so Import, the
        ' double-click reader and disposeTempDirectory all work inside it.
        gsFldrReports = sTempdir

        If Not Directory.Exists(gsFldrReports) Then
            Directory.CreateDirectory(gsFldrReports)
        End If
        Me.ApplyLanguageSettings()
        ' The list shows only .xml files from the temp folder; with multi-select off,
        ' diprop_GetSelectedItems yields a single file name that Import appends to gsFldrReports.
        DI5_SelectionList1.diprop_Extension = ".xml"
        DI5_SelectionList1.diprop_Address = gsFldrReports
        DI5_SelectionList1.diprop_MultiSelect = False
    End Sub
#End Region

#Region " cmdOK_Click "
    ''' <summary> 
    ''' Called from Ok button click 
    ''' </summary>
    ''' <remarks>
    ''' Load selected xml for import
    ''' </remarks>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' With nothing selected a message is shown and the form stays open, so the temp folder is
        ' kept for another try.
        If DI5_SelectionList1.diprop_GetSelectedItems = "" Then
            ShowMsg(geMessageStrings.ENTRY_CANNOT_BE_BLANK, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If
        ' Import must run before the temp folder is deleted, because it reads the selected file
        ' from that folder.
        Import()
        disposeTempDirectory()
        Me.Close()
    End Sub
#End Region

#Region " btnCancel_Click "
    ''' <summary> 
    ''' fired by the events of the escape key or the cancel button
    ''' </summary>
    ''' <remarks>
    ''' Closes the form
    ''' </remarks>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Close raises FormClosing, which already deletes the folder; the call on the next line
        ' then finds nothing and its error is swallowed.
        Me.Close()
        disposeTempDirectory()
    End Sub
#End Region

#Region " SetSelectionList "
    ''' <summary> 
    ''' setting the captions of the controls
    ''' </summary> 
    ''' <remarks>
    '''  This routine is called in combination of language setting
    ''' </remarks>
    Public Sub SetSelectionList(ByVal oUC_DI5SelectionList As DI5_SelectionList.DI5_SelectionList)
        Dim xmlDoc As XmlDocument
        ' The same language document supplies every caption below.
        xmlDoc = GetLanguageFile("")
        With oUC_DI5SelectionList
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.AvailableItems, GetLngStringValue(xmlDoc, "Available"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.SelectedItems, GetLngStringValue(xmlDoc, "Selected"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.Caption, GetLngStringValue(xmlDoc, "Files"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.btnRemoveAll, GetLngStringValue(xmlDoc, "Remove all"))
            ' When the language file has no text for this key, a literal caption prefixed with '#'
            ' is used instead; the select-highlighted button below follows the same rule.
            If GetLngStringValue(xmlDoc, "REMOVEHIGHLIGHTED").Length = 0 Then
                .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.btnRemove, "#Remove highlighted")
            Else
                .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.btnRemove, GetLngStringValue(xmlDoc, "REMOVEHIGHLIGHTED"))
            End If
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.btnAddAll, GetLngStringValue(xmlDoc, "Select all"))
            If GetLngStringValue(xmlDoc, "SELECTHIGHLIGHTED").Length = 0 Then
                .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.btnAdd, "#Select highlighted")
            Else
                .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.btnAdd, GetLngStringValue(xmlDoc, "SELECTHIGHLIGHTED"))
            End If
            ' Called after every caption has been set.
            .SetListsLayout()
        End With
    End Sub
#End Region

#Region " import "
    ''' <summary> 
    '''  Import method used to import the selected xml file
    ''' </summary>
    Private Sub Import()
        ' Everything runs inside one Try, so any failure (missing table, bad cast, no active
        ' child) resets the cursor and is reported in a message box rather than propagating.
        Try
            Dim mds As DataSet
            Dim s As String
            Dim DIreader As DI5_INIFile.DI5_IniFileReader
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            mds = New DataSet
            ' DTD processing is ignored and no resolver is set, so the file cannot pull in
            ' external content; whitespace-only nodes are dropped. ReadXml infers one table per
            ' repeated element, such as TypeInfo, DatabaseInfo, Area, IUS, TimeperiodInfo and
            ' IUSTimeperiodSource.
            Using oReader As New XmlTextReader(gsFldrReports & DI5_SelectionList1.diprop_GetSelectedItems)
                oReader.WhitespaceHandling = WhitespaceHandling.None
                oReader.DtdProcessing = DtdProcessing.Ignore
                oReader.XmlResolver = Nothing
                mds.ReadXml(oReader)
            End Using
            DIreader = New DI5_INIFile.DI5_IniFileReader(gsFldrReports & DI5_SelectionList1.diprop_GetSelectedItems)

            ' Check whether the xml file is valid to import 
            s = goFrmMain.ActiveMdiChild.Name
            Select Case s
                Case "frmSelectDatabase"
                    ' Only files whose first TypeInfo row has Type "MDG" are applied; any other
                    ' file leaves the form unchanged.
                    If Not mds.Tables("TypeInfo").Rows(0)("Type") = "MDG" Then
                        Exit Sub
                    Else
                        ' Clears the previous database selection before restoring values from the
                        ' file.
                        CType(goFrmMain.MdiChildren(0), frmSelectDatabase).DI5_SelectionList.diprop_ClearSelectedItems = True ' Clear selected database list


                        gsLastSelectedFile = mds.Tables("DatabaseInfo").Rows(0)("Filename").ToString
                        goUserSelection.DbName = mds.Tables("DatabaseInfo").Rows(0)("Databasename").ToString
                        goUserSelection.SelectedDbName = mds.Tables("DatabaseInfo").Rows(0)("Selecteddbname").ToString
                        goUserSelection.DBSource = mds.Tables("DatabaseInfo").Rows(0)("dbsource").ToString
                        goUserSelection.UserName = mds.Tables("DatabaseInfo").Rows(0)("Username").ToString
                        goUserSelection.Password = mds.Tables("DatabaseInfo").Rows(0)("Password").ToString
                        ' ServerType is stored as integer text and converted through CInt to the
                        ' enum; non-numeric text throws and is reported by the outer Catch.
                        goUserSelection.ServerType = CType(CInt(mds.Tables("DatabaseInfo").Rows(0)("ServerType").ToString), DBServerType)
                        goUserSelection.DataPrefix = mds.Tables("DatabaseInfo").Rows(0)("DataPrefix").ToString
                        goUserSelection.DefaultLanguage = mds.Tables("DatabaseInfo").Rows(0)("DefaultLanguage").ToString
                        geDBLocation = CType(CInt(mds.Tables("DatabaseInfo").Rows(0)("DBlocation").ToString), DBLocation)
                        gsOnlineConnectionName = mds.Tables("DatabaseInfo").Rows(0)("ConnectionName").ToString
                        ' The file path global receives the same Selecteddbname value as
                        ' SelectedDbName.
                        gsDBFilepath = mds.Tables("DatabaseInfo").Rows(0)("Selecteddbname").ToString
                        If geDBLocation = DBLocation.offline Then
                            Dim ipos As Integer
                            ' Splits the saved full path at its last backslash, e.g.
                            ' "C:\data\x.mdb" gives ipos 7, folder "C:\data" and list item
                            ' "x.mdb"; a value with no backslash gives -1, Substring throws and
                            ' the outer Catch reports it.
                            ipos = gsLastSelectedFile.LastIndexOf("\")
                            CType(goFrmMain.MdiChildren(0), frmSelectDatabase).cmbFilePath.Text = gsLastSelectedFile.Substring(0, ipos)
                            CType(goFrmMain.MdiChildren(0), frmSelectDatabase).DI5_SelectionList.diprop_SetSelectedItems = gsLastSelectedFile.Substring(ipos + 1)
                        Else
                            ' For a non-offline location the second tab (index 1) is shown instead
                            ' of filling the file path.
                            CType(goFrmMain.MdiChildren(0), frmSelectDatabase).tabDE.SelectedIndex = 1
                        End If
                    End If
                Case "FrmDE_Area"
                    If Not mds.Tables("TypeInfo").Rows(0)("Type") = "MDG" Then
                        Exit Sub
                    Else
                        Dim dv As DataView
                        Dim dr As DataRow
                        Dim drv As DataRowView
                        Dim lArea_Nid As String
                        Dim sArea_Name As String
                        Dim bArea_Global As Boolean
                        Dim sArea_ID As String
                        Dim lArea_Level As String
                        Dim sArea_GID As String

                        ' Each AreaGID is wrapped in single quotes before lookup; every matching
                        ' row is added to the area list, so a GID with no match is silently
                        ' skipped.
                        For Each dr In mds.Tables("Area").Rows
                            dv = report.mdgreport.datahelper.getAreaByGID("'" & dr("AreaGID") & "'")
                            For Each drv In dv
                                lArea_Nid = drv("Area_Nid")
                                sArea_Name = drv("Area_Name")
                                ' IIf turns the stored global flag into a plain Boolean.
                                bArea_Global = IIf(drv("Area_Global"), True, False)
                                sArea_ID = drv("Area_ID")
                                lArea_Level = drv("Area_level")
                                sArea_GID = drv("Area_GID")
                                CType(goFrmMain.MdiChildren(1), FrmDE_Area).AddToList(True, lArea_Nid, sArea_Name, bArea_Global, sArea_ID, lArea_Level, True, False, sArea_GID)
                            Next
                        Next
                        ' The count is refreshed once after all areas have been added.
                        CType(goFrmMain.MdiChildren(1), FrmDE_Area).ShowCount(False)
                    End If
                Case "frmIndicator"
                    If Not mds.Tables("TypeInfo").Rows(0)("Type") = "MDG" Then
                        Exit Sub
                    Else
                        Dim dv As DataView
                        Dim dvIndicator As DataView
                        Dim dr As DataRow
                        Dim drv As DataRowView
                        Dim loDr() As DataRow

                        Dim sIUSGid As String
                        Dim strDec As String
                        Dim sIUSGidParts() As String
                        Dim sIndicatorNid As String
                        Dim sIndicatorGId As String
                        Dim sUnitGid As String
                        Dim ssugroupvalGid As String

                        ' The IUS view is fetched once, and each file row is then matched against
                        ' its table with DataTable.Select.
                        dv = report.mdgreport.datahelper.GetIUS("", "", "", "")
                        ' Each row has its own Try with an empty Catch, so one bad row is skipped
                        ' without stopping the rest.
                        For Each dr In mds.Tables("IUS").Rows
                            Try
                                ' Get indicator id
                                sIUSGid = dr("IndicatorGID")
                                ' Get decimal
                                strDec = dr("Decimal")
                                'Check IUS
                                If sIUSGid.Contains("||") Then
                                    ' Only GIDs containing "||" reach this point; rows without
                                    ' that separator are ignored.
                                    If report.mdgreport.datahelper.userSelection.ShowIUS Then
                                        ' Splitting on a single '|' turns "A || B || C" into "A ",
                                        ' "", " B ", "", " C", so indexes 0, 2 and 4 trimmed give
                                        ' indicator, unit and subgroup GIDs.
                                        sIUSGidParts = sIUSGid.Split("|"c)
                                        sIndicatorGId = sIUSGidParts(0).Trim()
                                        sUnitGid = sIUSGidParts(2).Trim()
                                        ssugroupvalGid = sIUSGidParts(4).Trim()

                                        ' The list key is rebuilt with " || " separators from the
                                        ' trimmed parts.
                                        sIndicatorNid = sIndicatorGId & " || " & sUnitGid & " || " & ssugroupvalGid
                                        ' Matches the exact indicator, unit and subgroup triple;
                                        ' only the first matching row is added.
                                        loDr = dv.Table.Select("Indicator_GId='" & sIndicatorGId & "' and Unit_gid='" & sUnitGid & "' and Subgroup_Val_GId='" & ssugroupvalGid & "'")
                                        If Not loDr.Length = 0 Then
                                            CType(goFrmMain.MdiChildren(2), frmIndicator).AddToList(True, sIndicatorNid, CStr(loDr(0)("Indicator_Name")), CBool(IIf(CBool(loDr(0)("Indicator_Global")), True, False)), CStr(loDr(0)("Unit_Name")), CBool(IIf(CBool(loDr(0)("Unit_Global")), True, False)), CStr(loDr(0)("Subgroup_Val")), CBool(IIf(CBool(loDr(0)("Subgroup_Val_Global")), True, False)), True, False, CStr(loDr(0)("IUSNID")))
                                        End If
                                    Else
                                        sIUSGidParts = sIUSGid.Split("|"c)
                                        sIndicatorGId = sIUSGidParts(0).Trim()
                                        sUnitGid = sIUSGidParts(2).Trim()
                                        ssugroupvalGid = sIUSGidParts(4).Trim()
                                        ' With ShowIUS off, only the indicator GID is looked up,
                                        ' and each match is added with blank unit and subgroup
                                        ' values.
                                        dvIndicator = report.mdgreport.datahelper.GetIndicatorByGid("'" & sIndicatorGId & "'")
                                        For Each drv In dvIndicator
                                            CType(goFrmMain.MdiChildren(2), frmIndicator).AddToList(True, sIndicatorGId, CStr(drv("Indicator_Name")), CBool(IIf(CBool(drv("Indicator_Global")), True, False)), "", False, "", False, True, False, CStr(drv("Indicator_Nid")))
                                        Next

                                    End If

                                End If

                            Catch

                            End Try
                        Next
                        ' The count is refreshed once after the loop.
                        CType(goFrmMain.MdiChildren(2), frmIndicator).ShowCount(False)
                    End If

                Case "frmFirstYear"
                    If Not mds.Tables("TypeInfo").Rows(0)("Type") = "MDG" Then
                        Exit Sub
                    Else
                        Dim dr As DataRow
                        Dim iCounter As Integer = 0
                        ' Clears the previous first-year state before importing.
                        gHTFirstYearRange.Clear()
                        report.mdgreport.FirstYear = ""
                        report.mdgreport.FirstYearNid = 0
                        For Each dr In mds.Tables("TimeperiodInfo").Rows
                            ' iCounter becomes 1 after the first row, so only the first
                            ' TimeperiodInfo row is applied; the list is cleared so it holds just
                            ' that period.
                            If iCounter = 0 Then
                                CType(goFrmMain.MdiChildren(3), frmFirstYear).lstSel.Items.Clear()
                                CType(goFrmMain.MdiChildren(3), frmFirstYear).AddToList(True, CStr(dr(0)), True)
                                iCounter += 1
                            End If
                        Next
                        CType(goFrmMain.MdiChildren(3), frmFirstYear).ShowCount()
                    End If
                Case "frmFirstYearRange"
                    If Not mds.Tables("TypeInfo").Rows(0)("Type") = "MDG" Then
                        Exit Sub
                    Else
                        Dim iCounter As Integer = 0
                        Dim dr, dro As DataRow
                        Dim drv As DataRowView
                        ' iCounter rises once per grid row inside the inner loop, so once the grid
                        ' has rows only the first TimeperiodInfo row is processed.
                        For Each dr In mds.Tables("TimeperiodInfo").Rows
                            If iCounter = 0 Then
                                For Each dro In CType(goFrmMain.MdiChildren(4), frmFirstYearRange).mdts.Tables(0).Rows
                                    ' The grid row whose period in column 0 equals the file's gets
                                    ' the file's start and end dates in columns 1 and 2, and the
                                    ' report's first-year fields are set to match.
                                    If dro(0) = dr(0) Then
                                        dro(0) = dr(0)
                                        dro(1) = dr(1)
                                        dro(2) = dr(2)
                                        report.mdgreport.FirstYear = CStr(dr(0))
                                        report.mdgreport.FirstYearStartDate = CStr(dr(1))
                                        report.mdgreport.FirstYearEndDate = CStr(dr(2))
                                        Dim dv As DataView
                                        ' If several time rows match the period, the last one's
                                        ' Timeperiod_Nid is kept.
                                        dv = report.mdgreport.datahelper.GetTimeByPeriod(CStr(dr(0)))
                                        For Each drv In dv
                                            report.mdgreport.FirstYearNid = CInt(drv("Timeperiod_Nid"))
                                        Next
                                        ' AcceptChanges marks the edited grid rows as unchanged.
                                        CType(goFrmMain.MdiChildren(4), frmFirstYearRange).mdts.Tables(0).AcceptChanges()
                                    End If
                                    iCounter += 1
                                Next
                            End If
                        Next
                        ' Rebinds the grid to the updated table so the new dates are shown.
                        CType(goFrmMain.MdiChildren(4), frmFirstYearRange).UltraGrid1.DataSource = CType(goFrmMain.MdiChildren(4), frmFirstYearRange).mdts.Tables(0)
                        CType(goFrmMain.MdiChildren(4), frmFirstYearRange).UltraGrid1.DataBind()
                        ' bIsSavedReport is True only while Customizegrid runs and is reset right
                        ' after it.
                        bIsSavedReport = True
                        CType(goFrmMain.MdiChildren(4), frmFirstYearRange).Customizegrid(True)
                        bIsSavedReport = False
                    End If
                Case "frmLastYear"
                    If Not mds.Tables("TypeInfo").Rows(0)("Type") = "MDG" Then
                        Exit Sub
                    Else
                        Dim dr As DataRow
                        Dim iCounter As Integer = 0
                        ' Clears the previous last-year state before importing.
                        gHTLastYearRange.Clear()
                        report.mdgreport.LastYear = ""
                        report.mdgreport.LastYearNid = 0
                        For Each dr In mds.Tables("TimeperiodInfo").Rows
                            ' The second TimeperiodInfo row (index 1) holds the last year, while
                            ' the first-year screens use index 0; with rows 2000 and 2015, 2000
                            ' goes to the first-year screens and 2015 to the last-year ones.
                            If iCounter = 1 Then
                                CType(goFrmMain.MdiChildren(5), frmLastYear).lstSel.Items.Clear()
                                CType(goFrmMain.MdiChildren(5), frmLastYear).AddToList(True, CStr(dr(0)), True)
                            End If
                            iCounter += 1

                        Next
                        CType(goFrmMain.MdiChildren(5), frmLastYear).ShowCount()
                    End If
                Case "frmLastYearRange"
                    If Not mds.Tables("TypeInfo").Rows(0)("Type") = "MDG" Then
                        Exit Sub
                    Else
                        Dim dr, dro As DataRow
                        Dim iCounter As Integer = 0
                        For Each dr In mds.Tables("TimeperiodInfo").Rows
                            ' Here the counter rises once per file row, so only the second file
                            ' row is compared with the grid rows.
                            If iCounter = 1 Then
                                For Each dro In CType(goFrmMain.MdiChildren(6), frmLastYearRange).mdts.Tables(0).Rows
                                    If dro(0) = dr(0) Then
                                        dro(0) = dr(0)
                                        dro(1) = dr(1)
                                        dro(2) = dr(2)
                                        report.mdgreport.LastYear = CStr(dr(0))
                                        report.mdgreport.LastYearStartDate = CStr(dr(1))
                                        report.mdgreport.LastYearEndDate = CStr(dr(2))
                                        Dim dv As DataView
                                        Dim drv As DataRowView
                                        dv = report.mdgreport.datahelper.GetTimeByPeriod(CStr(dr(0)))
                                        For Each drv In dv
                                            ' If several time rows match the period, the last
                                            ' one's Timeperiod_Nid is kept.
                                            report.mdgreport.LastYearNid = CInt(drv("Timeperiod_Nid"))
                                        Next
                                        ' AcceptChanges marks the edited grid rows as unchanged.
                                        CType(goFrmMain.MdiChildren(6), frmLastYearRange).mdts.Tables(0).AcceptChanges()
                                    End If
                                Next
                            End If
                            iCounter += 1
                        Next
                        ' Rebinds the grid to the updated table so the new dates are shown.
                        CType(goFrmMain.MdiChildren(6), frmLastYearRange).UltraGrid1.DataSource = CType(goFrmMain.MdiChildren(6), frmLastYearRange).mdts.Tables(0)
                        CType(goFrmMain.MdiChildren(6), frmLastYearRange).UltraGrid1.DataBind()
                        ' bIsSavedReport is True only while Customizegrid runs and is reset right
                        ' after it.
                        bIsSavedReport = True
                        CType(goFrmMain.MdiChildren(6), frmLastYearRange).Customizegrid(True)
                        bIsSavedReport = False
                    End If
                Case "frmSource"
                    'import sources only for check.

                    If Not mds.Tables("IUSTimeperiodSource") Is Nothing Then
                        ' Runs only when the file contains an IUSTimeperiodSource table; each file
                        ' row is compared with every grid row.
                        For Each drForRecommSrc As DataRow In mds.Tables("IUSTimeperiodSource").Rows
                            For Each drCurrentRow As DataGridViewRow In CType(goFrmMain.MdiChildren(9), frmSource).DataGridView1.Rows
                                Dim sIndOnSource As String
                                ' The grid key joins four cells with '#', while the file key joins
                                ' six fields, so a match needs the IUSGID cell to already hold the
                                ' indicator, unit and subgroup GIDs joined by '#', e.g.
                                ' "I#U#S#A#2010#Src".
                                sIndOnSource = CStr(drCurrentRow.Cells("IUSGID").Value & "#" & drCurrentRow.Cells("AREAGID").Value & "#" & drCurrentRow.Cells("TIMEPERIOD").Value & "#" & drCurrentRow.Cells("IC_NAME").Value)
                                If sIndOnSource = drForRecommSrc("IndicatorGid").ToString & "#" & drForRecommSrc("UnitGid").ToString & "#" & drForRecommSrc("SubgroupGid").ToString & "#" & drForRecommSrc("Area").ToString & "#" & drForRecommSrc("TimePeriod").ToString & "#" & drForRecommSrc("Source").ToString Then

                                    ' Ticks the first cell of the matching grid row; rows that are
                                    ' already ticked and have no match stay ticked.
                                    CType(goFrmMain.MdiChildren(9), frmSource).DataGridView1.Rows(drCurrentRow.Index).Cells(0).Value = True
                                End If
                            Next
                        Next
                        ' Recolours the grid once, after all matches have been ticked.
                        CType(goFrmMain.MdiChildren(9), frmSource).ApplyColorToRecommendedSources()
                    End If

            End Select

            ' Restores the cursor after a successful import.
            Me.Cursor = System.Windows.Forms.Cursors.Default
        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
#End Region

#Region " DeleteTempDirectory "
    ''' <summary> 
    ''' delete all files from temp directory 
    ''' </summary>
    Private Sub disposeTempDirectory()
        'To delete all files from temp directory
        Try
            ' Deletes whatever folder gsFldrReports names, together with its contents; any
            ' failure, such as a missing folder or a file in use, is ignored.
            Directory.Delete(gsFldrReports, True)
        Catch
        End Try
    End Sub
#End Region

#Region " ApplyLanguageSettings "
    ''' <summary>
    ''' Apply language settings
    ''' </summary>
    Private Sub ApplyLanguageSettings()
        Dim xmlDoc As XmlDocument
        Dim oToolTip As ToolTip
        xmlDoc = GetLanguageFile("")
        Dim iRightToLeft As Integer = Math.Abs(CInt(gbRTL))
        ' The selection list captions are set from the language file before the tooltips and
        ' title.
        Me.SetSelectionList(DI5_SelectionList1)

        ' Tooltips for the Cancel and OK buttons come from the same language document.
        oToolTip = New ToolTip()
        oToolTip.SetToolTip(Me.cmdCancel, GetLngStringValue(xmlDoc, "CANCEL"))
        oToolTip.SetToolTip(Me.cmdOK, GetLngStringValue(xmlDoc, "OK"))
        oToolTip = Nothing
        Me.Text = GetLngStringValue(xmlDoc, "IMPORT")
        xmlDoc = Nothing
    End Sub
#End Region

#Region " DI5_SelectionList1_DoubleClickAVL "
    ''' <summary> 
    ''' Read the selected xml file
    ''' </summary>
    Private Sub DI5_SelectionList1_DoubleClickAVL() Handles DI5_SelectionList1.DoubleClickAVL
        Dim mds As DataSet
        If DI5_SelectionList1.diprop_GetSelectedItems = "" Then
            Exit Sub
        End If
        mds = New DataSet
        ' Parses the chosen file with the same reader settings as Import; gsFldrReports already
        ' ends with a backslash, so the path gets a doubled separator, which Windows path handling
        ' accepts.
        Using oReader As New XmlTextReader(gsFldrReports & "\" & DI5_SelectionList1.diprop_GetSelectedItems)
            oReader.WhitespaceHandling = WhitespaceHandling.None
            oReader.DtdProcessing = DtdProcessing.Ignore
            oReader.XmlResolver = Nothing
            mds.ReadXml(oReader)
        End Using
    End Sub
#End Region

End Class
