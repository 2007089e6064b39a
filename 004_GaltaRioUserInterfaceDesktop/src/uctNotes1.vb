Namespace Global.DI5_Notes

    ''' <summary>
    ''' The notes (comments) panel of the data view: the notes of the data rows given in
    ''' di_prp_NIds, read through di_prp_Connection from the Notes tables of the data set
    ''' (di_prp_TablePrefix, di_prp_Language), with the filter that the data view reads back
    ''' (ReadFilerConditions) when Apply, Reset or Show related details is pressed.
    ''' </summary>
    Public Class uctNotes1
        Inherits UserControl

        ''' <summary>
        ''' The members carry explicit values 0, 1 and 2, so an Integer that is stored or compared
        ''' maps to the same member.
        ''' </summary>
        Public Enum Mode
            UserMode = 0
            DXNType = 1
            OtherType = 2
        End Enum

        ''' <summary>The captions of the panel, set from the language file.</summary>
        Public Class Captions
            ''' <summary>
            ''' Every caption starts as an empty string, so controls show blank text until the data
            ''' view fills these fields and the next paint copies them across.
            ''' </summary>
            Public All As String = ""
            Public Dataview As String = ""
            Public Database As String = ""
            Public WithComments As String = ""
            Public Apply As String = ""
            Public Reset As String = ""
            Public Author As String = ""
            Public Created As String = ""
            Public CommentType As String = ""
            Public Commnets As String = ""
            Public Approved As String = ""
            Public ShowRelatedDetails As String = ""
            Public UserName As String = ""
            Public Organization As String = ""
            Public OrganizationType As String = ""
            Public Country As String = ""
            Public EMailAddress As String = ""
            Public ProfileDetails As String = ""
            Public OK As String = ""
            Public Cancel As String = ""
            Public ConfirmToDelete As String = ""
            Public Warning As String = ""
        End Class

        ''' <summary>
        ''' Each event is raised only after the matching di_prp_ filter properties have been
        ''' updated, so a handler reading them sees the new values.
        ''' </summary>
        Public Event uctNotes1_ShwRelatedDetails()
        Public Event uctNotes1_btnApply_Click()
        Public Event uctNotes1_btnReset_Click()

        ''' <summary>
        ''' A single instance is created here and handed out by di_prp_Captions. The data view sets
        ''' fields on this object rather than replacing it, and OnPaint notices the change.
        ''' </summary>
        Private moCaptions As New Captions

        Public ReadOnly Property di_prp_Captions() As Captions
            Get
                Return moCaptions
            End Get
        End Property

        Public Property di_prp_Mode As Mode = Mode.UserMode
        Public Property di_prp_Action As Integer = -1
        Public Property di_prp_TablePrefix As String = ""
        Public Property di_prp_Language As String = ""
        ''' <summary>
        ''' "-1" is the same NId the "All" entries of the filter combos carry, so the default
        ''' matches the "All" choice.
        ''' </summary>
        Public Property di_prp_ClassificationNId As String = "-1"
        Public Property di_prp_NoteNId As String = "-1"
        Public Property di_prp_ProfileNId As String = ""
        Public Property di_prp_LastProfileNId As String = ""
        ''' <summary>
        ''' Stays -1 until a filter is first read; ReadFilter then sets 1 when the with-comments box
        ''' is checked and 0 otherwise.
        ''' </summary>
        Public Property di_prp_FilterCondition As Integer = -1
        Public Property di_prp_IsDataview As Boolean = True
        Public Property di_prp_WithComments As Boolean
        Public Property di_prp_DVNIdspath As String = ""
        Public Property di_prp_UserIsAdmin As Boolean = True
        Public Property di_prp_RTL As Boolean
        ''' <summary>
        ''' The app font settings are read only in ApplyCaptions, and only when di_prp_gsAppFontName
        ''' is not empty.
        ''' </summary>
        Public Property di_prp_giAppFontSize As Integer = 8
        Public Property di_prp_giAppFontStyle As Integer
        Public Property di_prp_giButtonFontSize As Integer = 8
        Public Property di_prp_giButtonFontStyle As Integer
        Public Property di_prp_gsAppFontName As String = ""
        Public Property di_prp_gsButtonFont As String = ""

#Region "Controls"
        ''' <summary>
        ''' The fields are WithEvents so that the Handles clauses in the Events region bind to these
        ''' instances.
        ''' </summary>
        Friend WithEvents rdoDataview As New RadioButton
        Friend WithEvents rdoDatabase As New RadioButton
        Friend WithEvents chkWithComments As New CheckBox
        Friend WithEvents cboType As New ComboBox
        Friend WithEvents cboAuthor As New ComboBox
        Friend WithEvents btnApply As New Button
        Friend WithEvents btnReset As New Button
        Friend WithEvents lvwNotes As New ListView
        Friend WithEvents mnuShowRelated As New MenuItem
        Friend WithEvents mnuProfile As New MenuItem
        Private pnlFilter As New FlowLayoutPanel

        Private moConnection As DI5_DB.DataBase
        Private msNIds As String = ""

        Public Sub New()
            pnlFilter.Dock = DockStyle.Top
            pnlFilter.Height = 30
            pnlFilter.WrapContents = False
            rdoDataview.Checked = True
            rdoDataview.AutoSize = True
            rdoDatabase.AutoSize = True
            chkWithComments.AutoSize = True
            cboType.DropDownStyle = ComboBoxStyle.DropDownList
            cboAuthor.DropDownStyle = ComboBoxStyle.DropDownList
            btnApply.AutoSize = True
            btnReset.AutoSize = True
            pnlFilter.Controls.AddRange(New Control() {rdoDataview, rdoDatabase, chkWithComments, cboType, cboAuthor, btnApply, btnReset})

            ' The list is added to Controls before the top-docked panel. Docking lays out the
            ' last-added control first, so the panel takes its strip and the list fills the rest;
            ' in the other order the list would lie under the panel.
            lvwNotes.Dock = DockStyle.Fill
            lvwNotes.View = View.Details
            lvwNotes.FullRowSelect = True
            lvwNotes.MultiSelect = False
            ' Five columns are made: index 3 (note text) is 400 wide and the others 110. Headers
            ' stay blank until ApplyCaptions sets them.
            For iColumn As Integer = 0 To 4
                lvwNotes.Columns.Add("", If(iColumn = 3, 400, 110))
            Next
            lvwNotes.ContextMenu = New ContextMenu(New MenuItem() {mnuShowRelated, mnuProfile})

            Controls.Add(lvwNotes)
            Controls.Add(pnlFilter)
            ' No connection exists yet, so this leaves only the "All" entries, selected.
            ' ReadFilter's casts of SelectedItem depend on that selection.
            LoadFilterLists()
        End Sub
#End Region

#Region "Properties read by the data view"
        ''' <summary>The connection the notes are read through; the filter lists load from it.</summary>
        Public Property di_prp_Connection() As DI5_DB.DataBase
            Get
                Return moConnection
            End Get
            Set(ByVal value As DI5_DB.DataBase)
                ' The filter lists reload on every assignment. di_prp_Language must already be
                ' set, or the lists keep only "All". The notes are not reloaded here; that happens
                ' only when di_prp_NIds is set.
                moConnection = value
                LoadFilterLists()
            End Set
        End Property

        ''' <summary>The data rows (comma list of Data_NIds) whose notes the panel lists.</summary>
        Public Property di_prp_NIds() As String
            Get
                Return msNIds
            End Get
            Set(ByVal value As String)
                ' Nothing becomes "", which LoadNotes treats as no rows. Every assignment
                ' re-queries, even with an unchanged value.
                msNIds = If(value, "")
                LoadNotes()
            End Set
        End Property
#End Region

#Region "Private"
        ''' <summary>
        ''' With prefix "X_" and language "fr", ("Notes", True) gives "X_Notes_fr" and
        ''' ("Notes_Profile", False) gives "X_Notes_Profile".
        ''' </summary>
        Private Function TableName(ByVal sName As String, ByVal bLanguage As Boolean) As String
            Return di_prp_TablePrefix & sName & If(bLanguage, "_" & di_prp_Language, "")
        End Function

        ''' <summary>Runs sSQL with the values as @p0, @p1, ... on the panel's connection.</summary>
        Private Function GetTable(ByVal sSQL As String, ByVal ParamArray oValues() As Object) As DataTable
            Dim dtResult As New DataTable
            ' Only the command and reader are disposed; the connection from GetConnection is left
            ' to its owner. A missing connection throws here, so callers check it or catch.
            Using oCommand As Common.DbCommand = moConnection.GetConnection().CreateCommand()
                oCommand.CommandText = sSQL
                ' Values are bound in the order given as @p0, @p1, ..., so the placeholders in
                ' sSQL must use those names in that order.
                For iValue As Integer = 0 To oValues.Length - 1
                    Dim oParameter As Common.DbParameter = oCommand.CreateParameter()
                    oParameter.ParameterName = "@p" & iValue.ToString
                    oParameter.Value = oValues(iValue)
                    oCommand.Parameters.Add(oParameter)
                Next
                Using oReader As Common.DbDataReader = oCommand.ExecuteReader()
                    dtResult.Load(oReader)
                End Using
            End Using
            Return dtResult
        End Function

        ''' <summary>Fills the comment type and author lists ("All" first, NId -1).</summary>
        Private Sub LoadFilterLists()
            cboType.Items.Clear()
            cboAuthor.Items.Clear()
            ' "All" always sits at index 0 with NId "-1". ApplyCaptions rebuilds it and btnReset
            ' selects it.
            cboType.Items.Add(New ValueDescriptionPair(moCaptions.All, "-1"))
            cboAuthor.Items.Add(New ValueDescriptionPair(moCaptions.All, "-1"))
            ' Table names are concatenated into the SQL; only values go through parameters. Any
            ' query error is swallowed, leaving "All" plus whatever rows were added before it, and
            ' index 0 is still selected below.
            Try
                If moConnection IsNot Nothing AndAlso di_prp_Language.Length > 0 Then
                    For Each drType As DataRow In GetTable("SELECT Classification_NId, Classification_Name FROM " & TableName("Notes_Classification", True) & " ORDER BY Classification_Name").Rows
                        cboType.Items.Add(New ValueDescriptionPair(drType(1).ToString, drType(0).ToString))
                    Next
                    For Each drProfile As DataRow In GetTable("SELECT Profile_NId, Profile_Name FROM " & TableName("Notes_Profile", False) & " ORDER BY Profile_Name").Rows
                        cboAuthor.Items.Add(New ValueDescriptionPair(drProfile(1).ToString, drProfile(0).ToString))
                    Next
                End If
            Catch ex As Exception
            End Try
            cboType.SelectedIndex = 0
            cboAuthor.SelectedIndex = 0
        End Sub

        ''' <summary>Lists the notes of the data rows in di_prp_NIds: author, date, type, text, approved.</summary>
        Private Sub LoadNotes()
            lvwNotes.Items.Clear()
            ' Without a connection or data rows the list is simply left empty.
            If moConnection Is Nothing OrElse msNIds.Length = 0 Then Exit Sub
            Try
                Dim oValues As New ArrayList
                Dim sParams As New Text.StringBuilder
                ' For "12,abc,7", "12" becomes @p0 = 12, "abc" is skipped and "7" becomes @p1 = 7.
                ' The placeholder index comes from oValues.Count, so skipped entries leave no gap.
                For Each sNId As String In msNIds.Split(","c)
                    If IsNumeric(sNId) Then
                        If sParams.Length > 0 Then sParams.Append(",")
                        sParams.Append("@p" & oValues.Count.ToString)
                        oValues.Add(CInt(sNId))
                    End If
                Next
                ' If no entry is numeric, no query is run and the list stays empty.
                If oValues.Count = 0 Then Exit Sub
                ' The INNER JOIN on Notes_Data yields one row per linked data row. DISTINCT
                ' collapses a note linked to several of the given rows into one line. The LEFT
                ' JOINs keep notes whose profile or type row is missing; those columns then come
                ' back null and show as "".
                Dim dtNotes As DataTable = GetTable("SELECT DISTINCT N.Notes_NId, N.Profile_NId, P.Profile_Name, N.Notes_DateTime, C.Classification_Name, N.Notes, N.Notes_Approved FROM ((" & _
                    TableName("Notes", True) & " N INNER JOIN " & TableName("Notes_Data", False) & " ND ON ND.Notes_NId = N.Notes_NId) LEFT JOIN " & _
                    TableName("Notes_Profile", False) & " P ON P.Profile_NId = N.Profile_NId) LEFT JOIN " & _
                    TableName("Notes_Classification", True) & " C ON C.Classification_NId = N.Classification_NId WHERE ND.Data_NId IN (" & sParams.ToString & ") ORDER BY N.Notes_NId", oValues.ToArray())
                For Each drNote As DataRow In dtNotes.Rows
                    ' The order of this array must match the column order set in the constructor
                    ' and the headers in ApplyCaptions.
                    Dim oItem As New ListViewItem(New String() {drNote("Profile_Name").ToString, drNote("Notes_DateTime").ToString, _
                        drNote("Classification_Name").ToString, drNote("Notes").ToString, _
                        If(Not IsDBNull(drNote("Notes_Approved")) AndAlso CBool(drNote("Notes_Approved")), moCaptions.Approved, "")})
                    ' The Tag holds the note NId at [0], read by mnuShowRelated, and the profile
                    ' NId at [1], read by mnuProfile.
                    oItem.Tag = New String() {drNote("Notes_NId").ToString, drNote("Profile_NId").ToString}
                    lvwNotes.Items.Add(oItem)
                Next
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>Puts the captions the data view set (and its font) on the panel.</summary>
        Private Sub ApplyCaptions()
            ' Runs from OnPaint, because the data view sets captions after construction.
            rdoDataview.Text = moCaptions.Dataview
            rdoDatabase.Text = moCaptions.Database
            chkWithComments.Text = moCaptions.WithComments
            btnApply.Text = moCaptions.Apply
            btnReset.Text = moCaptions.Reset
            mnuShowRelated.Text = moCaptions.ShowRelatedDetails
            mnuProfile.Text = moCaptions.ProfileDetails
            Dim sHeaders() As String = {moCaptions.Author, moCaptions.Created, moCaptions.CommentType, moCaptions.Commnets, moCaptions.Approved}
            For iColumn As Integer = 0 To 4
                lvwNotes.Columns(iColumn).Text = sHeaders(iColumn)
            Next
            ' The "All" entries may have been made while the caption was still empty, so they are
            ' rebuilt with the current text.
            cboType.Items(0) = New ValueDescriptionPair(moCaptions.All, "-1")
            cboAuthor.Items(0) = New ValueDescriptionPair(moCaptions.All, "-1")
            ' The stored Integer style is cast to the FontStyle flags; an empty font name keeps
            ' the inherited font.
            If di_prp_gsAppFontName.Length > 0 Then Font = New Font(di_prp_gsAppFontName, di_prp_giAppFontSize, CType(di_prp_giAppFontStyle, FontStyle))
            RightToLeft = If(di_prp_RTL, RightToLeft.Yes, RightToLeft.No)
        End Sub

        ''' <summary>The captions are plain fields that the data view sets after the panel is made.</summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            ' Only the Apply and Dataview captions are compared, so changes to other captions
            ' alone are picked up only once one of these two differs. After ApplyCaptions both
            ' match, so later paints skip it.
            If btnApply.Text <> moCaptions.Apply OrElse rdoDataview.Text <> moCaptions.Dataview Then ApplyCaptions()
            MyBase.OnPaint(e)
        End Sub

        ''' <summary>Reads the filter choices into the properties ReadFilerConditions reads.</summary>
        Private Sub ReadFilter()
            di_prp_IsDataview = rdoDataview.Checked
            di_prp_WithComments = chkWithComments.Checked
            di_prp_FilterCondition = If(chkWithComments.Checked, 1, 0)
            ' DropDownList style and the index-0 selection made when the lists load ensure a
            ' ValueDescriptionPair is selected for these casts.
            di_prp_ClassificationNId = CType(cboType.SelectedItem, ValueDescriptionPair).ItemData.ToString
            di_prp_ProfileNId = CType(cboAuthor.SelectedItem, ValueDescriptionPair).ItemData.ToString
            ' Resetting the note clears a choice left by Show related details, so Apply does not
            ' keep filtering on that note.
            di_prp_NoteNId = "-1"
        End Sub
