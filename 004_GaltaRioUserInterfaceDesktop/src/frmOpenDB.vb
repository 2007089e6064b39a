' Lets the user pick a database to open, either an offline .mdb file from the data folder or an
' online database chosen in the embedded connection control. On load, the offline list is filled
' from gsFldrData. Any offline pick (double-click, Browse, or OK with a list selection) calls
' ChangeDatabase, then ChangeConnectionIcon, then closes. The online control reports selections
' through an event into the Selected* fields, which OK then opens; online opens also call
' SavePrefrences. Cancel and Escape set the public mbCanceled flag before closing, so code holding
' the form can tell the user backed out.
Option Explicit On 
Option Strict On

Imports GaltaRio.Lib.DI_LibBAL
Imports System.Windows.Forms

Public Class frmOpenDB
#Region "Global Declarations"


    Private tblDatasets As New DataTable()
    Private bCombofilled As Boolean

    Private msOfflineCap As String

    Private msOnlineCap As String

    ''' <summary>
    ''' Online selection state, filled only by the control's selection event and read by OK. An
    ''' empty SelectedDBName tells OK to fall back to the offline list.
    ''' </summary>
    Private SelectedDBName As String = String.Empty
    Private SelectedServerName As String = ""
    Private SelectedDBTag As String = ""

    ''' <summary>
    ''' Left False when a database is opened, including by Browse or double-click, which never set
    ''' it.
    ''' </summary>
    Public mbCanceled As Boolean

