''' <summary>
''' Lets the user choose the wizard's data source: an Access .mdb file from a folder on the offline
''' tab, or a server database picked on the online tab. Selection events only record the choice.
''' Next, or a jump through the navigation combo, calls ResetOfflineDBObjects or
''' ResetOnlineDBObjects to open it through ChangeDatabase. On success the shared report wrapper is
''' created and the next form is shown. ChangeDatabase replaces the global goDE_DB connection and
''' fills goUserSelection and global path, prefix and language values, and it restores the previous
''' connection when opening or querying throws. For saved reports the controls are locked so the
''' stored database is kept.
''' </summary>
Public Class frmSelectDatabase
    Inherits RTLForm
    ''' <summary>
    ''' Full path of the offline file last opened. Next and the combo compare it with folder plus
    ''' selected item to decide whether to reopen, and an empty value forces a reopen.
    ''' </summary>
    Dim mFilePath As String = ""
    Dim tblDatasets As New Hashtable
    ''' <summary>
    ''' Set by ListOnlineDB_selection. ChangeDatabase uses the connection number to build pref.xml
    ''' keys such as "db" &amp; number &amp; ".name".
    ''' </summary>
    Dim SelectedOnlineConn As String = String.Empty
    Dim SelectedOnlineDb As String = String.Empty
    ''' <summary>
    ''' Table prefix tag of the chosen online database; ChangeDatabase copies it to
    ''' gsOnlineDataPrefix and goUserSelection.DataPrefix.
    ''' </summary>
    Dim SelectedOnlineDbTag As String = String.Empty
    Dim msOnlineCap As String
    Dim bCombofilled As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Mirroring is applied here when the global flag is already set; ApplyLanguageSettings
        ' does it again after reading the page direction from the language file.
        If gbRTL Then
            SetRTL(Me, True)
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            DI5_SelectionList.diprop_RTL = gbRTL
            SetRightToLeft(DI5_SelectionList)

            PnlSelectPath.Mirrored = gbRTL
            SetRightToLeft(PnlSelectPath)

            tabDE.Mirrored = gbRTL
        End If

    End Sub

    Private Sub frmDE_Select_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Runs on each activation, so the navigation combo, the online tab and the selection list
        ' settings are rebuilt when the user comes back from another form.
        goFrmMain.ResetMDIForm()
        Me.ApplyUserPreferences()
        Cursor = Cursors.Default
    End Sub

    Private Sub frmDT_Indicator_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cursor = Cursors.Default
        ApplyUserPreferences()
        LoadOnlineDBSelect()

        Call LoadToolbar(ucDI5ToolBar, True)
        DisableAllToolBarButtons(ucDI5ToolBar)

        DI5_SelectionList.diprop_Extension = ".mdb"
        ' Fills cmbFilePath with the recently used database folders.
        GetMRU(MRU_KEY.DB_OPEN, cmbFilePath, False)
        Me.ApplyLanguageSettings()
        ' A saved report with a remembered path restores that path instead of starting with the
        ' defaults.
        If Not gsLastSelectedFile Is Nothing And gsLastSelectedFile <> "" And bIsSavedReport = True Then
            If geDBLocation = DBLocation.offline Then
                'Load the Selected database path
                Dim iPos As Integer = gsLastSelectedFile.LastIndexOf("\")
                DI5_SelectionList.diprop_SetSelectedItems = gsLastSelectedFile.Substring(iPos + 1)
                Me.mFilePath = gsLastSelectedFile
            Else
                ' Online case: index 1 is the online tab. The controls are disabled so the
                ' report's database cannot change, and Return skips the reset to offline below.
                bCombofilled = True
                Me.tabDE.SelectedIndex = 1
                uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next) = False
                'load the last selected online DB
                Me.mFilePath = gsLastSelectedFile
                DI5_SelectionList.Enabled = False
                btnopen.Enabled = False
                cmbFilePath.Enabled = False
                tabDE.Enabled = False
                DI5_DBConnectOnline1.CmbOnlineText = gsOnlineConnectionName
                Return
            End If
        End If
        ' Every other start-up path begins on the offline location.
        geDBLocation = DBLocation.offline
        ' To fill offline combobox with MRU
        bCombofilled = True
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next) = False
        ' A saved report without a remembered path is locked the same way.
        If bIsSavedReport = True Then
            DI5_SelectionList.Enabled = False
            btnopen.Enabled = False
            cmbFilePath.Enabled = False
            tabDE.Enabled = False
        End If

    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        Dim ResetSuccessful As Boolean = True
        Cursor = Cursors.WaitCursor

        If Not bIsSavedReport = True Then
            If geDBLocation = DBLocation.offline Then
                ' Reopens when nothing is selected, so ResetOfflineDBObjects can warn and return
                ' False, or when folder\item differs from mFilePath. With mFilePath
                ' "C:\Data\a.mdb" and b.mdb selected it reopens; with a.mdb still selected
                ' ResetSuccessful stays True and nothing is reopened.
                If DI5_SelectionList.diprop_GetSelectedItems.Length = 0 Or mFilePath <> cmbFilePath.Text & "\" & DI5_SelectionList.diprop_GetSelectedItems Then
                    ResetSuccessful = ResetOfflineDBObjects()
                    mFilePath = cmbFilePath.Text & "\" & DI5_SelectionList.diprop_GetSelectedItems
                    gsLastSelectedFile = mFilePath
                End If
            Else
                ' Always called for online; ResetOnlineDBObjects itself skips reopening when the
                ' chosen database equals gsDBFilepath.
                ResetSuccessful = ResetOnlineDBObjects()
                gsLastSelectedFile = gsDBFilepath
                'Reset the selectedFilepath, so that when offline the database is asked to be selected
                mFilePath = ""
            End If

        End If

        ' Navigation happens only after the database opened, so a failure keeps the user on this
        ' form.
        If ResetSuccessful Then
            If Not bIsSavedReport = True Then
                ' The report wrapper is built once. The shared selection's indicators, areas and
                ' time are cleared first so the new report starts empty.
                If report Is Nothing Then
                    goUserSelection.Indicators = ""
                    goUserSelection.Areas = ""
                    goUserSelection.Time = ""
                    goUserSelection.ShowIUS = True
                    report = New ReportWrapper(goUserSelection)
                    report.mdgreport.OnlineConnectionName = gsOnlineConnectionName
                End If
            End If
            ' The next form is looked up in gsFormsArray by this form's name.
            FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "NEXT"))
        End If

        Cursor = Cursors.Default
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

    End Sub

    ''' <summary>
    ''' Same open-and-check sequence as Next, but it runs when the user jumps to a form through the
    ''' navigation combo.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        ' Compared case-insensitively, so picking this form itself does nothing.
        If sFormName.ToLower <> Me.Name.ToLower Then
            Cursor = Cursors.WaitCursor
            Dim ResetSuccessful As Boolean = True

            If Not bIsSavedReport = True Then
                If geDBLocation = DBLocation.offline Then
                    If DI5_SelectionList.diprop_GetSelectedItems.Length = 0 Or mFilePath <> cmbFilePath.Text & "\" & DI5_SelectionList.diprop_GetSelectedItems Then
                        ResetSuccessful = ResetOfflineDBObjects()
                        mFilePath = cmbFilePath.Text & "\" & DI5_SelectionList.diprop_GetSelectedItems
                        gsLastSelectedFile = mFilePath
                    End If
                Else
                    ResetSuccessful = ResetOnlineDBObjects()
                    gsLastSelectedFile = gsDBFilepath
                    'Reset the selectedFilepath, so that when offline the database is asked to be selected
                    mFilePath = ""
                End If
            End If

            If Not ResetSuccessful Then
                ' On failure the combo is set back to this form, so it matches the form that stays
                ' displayed.
                uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
            Else
                If Not bIsSavedReport = True Then
                    If report Is Nothing Then
                        goUserSelection.Indicators = ""
                        goUserSelection.Areas = ""
                        goUserSelection.Time = ""
                        goUserSelection.ShowIUS = True
                        report = New ReportWrapper(goUserSelection)
                        report.mdgreport.OnlineConnectionName = gsOnlineConnectionName
                    End If
                End If
                ' CheckFormToDisplay may return a different form than the one picked.
                sFormName = CheckFormToDisplay(sFormName)
                FindAndDisplayThisAppForm(sFormName)
            End If
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub cmbFilePath_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFilePath.SelectedIndexChanged
        ' Clearing the path first means the next Next always reopens after a folder change, even
        ' when the reload below throws.
        mFilePath = ""
        Try
            DI5_SelectionList.diprop_Address = cmbFilePath.Text
            SetMRU(MRU_KEY.DB_OPEN, cmbFilePath.Text, cmbFilePath, False, False)
            mFilePath = cmbFilePath.Text & "\" & DI5_SelectionList.diprop_GetSelectedItems
        Catch ex As Exception
            ' Any error while loading the folder or updating the MRU list shows the
            ' invalid-selection message.
            ShowMsg(geMessageStrings.INVALID_FILE_SELECTION, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        End Try
    End Sub

    Private Sub btnopen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnopen.Click
        Dim dlg As System.Windows.Forms.FolderBrowserDialog = Me.FolderBrowserDialog

        ' The browser starts at the default folder derived from the open dialog's initial
        ' directory.
        dlg.SelectedPath = GetDefaultFolders(goDlgopen.InitialDirectory)

        If dlg.ShowDialog() = DialogResult.OK Then
            DI5_SelectionList.diprop_Extension = ".mdb"
            SetMRU(MRU_KEY.DB_OPEN, dlg.SelectedPath, cmbFilePath, True, False)
            ' The list is pointed at the combo text, which SetMRU updated, and shows the folder's
            ' .mdb files.
            DI5_SelectionList.diprop_Address = cmbFilePath.Text
        End If
        dlg = Nothing
    End Sub

    ''' <summary>
    ''' Double-clicking a file switches to offline and resets the data-entry objects, then rejects
    ''' files that fail the check. It does not open the database; that waits for Next.
    ''' </summary>
    Private Sub DI5_SelectionList_DoubleClickAVL() Handles DI5_SelectionList.DoubleClickAVL
        If DI5_SelectionList.diprop_GetSelectedItems.Length = 0 Then Return
        geDBLocation = DBLocation.offline
        Init_DE_Objects()
        Dim fpath As String
        ' Built the same way as mFilePath, so a later Next compares like with like.
        fpath = cmbFilePath.Text & "\" & DI5_SelectionList.diprop_GetSelectedItems
        ' A file that fails the GaltaRio 5 check is rejected and the selection is cleared.
        If IsGaltaRio5Database(fpath) = False Then
            ShowMsg(geMessageStrings.INVALID_FILE_SELECTION, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            DI5_SelectionList.diprop_ClearSelectedItems = True
            gbMainDBChanged = True
            Exit Sub
        End If
    End Sub

    Private Sub DI5_SelectionList_DoubleClickSEL() Handles DI5_SelectionList.DoubleClickSEL
        ' Changing the selected list resets the data-entry objects and flags the main database as
        ' changed.
        Init_DE_Objects()
        gbMainDBChanged = True
    End Sub

    Private Sub txtPwd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Enter behaves as a Next click; marking it handled stops the key from reaching the
        ' control.
        If e.KeyData = Keys.Enter Then
            uc_DI5_NavigationBar1_DINav_Next_Clicked()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Needs a non-blank folder and a selected file, or it warns and returns False. Otherwise it
    ''' titles the parent window, clears selections, opens through Process, and lets
    ''' DE_bCheckDatabase veto the file.
    ''' </summary>
    Private Function ResetOfflineDBObjects() As Boolean
        If Not Len(Trim(cmbFilePath.Text)) = 0 And DI5_SelectionList.diprop_GetSelectedItems.Length > 0 Then
            ' The parent window title shows the selected file name in brackets.
            MyBase.MdiParent.Text = "MDG Progress Assessment Report [" + DI5_SelectionList.diprop_GetSelectedItems.ToString + "]"
            ClearSelections()
            Me.Refresh()
            ' Process opens the file only when goDE_DB is Nothing.
            Process()
            ' A failed check re-applies preferences and returns False, which keeps navigation on
            ' this form.
            If DE_bCheckDatabase() = False Then
                Me.ApplyUserPreferences()
                Return False
            End If
            gbMainDBChanged = True
            Return True
        Else
            ShowMsg(geMessageStrings.SELECT_DATABASE, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Return False
        End If
    End Function

    Private Function ResetOnlineDBObjects() As Boolean
        ' An empty online choice warns and returns False.
        If Len(SelectedOnlineDb) > 0 Then
            ' Compared case-insensitively with the open database; choosing the same one skips
            ' reopening but still reports success.
            If Not SelectedOnlineDb.ToLower = gsDBFilepath.ToLower Then
                MyBase.MdiParent.Text = "MDG Progress Assessment Report [" + SelectedOnlineDb + "]"
                ClearSelections()
                ChangeDatabase(DBLocation.online, SelectedOnlineDb)
                ' ChangeDatabase leaves gsDBFilepath untouched when connecting or its database
                ' query throws. With "dbA" open and "dbB" chosen, an unchanged "dbA" therefore
                ' means the switch failed.
                If Not SelectedOnlineDb.ToLower = gsDBFilepath.ToLower Then Return False
                ' Preferences are saved to gsDI5Path only after a successful switch.
                SavePrefrences(gsDI5Path)
                gbMainDBChanged = True
                Return True
            Else
                gbMainDBChanged = True
                Return True
            End If
        Else
            ShowMsg(geMessageStrings.SELECT_DATABASE, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Return False
        End If
    End Function
    Private Sub Process()
        ' The wait cursor stays on when a connection already exists, since only the connect path
        ' resets it.
        Cursor = Cursors.WaitCursor
        If goDE_DB Is Nothing Then
            ' ConnectDatabase returns False only when no file is selected.
            If ConnectDatabase() = False Then
                Cursor = Cursors.Default
                Return
            End If
            Cursor = Cursors.Default
        End If
    End Sub
    Private Sub ApplyLanguageSettings()
        Dim oXmlDoc As Xml.XmlDocument = GetLanguageFile("")
        Dim mode As Integer
        ' set the RightToLeft property
        gbRTL = (GetLngStringValue(oXmlDoc, "PAGEDIRECTION").ToLower = "rtl")
        Me.Text = GetLngStringValue(oXmlDoc, "USERPREFRENCES")
        ' The offline and online tab captions use the same language key.
        mode = Math.Abs(CInt(gbRTL))
        PnlMain.Mirrored = gbRTL
        If gbRTL Then
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            DI5_SelectionList.diprop_RTL = gbRTL
            SetRightToLeft(DI5_SelectionList)

            PnlSelectPath.Mirrored = gbRTL
            SetRightToLeft(PnlSelectPath)

            tabDE.Mirrored = gbRTL
        End If
        Dim oToolTip As New ToolTip
        With oToolTip
            .SetToolTip(btnopen, GetLngStringValue(oXmlDoc, "BROWSE"))
        End With

        tbPgOffline.Text = GetLngStringValue(oXmlDoc, "OFFLINE")
        tbPgOnline.Text = GetLngStringValue(oXmlDoc, "ONLINE")
        msOnlineCap = GetLngStringValue(oXmlDoc, "ONLINE")

        With uc_DI5_NavigationBar1
            .diprop_CancelText = GetLngStringValue(oXmlDoc, "CANCEL")
            .diprop_NextText = GetLngStringValue(oXmlDoc, "NEXT")
            .diprop_BackText = GetLngStringValue(oXmlDoc, "BACK")
            .diprop_FinishText = GetLngStringValue(oXmlDoc, "FINISH")
        End With


        SetSelectionList(oXmlDoc, DI5_SelectionList)
        SetNavigationBarText(oXmlDoc, uc_DI5_NavigationBar1)
        ' Column 1 of gsFormsArray holds the step captions for the navigation combo. Row 0 is this
        ' step, and row k (1 to 11) gets MDG_STEP_(k+1).
        gsFormsArray(0, 1) = GetLngStringValue(oXmlDoc, "DE_STEP_1B")

        gsFormsArray(1, 1) = GetLngStringValue(oXmlDoc, "MDG_STEP_2")
        gsFormsArray(2, 1) = GetLngStringValue(oXmlDoc, "MDG_STEP_3")
        gsFormsArray(3, 1) = GetLngStringValue(oXmlDoc, "MDG_STEP_4")
        gsFormsArray(4, 1) = GetLngStringValue(oXmlDoc, "MDG_STEP_5")
        gsFormsArray(5, 1) = GetLngStringValue(oXmlDoc, "MDG_STEP_6")
        gsFormsArray(6, 1) = GetLngStringValue(oXmlDoc, "MDG_STEP_7")
        gsFormsArray(7, 1) = GetLngStringValue(oXmlDoc, "MDG_STEP_8")
        gsFormsArray(8, 1) = GetLngStringValue(oXmlDoc, "MDG_STEP_9")
        gsFormsArray(9, 1) = GetLngStringValue(oXmlDoc, "MDG_STEP_10")
        gsFormsArray(10, 1) = GetLngStringValue(oXmlDoc, "MDG_STEP_11")
        gsFormsArray(11, 1) = GetLngStringValue(oXmlDoc, "MDG_STEP_12")
        oXmlDoc = Nothing
    End Sub
    Public Sub ApplyUserPreferences()
        Dim oXmlDoc As Xml.XmlDocument = GetLanguageFile("")
        ' Adds the online tab back whenever only one tab page is present.
        If tabDE.TabPages.Count = 1 Then
            tabDE.TabPages.Add(tbPgOnline)
        End If

        ' The navigation combo is rebuilt from gsFormsArray before this form is selected in it.
        MakeNavigationCombo(uc_DI5_NavigationBar1)
        uc_DI5_NavigationBar1.diprop_SelectedItem = gsFormsArray(0, 1)
        uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name

        SetSelectionList(oXmlDoc, DI5_SelectionList)
        ' Single selection, because ConnectDatabase joins the folder with one selected item.
        DI5_SelectionList.diprop_MultiSelect = False
        btnopen.Size = New Size(25, 21)
        oXmlDoc = Nothing
    End Sub

    ''' <summary>
    ''' Returns False only when nothing is selected. Otherwise it stores the path in
    ''' gsTempDBFilepath, which ChangeDatabase's offline branch reads, and returns True whether or
    ''' not ChangeDatabase succeeded.
    ''' </summary>
    Private Function ConnectDatabase() As Boolean
        Dim NewDBFileName As String = ""

        If DI5_SelectionList.diprop_GetSelectedItems = "" Then
            Return False
        End If
        NewDBFileName = cmbFilePath.Text & "\" & DI5_SelectionList.diprop_GetSelectedItems
        Cursor = Cursors.WaitCursor

        If True Then    '06/28/04 for Database Selection Tab
            gsTempDBFilepath = NewDBFileName
            ChangeDatabase(DBLocation.offline, Trim(gsTempDBFilepath))
        End If

        Return True
    End Function

    ''' <summary>
    ''' Keeps the current connection in goTempDBObject so it can be restored on failure. It sets up
    ''' the chosen location, then queries the database's prefix and language. gsDBFilepath changes
    ''' only when that query does not throw.
    ''' </summary>
    Private Sub ChangeDatabase(ByVal eLocation As DBLocation, ByVal sDBName As String)
        Dim tblDatabase As DataView = Nothing
        Dim goTempDBObject As DI5_DB.DataBase
        Dim sTempDBFilePath As String = ""
        Dim sPort As String = String.Empty
        goTempDBObject = goDE_DB
        ' A new query object each call, so TablePrefix and Language are set fresh for the new
        ' database.
        goDE_Queries = New DI5_DAQuery.Queries
        If eLocation = DBLocation.offline Then
            'load the Survey DB details
            geDBLocation = DBLocation.offline
            ' Built from gsTempDBFilepath, not sDBName, so callers must set gsTempDBFilepath
            ' first, as ConnectDatabase does.
            goDE_DB = New DI5_DB.DataBase(DI5_DB.DBServerType.ACCESS, gsTempDBFilepath, "YOUR_DB_PASSWORD", "", "")
            sTempDBFilePath = gsTempDBFilepath
            goUserSelection.DbName = sDBName
            goUserSelection.DBSource = ""
            goUserSelection.UserName = "admin"
            goUserSelection.ServerType = Galtario.Userinterface.Queries.DBServerType.ACCESS
            goUserSelection.Password = "YOUR_DB_PASSWORD"
            ' The first row of the available-database list supplies the data prefix, with "_"
            ' appended, so a prefix "XY" becomes "XY_".
            Dim tblDatabase1 As DataView = Galtario.Userinterface.Queries.QueryBase.GetDataBases(1, goUserSelection.DbName, goUserSelection.Password, goUserSelection.DBSource, goUserSelection.UserName, True)

            Dim dr As DataRow = tblDatabase1.Table.Rows(0)
            goUserSelection.DataPrefix = dr("AvlDB_Prefix").ToString() + "_"
            goUserSelection.SelectedDbName = dr("AvlDB_Name").ToString
            Dim iniReader As New DI5_INIFile.DI5_IniFileReader(gsDI5Path & "\pref.xml")
            ' The language code comes from the bracketed part of the language name: "English [en]"
            ' gives "[en]", then "en", then "_en".
            gsAppLng = iniReader.GetIniValue("language", "languagename")
            If gsAppLng.Length > 0 Then
                gsAppLngCode = gsAppLng.Substring(gsAppLng.IndexOf("["))
                gsAppLngCode = gsAppLngCode.Replace("[", "")
                gsAppLngCode = gsAppLngCode.Replace("]", "")
                gsAppLngCode = gsAppLngCode.Replace(" ", "")
                gsAppLngCode = "_" & gsAppLngCode
            End If
        Else
            '13/02/04  opening online db use database connectivity dll
            geDBLocation = DBLocation.online
            Dim iniReader As New DI5_INIFile.DI5_IniFileReader(gsDI5Path & "\pref.xml")
            gsAppLng = iniReader.GetIniValue("language", "languagename")
            If gsAppLng.Length > 0 Then
                gsAppLngCode = gsAppLng.Substring(gsAppLng.IndexOf("["))
                gsAppLngCode = gsAppLngCode.Replace("[", "")
                gsAppLngCode = gsAppLngCode.Replace("]", "")
                gsAppLngCode = gsAppLngCode.Replace(" ", "")
                gsAppLngCode = "_" & gsAppLngCode
            End If
            ' Connection settings are read under the onlinedb section with the connection number
            ' in the key; for number 2 the name key is "db2.name".
            gsConnectionName = iniReader.GetIniValue("onlinedb", "db" & Me.SelectedOnlineConn & ".name")
            gsOnlineConnectionName = Me.DI5_DBConnectOnline1.CmbOnlineText
            gsDBSource = iniReader.GetIniValue("onlinedb", "db" & Me.SelectedOnlineConn & ".data_source")
            gsOnlineDataPrefix = SelectedOnlineDbTag
            sTempDBFilePath = sDBName
            gsServerType = iniReader.GetIniValue("onlinedb", "db" & Me.SelectedOnlineConn & ".data_type")
            ' ODBC sources carry the port after a colon, as "source:port".
            If gsServerType = DI5_DB.DBServerType.ODBC Then
                sPort = iniReader.GetIniValue("onlinedb", "db" & Me.SelectedOnlineConn & ".Port")
                gsDBSource = gsDBSource & ":" & sPort
            End If
            gsUserName = iniReader.GetIniValue("onlinedb", "db" & Me.SelectedOnlineConn & ".uid")
            gsPassword = iniReader.GetIniValue("onlinedb", "db" & Me.SelectedOnlineConn & ".pwd")
            ' A server that refuses the connection (wrong password, server down) is reported like a
            ' failed query below, and the database held before is kept.
            Try
                goDE_DB = New DI5_DB.DataBase(gsServerType, gsConnectionName, gsPassword, gsDBSource, gsUserName)
            Catch ex As Exception
                ShowErrorMessage(ex)
                goDE_DB = goTempDBObject
                Return
            End Try

            ' goUserSelection gets the same connection settings, read again from pref.xml.
            goUserSelection.DbName = iniReader.GetIniValue("onlinedb", "db" & Me.SelectedOnlineConn & ".name")
            goUserSelection.DBSource = iniReader.GetIniValue("onlinedb", "db" & Me.SelectedOnlineConn & ".data_source")
            goUserSelection.UserName = iniReader.GetIniValue("onlinedb", "db" & Me.SelectedOnlineConn & ".uid")
            goUserSelection.Password = iniReader.GetIniValue("onlinedb", "db" & Me.SelectedOnlineConn & ".pwd")
            goUserSelection.ServerType = iniReader.GetIniValue("onlinedb", "db" & Me.SelectedOnlineConn & ".data_type")

            goUserSelection.SelectedDbName = sDBName
            goUserSelection.DataPrefix = SelectedOnlineDbTag
        End If
        Try
            ' The first row of the database query gives the table prefix. Here it is used as is,
            ' unlike the offline DataPrefix, which gets "_" appended.
            tblDatabase = goDE_DB.ExecuteDataset(goDE_Queries.DE_GetDatabase()).Tables(0).DefaultView
            Dim dr As DataRow = tblDatabase.Table.Rows(0)
            goDE_Queries.TablePrefix = dr("AvlDB_Prefix").ToString()
            ' When no languages can be resolved the previous connection is restored, but execution
            ' still goes on to set gsDBFilepath below.
            If Not isDatabaseAvailable() Then
                goDE_DB = goTempDBObject
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
            goDE_DB = goTempDBObject
            Return
        Finally
            ' The view is disposed on success and on failure.
            If tblDatabase IsNot Nothing Then tblDatabase.Dispose()
            tblDatabase = Nothing
        End Try
        ' This is set after the Try block and is skipped when the query above raised an error.
        gsDBFilepath = sTempDBFilePath

    End Sub


    ''' <summary>
    ''' Picks the query language. If the application language name is among the database's
    ''' Language_Name values, gsAppLngCode is used; otherwise the row with Language_Default true is
    ''' used. Returns False when goDE_DB is Nothing or any step throws.
    ''' </summary>
    Private Function isDatabaseAvailable() As Boolean
        Dim tblDatabase As DataView = Nothing
        Dim sTempLanguages As String = ""
        Dim dr() As DataRow
        Try
            gsTblPrefix = goDE_Queries.TablePrefix

            ' The language list query comes back with brackets, which are stripped before it runs.
            sTempLanguages = goDE_Queries.GetDefaultLanguages(gsTblPrefix, False)
            If sTempLanguages.Contains("[") Then sTempLanguages = sTempLanguages.Replace("[", "")
            If sTempLanguages.Contains("]") Then sTempLanguages = sTempLanguages.Replace("]", "")
            If goDE_DB IsNot Nothing Then
                tblDatabase = goDE_DB.ExtractDataView(sTempLanguages)
                ' Single quotes are doubled so a language name with an apostrophe does not break
                ' the Select filter.
                If tblDatabase.Table.Select("Language_Name = '" + gsAppLng.Replace("'", "''") + "'").Length = 0 Then
                    dr = tblDatabase.Table.Select("Language_Default = true")
                    ' With no default row the language is left unchanged, but the function still
                    ' returns True.
                    If dr.Length > 0 Then
                        goDE_Queries.Language = dr(0).Item("Language_Code")
                        gsDBLngCode = goDE_Queries.Language
                        goUserSelection.DefaultLanguage = goDE_Queries.Language
                    End If
                Else
                    goDE_Queries.Language = gsAppLngCode
                    gsDBLngCode = goDE_Queries.Language
                    goUserSelection.DefaultLanguage = gsAppLngCode
                End If
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        Finally
            If tblDatabase IsNot Nothing Then tblDatabase.Dispose()
            tblDatabase = Nothing
        End Try
    End Function

    Private Sub ucDI5ToolBar_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked
        ' Button 9 opens the import dialog modally and disposes it afterwards; buttons 7 and 8 do
        ' nothing.
        Select Case iButtonLocation
            Case 9
                Dim ImportForm As New frmImport()
                ImportForm.ShowDialog()
                Refresh()
                ImportForm.Dispose()
            Case 7
            Case 8
        End Select

    End Sub

#Region "Online method"

    ''' <summary>
    ''' Only records the online choice and marks the location online. The database is opened later
    ''' by ResetOnlineDBObjects on Next.
    ''' </summary>
    Private Sub DI5_DBConnectOnline1_ListOnlineDB_selection(ByVal sdBName As String, ByVal sServerValue As String, ByVal sTag As String) Handles DI5_DBConnectOnline1.ListOnlineDB_selection
        SelectedOnlineDb = sdBName
        SelectedOnlineConn = sServerValue
        SelectedOnlineDbTag = sTag
        Init_DE_Objects()
        geDBLocation = DBLocation.online

    End Sub
    Private Sub LoadOnlineDBSelect()
        Dim fpath As String
        ' The online picker loads its captions from the current application language file.
        DI5_DBConnectOnline1.LanguageFileNameWPath = gsFldrLanguages & gsAppLng & ".xml"
        fpath = gsDI5Path
        ' Drops the last character of gsDI5Path; for a path ending in a backslash, that is the
        ' trailing separator.
        fpath = fpath.Substring(0, Len(fpath) - 1)
        DI5_DBConnectOnline1.ApplicationPath = fpath
        DI5_DBConnectOnline1.DisplayUserIdPassword = False
    End Sub

#End Region

End Class
