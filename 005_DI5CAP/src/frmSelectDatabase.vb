' Lets the user choose the database behind a CAP report, either an Access .mdb file from a folder
' (offline tab) or a database from a configured server connection (online tab), and opens it
' before the wizard moves on. Next and a change in the navigation combo both call
' ResetOfflineDBObjects or ResetOnlineDBObjects, and these lead to ChangeDatabase. ChangeDatabase
' fills the shared globals goDE_DB, goDE_Queries, goUserSelection and gsDBFilepath, then calls
' isDatabaseAvailable to choose the query language. A saved report skips the database change and
' locks the selection controls. The first move away from this form builds the shared report
' object.
Option Explicit On 

Imports DI5_DBConnectOnline
Imports System.Windows.Forms.DialogResult

Public Class frmSelectDatabase
	Inherits RTLForm


#Region " Private Declarations "

	Private msOnlineCap As String
	Private bCombofilled As Boolean
	''' <summary>
	''' Full path of the offline database last opened, or empty when none is open or opening failed.
	''' Next compares it with the current folder and file, so an unchanged choice is not reopened.
	''' </summary>
	Private mFilePath As String = ""
	Private tblDatasets As Hashtable = New Hashtable
	''' <summary>
	''' These three values are set only by the online list's selection event. ResetOnlineDBObjects
	''' and ChangeDatabase read them, and SelectedOnlineConn is the number used in the
	''' "db&lt;n&gt;.*" keys of pref.xml.
	''' </summary>
	Private SelectedOnlineConn As String = String.Empty
	Private SelectedOnlineDb As String = String.Empty
	Private SelectedOnlineDbTag As String = String.Empty

#End Region

#Region " Form Events "


	Public Sub New()
           MyBase.New
           'This call is required by the Windows Form Designer.
           InitializeComponent()
           ' Mirrors the form and its panels when the interface language reads right to left;
           ' ApplyLanguageSettings makes the same calls again after it reloads gbRTL.
           If gbRTL Then
               SetRTL(Me, True)
               Me.uc_DI5_NavigationBar1.diprop_RTL = gbRTL
               Me.DI5_SelectionList.diprop_RTL = gbRTL
               SetRightToLeft(DI5_SelectionList)
               PnlSelectPath.Mirrored = gbRTL
               SetRightToLeft(PnlSelectPath)
               Me.tabDE.Mirrored = gbRTL

           End If

       End Sub


    
	''' <summary>
	''' Runs each time the form is activated, so the navigation combo and the selection list are
	''' rebuilt for this step whenever the user returns to it.
	''' </summary>
	Private Sub frmDE_Select_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
		goFrmMain.ResetMDIForm()
		ApplyUserPreferences()

	End Sub
	Private Sub frmDT_Indicator_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.Cursor = Cursors.Default

		ApplyUserPreferences()

		' populate the online selection combo
		LoadOnlineDBSelect()

		' turn off toolbar
		LoadToolbar(ucDI5ToolBar)
		DisableAllToolBarButtons(ucDI5ToolBar)
           Me.DI5_SelectionList.diprop_Extension = ".mdb"
           Me.DI5_SelectionList.diprop_CreateDFIDTables = False
		GetMRU(MRU_KEY.INDICATOR_SELECTION, Me.cmbFilePath)
		ApplyLanguageSettings()


		' Restores the earlier choice only for a saved report. Both branches leave the handler, so
		' a saved report never reaches the reset to offline below.
		If Not gsLastSelectedFile Is Nothing And Not gsLastSelectedFile = "" And bIsSavedReport Then
			Dim iLastIndex As Int32
			If geDBLocation = DBLocation.offline Then
				' Keeps only the file name for the list. For C:\data\a.mdb the last backslash is
				' at index 7, so a.mdb is selected; with no backslash the index is -1 and the
				' whole string is used.
				iLastIndex = gsLastSelectedFile.LastIndexOf("\")
				Me.DI5_SelectionList.diprop_SetSelectedItems = gsLastSelectedFile.Substring(iLastIndex + 1)
				mFilePath = gsLastSelectedFile
			Else
				' An online saved report opens on the online tab (index 1). The tab, list, folder
				' combo and Next are disabled, so its database cannot be changed.
				bCombofilled = True
				Me.tabDE.SelectedIndex = 1
				Me.uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next) = False
				mFilePath = gsLastSelectedFile
				Me.DI5_SelectionList.Enabled = False
				Me.btnopen.Enabled = False
				Me.cmbFilePath.Enabled = False
				Me.tabDE.Enabled = False
				Me.DI5_DBConnectOnline1.CmbOnlineText = gsOnlineConnectionName
				Exit Sub

			End If
			Exit Sub
		End If
		' A new report always starts on the offline tab, with Next disabled while loading.
		geDBLocation = DBLocation.offline
		bCombofilled = True
		' disable next button during the load
		Me.uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next) = False
		If bIsSavedReport Then
			Me.DI5_SelectionList.Enabled = False
			Me.btnopen.Enabled = False
			Me.cmbFilePath.Enabled = False
			Me.tabDE.Enabled = False
		End If

	End Sub
	Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
		' bret stays True for a saved report, so the database is not touched and the wizard just
		' moves on.
		Dim bret As Boolean = True
		Cursor = Cursors.WaitCursor
		If Not bIsSavedReport Then
			If geDBLocation = DBLocation.offline Then
				' Reopens when nothing is selected or the folder plus file differs from mFilePath.
				' With folder C:\data, file a.mdb and mFilePath C:\data\a.mdb, nothing is
				' reopened. With nothing selected, ResetOfflineDBObjects shows its message and
				' returns False.
				If Me.DI5_SelectionList.diprop_GetSelectedItems.Length = 0 Or mFilePath <> Me.cmbFilePath.Text + "\" + Me.DI5_SelectionList.diprop_GetSelectedItems Then
					bret = ResetOfflineDBObjects()
					mFilePath = Me.cmbFilePath.Text + "\" + Me.DI5_SelectionList.diprop_GetSelectedItems
					gsLastSelectedFile = mFilePath
					' A failed open clears mFilePath, so the next attempt reopens even for the
					' same file.
					If Not bret Then mFilePath = ""
				End If
			Else
				bret = ResetOnlineDBObjects()
				' For an online database the name kept in gsDBFilepath is remembered, and
				' mFilePath is cleared so that going back to the offline tab forces a reopen.
				gsLastSelectedFile = gsDBFilepath
				mFilePath = ""
			End If
		End If
		If bret Then
			If Not bIsSavedReport Then
				' The report is created only once, on the first successful move away from this
				' form. Its selection strings are emptied first so the new report starts blank.
				If (report Is Nothing) Then
					goUserSelection.Indicators = ""
					goUserSelection.Areas = ""
					goUserSelection.Time = ""
					goUserSelection.Filters = ""
					goUserSelection.NormalDeleted = ""
					goUserSelection.SourceDeleted = ""
					goUserSelection.SubgroupDeleted = ""
					goUserSelection.UnitDeleted = ""
					goUserSelection.ShowIUS = True
					report = New ReportWrapper(goUserSelection)
                       'need to set the online connection name/dbtag
                       report.capreport.OnlineConnectionName = gsOnlineConnectionName
                   End If
               End If
			' Goes to the step listed after this form's name in gsFormsArray.
			FindAndDisplayThisAppForm(GetNavigationForm(DI5_CAP.gsFormsArray, Me.Name, "NEXT"))
		End If
		Me.Cursor = Cursors.Default
	End Sub

       Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
           ClearObjects(True)
	End Sub

	Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
	End Sub
	Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

	End Sub


       Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
           ' Picking this same form in the navigation combo does nothing. Any other form first
           ' runs the same database checks as Next.
           If sFormName.ToLower() <> Me.Name.ToLower Then
               Dim bret As Boolean = True
               Cursor = Cursors.WaitCursor
               'do not allow the change of the selected db
               If Not bIsSavedReport Then

                   If geDBLocation = DBLocation.offline Then
                       If Me.DI5_SelectionList.diprop_GetSelectedItems.Length = 0 Or mFilePath <> Me.cmbFilePath.Text + "\" + Me.DI5_SelectionList.diprop_GetSelectedItems Then
                           bret = ResetOfflineDBObjects()
                           mFilePath = Me.cmbFilePath.Text + "\" + Me.DI5_SelectionList.diprop_GetSelectedItems
                           gsLastSelectedFile = mFilePath
                           If Not bret Then mFilePath = ""
                       End If
                   Else
                       bret = ResetOnlineDBObjects()
                       ' As in Next: the online database name is what gets remembered.
                       gsLastSelectedFile = gsDBFilepath
                   End If
               End If
               If Not bret Then
                   ' If the database could not be opened, the combo is set back to this form and
                   ' no other form is shown.
                   uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
               Else
                   If Not bIsSavedReport Then
                       If report Is Nothing Then
                           goUserSelection.Indicators = ""
                           goUserSelection.Areas = ""
                           goUserSelection.Time = ""
                           goUserSelection.Filters = ""
                           goUserSelection.NormalDeleted = ""
                           goUserSelection.SourceDeleted = ""
                           goUserSelection.SubgroupDeleted = ""
                           goUserSelection.UnitDeleted = ""
                           goUserSelection.ShowIUS = True
                           report = New ReportWrapper(goUserSelection)
                           'need to set the online connection name/dbtag
                           report.capreport.OnlineConnectionName = gsOnlineConnectionName
                       End If
                   End If
                   ' The wizard may show a different form than the one picked; checkFormToDisplay
                   ' makes that choice before the form is displayed.
                   sFormName = checkFormToDisplay(sFormName)
                   FindAndDisplayThisAppForm(sFormName)
               End If
               Me.Cursor = Cursors.Default
           End If
       End Sub


#End Region

#Region " offline controls "

	Private Sub cmbFilePath_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFilePath.SelectedIndexChanged
		' Cleared first, so a folder that throws below leaves no open path and the next Next
		' reopens.
		mFilePath = ""
		Try
			Me.DI5_SelectionList.diprop_Address = cmbFilePath.Text
			' Adds the folder to the recent list under the indicator-selection key before the full
			' path is rebuilt.
			SetMRU(MRU_KEY.INDICATOR_SELECTION, cmbFilePath.Text, Me.cmbFilePath, False, False)
			mFilePath = cmbFilePath.Text + "\" + Me.DI5_SelectionList.diprop_GetSelectedItems
		Catch ex As Exception
			ShowMsg(DI5_CAP.geMessageStrings.INVALID_FILE_SELECTION, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
		End Try
	End Sub

	Private Sub btnopen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnopen.Click
		Dim showDirectory As System.Windows.Forms.FolderBrowserDialog = FolderBrowserDialog
		' The browser starts at the default folder for the open dialog's initial directory. Only
		' the OK result changes the list.
		showDirectory.SelectedPath = GetDefaultFolders(goDlgopen.InitialDirectory)
		If showDirectory.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
               Me.DI5_SelectionList.diprop_Extension = ".mdb"
               'Set mru data 
			SetMRU(MRU_KEY.INDICATOR_SELECTION, showDirectory.SelectedPath, Me.cmbFilePath, True, False)
			' Reads the folder back from the combo's text after SetMRU has recorded the chosen
			' path.
			Me.DI5_SelectionList.diprop_Address = cmbFilePath.Text
		End If
		showDirectory = Nothing


	End Sub

	''' <summary>
	''' Double-clicking an available file checks that it is a GaltaRio5 database. A rejected file
	''' is cleared from the selection.
	''' </summary>
	Private Sub DI5_SelectionList_DoubleClickAVL() Handles DI5_SelectionList.DoubleClickAVL
		' A double click with no file selected is ignored.
		If Me.DI5_SelectionList.diprop_GetSelectedItems.Length = 0 Then
			Exit Sub
		End If
		geDBLocation = DBLocation.offline
		' Shared database objects are reset before the check, so choosing a file always starts
		' fresh.
		Init_DE_Objects()
		If Not IsGaltaRio5Database(Me.cmbFilePath.Text + "\" + Me.DI5_SelectionList.diprop_GetSelectedItems) Then
			ShowMsg(DI5_CAP.geMessageStrings.INVALID_FILE_SELECTION, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
			' A failed check clears the selection, so Next sees an empty selection and asks the
			' user to pick a database.
			Me.DI5_SelectionList.diprop_ClearSelectedItems = True
			gbMainDBChanged = True
		End If


	End Sub

	Private Sub DI5_SelectionList_DoubleClickSEL() Handles DI5_SelectionList.DoubleClickSEL
		Init_DE_Objects()
		gbMainDBChanged = True
	End Sub
	Private Sub txtPwd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
		' Enter acts as a click on Next, and the key is marked handled so it goes no further.
		If e.KeyData = Keys.Enter Then
			uc_DI5_NavigationBar1_DINav_Next_Clicked()
			e.Handled = True
		End If
	End Sub

	Private Function ResetOfflineDBObjects() As Boolean
		' Needs both a non-blank folder and a selected file. Otherwise it asks the user to select
		' a database and returns False.
		If (Len(Trim(Me.cmbFilePath.Text)) <> 0 And Me.DI5_SelectionList.diprop_GetSelectedItems.Length > 0) Then
			MdiParent.Text = "CAP Report [" + Me.DI5_SelectionList.diprop_GetSelectedItems.ToString() + "]"
			ClearSelections()
			' Repaints the form after the selections are cleared, before the blocking connection
			' work in Process.
			Me.Refresh()
			Process()
			Dim bret As Boolean = DE_bCheckDatabase()
			If Not bret Then
				' When the database check fails, preferences are applied again to rebuild the
				' navigation and the list, and False stops the wizard on this form.
				ApplyUserPreferences()
				Return False
			Else
				gbMainDBChanged = True
			End If
		Else
			ShowMsg(geMessageStrings.SELECT_DATABASE, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
			Return False
		End If
		Return True
	End Function
	Private Function ResetOnlineDBObjects() As Boolean
		' An empty SelectedOnlineDb means no online database was picked in the list.
		If Len(SelectedOnlineDb) <= 0 Then
			ShowMsg(geMessageStrings.SELECT_DATABASE, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
			Return False
		Else
			' The comparison ignores case. If the same database is already open, only
			' gbMainDBChanged is set and no reconnection is made.
			If SelectedOnlineDb.ToLower <> gsDBFilepath.ToLower Then
				MdiParent.Text = "CAP Report [" + SelectedOnlineDb + "]"
				ClearSelections()
				Dim odbPrev As DI5_DB.DataBase = goDE_DB
				Dim sPrevPath As String = gsDBFilepath
				ChangeDatabase(DBLocation.online, SelectedOnlineDb)
				' ChangeDatabase puts the previous goDE_DB object back when connecting or querying
				' fails. The reference is therefore unchanged only on failure, and then the old
				' path is restored and False is returned.
				If goDE_DB Is odbPrev Then
					gsDBFilepath = sPrevPath
					Return False
				End If
				' After a successful switch, preferences are saved to the application folder.
				SavePrefrences(gsDI5Path)
				gbMainDBChanged = True

				Return True
			Else
				gbMainDBChanged = True
				Return True
			End If

		End If
	End Function
	Private Sub Process()


		Me.Cursor = Cursors.WaitCursor
		' A connection is made only when no database object is held. The wait cursor is set either
		' way.
		If Not goDE_DB Is Nothing Then
			Exit Sub
		End If
		If Not ConnectDatabase() Then
			Me.Cursor = Cursors.Default
			Exit Sub
		End If
		Me.Cursor = Cursors.Default

	End Sub

#End Region

#Region " Applying Preferences "
	Private Sub ApplyLanguageSettings()
		Dim xmllangdoc As Xml.XmlDocument = GetLanguageFile("")
		Dim mirror As Integer
		'mirror the form
		gbRTL = GetLngStringValue(xmllangdoc, "PAGEDIRECTION").ToLower = "rtl"
		Me.Text = GetLngStringValue(xmllangdoc, "USERPREFRENCES")
		mirror = Math.Abs(CType(gbRTL, Integer))
		PnlMain.Mirrored = gbRTL
		If gbRTL Then
			uc_DI5_NavigationBar1.diprop_RTL = gbRTL
			Me.DI5_SelectionList.diprop_RTL = gbRTL
			SetRightToLeft(DI5_SelectionList)
			PnlSelectPath.Mirrored = gbRTL
			SetRightToLeft(PnlSelectPath)
			Me.tabDE.Mirrored = gbRTL
		End If
		Dim toolTips As ToolTip = New ToolTip()
		With toolTips
		End With
		tbPgOffline.Text = GetLngStringValue(xmllangdoc, "OFFLINE")
		tbPgOnline.Text = GetLngStringValue(xmllangdoc, "ONLINE")
		msOnlineCap = GetLngStringValue(xmllangdoc, "ONLINE")
		'navigation bar text
		uc_DI5_NavigationBar1.diprop_CancelText = GetLngStringValue(xmllangdoc, "CANCEL")
		uc_DI5_NavigationBar1.diprop_NextText = GetLngStringValue(xmllangdoc, "NEXT")
		uc_DI5_NavigationBar1.diprop_BackText = GetLngStringValue(xmllangdoc, "BACK")
		uc_DI5_NavigationBar1.diprop_FinishText = GetLngStringValue(xmllangdoc, "FINISH")
		SetSelectionList(xmllangdoc, Me.DI5_SelectionList)
		SetNavigationBarText(xmllangdoc, uc_DI5_NavigationBar1)

		' Fills the captions in column 1 of the first nine rows of gsFormsArray from the language
		' file, one step key per row.
		gsFormsArray(0, 1) = GetLngStringValue(xmllangdoc, "DE_STEP_1B")
		gsFormsArray(1, 1) = GetLngStringValue(xmllangdoc, "DE_STEP_2")
		gsFormsArray(2, 1) = GetLngStringValue(xmllangdoc, "CAP_STEP_3")
		gsFormsArray(3, 1) = GetLngStringValue(xmllangdoc, "CAP_STEP_4")
		gsFormsArray(4, 1) = GetLngStringValue(xmllangdoc, "CAP_STEP_5")
		gsFormsArray(5, 1) = GetLngStringValue(xmllangdoc, "CAP_STEP_6")
		gsFormsArray(6, 1) = GetLngStringValue(xmllangdoc, "CAP_STEP_7")
		gsFormsArray(7, 1) = GetLngStringValue(xmllangdoc, "CAP_STEP_8")
		gsFormsArray(8, 1) = GetLngStringValue(xmllangdoc, "CAP_STEP_9")

		xmllangdoc = Nothing
	End Sub
	Public Sub ApplyUserPreferences()
		Dim xmllangdoc As Xml.XmlDocument = GetLanguageFile("")
		' Adds the online tab back when only one tab page is present, so both tabs always show.
		If tabDE.TabPages.Count = 1 Then tabDE.TabPages.Add(Me.tbPgOnline)
		'fill the naviagtion toolbar
		MakeNavigationCombo(uc_DI5_NavigationBar1)
		uc_DI5_NavigationBar1.diprop_SelectedItem = gsFormsArray(0, 1)
		uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
		SetNavigationBarText(xmllangdoc, uc_DI5_NavigationBar1)
		SetSelectionList(xmllangdoc, Me.DI5_SelectionList)
		''disable multiselect
		Me.DI5_SelectionList.diprop_MultiSelect = False
		Me.btnopen.Size = (New System.Drawing.Size(25, 21))
		xmllangdoc = Nothing
	End Sub
#End Region

#Region "Connect Database & Ready DataType Arrays"

	Private Function ConnectDatabase() As Boolean
		Dim sDbFilename As String = ""
		' Returns False only when no file is selected. Otherwise the outcome is left to
		' ChangeDatabase, which puts back the previous database on failure.
		If Me.DI5_SelectionList.diprop_GetSelectedItems = "" Then
			Return False
		End If
		'get entire path
		sDbFilename = Me.cmbFilePath.Text + "\" + Me.DI5_SelectionList.diprop_GetSelectedItems
		Me.Cursor = Cursors.WaitCursor
		
           gsTempDBFilepath = sDbFilename
           ChangeDatabase(DBLocation.offline, Trim(gsTempDBFilepath))


		Return True

	End Function

	Private Sub ChangeDatabase(ByVal eLocation As AppGeneral.DBLocation, ByVal sDBName As String)
		Dim odsDatabaseName As DataView
		Dim odbTemp As DI5_DB.DataBase
		Dim sDBFilepath As String
		'create a temp database to check...
		odbTemp = goDE_DB

           ' A new query object is made for every change, so the table prefix and language of the
           ' previous database are not carried over.
           goDE_Queries = New DI5_DAQuery.Queries()
		If eLocation = DBLocation.offline Then
			'set location to offline
			geDBLocation = DBLocation.offline

			goDE_DB = New DI5_DB.DataBase(DI5_DB.DBServerType.ACCESS, gsTempDBFilepath, "<ACCESS_DB_PASSWORD>", "", "")
			sDBFilepath = gsTempDBFilepath
			goUserSelection.DbName = sDBName
			goUserSelection.DBSource = ""
			goUserSelection.UserName = "admin"
			goUserSelection.ServerType = Galtario.Userinterface.Queries.DBServerType.ACCESS
			goUserSelection.Password = "<ACCESS_DB_PASSWORD>"


               ' Reads the offline database's own record. Its prefix plus an underscore becomes
               ' DataPrefix, so a prefix of UT gives UT_.
               Dim rdsMDB As DataView = Galtario.Userinterface.Queries.QueryBase.GetDataBases(CInt(Galtario.Userinterface.Queries.DBServerType.ACCESS), goUserSelection.DbName, goUserSelection.Password, goUserSelection.DBSource, goUserSelection.UserName, True)
               Dim dr As DataRow
               dr = rdsMDB.Table.Rows(0)
               goUserSelection.DataPrefix = dr("AvlDB_Prefix").ToString() + "_"
               goUserSelection.SelectedDbName = dr("AvlDB_Name").ToString()

               Dim xmlAppPrefrence As New DI5_INIFile.DI5_IniFileReader(gsDI5Path + "\pref.xml")
               gsAppLng = xmlAppPrefrence.GetIniValue("language", "languagename")

               If gsAppLng.Length > 0 Then
                   ' Keeps the text from the first "[" on and removes brackets and spaces. For a
                   ' language named "English [en]" this gives "_en", the code isDatabaseAvailable
                   ' uses when the database has that language.
                   gsAppLngCode = gsAppLng.Substring(gsAppLng.IndexOf("["))
                   gsAppLngCode = gsAppLngCode.Replace("[", "")
                   gsAppLngCode = gsAppLngCode.Replace("]", "")
                   gsAppLngCode = gsAppLngCode.Replace(" ", "")
                   gsAppLngCode = "_" + gsAppLngCode
               End If
		Else
			'set location to online
			geDBLocation = DBLocation.online
               Dim xmlAppPrefrence As New DI5_INIFile.DI5_IniFileReader(gsDI5Path + "\pref.xml")
               gsAppLng = xmlAppPrefrence.GetIniValue("language", "languagename")

               If gsAppLng.Length > 0 Then
                   gsAppLngCode = gsAppLng.Substring(gsAppLng.IndexOf("["))
                   gsAppLngCode = gsAppLngCode.Replace("[", "")
                   gsAppLngCode = gsAppLngCode.Replace("]", "")
                   gsAppLngCode = gsAppLngCode.Replace(" ", "")
                   gsAppLngCode = "_" + gsAppLngCode
               End If

			' Each setting is read from the onlinedb section under keys "db" plus the connection
			' number. Connection 2 uses db2.name, db2.data_source, db2.uid and so on.
			gsConnectionName = xmlAppPrefrence.GetIniValue("onlinedb", "db" + Me.SelectedOnlineConn + ".name")
			gsOnlineConnectionName = Me.DI5_DBConnectOnline1.CmbOnlineText
			gsDBSource = xmlAppPrefrence.GetIniValue("onlinedb", "db" + Me.SelectedOnlineConn + ".data_source")
			gsOnlineDataPrefix = Me.SelectedOnlineDbTag
			sDBFilepath = sDBName
			' The data_type setting is turned into an integer server type. For Oracle the port is
			' added to the data source, so host and 1521 become host:1521.
			gsServerType = CType(CInt(xmlAppPrefrence.GetIniValue("onlinedb", "db" + Me.SelectedOnlineConn + ".data_type")), DI5_DB.DBServerType)
			If (gsServerType = DI5_DB.DBServerType.ORACLE) Then
				gsPortNo = xmlAppPrefrence.GetIniValue("onlinedb", "db" + Me.SelectedOnlineConn + ".Port")
				gsDBSource = gsDBSource + ":" + gsPortNo
			End If
			gsUserName = xmlAppPrefrence.GetIniValue("onlinedb", "db" + Me.SelectedOnlineConn + ".uid")
			gsPassword = xmlAppPrefrence.GetIniValue("onlinedb", "db" + Me.SelectedOnlineConn + ".pwd")

			' A server that refuses the connection (wrong password, server down) is reported like a
			' failed query below, and the database held before is kept.
			Try
				goDE_DB = New DI5_DB.DataBase(gsServerType, gsConnectionName, gsPassword, gsDBSource, gsUserName)
			Catch ex As Exception
				ShowErrorMessage(ex)
				goDE_DB = odbTemp
				Exit Sub
			End Try

			goUserSelection.DbName = xmlAppPrefrence.GetIniValue("onlinedb", "db" + Me.SelectedOnlineConn + ".name")
			goUserSelection.DBSource = xmlAppPrefrence.GetIniValue("onlinedb", "db" + Me.SelectedOnlineConn + ".data_source")
			goUserSelection.UserName = xmlAppPrefrence.GetIniValue("onlinedb", "db" + Me.SelectedOnlineConn + ".uid")
			goUserSelection.Password = xmlAppPrefrence.GetIniValue("onlinedb", "db" + Me.SelectedOnlineConn + ".pwd")
			goUserSelection.ServerType = CType(CType(xmlAppPrefrence.GetIniValue("onlinedb", "db" + Me.SelectedOnlineConn + ".data_type"), Int32), Galtario.Userinterface.Queries.DBServerType)

			goUserSelection.SelectedDbName = sDBName
			goUserSelection.DataPrefix = Me.SelectedOnlineDbTag

           End If
           Try
               ' The first row of the database query supplies the table prefix for all later
               ' queries, so it is set before the language lookup.
               odsDatabaseName = goDE_DB.ExecuteDataset(goDE_Queries.DE_GetDatabase()).Tables(0).DefaultView
               Dim dr As DataRow
               dr = odsDatabaseName.Table.Rows(0)

               goDE_Queries.TablePrefix = dr("AvlDB_Prefix").ToString()
               ' A database whose language list cannot be read is dropped, and the previous
               ' database object is put back.
               If Not isDatabaseAvailable() Then
                   'revert
                   goDE_DB = odbTemp
               End If
           Catch ex As Exception
			ShowErrorMessage(ex)
			'revert
			goDE_DB = odbTemp
			Exit Sub
           Finally
               odsDatabaseName = Nothing
           End Try

		' Runs only when no exception was caught. For offline it holds the .mdb path, and for
		' online it holds the selected database name.
		gsDBFilepath = sDBFilepath


	End Sub
       
	Private Function isDatabaseAvailable() As Boolean
		Dim odvDatabaseLanguage As DataView
		Dim sqlstr As String = ""
		Dim dr() As DataRow
		Try
               'Only available in 1.7 dbs or higher. 
               gsTblPrefix = goDE_Queries.TablePrefix
               sqlstr = goDE_Queries.GetDefaultLanguages(gsTblPrefix, False)

               ' Square brackets are removed from the SQL text before it is run.
               If (sqlstr.Contains("[")) Then
                   sqlstr = sqlstr.Replace("[", "")
               End If

               If (sqlstr.Contains("]")) Then
                   sqlstr = sqlstr.Replace("]", "")
               End If

			If Not goDE_DB Is Nothing Then
                   odvDatabaseLanguage = goDE_DB.ExtractDataView(sqlstr)

                   ' Doubling any single quote keeps the Select filter valid for a language name
                   ' that contains an apostrophe.
                   dr = odvDatabaseLanguage.Table.Select("Language_Name = '" + Replace(AppGeneral.gsAppLng, "'", "''") + "'")
                   If dr.Length = 0 Then
                       ' When the application language is missing, the database's default language
                       ' is used. If there is no default either, the query language is left as it
                       ' was.
                       dr = odvDatabaseLanguage.Table.Select("Language_Default = true")
                       If dr.Length > 0 Then
                           goDE_Queries.Language() = CStr(dr(0).Item("Language_Code"))
                           AppGeneral.gsDBLngCode = goDE_Queries.Language()
						goUserSelection.DefaultLanguage = goDE_Queries.Language()
					End If
                   Else
                       ' When the database has the application language, its code from
                       ' ChangeDatabase, such as "_en", is used as is.
                       goDE_Queries.Language() = AppGeneral.gsAppLngCode
                       AppGeneral.gsDBLngCode = goDE_Queries.Language()
					goUserSelection.DefaultLanguage = AppGeneral.gsAppLngCode
				End If
				' Returns True whenever a database object exists and no exception was raised, even
				' if no language row matched. Any exception gives False.
				Return True
			Else
				Return False
			End If
		Catch ex As Exception
			Return False
		Finally
			If Not odvDatabaseLanguage Is Nothing Then
				odvDatabaseLanguage.Dispose()
			End If
			odvDatabaseLanguage = Nothing

		End Try

		
	End Function
#End Region

#Region "Toolbar OnClick"
       Private Sub ucDI5ToolBar_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked
           Select Case iButtonLocation
               ' Button 9 opens the import dialog modally and disposes of it after it closes.
               ' Buttons 7 and 8 do nothing here.
               Case 9
                   Dim frmImporter As New frmImport
                   frmImporter.ShowDialog()
                   Me.Refresh()
                   frmImporter.Dispose()
               Case 7


               Case 8
           End Select
       End Sub
#End Region

#Region "Connect to the online DB Selection"

       Private Sub DI5_DBConnectOnline1_ListOnlineDB_selection(ByVal sdBName As String, ByVal sServerValue As String, ByVal sTag As String) Handles DI5_DBConnectOnline1.ListOnlineDB_selection
           ' Stores the picked database, its connection number and its tag for
           ' ResetOnlineDBObjects, and resets the shared objects because a new database is coming.
           Me.SelectedOnlineDb = sdBName
           Me.SelectedOnlineConn = sServerValue
           Me.SelectedOnlineDbTag = sTag
           'db new so re-init queries and dictionary
           AppGeneral.Init_DE_Objects()
           AppGeneral.geDBLocation = DBLocation.online
       End Sub

       Private Sub LoadOnlineDBSelect()
           'load the online database (MAIN DB)
           DI5_DBConnectOnline1.LanguageFileNameWPath = gsFldrLanguages + gsAppLng + ".xml"
           Dim sPath As String = gsDI5Path.Substring(0, Len(gsDI5Path) - 1)
           Me.DI5_DBConnectOnline1.ApplicationPath = sPath
           Me.DI5_DBConnectOnline1.DisplayUserIdPassword = False
       End Sub

#End Region

   End Class