#End Region

    Public Sub New()
        MyBase.New()

        'Required by the Windows Form Designer
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Mirrored = gbRTL
    End Sub

    Private Sub frmOpenDB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplyLanguageSettings()
        FillOffLineDB()

        txtOffline.Text = gsFldrData

    End Sub
    ''' <summary>
    ''' The handler is also wired to both buttons because a focused button, not the form, receives
    ''' the key.
    ''' </summary>
    Private Sub frmOpenDB_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp, btnCancel.KeyUp, btnOk.KeyUp
        If e.KeyCode = Keys.Escape Then
            mbCanceled = True
            Me.Close()
        End If
    End Sub

    Private Sub bntOfflineBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntOfflineBrowse.Click
        Dim OpenFileDialog1 As New OpenFileDialog()
        OpenFileDialog1.Filter = "GaltaRio MDB Files |*.mdb"

        OpenFileDialog1.InitialDirectory = gsFldrData
        OpenFileDialog1.ShowDialog()

        ' FileName stays empty when the dialog is dismissed, so the ignored ShowDialog result is
        ' covered by this check.
        If OpenFileDialog1.FileName.Length > 0 Then
            ChangeDatabase(DBLocation.offline, OpenFileDialog1.FileName, "", "")
            ChangeConnectionIcon()
            OpenFileDialog1 = Nothing
            Me.Close()
        Else
            OpenFileDialog1 = Nothing
        End If
    End Sub

    Private Sub lstOfflineDB_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstOfflineDB.DoubleClick
        If Not lstOfflineDB.SelectedIndices.Count > 0 Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        ChangeDatabase(DBLocation.offline, CStr(CType(lstOfflineDB.SelectedItem, ValueDescriptionPair).ItemData), "", "")
        ChangeConnectionIcon()

        Me.Cursor = Cursors.Default

        Me.Close()
    End Sub

    Private Sub lstOfflineDB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstOfflineDB.Click
        ' Clearing the online name here makes a later offline click override an earlier online
        ' pick when OK is pressed.
        SelectedDBName = String.Empty
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        mbCanceled = True
        Me.Close()

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' If a step throws, the error is shown and the dialog stays open.
        Try
            mbCanceled = False
            ' A non-empty name means an online database was picked in the online control. A click
            ' in the offline list clears it, so the later pick wins.
            If SelectedDBName <> "" Then

                'Online mode
                ChangeDatabase(DBLocation.online, SelectedDBName, SelectedServerName, SelectedDBTag)

                ChangeConnectionIcon()
                SavePrefrences()
                Me.Close()
            Else
                If lstOfflineDB.SelectedIndices.Count > 0 Then
                    'Offline mode
                    lstOfflineDB_DoubleClick(Nothing, Nothing)
                End If
            End If
        Catch ex As Exception
            ' The cursor is reset here because a throw inside the double-click path skips its own
            ' restore of the default cursor.
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A connection tested and saved to Pref.xml in the New Connection dialog is listed on the
    ''' online tab and chosen, so OK opens it.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Dim oFrmNew As New frmSelectDBOnline
        oFrmNew.ShowDialog()
        If oFrmNew.mbCanceled Then Exit Sub
        tbMain.SelectedTab = tbpgOnline
        DI5_DBConnectOnline1.ApplicationPath = gsAppPath
        DI5_DBConnectOnline1.CmbOnlineText = oFrmNew.txtConnectionName.Text
    End Sub

#Region "User Defined Functions"

    Private Sub ApplyLanguageSettings()
        Dim oXmlDoc As System.Xml.XmlDocument = GetLanguageFile()
        Dim oTTip As New ToolTip()

        ApplyFont(Me)

        pnlOffline.Mirrored = gbRTL
        ' VB's CInt(True) is -1, so Abs maps True to 1 (RightToLeft.Yes) and False to 0
        ' (RightToLeft.No).
        lstOfflineDB.RightToLeft = CType(Math.Abs(CInt(gbRTL)), Windows.Forms.RightToLeft)
        txtOffline.RightToLeft = CType(Math.Abs(CInt(gbRTL)), Windows.Forms.RightToLeft)
        tbMain.Mirrored = gbRTL
        tbpgOffline.Mirrored = gbRTL
        tbpgOnline.Mirrored = gbRTL

        oTTip.SetToolTip(btnCancel, GetLngStringValue(oXmlDoc, "CANCEL"))
        oTTip.SetToolTip(btnOk, GetLngStringValue(oXmlDoc, "OK"))

        oTTip.SetToolTip(bntOfflineBrowse, GetLngStringValue(oXmlDoc, "BROWSE"))
        btnNew.Text = GetLngStringValue(oXmlDoc, "NEWCONNECTION")

        Me.Text = GetLngStringValue(oXmlDoc, "OPEN")

        tbpgOffline.Text = GetLngStringValue(oXmlDoc, "OFFLINE")
        tbpgOnline.Text = GetLngStringValue(oXmlDoc, "ONLINE")

        ' The same OFFLINE and ONLINE strings are kept in fields as well as on the tab captions.
        msOfflineCap = GetLngStringValue(oXmlDoc, "OFFLINE")
        msOnlineCap = GetLngStringValue(oXmlDoc, "ONLINE")

        oTTip = Nothing : oXmlDoc = Nothing
    End Sub

    Private Sub FillOffLineDB()
        lstOfflineDB.Items.Clear()

        ' Only the top level of the folder is searched, and GetFiles throws if the folder does not
        ' exist, which would fail the form's load.
        Dim dbDirectory As New System.IO.DirectoryInfo(gsFldrData)
        Dim dbFile As System.IO.FileInfo
        Dim afFileList() As System.IO.FileInfo = dbDirectory.GetFiles("*.mdb")
        For Each dbFile In afFileList
            Dim scurrentDB As String = dbFile.FullName
            lstOfflineDB.Items.Add(New ValueDescriptionPair("localhost://" & System.IO.Path.GetFileName(scurrentDB), scurrentDB))
        Next
        dbFile = Nothing

    End Sub


#End Region


    Private Sub DI5_DBConnectOnline1_ListOnlineDB_selection(ByVal sdBName As String, ByVal sServerValue As String, ByVal sTag As String) Handles DI5_DBConnectOnline1.ListOnlineDB_selection
        SelectedDBName = sdBName
        SelectedServerName = sServerValue
        SelectedDBTag = sTag
    End Sub

    Private Sub DI5_DBConnectOnline1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles DI5_DBConnectOnline1.Load
        ' The control is given its own language file path, built as gsFldrLng\gsLngName.xml,
        ' rather than the document returned by GetLanguageFile.
        DI5_DBConnectOnline1.LanguageFileNameWPath = gsFldrLng & "\" & gsLngName & ".xml"
        DI5_DBConnectOnline1.ApplicationPath = gsAppPath
        DI5_DBConnectOnline1.DisplayUserIdPassword = False
    End Sub

    Private Sub DI5_DBConnectOnline1_lstOnlineDBDblClk(ByVal sText As String, ByVal sServerValue As String, ByVal sTag As String) Handles DI5_DBConnectOnline1.lstOnlineDBDblClk
        ' An empty name means the double-click hit no database, so nothing is opened and the
        ' dialog stays up.
        If sText = "" Then Exit Sub
        ChangeDatabase(DBLocation.online, sText, sServerValue, sTag)
        ChangeConnectionIcon()
        SavePrefrences()
        Me.Close()
    End Sub
End Class