#End Region

#Region "Events"
        Private Sub btnApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnApply.Click
            ReadFilter()
            RaiseEvent uctNotes1_btnApply_Click()
        End Sub

        Private Sub btnReset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReset.Click
            ' The controls are restored first and then read back, so the properties match the
            ' visible defaults before the event fires.
            rdoDataview.Checked = True
            chkWithComments.Checked = False
            cboType.SelectedIndex = 0
            cboAuthor.SelectedIndex = 0
            ReadFilter()
            RaiseEvent uctNotes1_btnReset_Click()
        End Sub

        ''' <summary>The data rows, over the whole database, that carry the chosen note.</summary>
        Private Sub mnuShowRelated_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuShowRelated.Click
            ' MultiSelect is off, so index 0 is the only selected item.
            If lvwNotes.SelectedItems.Count = 0 Then Exit Sub
            di_prp_NoteNId = CType(lvwNotes.SelectedItems(0).Tag, String())(0)
            ' These properties are set directly while the filter controls keep the user's choices.
            ' The result is a database-wide, with-comments search on this note alone, unrestricted
            ' by author or type.
            di_prp_ProfileNId = "-1"
            di_prp_ClassificationNId = "-1"
            di_prp_IsDataview = False
            di_prp_WithComments = True
            di_prp_FilterCondition = 1
            RaiseEvent uctNotes1_ShwRelatedDetails()
        End Sub

        ''' <summary>Shows the profile of the chosen note's author.</summary>
        Private Sub mnuProfile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuProfile.Click, lvwNotes.DoubleClick
            If lvwNotes.SelectedItems.Count = 0 OrElse moConnection Is Nothing Then Exit Sub
            Try
                Dim dtProfile As DataTable = GetTable("SELECT Profile_Name, Profile_Org, Profile_Org_Type, Profile_Country, Profile_EMail FROM " & _
                    TableName("Notes_Profile", False) & " WHERE Profile_NId = @p0", CInt(CType(lvwNotes.SelectedItems(0).Tag, String())(1)))
                If dtProfile.Rows.Count = 0 Then Exit Sub
                Dim sCaptions() As String = {moCaptions.UserName, moCaptions.Organization, moCaptions.OrganizationType, moCaptions.Country, moCaptions.EMailAddress}
                Dim sDetails As New Text.StringBuilder
                ' Profile fields are read by position in SELECT order and paired with sCaptions at
                ' the same index.
                For iField As Integer = 0 To 4
                    sDetails.AppendLine(sCaptions(iField) & ": " & dtProfile.Rows(0)(iField).ToString)
                Next
                MessageBox.Show(Me, sDetails.ToString, moCaptions.ProfileDetails, MessageBoxButtons.OK)
            Catch ex As Exception
            End Try
        End Sub
#End Region

    End Class

End Namespace
