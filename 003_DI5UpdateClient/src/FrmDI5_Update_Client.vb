Imports System.Net
Imports System.IO
Imports System.Configuration
Imports System.Xml

''' <summary>
''' Form that compares files under the startup folder with a list of updates returned by a web
''' service, lists the outdated files, downloads them into a temp folder, backs up the current
''' copies and copies the downloads over them. The file-name list and five parallel ArrayLists are
''' filled together, one entry per file. Every later stage reads them by that shared index, and so
''' does the list view.
''' </summary>
Public Class FrmDI5_Update_Client
    ''' <summary>
    ''' Form-level counter shared by the For loops in DownloadFilesToTemp, Backup_Files and
    ''' FillListView. Load also uses it to hold the position of "/m".
    ''' </summary>
    Dim i As Integer

    ''' <summary>
    ''' Declared WithEvents so progress and failure events reach the handlers below. A new instance
    ''' is created before the download loop and again before the final copy.
    ''' </summary>
    Dim WithEvents _Downloader As WebFileDownloader
    ''' <summary>
    ''' Current row of the update table. update_required sets it through its For Each, and
    ''' FillArrayList_WithNewFiles reads columns from it: 0 name, 1 version, 2 folder path, 3 size,
    ''' 4 description, 5 date.
    ''' </summary>
    Dim gdrDataRow As DataRow
    Dim mdtsUpdateRecords As New DataSet
    ''' <summary>
    ''' File names to update. Index i here matches index i in the five lists below and item i in
    ''' lvListView.
    ''' </summary>
    Dim malFilesToUpdate As New ArrayList
    ''' <summary>
    ''' Sum of the size column over every queued file. It is the denominator for both the progress
    ''' percentage and the time estimate.
    ''' </summary>
    Dim mlTotalDownloadSize As Long = 0
    Dim maFolderStructure As New ArrayList
    Dim maFileVersion As New ArrayList
    Dim maFileSize As New ArrayList
    Dim maFileModifiedDate As New ArrayList
    Dim maFileDescription As New ArrayList
    ''' <summary>
    ''' Index of the one list item whose check state may change. The value -1 makes
    ''' lvListView_ItemCheck revert every change.
    ''' </summary>
    Dim miCurrentIndex As Integer = -1
    ''' <summary>
    ''' Listed sizes of the files already downloaded. Progress adds the bytes of the current file to
    ''' this.
    ''' </summary>
    Dim miDownloadedsize As Long = 0
    Public StatusBar As New ProgressStatus
    Dim sCmdLnArg As String
    Dim msDownloadpath As String
    ''' <summary>
    ''' Text taken from the /p argument. update_required queues rows whose destination path contains
    ''' it.
    ''' </summary>
    Dim msAdaptation As String = ""
    ''' <summary>
    ''' Number of timer ticks counted while downloading. The estimate treats each tick as one
    ''' second.
    ''' </summary>
    Dim miTimeElapsed As Integer
    Dim miTimeRemain As Double
    Dim mlDownloadedSize As Long
    ''' <summary>
    ''' Message shown when nothing is outdated. update_required sets it according to the /f option.
    ''' </summary>
    Dim msMessage As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' The timer is paused while the question is open. Yes ends the process at once, while No
    ''' restarts the timer and cancels the close.
    ''' </summary>
    Private Sub FrmDI5_Update_Client_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim iResult As Integer
        tmrTimeRemain.Enabled = False
        iResult = MessageBox.Show("Do you want to cancel the update ?", "GaltaRio 5.0 Updates", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If iResult = DialogResult.Yes Then
            End
        Else
            tmrTimeRemain.Enabled = True
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Any exception here is shown and the form stays open.
    ''' </summary>
    Private Sub FrmDI5_Update_Client_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try


            InitializeStatusBar()
            StatusBar.progressBar.Value = 0
            StatusBar.Visible = False
            ' Without a response from the test host the process ends before the update service is
            ' queried.
            If IsConnectionAvailable() = True Then
                ' update_required fills the shared lists, so it must run before FillListView,
                ' which reads them.
                If update_required(System.Windows.Forms.Application.StartupPath) = True Then
                    update_xml()
                    FillListView()
                    lblDownloadSize.Text = "Total: " + malFilesToUpdate.Count.ToString + " updates, " + WebFileDownloader.FormatFileSize(mlTotalDownloadSize)
                Else
                    ' With nothing to update, the last "/m" switch decides how to exit. If it is
                    ' absent, Load returns and the form stays open with an empty list.
                    sCmdLnArg = System.Environment.CommandLine
                    i = sCmdLnArg.LastIndexOf("/m")
                    If i > 0 Then
                        Dim lsOption As String
                        ' For a command line ending in "/m false", the text after "/m" is "
                        ' false", which becomes "FALSE", so the process ends without a message.
                        lsOption = sCmdLnArg.Substring(i + 2)
                        If lsOption.LastIndexOf("/") > 0 Then
                            ' When another switch follows, the value is cut from index 1 up to two
                            ' characters before the last "/". For example, " false /f DI" has its
                            ' last "/" at 7, and Substring(1, 5) gives "false".
                            lsOption = lsOption.Substring(1, lsOption.LastIndexOf("/") - 2)
                        End If
                        lsOption = lsOption.Trim.ToUpper()
                        If lsOption.Equals("FALSE") Then
                            End
                        Else
                            ' Any value other than FALSE shows msMessage before ending.
                            MessageBox.Show(msMessage, "GaltaRio 5.0 Updates")
                            End
                        End If
                    End If
                End If
            Else
                MessageBox.Show("No Internet Connection Available to check updates", "GaltaRio 5.0 Updates")
                End
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString(), "GaltaRio 5.0 Updates")
        End Try
    End Sub

    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        Dim iResult As Integer
        tmrTimeRemain.Enabled = False
        iResult = MessageBox.Show("Do you want to cancel the update ?", "GaltaRio 5.0 Updates", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If iResult = DialogResult.Yes Then
            End
        Else
            tmrTimeRemain.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Stops the named processes so their files can be replaced, then downloads, backs up and
    ''' installs. If either the download or the backup returns False, the cursors are reset and the
    ''' form stays open without installing.
    ''' </summary>
    Private Sub btn_update_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_update.Click

        StatusBar.progressBar.Value = 0
        StatusBar.progressBar.Maximum = 100
        StatusBar.Visible = True
        ' Reset to -1 so the list keeps refusing user clicks during the run.
        miCurrentIndex = -1
        mlDownloadedSize = 0
        Try
            Dim processes() As Process
            Dim KillProcess As Process
            Dim objProcess As New Process
            ' Only the ClientApp processes: a process that ends while the names are read throws.
            processes = Process.GetProcessesByName("ClientApp")
            Dim nameprocess As String
            Dim bInstalled As Boolean = False
            For Each KillProcess In processes
                nameprocess = KillProcess.ProcessName
                ' A CompareTo result of 0 requires an exact, case-sensitive match.
                If nameprocess.CompareTo("ClientApp") = 0 Then
                    KillProcess.Kill()
                End If
            Next
            Cursor = Cursors.WaitCursor
            lvListView.Cursor = Cursors.WaitCursor
            btn_Cancel.Cursor = Cursors.Default
            btn_update.Enabled = False
            tmrTimeRemain.Enabled = True
            ' Backups move the installed files away only after every download has succeeded, so a
            ' failed download leaves the installed files in place.
            If DownloadFilesToTemp() = True Then
                If Backup_Files() = True Then
                    Dim srcpath, dstpath As String
                    _Downloader = New WebFileDownloader

                    srcpath = System.Windows.Forms.Application.StartupPath + "\temp"
                    dstpath = System.Windows.Forms.Application.StartupPath

                    _Downloader.RecursiveDirectoryCopy(srcpath, dstpath, True, True)
                    ' Temp is deleted only after the copy returns without throwing.
                    Directory.Delete(Application.StartupPath + "\temp", True)
                    bInstalled = True
                End If
            End If
            tmrTimeRemain.Enabled = False
            Cursor = Cursors.Default
            lvListView.Cursor = Cursors.Default
            btn_Cancel.Cursor = Cursors.Default
            If bInstalled = True Then
                MessageBox.Show("GaltaRio 5.0 Updates Completed, Please restart your application", "GaltaRio 5.0 Updates")
                End
            End If

        Catch Er As Exception
            MessageBox.Show("Exception occurred in..update_click().." + Er.ToString, "GaltaRio 5.0 Updates")
        End Try
    End Sub

    ''' <summary>
    ''' Rate is total bytes read / 1024 / ticks, stored rounded as KB per tick, and remaining time
    ''' is (total − read) / 1024 / rate, shown as hh:mm:ss. For example, 2,048,000 bytes read after
    ''' 10 ticks gives 200 KB per tick; with 10,240,000 bytes in total, 8,000 KB remain, so the
    ''' label shows "00:00:40". Any exception is swallowed and the label keeps its last text.
    ''' </summary>
    Private Sub tmrTimeRemain_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrTimeRemain.Tick
        Dim lTimeElapsedInMSec As Long
        Dim tSpan As TimeSpan
        Try
            miTimeElapsed = miTimeElapsed + 1
            lTimeElapsedInMSec = _Downloader.iTotalBytesRead / 1024 / miTimeElapsed
            miTimeRemain = (mlTotalDownloadSize - _Downloader.iTotalBytesRead) / 1024 / lTimeElapsedInMSec

            tSpan = TimeSpan.FromSeconds(miTimeRemain)
            lblTimeRemain.Text = "Time Remaining: " + tSpan.ToString.Substring(0, 8)
        Catch exp As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The check boxes are display only. A change on any index other than miCurrentIndex is
    ''' reverted, so only DownloadFilesToTemp can tick an item.
    ''' </summary>
    Private Sub lvListView_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvListView.ItemCheck
        If e.Index <> miCurrentIndex Then
            e.NewValue = e.CurrentValue
            Exit Sub
        End If
    End Sub

    Private Sub _Downloader_FileDownloadComplete() Handles _Downloader.FileDownloadComplete

    End Sub

    Private Sub _Downloader_FileDownloadFailed(ByVal ex As System.Exception) Handles _Downloader.FileDownloadFailed
        MessageBox.Show("An error has occured during download: " + ex.ToString(), "GaltaRio 5.0 Updates")
    End Sub

    ''' <summary>
    ''' Percent across all files is (finished sizes + bytes of the current file) / total, rounded
    ''' and capped at 100. For example, 3,000 + 1,000 of 8,000 gives 50. DoEvents lets the form
    ''' repaint while the click handler is still looping over the downloads.
    ''' </summary>
    Private Sub _Downloader_AmountDownloadedChanged(ByVal iNewProgress As Long) Handles _Downloader.AmountDownloadedChanged
        Dim PercentProgress As Integer = 0
        PercentProgress = Math.Round(((miDownloadedsize + iNewProgress) / mlTotalDownloadSize) * 100)
        If (PercentProgress >= 100) Then
            PercentProgress = 100
        End If

        StatusBar.progressBar.Value = PercentProgress
        StatusBar.Panels(0).Text = "Downloaded: " + WebFileDownloader.FormatFileSize(miDownloadedsize + iNewProgress) + " of " + WebFileDownloader.FormatFileSize(mlTotalDownloadSize) + " (" + CStr(PercentProgress) + "%)"
        Application.DoEvents()

    End Sub

    Private Sub _Downloader_FileDownloadSizeObtained(ByVal iFileSize As Long) Handles _Downloader.FileDownloadSizeObtained
    End Sub

    <STAThread()> Public Shared Sub Main()
        Application.EnableVisualStyles()
        Application.DoEvents()
        Application.Run(New FrmDI5_Update_Client)
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Reads the option from up to three characters after the last "/f". Without "/f" it returns
    ''' False before contacting the service. DI and DA choose the query, message and download path.
    ''' With any other value no query runs, reading table 0 of the empty dataset throws, and the
    ''' catch reports it and returns False.
    ''' </summary>
    Public Function update_required(ByVal path As String) As Boolean
        update_required = False

        Dim iIndex As Integer
        sCmdLnArg = System.Environment.CommandLine
        iIndex = sCmdLnArg.LastIndexOf("/f")
        If iIndex < 0 Then
            Return False
        End If
        Dim sOption As String
        ' For "/f DI /p X" the three characters are " DI", trimmed to "DI". Math.Min keeps the
        ' substring inside the string when "/f" is near the end.
        sOption = sCmdLnArg.Substring(iIndex + 2, Math.Min(3, sCmdLnArg.Length - (iIndex + 2)))
        sOption = sOption.Trim()

        Dim sFolderStructure As String
        Try
            Dim objQuery As Galtario.WS_NEW.IQuery
            objQuery = New Galtario.WS_NEW.IQuery

            ' Service endpoint taken from the application configuration.
            objQuery.Url = ConfigurationSettings.AppSettings("GaltaRioWebServiceURL")

            If sOption.Equals("DI") = True Then
                Dim iIndexAdapation As Integer

                ' The adaptation is the text after the last "/p", up to the next " /", trimmed.
                ' For example, "/p ABC /m false" gives "ABC".
                iIndexAdapation = sCmdLnArg.LastIndexOf("/p")

                msAdaptation = sCmdLnArg.Substring(iIndexAdapation + 2)
                If msAdaptation.IndexOf(" /") > 0 Then
                    msAdaptation = msAdaptation.Substring(0, msAdaptation.IndexOf(" /"))
                End If
                msAdaptation = msAdaptation.Trim()
                mdtsUpdateRecords = objQuery.check_update_for_DI
                msMessage = "No updates Available for GaltaRio 5.0"
                ' DownloadFilesToTemp appends the folder structure and file name directly to this
                ' path.
                msDownloadpath = ConfigurationSettings.AppSettings("DownloadpathForDI") + "/DI"
            ElseIf sOption.Equals("DA") = True Then
                mdtsUpdateRecords = objQuery.check_update_for_DA
                msMessage = "No updates Available for GaltaRio 5.0 DataAdmin"
                msDownloadpath = ConfigurationSettings.AppSettings("DownloadpathForDA") + "/DA"
            End If
        Catch exp As Exception
            MessageBox.Show("Exception....." + exp.ToString(), "GaltaRio 5.0 Updates")

        End Try
        Try
            ' Column 2 is cut to the part between "DI\" or "DA\" and the last backslash. For
            ' example, "root\DI\bin\a.dll" has "DI\" at 5 and its last "\" at 11, so Substring(7,
            ' 4) gives "\bin". A file directly under "DI\" gives "".
            For Each gdrDataRow In mdtsUpdateRecords.Tables.Item(0).Rows()
                sFolderStructure = gdrDataRow(2)
                Dim iIndex1 As Integer
                Dim iOption As Integer
                iIndex1 = sFolderStructure.LastIndexOf("\")
                iOption = sFolderStructure.IndexOf(sOption + "\")
                Dim lsDestfile As String
                Dim iAdapatation As Integer = 0
                sFolderStructure = sFolderStructure.Substring(iOption + 2, iIndex1 - (iOption + 2))
                lsDestfile = path + "\" + sFolderStructure + "\" + gdrDataRow(0)
                ' Rows whose destination resolves outside the startup folder are skipped and never
                ' queued.
                If Not IsWithinFolder(path, lsDestfile) Then
                    Continue For
                End If
                ' A destination containing the adaptation text after index 0 is checked for any
                ' option. Files in the root folder are always checked. Other subfolders are
                ' checked only for DA.
                iAdapatation = lsDestfile.IndexOf(msAdaptation)

                If iAdapatation > 0 Then
                    If FillArrayList_WithNewFiles(path + "\" + sFolderStructure + "\" + gdrDataRow(0), sFolderStructure) = True Then
                        update_required = True
                    End If
                Else
                    If sFolderStructure = "" Then
                        If FillArrayList_WithNewFiles(path + "\" + gdrDataRow(0), sFolderStructure) = True Then
                            update_required = True
                        End If
                    Else
                        If sOption.Equals("DA") = True Then
                            If FillArrayList_WithNewFiles(path + "\" + sFolderStructure + "\" + gdrDataRow(0), sFolderStructure) = True Then
                                update_required = True
                            End If
                        End If
                    End If
                End If
            Next
        Catch Er As Exception
            MessageBox.Show("Error in update_required().." + Er.ToString(), "GaltaRio 5.0 Updates")
            update_required = False
        End Try
    End Function

    ''' <summary>
    ''' Both paths are made absolute, and the candidate must start with the base plus one separator.
    ''' The added separator stops a sibling such as "app2" from matching base "app". Any path error
    ''' returns False, so the row is skipped.
    ''' </summary>
    Private Function IsWithinFolder(ByVal sBaseFolder As String, ByVal sCandidate As String) As Boolean
        Try
            Dim sBase As String = Path.GetFullPath(sBaseFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar
            Dim sFull As String = Path.GetFullPath(sCandidate)
            Return sFull.StartsWith(sBase, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes the files directly in temp (subfolders are kept) or creates the folder, then
    ''' downloads each queued file to temp\folder\name in list order. A False download result
    ''' returns False at once. A WebException is reported and returns False.
    ''' </summary>
    Public Function DownloadFilesToTemp() As Boolean
        Dim tempPath As String = System.Windows.Forms.Application.StartupPath + "\temp\"
        Dim DirToDelete As DirectoryInfo = New DirectoryInfo(System.Windows.Forms.Application.StartupPath + "\temp")
        Dim DelFiles As FileInfo
        _Downloader = New WebFileDownloader
        If Directory.Exists(System.Windows.Forms.Application.StartupPath + "\temp") Then
            For Each DelFiles In DirToDelete.GetFiles()
                DelFiles.Delete()
            Next
        Else
            Directory.CreateDirectory(System.Windows.Forms.Application.StartupPath + "\temp")
        End If
        Try

            For i = 0 To malFilesToUpdate.Count - 1
                If Directory.Exists(tempPath + "\" & maFolderStructure.Item(i)) Then
                Else
                    Directory.CreateDirectory(tempPath + "\" & maFolderStructure.Item(i))
                End If
                ' The item is highlighted while its file downloads and turns white once the file
                ' is complete.
                lvListView.Items.Item(i).BackColor = Color.LightSlateGray
                lvListView.Focus()
                lvListView.Items.Item(i).EnsureVisible()
                If Not _Downloader.DownloadFileWithProgress(msDownloadpath & maFolderStructure.Item(i) & "\" & malFilesToUpdate.Item(i), tempPath + "\" & maFolderStructure.Item(i) & "\" & malFilesToUpdate.Item(i)) Then
                    Return False
                End If

                ' Setting the gate to this index lets the programmatic check pass
                ' lvListView_ItemCheck. Resetting it to -1 restores the block.
                miCurrentIndex = i
                lvListView.Items.Item(i).Checked = True
                miCurrentIndex = -1

                lvListView.Items.Item(i).BackColor = Color.White
                ' Adds the listed size, not the bytes actually read, so the next file's progress
                ' starts from that sum.
                miDownloadedsize = miDownloadedsize + CLng(maFileSize.Item(i))

            Next
        Catch Er As WebException
            Console.WriteLine(Er.ToString())
            MessageBox.Show("Error in update_assembly().." + Er.ToString(), "GaltaRio 5.0 Updates")
            DownloadFilesToTemp = False
            Exit Function
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Any response from the fixed URI counts as connected. Any exception, including HTTP error
    ''' statuses that GetResponse raises as WebException, is shown and returns False.
    ''' </summary>
    Public Function IsConnectionAvailable() As Boolean
        Dim tempUri As New Uri("http://www.updates.example/")
        Dim Wrq As WebRequest
        Dim Wrp As WebResponse

        Wrq = WebRequest.Create(tempUri)

        Try
            Wrp = Wrq.GetResponse()
            Wrp.Close()
            Wrq = Nothing
            Return True
        Catch Exp As Exception
            MessageBox.Show("Error in isconnection().." + Exp.ToString(), "GaltaRio 5.0 Updates")
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Queues the file when no local copy exists, or when its ProductVersion differs from column 1.
    ''' An equal version returns the default False. It must be called while gdrDataRow is the row
    ''' for sFilePath, because every value comes from that row. A queued file adds one entry to each
    ''' of the six lists and adds its size to the total.
    ''' </summary>
    Public Function FillArrayList_WithNewFiles(ByVal sFilePath As String, ByVal sFolderStructure As String) As Boolean
        Try
            If IO.File.Exists(sFilePath) Then
                Dim finfo As New IO.FileInfo(sFilePath)
                Dim verInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(finfo.FullName)
                Dim sVersion As String = verInfo.ProductVersion
                If sVersion = gdrDataRow(1) Then
                Else
                    FillArrayList_WithNewFiles = True
                    ' An existing file is queued under its local name. A missing file below is
                    ' queued under column 0.
                    malFilesToUpdate.Add(finfo.Name)
                    maFolderStructure.Add(sFolderStructure)
                    maFileVersion.Add(gdrDataRow(1))
                    maFileSize.Add(gdrDataRow(3))
                    maFileModifiedDate.Add(gdrDataRow(5))
                    maFileDescription.Add(gdrDataRow(4))
                    mlTotalDownloadSize = mlTotalDownloadSize + CLng(gdrDataRow(3))
                    Dim desc As String = gdrDataRow(4).ToString()
                End If
            Else
                malFilesToUpdate.Add(gdrDataRow(0))
                maFolderStructure.Add(sFolderStructure)
                maFileVersion.Add(gdrDataRow(1))
                maFileSize.Add(gdrDataRow(3))
                maFileModifiedDate.Add(gdrDataRow(5))
                maFileDescription.Add(gdrDataRow(4))
                Dim desc As String = gdrDataRow(4).ToString()
                mlTotalDownloadSize = mlTotalDownloadSize + CLng(gdrDataRow(3))
                FillArrayList_WithNewFiles = True
            End If
        Catch exp As Exception
            MessageBox.Show(exp.ToString(), "GaltaRio 5.0 Updates")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Moves each existing target file into BACKUP\date\hourHours\folder\ under the startup folder,
    ''' creating folders as needed. Files that do not exist locally are skipped. A backup with the
    ''' same name from the same hour is deleted first, because File.Move throws when the destination
    ''' exists. For example, a run at hour 14 uses a "14Hours" folder.
    ''' </summary>
    Public Function Backup_Files() As Boolean
        Dim sdirName As String
        Dim sdirStructure As String
        Dim sDate As String = Now.ToShortDateString
        Dim sHour As String = Now.Hour
        Try

            For i = 0 To malFilesToUpdate.Count - 1
                ' Slashes in the culture-dependent short date are replaced so the date forms a
                ' single folder name.
                sdirName = System.Windows.Forms.Application.StartupPath + "\BACKUP\" + sDate.Replace("/", "-") + "\" + sHour + "Hours\" & maFolderStructure.Item(i) & "\"
                sdirStructure = System.Windows.Forms.Application.StartupPath + "\" & maFolderStructure.Item(i) & "\"
                Dim objdir As New DirectoryInfo(sdirName)
                If objdir.Exists Then
                Else
                    objdir.Create()
                End If
                If File.Exists(sdirName & malFilesToUpdate.Item(i)) Then
                    System.IO.File.Delete(sdirName & malFilesToUpdate.Item(i))
                End If


                If File.Exists(sdirStructure & malFilesToUpdate.Item(i)) Then
                    System.IO.File.Move(sdirStructure & malFilesToUpdate.Item(i), sdirName & malFilesToUpdate.Item(i))
                End If
            Next
        Catch exp As Exception
            MessageBox.Show("Error in bin to backup().." + exp.ToString(), "GaltaRio 5.0 Updates")
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Adds five columns and one unchecked row per queued file in list order, so item i matches
    ''' list index i in DownloadFilesToTemp. The second column shows the folder plus the
    ''' description, followed by version, formatted size and date.
    ''' </summary>
    Public Sub FillListView()
        Dim ItemX As ListViewItem
        lvListView.View = View.Details
        lvListView.CheckBoxes = True
        lvListView.Columns.Add("", 20, HorizontalAlignment.Left)
        lvListView.Columns.Add("FileName", 200, HorizontalAlignment.Left)
        lvListView.Columns.Add("Version", 125, HorizontalAlignment.Left)
        lvListView.Columns.Add("Size", 125, HorizontalAlignment.Left)
        lvListView.Columns.Add("Date Modified", 125, HorizontalAlignment.Left)
        For i = 0 To malFilesToUpdate.Count - 1
            ItemX = New ListViewItem
            ItemX.Checked = False
            Dim SubItemDesc As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem(ItemX, maFolderStructure.Item(i) + "\" + maFileDescription.Item(i))
            Dim SubItemVersion As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem(ItemX, maFileVersion.Item(i))
            Dim SubItemSize As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem(ItemX, WebFileDownloader.FormatFileSize(maFileSize.Item(i)))
            Dim SubItemmodifiedDate As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem(ItemX, maFileModifiedDate.Item(i))
            ItemX.SubItems.Add(SubItemDesc)
            ItemX.SubItems.Add(SubItemVersion)
            ItemX.SubItems.Add(SubItemSize)
            ItemX.SubItems.Add(SubItemmodifiedDate)
            lvListView.Items.Add(ItemX)
        Next
    End Sub

    ''' <summary>
    ''' Writes today's date into root/update/date of status.xml, creating the file with an empty
    ''' root/update/date/status skeleton if it is missing. The null XmlResolver stops external
    ''' resources from being fetched while loading.
    ''' </summary>
    Public Sub update_xml()
        Try
            Dim objxmlnode As XmlNode
            Dim objxmldocument As New XmlDocument
            objxmldocument.XmlResolver = Nothing
            If (File.Exists(Application.StartupPath + "\status.xml")) Then
                objxmldocument.Load(Application.StartupPath + "\status.xml")
            Else
                Dim objxmltw As New XmlTextWriter(Application.StartupPath + "\status.xml", Nothing)
                With objxmltw
                    .WriteStartDocument()
                    .WriteStartElement("root")
                    .WriteStartElement("update")
                    .WriteStartElement("date")
                    .WriteStartElement("status")
                    .WriteEndElement()
                    .WriteEndElement()
                    .WriteEndElement()
                    .WriteEndElement()
                    .WriteEndDocument()
                End With
                objxmltw.Flush()
                objxmltw.Close()
                objxmldocument.Load(Application.StartupPath + "\status.xml")
            End If
            objxmlnode = objxmldocument.SelectSingleNode("//root/update/date")
            ' Setting InnerText replaces the child elements of date, so the status element is gone
            ' after the first save.
            objxmlnode.InnerText = Now.Date.ToShortDateString
            objxmldocument.Save(Application.StartupPath + "\status.xml")
        Catch exp As Exception
            MessageBox.Show("Error in update_xml().." + exp.ToString(), "GaltaRio 5.0 Updates")
        End Try
    End Sub


    ''' <summary>
    ''' Builds a 250-pixel text panel and a spring panel that fills the remaining width. The
    ''' progress range of 0 to 100 matches the percentage computed in
    ''' _Downloader_AmountDownloadedChanged.
    ''' </summary>
    Private Sub InitializeStatusBar()
        Dim spTextDis As Object = New StatusBarPanel
        Dim spPgrBar As Object = New StatusBarPanel
        spTextDis.Text = ""
        spTextDis.Width = 250
        spPgrBar.AutoSize = StatusBarPanelAutoSize.Spring
        With StatusBar
            .Panels.Add(spTextDis)
            .Panels.Add(spPgrBar)
            .ShowPanels = True
            .setProgressBar = 1
            .progressBar.Minimum = 0
            .progressBar.Maximum = 100
        End With

        ' The status bar is added to the form only here, and Load calls this method before using
        ' it.
        Me.Controls.Add(StatusBar)
    End Sub
End Class
