Namespace Global.DI5_DBConnectOnline

    ''' <summary>
    ''' Chooses an online database. The combo lists the connections kept in the [onlinedb] section of
    ''' Pref.xml under ApplicationPath (keys db&lt;n&gt;.connection_name, .name, .uid ...); the list
    ''' shows the data sets of the chosen connection, kept in [onlinedataset] as
    ''' db&lt;n&gt; = "{name||tag}{name||tag}", or the connection's database when it has none. Picking a
    ''' data set raises ListOnlineDB_selection(name, n, tag); double-clicking it raises
    ''' lstOnlineDBDblClk. Captions come from the language file LanguageFileNameWPath.
    ''' </summary>
    Public Class DI5_DBConnectOnline
        Inherits UserControl

        ''' <summary>
        ''' Raised with the data set's name, the connection number n taken from its db&lt;n&gt; key,
        ''' and the tag, which is "" when the entry had none.
        ''' </summary>
        Public Event ListOnlineDB_selection(ByVal sdBName As String, ByVal sServerValue As String, ByVal sTag As String)
        ''' <summary>
        ''' Raised on a double-click with the same three values as ListOnlineDB_selection.
        ''' </summary>
        Public Event lstOnlineDBDblClk(ByVal sText As String, ByVal sServerValue As String, ByVal sTag As String)

        Friend WithEvents lblConnection As Label
        Friend WithEvents cmbOnline As ComboBox
        Friend WithEvents lblDatabase As Label
        Friend WithEvents lstOnlineDB As ListBox
        Friend WithEvents lblUserId As Label
        Friend WithEvents txtUserId As TextBox
        Friend WithEvents lblPassword As Label
        Friend WithEvents txtPassword As TextBox

        Private msApplicationPath As String = ""
        Private msLanguageFile As String = ""
        ''' <summary>
        ''' True by default, so the user name and password boxes show until a host turns them off.
        ''' </summary>
        Private mbDisplayUserIdPassword As Boolean = True
        ''' <summary>
        ''' Set only by LoadConnections when ApplicationPath is not empty. LoadDataSets reads from
        ''' it and is reached only through a combo entry, and combo entries exist only after that
        ''' load.
        ''' </summary>
        Private moIni As DI5_INIFile.DI5_IniFileReader
        ''' <summary>Connection number of each combo entry.</summary>
        Private moServers As New System.Collections.Generic.List(Of String)
        ''' <summary>Name and tag of each list entry.</summary>
        Private moDataSets As New System.Collections.Generic.List(Of String())

        Public Sub New()
            ' These English captions stay in place for any key that the language file lacks.
            lblConnection = NewLabel("lblConnection", "Connection")
            cmbOnline = New ComboBox : cmbOnline.Name = "cmbOnline" : cmbOnline.DropDownStyle = ComboBoxStyle.DropDownList
            lblDatabase = NewLabel("lblDatabase", "Database")
            lstOnlineDB = New ListBox : lstOnlineDB.Name = "lstOnlineDB" : lstOnlineDB.IntegralHeight = False
            lblUserId = NewLabel("lblUserId", "User name")
            txtUserId = New TextBox : txtUserId.Name = "txtUserId"
            lblPassword = NewLabel("lblPassword", "Password")
            txtPassword = New TextBox : txtPassword.Name = "txtPassword" : txtPassword.UseSystemPasswordChar = True
            Me.Controls.AddRange(New Control() {lblConnection, cmbOnline, lblDatabase, lstOnlineDB, lblUserId, txtUserId, lblPassword, txtPassword})
            Me.BackColor = Color.White
            Me.Size = New Size(400, 300)
            ' Layout runs once here for the 400×300 size, and OnResize redoes it after each later
            ' size change.
            ArrangeControls()
        End Sub

        Private Shared Function NewLabel(ByVal sName As String, ByVal sText As String) As Label
            Dim lbl As New Label
            lbl.Name = sName : lbl.Text = sText : lbl.AutoSize = False : lbl.TextAlign = ContentAlignment.MiddleLeft
            Return lbl
        End Function

#Region "Properties"
        ''' <summary>Folder holding Pref.xml. Setting it lists the connections.</summary>
        Public Property ApplicationPath() As String
            Get
                Return msApplicationPath
            End Get
            Set(ByVal value As String)
                ' Setting the path, even to the same value, reloads from scratch and drops the
                ' chosen connection and its data sets.
                msApplicationPath = If(value, "")
                LoadConnections()
            End Set
        End Property

        ''' <summary>Language file (with its path) that the captions are read from.</summary>
        Public Property LanguageFileNameWPath() As String
            Get
                Return msLanguageFile
            End Get
            Set(ByVal value As String)
                msLanguageFile = If(value, "")
                ApplyLanguage()
            End Set
        End Property

        ''' <summary>Shows the user name and password of the chosen connection.</summary>
        Public Property DisplayUserIdPassword() As Boolean
            Get
                Return mbDisplayUserIdPassword
            End Get
            Set(ByVal value As Boolean)
                mbDisplayUserIdPassword = value
                ArrangeControls()
            End Set
        End Property

        ''' <summary>Name of the chosen connection; setting a name chooses that connection.</summary>
        Public Property CmbOnlineText() As String
            Get
                Return cmbOnline.Text
            End Get
            Set(ByVal value As String)
                ' FindStringExact matches the whole item text without regard to case. A name that
                ' is not in the list leaves the selection unchanged.
                Dim i As Integer = cmbOnline.FindStringExact(value)
                If i >= 0 Then cmbOnline.SelectedIndex = i
            End Set
        End Property
#End Region

#Region "Loading"
        Private Sub LoadConnections()
            ' The combo and moServers are cleared together, as are the list and moDataSets,
            ' because each pair is kept index for index.
            cmbOnline.Items.Clear()
            moServers.Clear()
            lstOnlineDB.Items.Clear()
            moDataSets.Clear()
            ' An empty path leaves both the combo and the list empty.
            If msApplicationPath.Length = 0 Then Exit Sub
            moIni = New DI5_INIFile.DI5_IniFileReader(IO.Path.Combine(msApplicationPath, "Pref.xml"))
            ' Only keys of the form db<n>.connection_name, in any letter case, make a combo entry.
            ' For key db3.connection_name the value is shown and "3" is stored at the same index
            ' in moServers; keys such as db3.uid are skipped.
            For Each sKey As String In moIni.AllKeysInSection("onlinedb")
                Dim oMatch As System.Text.RegularExpressions.Match = _
                    System.Text.RegularExpressions.Regex.Match(sKey, "^db(\d+)\.connection_name$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                If oMatch.Success Then
                    moServers.Add(oMatch.Groups(1).Value)
                    cmbOnline.Items.Add(moIni.GetIniValue("onlinedb", sKey))
                End If
            Next
        End Sub

        ''' <summary>Lists the data sets of connection n: "{name||tag}" entries, else the connection's database.</summary>
        Private Sub LoadDataSets(ByVal sServer As String)
            lstOnlineDB.Items.Clear()
            moDataSets.Clear()
            ' For connection n this reads key db<n> in the [onlinedataset] section.
            Dim sSets As String = moIni.GetIniValue("onlinedataset", "db" & sServer)
            ' Splitting on both braces and dropping empty pieces turns "{Sales||S1}{HR||H2}" into
            ' "Sales||S1" and "HR||H2".
            For Each sEntry As String In sSets.Split("{}".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                ' The first part is the name and the last part is the tag. "HR||H2" gives name HR
                ' and tag H2, "HR" alone gives tag "", and "a||b||c" gives tag c.
                Dim asParts() As String = sEntry.Split(New String() {"||"}, StringSplitOptions.None)
                ' Entries with a blank name are dropped, so the list and moDataSets stay aligned
                ' and hold no empty row.
                If asParts(0).Trim.Length = 0 Then Continue For
                moDataSets.Add(New String() {asParts(0), CStr(IIf(asParts.Length > 1, asParts(asParts.Length - 1), ""))})
                lstOnlineDB.Items.Add(asParts(0))
            Next
            ' When no usable data set is found, the connection's own db<n>.name is offered as the
            ' only entry, with an empty tag.
            If moDataSets.Count = 0 Then
                Dim sName As String = moIni.GetIniValue("onlinedb", "db" & sServer & ".name")
                If sName.Length > 0 Then
                    moDataSets.Add(New String() {sName, ""})
                    lstOnlineDB.Items.Add(sName)
                End If
            End If
            ' The user name and password boxes are refilled for each chosen connection, whether or
            ' not they are shown.
            txtUserId.Text = moIni.GetIniValue("onlinedb", "db" & sServer & ".uid")
            txtPassword.Text = moIni.GetIniValue("onlinedb", "db" & sServer & ".pwd")
        End Sub

        Private Sub ApplyLanguage()
            ' Without an existing language file, the default captions stay.
            If msLanguageFile.Length = 0 OrElse Not IO.File.Exists(msLanguageFile) Then Exit Sub
            ' Any failure while loading or querying the file is swallowed. Labels already set keep
            ' their new text and the rest keep their defaults.
            Try
                Dim oDoc As New Xml.XmlDocument
                ' With no resolver, loading does not fetch external DTDs or entities.
                oDoc.XmlResolver = Nothing
                oDoc.Load(msLanguageFile)
                SetCaption(oDoc, lblConnection, "CONNECTION_NAME")
                SetCaption(oDoc, lblDatabase, "DATABASENAME")
                SetCaption(oDoc, lblUserId, "USERNAME")
                SetCaption(oDoc, lblPassword, "PASSWORD")
            Catch ex As Exception
            End Try
        End Sub

        Private Shared Sub SetCaption(ByVal oDoc As Xml.XmlDocument, ByVal lbl As Label, ByVal sKey As String)
            ' Takes the value attribute of the first element anywhere whose id equals the key, so
            ' <item id="USERNAME" value="Login"/> gives "Login". A missing node or an empty value
            ' keeps the label's text.
            Dim oNode As Xml.XmlNode = oDoc.SelectSingleNode("//*[@id='" & sKey & "']/@value")
            If oNode IsNot Nothing AndAlso oNode.Value.Length > 0 Then lbl.Text = oNode.Value
        End Sub

        Private Sub ArrangeControls()
            ' txtPassword is the last field the constructor assigns, so a resize that arrives
            ' before every child control exists skips layout.
            If txtPassword Is Nothing Then Exit Sub
            Const GAP As Integer = 6
            ' Controls are at least 60 pixels wide. At client width 400, iWidth is 388, and each
            ' row is the font height plus 8.
            Dim iWidth As Integer = Math.Max(60, Me.ClientSize.Width - 2 * GAP)
            Dim iRow As Integer = Me.Font.Height + 8
            Dim iTop As Integer = GAP
            ' The connection label and combo stack from the top. iTop advances by the combo's
            ' actual height, which can differ from iRow.
            lblConnection.SetBounds(GAP, iTop, iWidth, iRow) : iTop += iRow
            cmbOnline.SetBounds(GAP, iTop, iWidth, iRow) : iTop += cmbOnline.Height + GAP
            ' The user name and password rows are laid out upward from the bottom edge, and the
            ' list gets the space left between.
            Dim iBottom As Integer = Me.ClientSize.Height - GAP
            lblUserId.Visible = mbDisplayUserIdPassword : txtUserId.Visible = mbDisplayUserIdPassword
            lblPassword.Visible = mbDisplayUserIdPassword : txtPassword.Visible = mbDisplayUserIdPassword
            If mbDisplayUserIdPassword Then
                ' Two columns share the width minus one gap. At iWidth 388 each column is 191
                ' wide, and the password column runs from 203 to 394, flush with the combo's right
                ' edge.
                Dim iHalf As Integer = (iWidth - GAP) \ 2
                iBottom -= txtUserId.Height
                txtUserId.SetBounds(GAP, iBottom, iHalf, iRow)
                txtPassword.SetBounds(GAP * 2 + iHalf, iBottom, iHalf, iRow)
                iBottom -= iRow
                lblUserId.SetBounds(GAP, iBottom, iHalf, iRow)
                lblPassword.SetBounds(GAP * 2 + iHalf, iBottom, iHalf, iRow)
                iBottom -= GAP
            End If
            lblDatabase.SetBounds(GAP, iTop, iWidth, iRow) : iTop += iRow
            ' The list fills the rest of the space but is never less than 30 pixels high.
            lstOnlineDB.SetBounds(GAP, iTop, iWidth, Math.Max(30, iBottom - iTop))
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            ArrangeControls()
        End Sub
#End Region

#Region "Events"
        Private Sub cmbOnline_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbOnline.SelectedIndexChanged
            ' An index of -1 means no connection is chosen, so nothing is loaded.
            If cmbOnline.SelectedIndex < 0 Then Exit Sub
            ' moServers holds the connection number at the same index as the combo entry.
            LoadDataSets(moServers(cmbOnline.SelectedIndex))
            ' A connection with a single data set chooses it at once.
            If lstOnlineDB.Items.Count = 1 Then lstOnlineDB.SelectedIndex = 0
        End Sub

        Private Sub lstOnlineDB_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstOnlineDB.SelectedIndexChanged
            ' Both a data set and a connection must be chosen. moDataSets is indexed like the list
            ' and moServers like the combo.
            If lstOnlineDB.SelectedIndex < 0 OrElse cmbOnline.SelectedIndex < 0 Then Exit Sub
            Dim asSet() As String = moDataSets(lstOnlineDB.SelectedIndex)
            RaiseEvent ListOnlineDB_selection(asSet(0), moServers(cmbOnline.SelectedIndex), asSet(1))
        End Sub

        Private Sub lstOnlineDB_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lstOnlineDB.DoubleClick
            If lstOnlineDB.SelectedIndex < 0 OrElse cmbOnline.SelectedIndex < 0 Then Exit Sub
            Dim asSet() As String = moDataSets(lstOnlineDB.SelectedIndex)
            RaiseEvent lstOnlineDBDblClk(asSet(0), moServers(cmbOnline.SelectedIndex), asSet(1))
        End Sub
#End Region

    End Class

End Namespace
