<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The main program on a copy of the shipped folder (out/): started the way My.MyApplication
''' starts it (frmSplash, then the home page), then driven through its own screens.
''' </summary>
Public Class StartTests
    Implements IDisposable

    Private ReadOnly msFolder As String = Path.Combine(Path.GetTempPath(), "DI004" & Guid.NewGuid().ToString("N"))
    Friend Shared ReadOnly msOut As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "out"))

    Public Sub New()
        Directory.CreateDirectory(msFolder)
        For Each sItem As String In New String() {"DI5UI.xml", "Pref.xml", "Data", "Language", "Images", "Content"}
            CopyItem(Path.Combine(msOut, sItem), Path.Combine(msFolder, sItem))
        Next
        Dim oPref As New DI5_INIFile.DI5_IniFileReader(Path.Combine(msFolder, "Pref.xml"))
        ' The sample database, offline, whatever the shipped folder's last run left there.
        For Each asKey As String() In New String()() {New String() {"servertype", "1"}, New String() {"location", "2"}, _
                New String() {"dbsource", ""}, New String() {"dbname", Path.Combine(msFolder, "Data", "DevInfo.mdb")}, _
                New String() {"selecteddbname", "DevInfo.mdb"}, New String() {"username", ""}, New String() {"pwd", ""}}
            oPref.SetIniValue("database", asKey(0), asKey(1))
        Next
        ' The gallery of the copy (DI5UI.xml galleryfolder), not the one a run of out/ last used.
        oPref.SetIniValue("general", "gallery_last_location", "")
        oPref.OutputFilename = Path.Combine(msFolder, "Pref.xml")
        oPref.Save()
        ' The start as My.MyApplication.OnCreateMainForm makes it, without its message loop.
        goUserSelection = New Galtario.Userinterface.Queries.UserSelections
        goDBConnection = Nothing
        gsAppPath = msFolder
        Dim oSplash As New frmSplash
        oSplash.Show()
        goFrmMain.Show()
        goFrmMain.ShowRequiredPage("frmHome")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Hidden, not closed: closing the main window asks whether to exit.
        If goFrmMain IsNot Nothing AndAlso Not goFrmMain.IsDisposed Then goFrmMain.Hide()
        Try
            Directory.Delete(msFolder, True)
        Catch
        End Try
    End Sub

    ''' <summary>Copies a file or a folder with all it holds (the other screens' tests copy out/ with it too).</summary>
    Friend Shared Sub CopyItem(ByVal sFrom As String, ByVal sTo As String)
        If File.Exists(sFrom) Then
            File.Copy(sFrom, sTo)
        ElseIf Directory.Exists(sFrom) Then
            Directory.CreateDirectory(sTo)
            For Each sEntry As String In Directory.GetFileSystemEntries(sFrom)
                CopyItem(sEntry, Path.Combine(sTo, Path.GetFileName(sEntry)))
            Next
        End If
    End Sub

    <Fact>
    Public Sub Start_OpensTheSampleDatabaseOnTheHomePage()
        Assert.Equal("GaltaRio 5.0 - DevInfo.mdb", goFrmMain.Text)
        Dim oHome As frmHome = CType(IsFormLoaded("frmHome"), frmHome)
        Assert.True(oHome.Visible)
        Assert.Contains("DevInfo.mdb", oHome.cboDatabase.Text)
        Assert.Equal("UT_", goUserSelection.DataPrefix)
        Assert.NotNull(IsFormLoaded("frmIndicator"))
        Assert.True(CType(ExecuteMethod("Data_GetFreeTextSearch", "Utopia"), DataView).Count > 0)
    End Sub

    ''' <summary>Answers the dialog of type T once File > Open or a button shows it, as a user clicks it.</summary>
    Private Shared Sub Answer(Of T As Form)(ByVal oAnswer As Action(Of T))
        goFrmMain.BeginInvoke(Sub() oAnswer(Application.OpenForms.OfType(Of T).Single))
    End Sub

    <Fact>
    Public Sub OpenDB_OpensAnotherDatabaseFile()
        File.Copy(Path.Combine(msFolder, "Data", "DevInfo.mdb"), Path.Combine(msFolder, "Data", "Other.mdb"))
        Answer(Of frmOpenDB)(Sub(oOpen)
                                 oOpen.lstOfflineDB.SelectedIndex = oOpen.lstOfflineDB.FindStringExact("localhost://Other.mdb")
                                 oOpen.btnOk.PerformClick()
                             End Sub)
        goFrmMain.mnuOpen.PerformClick()
        Assert.Empty(Application.OpenForms.OfType(Of frmOpenDB))
        Assert.Equal("Other.mdb", goUserSelection.SelectedDbName)
        Assert.Equal("UT_", goUserSelection.DataPrefix)
        Assert.Equal("_en", goUserSelection.DefaultLanguage)
        Assert.Equal("GaltaRio 5.0 - Other.mdb", goFrmMain.Text)
        ' The home page shows the open file, and its search searches it without opening it again.
        Dim oHome As frmHome = CType(IsFormLoaded("frmHome"), frmHome)
        Assert.Contains("Other.mdb", oHome.cboDatabase.Text)
        Dim oIndicator As Form = IsFormLoaded("frmIndicator")
        Assert.True(oHome.FreeTextSearch("mortality"))
        Assert.Equal("GaltaRio 5.0 - Other.mdb", goFrmMain.Text)
        Assert.Same(oIndicator, IsFormLoaded("frmIndicator"))
    End Sub

    <Fact>
    Public Sub OpenDB_OpensTheFileClickedAfterAnOnlinePick()
        ' A data set picked on the online tab, then a file clicked on the offline tab: OK opens the file.
        File.Copy(Path.Combine(msFolder, "Data", "DevInfo.mdb"), Path.Combine(msFolder, "Data", "Other.mdb"))
        Answer(Of frmOpenDB)(Sub(oOpen)
                                 oOpen.tbMain.SelectedTab = oOpen.tbpgOnline
                                 oOpen.DI5_DBConnectOnline1.ApplicationPath = gsAppPath
                                 oOpen.DI5_DBConnectOnline1.CmbOnlineText = "Sample (MariaDB)"
                                 oOpen.tbMain.SelectedTab = oOpen.tbpgOffline
                                 Dim oItem As Drawing.Rectangle = oOpen.lstOfflineDB.GetItemRectangle(oOpen.lstOfflineDB.FindStringExact("localhost://Other.mdb"))
                                 Click(oOpen.lstOfflineDB, New Drawing.Point(oItem.X + 5, oItem.Y + oItem.Height \ 2))
                                 oOpen.btnOk.PerformClick()
                             End Sub)
        goFrmMain.mnuOpen.PerformClick()
        Assert.Empty(Application.OpenForms.OfType(Of frmOpenDB))
        Assert.Equal(DBLocation.offline, geDBLocation)
        Assert.Equal("Other.mdb", goUserSelection.SelectedDbName)
        Assert.Equal("GaltaRio 5.0 - Other.mdb", goFrmMain.Text)
    End Sub

    <Fact>
    Public Sub SelectDBOnline_SavesTheMariaDBConnectionAndOpenDBConnectsIt()
        ' File > Open, New Connection: typed, tested and saved, then chosen on the online tab and opened.
        Dim sChosen As String = ""
        Answer(Of frmOpenDB)(Sub(oOpen)
                                 Answer(Of frmSelectDBOnline)(Sub(oNew)
                                                                  oNew.cmbServerType.SelectedIndex = 1   ' 3-MySQL (DI5UI.xml db_server_types)
                                                                  oNew.txtConnectionName.Text = "Local MariaDB"
                                                                  oNew.txtServerName.Text = "127.0.0.1"
                                                                  oNew.txtPort.Text = "3306"
                                                                  oNew.txtDBName.Text = "devinfo"
                                                                  oNew.txtUserName.Text = "devinfo"
                                                                  oNew.txtPassword.Text = "devinfo"
                                                                  oNew.btnSave.PerformClick()
                                                              End Sub)
                                 oOpen.btnNew.PerformClick()
                                 sChosen = oOpen.DI5_DBConnectOnline1.CmbOnlineText
                                 oOpen.btnOk.PerformClick()
                             End Sub)
        goFrmMain.mnuOpen.PerformClick()
        Assert.Equal("Local MariaDB", sChosen)
        Dim oPref As New DI5_INIFile.DI5_IniFileReader(Path.Combine(msFolder, "Pref.xml"))
        Assert.Equal("Local MariaDB", oPref.GetIniValue("onlinedb", "db3.connection_name"))
        Assert.Equal("Utopia Sample Database||UT", oPref.GetIniValue("onlinedataset", "db3"))
        Assert.Equal(DBLocation.online, geDBLocation)
        Assert.Equal(Galtario.Userinterface.Queries.DBServerType.MYSQL, goUserSelection.ServerType)
        Assert.Equal("Utopia Sample Database", goUserSelection.SelectedDbName)
        ' The home page lists the new connection with its data set chosen.
        Dim oHome As frmHome = CType(IsFormLoaded("frmHome"), frmHome)
        Assert.Contains("Local MariaDB", oHome.cboDatabase.Items.Cast(Of Object).Select(Function(o) o.ToString))
        Assert.Contains("Utopia Sample Database", oHome.cboDatabase.Text)
        Assert.True(LoadSearchResults("mortality"))
        Assert.Equal("3", goUserSelection.Indicators)
    End Sub

    <Fact>
    Public Sub QueryWeb_AnAsynchronousQueryGivesTheServiceAnswer()
        ' The query service (DI5UI.xml locations/web_service) on this machine, answering 42 records on 3 pages.
        Dim oFree As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        oFree.Start()
        Dim sUrl As String = "http://127.0.0.1:" & CType(oFree.LocalEndpoint, Net.IPEndPoint).Port & "/query/"
        oFree.Stop()
        Using oService As New Net.HttpListener
            oService.Prefixes.Add(sUrl)
            oService.Start()
            oService.BeginGetContext(Sub(oAsync)
                                         Dim oContext As Net.HttpListenerContext = oService.EndGetContext(oAsync)
                                         Dim arrAnswer() As Byte = Text.Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" & _
                                             "<QueryDataResponse xmlns=""http://tempuri.org/Galtario.Userinterface.WebService/IQuery""><QueryDataResult><PagingRequired>true</PagingRequired>" & _
                                             "<RecordCount>42</RecordCount><TotalPages>3</TotalPages><TreeLevels>0</TreeLevels></QueryDataResult></QueryDataResponse></soap:Body></soap:Envelope>")
                                         oContext.Response.ContentType = "text/xml; charset=utf-8"
                                         oContext.Response.OutputStream.Write(arrAnswer, 0, arrAnswer.Length)
                                         oContext.Response.Close()
                                     End Sub, Nothing)
            gsWebService = sUrl
            ' Late bound, as this project has no reference to the SOAP client's base class.
            Dim oQuery As Object = New QueryWeb
            Dim oAnswer = oQuery.EndQueryData(oQuery.BeginQueryData("Data_GetFreeTextSearch", New Object() {"mortality"}, Nothing, Nothing))
            Assert.Equal(42, oAnswer.RecordCount)
            Assert.Equal(3, oAnswer.TotalPages)
        End Using
    End Sub

    <Fact>
    Public Sub Search_FromHomeSelectsTheDataFound()
        Assert.True(LoadSearchResults("mortality"))
        Assert.Equal("3", goUserSelection.Indicators)
        Assert.Equal("mortality", gsSearchString)
        Assert.False(LoadSearchResults("no such words"))
        Assert.Equal("3", goUserSelection.Indicators)
    End Sub

End Class
