Imports System.Windows.Forms
Imports GaltaRio.Lib.DI_LibBAL.Utility.Exception
Imports DI5_MessageBox

''' <summary>
''' Collects, tests and stores the details of a new online database connection in Pref.xml. On load,
''' the server type list is filled from DI5UI.xml, and choosing a type shows or hides the port
''' field. Saving rejects a blank or duplicate connection name, then reruns the connection test
''' quietly through btnTest_Click. Only if that test succeeds does it write the connection keys and
''' the list of available databases, then close. mbCanceled ends False after a save and True after
''' Cancel.
''' </summary>
Public Class frmSelectDBOnline
    Inherits RTLForm

    Public mbCanceled As Boolean
    ''' <summary>
    ''' True only while btnSave_Click runs the test, so that a successful test shows no success
    ''' message during a save.
    ''' </summary>
    Private mbSaving As Boolean = False
    ''' <summary>
    ''' Result of the latest test; btnSave_Click reads it right after calling the test to decide
    ''' whether to stop.
    ''' </summary>
    Private mbConnectionFailed As Boolean = False

    Public Sub New()
        InitializeComponent()
        Mirrored = gbRTL
    End Sub

    ''' <summary>
    ''' Needs an item selected in cmbServerType, because with none the cast yields Nothing and
    ''' reading ItemData fails.
    ''' </summary>
    Private Function GetDBType() As Integer
        Return CInt(CType(cmbServerType.SelectedItem, ValueDescriptionPair).ItemData)
    End Function

    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Cursor = Cursors.WaitCursor
        ' A Nothing result from ConnectDB counts as failure. The port text is passed for every
        ' server type, not just the one that shows the port box.
        If IsNothing(ConnectDB(GetDBType(), txtServerName.Text, txtDBName.Text, txtUserName.Text, txtPassword.Text, txtPort.Text)) Then
            ShowMsg(MessageStrings.Connection_Failed, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
            mbConnectionFailed = True
        Else
            If Me.mbSaving = False Then
                ShowMsg(MessageStrings.Connection_Success, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
            End If
            mbConnectionFailed = False
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim iniReader As New DI5_INIFile.DI5_IniFileReader(gsAppPath & "\Pref.xml")
        Dim iDBSrNo As Integer
        Dim iDBType As Integer
        Dim iTotalDB As Integer
        
        'Check for empty Connection name
        If txtConnectionName.Text.Trim.Length = 0 Then
            ShowMsg(MessageStrings.Entry_cannot_be_blank, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
            txtConnectionName.Focus()
            Return
        End If

        'check for existing connection name
        Dim sKey As String = ""
        ' Compares the value of each key containing ".connection_name" without regard to case, so
        ' "Live" clashes with an existing "live".
        For Each sKey In iniReader.AllKeysInSection("onlinedb")
            If InStr(1, sKey, ".connection_name") > 0 Then
                If iniReader.GetIniValue("onlinedb", sKey).ToLower = txtConnectionName.Text.ToLower Then
                    ShowMsg(MessageStrings.Entry_already_exists, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
                    txtConnectionName.Focus()
                    txtConnectionName.SelectAll()
                    Return
                End If
            End If
        Next

        ' Runs the same test as the Test button, with success messages suppressed. A failure still
        ' shows its message and leaves mbConnectionFailed True, which stops the save.
        Me.mbSaving = True
        btnTest_Click(Nothing, Nothing)
        Me.mbSaving = False
        If Me.mbConnectionFailed = True Then
            Return
        End If

        iDBType = GetDBType()
        
        ' Each saved connection writes seven keys, so the count divided by seven gives the next
        ' slot. Example: 14 keys (two connections) gives Floor(14/7)+1 = 3, so the new keys are
        ' db3.*. With zero or one key the slot is 1.
        iTotalDB = iniReader.AllKeysInSection("onlinedb").Count
        If iTotalDB > 1 Then
            iDBSrNo = CInt(Math.Floor(iTotalDB / 7) + 1)
        Else
            iDBSrNo = 1
        End If

        ' Exactly seven keys per slot keep the division above in step with the number of stored
        ' connections.
        iniReader.SetIniValue("onlinedb", "db" & iDBSrNo.ToString & ".connection_name", txtConnectionName.Text.ToString)
        iniReader.SetIniValue("onlinedb", "db" & iDBSrNo.ToString & ".data_type", iDBType.ToString)
        iniReader.SetIniValue("onlinedb", "db" & iDBSrNo.ToString & ".data_source", txtServerName.Text)
        iniReader.SetIniValue("onlinedb", "db" & iDBSrNo.ToString & ".name", txtDBName.Text)
        iniReader.SetIniValue("onlinedb", "db" & iDBSrNo.ToString & ".uid", txtUserName.Text)
        iniReader.SetIniValue("onlinedb", "db" & iDBSrNo.ToString & ".pwd", txtPassword.Text)
        iniReader.SetIniValue("onlinedb", "db" & iDBSrNo.ToString & ".port", txtPort.Text)

        ' For type 3 the server argument becomes "server:port", matching the only type whose port
        ' box is visible.
        Dim dvAvlDB As DataView = Galtario.Userinterface.Queries.QueryBase.GetDataBases(iDBType, txtDBName.Text, txtPassword.Text, txtServerName.Text & IIf(iDBType = 3, ":" & txtPort.Text, ""), txtUserName.Text, False)
        
        Dim sDBÌnfo As String = ""
        ' Joins the rows into one string: each row is name||prefix, and rows are separated by
        ' "{}", for example "A||p1{}B||p2".
        If Not IsNothing(dvAvlDB) AndAlso dvAvlDB.Count > 0 Then
            For i As Integer = 0 To dvAvlDB.Count - 1
                If sDBÌnfo = "" Then
                    sDBÌnfo = dvAvlDB.Item(i).Item("AvlDB_Name") & "||" & dvAvlDB.Item(i).Item("AvlDB_Prefix")
                Else
                    sDBÌnfo = sDBÌnfo & ("{}" & dvAvlDB.Item(i).Item("AvlDB_Name") & "||" & dvAvlDB.Item(i).Item("AvlDB_Prefix"))
                End If
            Next
        End If

        ' The onlinedataset entry for this slot is written only when at least one database came
        ' back.
        If sDBÌnfo <> "" Then iniReader.SetIniValue("onlinedataset", "db" & iDBSrNo.ToString, sDBÌnfo)
        
        ' Points the output at the same Pref.xml that was read, so Save overwrites it with the new
        ' keys.
        iniReader.OutputFilename = gsAppPath & "\Pref.xml"
        iniReader.Save()
        iniReader = Nothing

        Me.mbCanceled = False
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.mbCanceled = True
        Me.Close()
    End Sub

    Private Sub ApplyLanguageSettings()
        Dim RTLYes As Integer
        Dim ToolTip As System.Windows.Forms.ToolTip
        Dim xmlLngDoc As Xml.XmlDocument = GetLanguageFile()

        ' CInt(True) is -1 in Visual Basic; Math.Abs turns it into 1 (RightToLeft.Yes), while
        ' False stays 0 (No).
        RTLYes = Math.Abs(CInt(gbRTL))
        cmbServerType.RightToLeft = RTLYes
        txtConnectionName.RightToLeft = RTLYes
        txtServerName.RightToLeft = RTLYes
        txtDBName.RightToLeft = RTLYes
        txtUserName.RightToLeft = RTLYes
        txtPassword.RightToLeft = RTLYes
        pnlNewDB.Mirrored = gbRTL

        'Button tooltips
        ToolTip = New ToolTip()
        ToolTip.SetToolTip(btnCancel, GetLngStringValue(xmlLngDoc, "CANCEL"))
        ToolTip.SetToolTip(btnSave, GetLngStringValue(xmlLngDoc, "SAVE"))
        ToolTip.SetToolTip(btnTest, GetLngStringValue(xmlLngDoc, "TEST"))
        ToolTip = Nothing

        'Form 
        Me.Text = GetLngStringValue(xmlLngDoc, "NEWCONNECTION")
        lblNew.Text = GetLngStringValue(xmlLngDoc, "CONNECTIONDETAILS")
        lblServerType.Text = GetLngStringValue(xmlLngDoc, "TYPE")
        lblConnectionName.Text = GetLngStringValue(xmlLngDoc, "CONNECTION_NAME")
        lblServerName.Text = GetLngStringValue(xmlLngDoc, "SERVERNAME")
        lblPort.Text = GetLngStringValue(xmlLngDoc, "PORT")
        lblDBName.Text = GetLngStringValue(xmlLngDoc, "DATABASENAME")
        lblUserName.Text = GetLngStringValue(xmlLngDoc, "USERNAME")
        lblPassword.Text = GetLngStringValue(xmlLngDoc, "PASSWORD")

        ToolTip = Nothing
        xmlLngDoc = Nothing
    End Sub

    ''' <summary>
    ''' Bound only to btnTest.KeyUp, so Escape closes the form only while the Test button has focus.
    ''' It leaves mbCanceled unchanged.
    ''' </summary>
    Private Sub Form_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnTest.KeyUp
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub frmSelectDBOnline_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ApplyLanguageSettings()

        cmbServerType.Items.Clear()

        Dim iniReader As New DI5_INIFile.DI5_IniFileReader(gsAppPath & "\DI5UI.xml")
        ' Expects a comma-separated list of entries, each split on "-"; the part before the dash
        ' is compared with 0 to pick the default.
        Dim serverTypes As String = iniReader.GetIniValue("application", "db_server_types")
        Dim tempArr, serverInfo As Object, dfltSelItemIdx As Integer = -1

        If serverTypes IsNot Nothing AndAlso serverTypes.Length > 0 Then
            tempArr = Split(serverTypes, ",")
            For iCtr As Integer = 0 To UBound(tempArr)

                serverInfo = Split(tempArr(iCtr), "-")

                cmbServerType.Items.Add(New ValueDescriptionPair(serverInfo(1), serverInfo(0)))
                ' The entry whose leading part is 0 becomes the default selection. Otherwise the
                ' first item is selected, and with an empty setting nothing is selected.
                If serverInfo(0) = 0 Then dfltSelItemIdx = iCtr
            Next
            If dfltSelItemIdx <> -1 Then
                ' Setting SelectedIndex raises SelectedIndexChanged, which sets the port
                ' visibility for the chosen type.
                cmbServerType.SelectedIndex = dfltSelItemIdx
            ElseIf cmbServerType.Items.Count > 0 Then
                cmbServerType.SelectedIndex = 0
            End If
        End If
    End Sub

    Private Sub cmbServerType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbServerType.SelectedIndexChanged
        ' By default the port controls are hidden and the server box matches the password box
        ' width. Only type 3 shows them and narrows the server box to end 5 pixels before the port
        ' label.
        lblPort.Visible = False
        txtPort.Visible = False
        txtServerName.Width = txtPassword.Width

        Select Case GetDBType()
            Case 0, 1, 2
            Case 3
                lblPort.Visible = True
                txtPort.Visible = True
                txtServerName.Width = lblPort.Left - txtServerName.Left - 5
        End Select
    End Sub
End Class
