' Hosts the main window. On load it sets its title, builds the shared status bar, applies
' translated menu text, maximizes itself and records that size. It then either opens the first
' wizard form or restores the saved report named by AppGeneral.sXMLFilePath. Restoring reads the
' report XML, fills AppGeneral.goUserSelection from it or from pref.xml, and builds
' AppGeneral.report. For ACCESS reports it also reconnects through ConnectDatabase, ChangeDatabase
' and isDatabaseAvailable before showing the report form. State lives in AppGeneral globals that
' other forms also read and overwrite.
Imports DI5_DB


Partial Public Class frmMain : Inherits System.Windows.Forms.Form

    Public Declare Function ShowWindow Lib "user32" (
    ByVal hWnd As IntPtr,
    ByVal nCmdShow As Int32) As Boolean

    Private Const SW_MINIMIZE As Integer = 6
    Private Const SW_MAXIMIZE As Integer = 3
    Private Const SW_RESTORE As Integer = 9

    Public Sub New()
        '
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        '
        Me.InitializeComponent()

    End Sub

    Private Sub frmMain_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Move
        ' Moving the window while the active child is named frmcontent (compared in lower case)
        ' snaps the window back to the right-half layout, so a drag is undone.
        If Not IsNothing(ActiveMdiChild) AndAlso ActiveMdiChild.Name.ToLower = "frmcontent" Then
            SetToRight()
        End If
    End Sub
    
    Private Sub frm_Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = AppGeneral.APP_NAME
        ' initialize status bar
        InitializeStatusBar()
        'overwrite text for multilingual
        ApplyLanguageSettings()
        ' Maximize the size of the Main Window
        Me.WindowState = FormWindowState.Maximized
        'store intial width
        AppGeneral.giWidth = Me.Width
        ' These two values are the baseline that SetToRight halves and ResetMDIForm restores. They
        ' are read right after the maximize request.
        AppGeneral.giHeight = Me.Height
        ' Activate the applications first form
        If AppGeneral.sXMLFilePath.Length = 0 Then
            ' With no report file given, the wizard opens at its first step. A saved report jumps
            ' to the report step, goFormsArray(10).
            AppGeneral.goFormsArray(0).Show()
        Else
            LoadReport()
        End If
    End Sub

    Private Sub frm_Main_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' ClearObjects(True) returning False vetoes the close. mnuExit calls the same routine, so
        ' both exit paths share its cleanup.
        If AppGeneral.ClearObjects(True) = False Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Acts only when the width differs from the recorded baseline, for example after SetToRight
    ''' halved it. It restores the sizable border and the minimize and maximize boxes that
    ''' SetToRight removed, then asks SetWindowPos for position 0,0 and the baseline size.
    ''' </summary>
    Public Sub ResetMDIForm()
        ' reset MDI form to original size & placement
        If AppGeneral.goFrmMain.Width <> AppGeneral.giWidth Then
            ' restore button
            AppGeneral.goFrmMain.FormBorderStyle = FormBorderStyle.Sizable
            AppGeneral.goFrmMain.MinimizeBox = True
            AppGeneral.goFrmMain.MaximizeBox = True
            ' shrink back to original size & move to left of screen
            Dim thisProc() As Process
            ' The handle comes from the main window of the first process listed under this
            ' program's process name. SetToRight uses the same lookup.
            thisProc = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
            Win32Functions.SetWindowPos(thisProc(0).MainWindowHandle, Me.Handle, 0, 0, AppGeneral.giWidth, AppGeneral.giHeight, 36)
        End If
    End Sub
   
    ''' <summary>
    ''' Locks the frame (fixed border, no minimize or maximize box) so the user cannot resize out of
    ''' the layout, then places the window over the right half of the recorded width.
    ''' </summary>
    Public Sub SetToRight()
        AppGeneral.goFrmMain.FormBorderStyle = FormBorderStyle.FixedSingle
        AppGeneral.goFrmMain.MinimizeBox = False
        AppGeneral.goFrmMain.MaximizeBox = False
        ' reduce width of all MDI forms to 1/2 & slide over to right
        Dim thisProc() As Process
        thisProc = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
        ' CInt rounds half to even. With giWidth 1281, 1281 / 2 = 640.5 becomes 640, so the window
        ' starts at x=640, is 640 wide and keeps the full recorded height.
        Win32Functions.SetWindowPos(thisProc(0).MainWindowHandle, Me.Handle, CInt(AppGeneral.giWidth / 2), 0, CInt(AppGeneral.giWidth / 2), AppGeneral.giHeight, 36)

    End Sub
    
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        AppGeneral.ClearObjects(True)
    End Sub
   
    Private Sub tmrStatusBar_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStatusBar.Tick
    End Sub

    ''' <summary>
    ''' Stores the path in gsTempDBFilepath first, because ChangeDatabase builds the offline
    ''' database object from that global, not from its own argument. It returns True whatever the
    ''' connection outcome, since ChangeDatabase reports errors itself.
    ''' </summary>
    Private Function ConnectDatabase(ByVal spath As String) As Boolean
        Cursor = Cursors.WaitCursor

        'save file path for temp connection in case user cancels out of open dialog so that original db is not left in limbo
        AppGeneral.gsTempDBFilepath = spath
        ChangeDatabase(AppGeneral.DBLocation.offline, Trim(AppGeneral.gsTempDBFilepath))

        Return True
    End Function
    
    ''' <summary>
    ''' Holds the current goDE_DB in goTempDB so it can be put back if the new one fails
    ''' isDatabaseAvailable. goDE_Queries is replaced up front and is not restored. Only the offline
    ''' location builds a new database object; any other location re-queries the existing goDE_DB.
    ''' </summary>
    Private Sub ChangeDatabase(ByVal eLocation As AppGeneral.DBLocation, ByVal sDBName As String)
        Dim theDataView As DataView = Nothing
        Dim sDBFilepath As String = ""
        Dim goTempDB As DI5_DB.DataBase
        goTempDB = AppGeneral.goDE_DB
        AppGeneral.goDE_Queries = New DI5_DAQuery.Queries

        If eLocation = AppGeneral.DBLocation.offline Then
            AppGeneral.geDBLocation = AppGeneral.DBLocation.offline
            AppGeneral.goDE_DB = New DI5_DB.DataBase(DBServerType.ACCESS, AppGeneral.gsTempDBFilepath, "<DB_PASSWORD>", "", "")
            sDBFilepath = AppGeneral.gsTempDBFilepath
            Dim PrefObj As New DI5_INIFile.DI5_IniFileReader(AppGeneral.gsDI5Path & "\pref.xml")
            AppGeneral.gsAppLng = PrefObj.GetIniValue("language", "languagename")
            If AppGeneral.gsAppLng.Length > 0 Then
                ' Takes the bracketed part of the language name. For example, "English [en]" gives
                ' "[en]", brackets and spaces are removed, and an underscore is prepended, giving
                ' "_en". With an empty name, gsAppLngCode keeps its previous value.
                AppGeneral.gsAppLngCode = AppGeneral.gsAppLng.Substring(AppGeneral.gsAppLng.IndexOf("["))
                AppGeneral.gsAppLngCode = AppGeneral.gsAppLngCode.Replace("[", "")
                AppGeneral.gsAppLngCode = AppGeneral.gsAppLngCode.Replace("]", "")
                AppGeneral.gsAppLngCode = AppGeneral.gsAppLngCode.Replace(" ", "")
                AppGeneral.gsAppLngCode = "_" & AppGeneral.gsAppLngCode
            End If
            AppGeneral.goUserSelection.DefaultLanguage = AppGeneral.gsAppLngCode
            AppGeneral.goUserSelection.DbName = sDBName
            AppGeneral.goUserSelection.DBSource = ""
            AppGeneral.goUserSelection.UserName = "admin"
            AppGeneral.goUserSelection.ServerType = Galtario.Userinterface.Queries.DBServerType.ACCESS
            AppGeneral.goUserSelection.Password = "<DB_PASSWORD>"
            ' The first row of the available-database list supplies the data prefix (with an
            ' underscore appended) and the selected database name. This runs outside the Try, so
            ' an empty list or a failed query throws out of ChangeDatabase to its caller.
            Dim oDataView As DataView = Galtario.Userinterface.Queries.QueryBase.GetDataBases(Galtario.Userinterface.Queries.DBServerType.ACCESS, AppGeneral.goUserSelection.DbName, _
                                    AppGeneral.goUserSelection.Password, AppGeneral.goUserSelection.DBSource, AppGeneral.goUserSelection.UserName, True)
            Dim oRow As DataRow = oDataView.Table.Rows(0)
            AppGeneral.goUserSelection.DataPrefix = oRow("AvlDB_Prefix").ToString & "_"
            AppGeneral.goUserSelection.SelectedDbName = oRow("AvlDB_Name").ToString
        End If

        ' attempt connection
        Try
            ' Row 0 gives the table prefix that isDatabaseAvailable copies into gsTblPrefix. An
            ' empty result throws, and the Catch only shows the error, leaving the new goDE_DB in
            ' place.
            theDataView = AppGeneral.goDE_DB.ExecuteDataset(AppGeneral.goDE_Queries.DE_GetDatabase()).Tables(0).DefaultView
            Dim theRow As DataRow = theDataView.Table.Rows(0)

            AppGeneral.goDE_Queries.TablePrefix = theRow("AvlDB_Prefix").ToString

            If isDatabaseAvailable() = False Then
                ' restore database object
                AppGeneral.goDE_DB = goTempDB
            End If
        Catch ex As Exception
            'Error message written to screen.  Allows the db connection to be changed on startup
            AppGeneral.ShowErrorMessage(ex)
        Finally
            If theDataView IsNot Nothing Then
                theDataView.Dispose()
            End If
            theDataView = Nothing
        End Try

        ' Set after the attempt whatever its outcome. For a location other than offline,
        ' sDBFilepath is still empty, so gsDBFilepath is cleared.
        AppGeneral.gsDBFilepath = sDBFilepath
        Cursor = Cursors.Default

    End Sub
    
    ''' <summary>
    ''' Returns True when goDE_DB exists and its language list can be read, and False if goDE_DB is
    ''' Nothing or any step throws. It also settles the query language. If the application's
    ''' language name is in the database, its code is used. Otherwise the first row flagged
    ''' Language_Default is used, and that code also overwrites gsAppLngCode and the user's default
    ''' language.
    ''' </summary>
    Private Function isDatabaseAvailable() As Boolean
        Dim oDataView As DataView = Nothing
        Try
            AppGeneral.gsTblPrefix = AppGeneral.goDE_Queries.TablePrefix

            If Not AppGeneral.goDE_DB Is Nothing Then
                ' get default language from db
                oDataView = AppGeneral.goDE_DB.ExtractDataView(AppGeneral.goDE_Queries.GetDefaultLanguages(AppGeneral.gsTblPrefix, False))
                ' make sure application language exists in db then default to db language
                If oDataView.Table.Select("Language_Name = '" & AppGeneral.gsAppLng.Replace("'", "''") & "'").Length = 0 Then
                    Dim rows() As DataRow = oDataView.Table.Select("Language_Default = true")
                    ' If no row is flagged as default, the language settings stay unchanged and
                    ' the method still returns True.
                    If rows.Length > 0 Then
                        AppGeneral.goDE_Queries.Language = rows(0).Item("Language_Code").ToString
                        AppGeneral.gsDBLngCode = AppGeneral.goDE_Queries.Language
                        AppGeneral.gsAppLngCode = AppGeneral.goDE_Queries.Language
                        AppGeneral.goUserSelection.DefaultLanguage = AppGeneral.gsAppLngCode
                    End If
                Else
                    AppGeneral.goDE_Queries.Language = AppGeneral.gsAppLngCode
                    AppGeneral.gsDBLngCode = AppGeneral.goDE_Queries.Language
                End If
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        Finally
            If oDataView IsNot Nothing Then
                oDataView.Dispose()
            End If
            oDataView = Nothing
        End Try

    End Function
    
    ''' <summary>
    ''' Every step runs inside one Try whose Catch is empty. A failure, such as a missing
    ''' DatabaseInfo or IUS table, therefore leaves the main window with no wizard form open.
    ''' </summary>
    Private Sub LoadReport()
        Dim ds As New DataSet

        Try
            ds.ReadXml(AppGeneral.sXMLFilePath)

            AppGeneral.gsLastSelectedFile = ds.Tables("DatabaseInfo").Rows(0)("Filename").ToString

            ' And evaluates both sides, so DBlocation must parse as an integer even when the file
            ' exists. The pref.xml settings replace the report's own only when the recorded file
            ' is missing and DBlocation is not 1.
            If System.IO.File.Exists(AppGeneral.gsLastSelectedFile) = False And CInt(ds.Tables("DatabaseInfo").Rows(0)("DBlocation").ToString) <> 1 Then
                LoadSelectionsFromPref()
            Else
                ' Without pref.xml the colour falls back to black and LoadReport ends here, before
                ' any selections are loaded or forms are shown.
                If System.IO.File.Exists(AppGeneral.gsDI5Path & "/pref.xml") = False Then
                    AppGeneral.goGlobalColor = System.Drawing.Color.Black
                    Exit Sub
                End If
                Dim PrefObj As New DI5_INIFile.DI5_IniFileReader(AppGeneral.gsDI5Path & "/pref.xml")
                With PrefObj
                    AppGeneral.gbShowGlobalColor = CBool(.GetIniValue("general", "show_global_color"))
                    AppGeneral.goGlobalColor = System.Drawing.ColorTranslator.FromHtml(.GetIniValue("general", "global_color"))
                    AppGeneral.goRSourceColor = System.Drawing.ColorTranslator.FromHtml(.GetIniValue("general", "rec_source_color"))

                    Dim bkDir As Object = .GetIniValue("general", "gallery_last_location")
                    ' The gallery folder is taken only if it exists on disk; otherwise gsFldrGall
                    ' keeps its earlier value.
                    If Not IsNothing(bkDir) AndAlso bkDir.ToString.Length <> 0 Then
                        If System.IO.Directory.Exists(CStr(bkDir)) Then
                            AppGeneral.gsFldrGall = bkDir.ToString
                        End If
                    End If

                End With

                AppGeneral.goUserSelection.DbName = ds.Tables("DatabaseInfo").Rows(0)("filename").ToString
                AppGeneral.goUserSelection.SelectedDbName = ds.Tables("DatabaseInfo").Rows(0)("Selecteddbname").ToString
                AppGeneral.goUserSelection.DBSource = ds.Tables("DatabaseInfo").Rows(0)("dbsource").ToString
                AppGeneral.goUserSelection.UserName = ds.Tables("DatabaseInfo").Rows(0)("Username").ToString
                AppGeneral.goUserSelection.Password = ds.Tables("DatabaseInfo").Rows(0)("Password").ToString
                AppGeneral.goUserSelection.ServerType = CInt(ds.Tables("DatabaseInfo").Rows(0)("ServerType").ToString)
                AppGeneral.goUserSelection.DataPrefix = ds.Tables("DatabaseInfo").Rows(0)("DataPrefix").ToString
                AppGeneral.goUserSelection.DefaultLanguage = ds.Tables("DatabaseInfo").Rows(0)("DefaultLanguage").ToString
                AppGeneral.geDBLocation = CInt(ds.Tables("DatabaseInfo").Rows(0)("DBlocation").ToString)
                AppGeneral.gsOnlineConnectionName = ds.Tables("DatabaseInfo").Rows(0)("ConnectionName").ToString
                AppGeneral.gsDBFilepath = ds.Tables("DatabaseInfo").Rows(0)("Selecteddbname").ToString
            End If
            ' ShowIUS depends only on whether the first IUS row's IndicatorGID contains "||".
            If ds.Tables("IUS").Rows(0)("IndicatorGID").ToString.Contains("||") Then
                AppGeneral.goUserSelection.ShowIUS = True
            Else
                AppGeneral.goUserSelection.ShowIUS = False
            End If
            ' These are emptied so the wrapper is built without choices left over from an earlier
            ' selection.
            AppGeneral.goUserSelection.Filters = ""
            AppGeneral.goUserSelection.NormalDeleted = ""
            AppGeneral.goUserSelection.SourceDeleted = ""
            AppGeneral.goUserSelection.SubgroupDeleted = ""
            AppGeneral.goUserSelection.UnitDeleted = ""

            ' If the wrapper can't be built from the report's connection settings, the pref.xml
            ' settings are loaded and construction is tried once more. A second failure falls to
            ' the outer Catch.
            Try
                AppGeneral.report = New ReportWrapper(AppGeneral.goUserSelection)
            Catch
                LoadSelectionsFromPref()
                AppGeneral.report = New ReportWrapper(AppGeneral.goUserSelection)
            End Try

            If AppGeneral.report.mdgreport.LoadSelections(ds, AppGeneral.goUserSelection) Then
                AppGeneral.gbDataChanged = True ' to reset the checkboxes on the pendingform 

                AppGeneral.bIsSavedReport = True
                ' Only ACCESS reports reconnect to the recorded file before the report form opens;
                ' other server types open it straight away.
                If AppGeneral.goUserSelection.ServerType = Galtario.Userinterface.Queries.DBServerType.ACCESS Then
                    If ConnectDatabase(AppGeneral.gsLastSelectedFile) = False Then
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    Else
                        AppGeneral.goFormsArray(10).Show()
                    End If
                Else
                    AppGeneral.goFormsArray(10).Show()
                End If


            End If
        Catch
        End Try
    End Sub
    
    ''' <summary>
    ''' Fills the shared connection settings from pref.xml. For example, a dblanguagename of
    ''' "English [en].xml" is cut from the first "[" to "[en].xml" and stripped to "en".
    ''' gsAppLngCode keeps that bare code, while DefaultLanguage gets "_en". Online locations read
    ''' the connection name and password from the file; any other location uses a fixed password.
    ''' </summary>
    Private Sub LoadSelectionsFromPref()
        If System.IO.File.Exists(AppGeneral.gsDI5Path + "/pref.xml") = False Then
            AppGeneral.goGlobalColor = System.Drawing.Color.Black
            Exit Sub
        End If

        Dim PrefObj As New DI5_INIFile.DI5_IniFileReader(AppGeneral.gsDI5Path & "/pref.xml")

        With PrefObj
            AppGeneral.gsAppLng = .GetIniValue("language", "dblanguagename")
            AppGeneral.gsAppLngLocal = .GetIniValue("language", "languagename")
            AppGeneral.gsAppLngCode = Mid(AppGeneral.gsAppLng, InStr(1, AppGeneral.gsAppLng, "["))
            AppGeneral.gsAppLngCode = AppGeneral.gsAppLngCode.Replace("[", "")
            AppGeneral.gsAppLngCode = AppGeneral.gsAppLngCode.Replace("]", "")
            AppGeneral.gsAppLngCode = AppGeneral.gsAppLngCode.Replace(".xml", "")
            AppGeneral.gsAppLngCode = AppGeneral.gsAppLngCode
            ' get database
            AppGeneral.gsLastSelectedFile = .GetIniValue("database", "dbname")
            AppGeneral.goUserSelection.DbName = .GetIniValue("database", "dbname")
            AppGeneral.goUserSelection.SelectedDbName = .GetIniValue("database", "selecteddbname")
            AppGeneral.goUserSelection.DBSource = .GetIniValue("database", "dbsource")
            AppGeneral.goUserSelection.UserName = .GetIniValue("database", "username")
            AppGeneral.goUserSelection.ServerType = .GetIniValue("database", "servertype")
            AppGeneral.goUserSelection.DataPrefix = .GetIniValue("database", "dataprefix")
            AppGeneral.goUserSelection.DefaultLanguage = "_" & AppGeneral.gsAppLngCode
            AppGeneral.geDBLocation = .GetIniValue("database", "location")
            AppGeneral.gsDBFilepath = .GetIniValue("database", "selecteddbname") ' filepath or online db name
            If AppGeneral.geDBLocation = AppGeneral.DBLocation.online Then
                AppGeneral.gsOnlineConnectionName = .GetIniValue("database", "dbname")
                AppGeneral.goUserSelection.Password = .GetIniValue("database", "pwd")
            Else
                AppGeneral.goUserSelection.Password = "<DB_PASSWORD>"
            End If
        End With
        PrefObj = Nothing
    End Sub
    
    Private Sub ApplyLanguageSettings()
        Dim oLang As Xml.XmlDocument = Nothing
        oLang = AppGeneral.GetLanguageFile("")

        mnuExit.Text = AppGeneral.GetLngStringValue(oLang, "EXIT")
        mnuFile.Text = AppGeneral.GetLngStringValue(oLang, "FILE")

    End Sub
    
    Private Sub InitializeStatusBar()
        Dim m_DATEPANEl As New StatusBarPanel
        Dim m_TimePanel As New StatusBarPanel
        Dim m_NullPanel As New StatusBarPanel

        m_DATEPANEl.AutoSize = StatusBarPanelAutoSize.Spring
        ' yyyy.MM.dd gives a four-digit year, then month and day, joined by dots.
        m_TimePanel.Text = Format(DateTime.Now, "yyyy.MM.dd")
        m_TimePanel.Alignment = HorizontalAlignment.Center
        m_TimePanel.Width = 80

        ' Hour and Minute are not zero-padded, so 9:05 shows as "9:5".
        m_NullPanel.Text = DateTime.Now.Hour.ToString & ":" & DateTime.Now.Minute.ToString
        m_NullPanel.Alignment = HorizontalAlignment.Center
        m_NullPanel.Width = 80
        ' Set the timer interval to one second.
        tmrStatusBar.Interval = 1000
        tmrStatusBar.Start()

        ' set up status bar properties
        With AppGeneral.goStatusBar
            ' Clearing first stops panels from piling up if the shared status bar was filled
            ' before.
            .Panels.Clear()
            .Panels.Add(m_DATEPANEl)
            .Panels.Add(m_TimePanel)
            .Panels.Add(m_NullPanel)
            .ShowPanels = True
            .setProgressBar = 0
            .progressBar.Visible = False
        End With
        Me.Controls.Add(AppGeneral.goStatusBar)
    End Sub
    
End Class
