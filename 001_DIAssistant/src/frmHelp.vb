Imports System.Xml

''' <summary>
''' The assistant window: the topics of the open database (Assistant_Topic) in a list, and for the
''' chosen topic its Assistant rows of the current screen type in Assistant_Order. The screen type
''' comes from the ASSISTANT_TYPE message that the desktop interface sends (see WndProc).
''' </summary>
Public Class frmHelp

#Region " Variables "

    ' Win32 list-view message (LVM_FIRST &H1000) and the LVCOLUMN flags that put the sort image
    ' on the sorted column's header
    Private Const LVM_SETCOLUMN As Integer = &H1000 + 26
    Private Const LVCF_FMT As Integer = &H1
    Private Const LVCF_IMAGE As Integer = &H10
    Private Const LVCFMT_IMAGE As Integer = &H800

    ' Topic list columns
    Private Const TOPIC_NID As String = "Topic_NId"
    Private Const TOPIC_NAME As String = "Topic_Name"
    Private Const TOPIC_INTRO As String = "Topic_Intro"
    Private Const INDICATOR_GID As String = "Indicator_GId"

    ' Type code of the screen shown in the desktop interface ("" until it reports one)
    Private msAssistantType As String = ""
    ' Topic_Intro of the chosen topic
    Private msTopicIntro As String = ""
    ' Assistant_Topic and Assistant rows of the open database
    Private mdtTopics As DataTable
    Private mdtAssistant As DataTable

#End Region

#Region " Form events "

    Private Sub frmHelp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = APP_NAME
        Call ApplyUserPreferences()
        Call ApplyLanguageSettings()
        Call LoadTopics()
    End Sub

    ''' <summary>
    ''' Closing the window ends the assistant: ClearObjects releases the database and exits.
    ''' </summary>
    Private Sub frmHelp_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ClearObjects()
    End Sub

    ''' <summary>
    ''' The desktop interface sends the ASSISTANT_TYPE value of its current screen as the message
    ''' code. GetTopicType maps it to the Assistant_Type code and the chosen topic is shown again for
    ''' that type. Codes without a mapping (RESIZE) leave the text as it is.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If [Enum].IsDefined(GetType(ASSISTANT_TYPE), m.Msg) Then
            Dim sType As String = GetTopicType(CType(m.Msg, ASSISTANT_TYPE))
            If sType <> "" Then
                msAssistantType = sType
                Call ShowAssistant()
            End If
        End If
        MyBase.WndProc(m)
    End Sub

    Private Sub lvwTopics_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwTopics.SelectedIndexChanged
        If lvwTopics.SelectedItems.Count > 0 Then
            Call ShowTopic(CInt(lvwTopics.SelectedItems(0).Tag))
        End If
    End Sub

    Private Sub lvwTopics_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwTopics.ColumnClick
        Call SortTopics(e.Column)
    End Sub

    Private Sub pnlTop_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlTop.Paint
        If pnlTop.Width > 0 And pnlTop.Height > 0 Then
            Using oBrush As New Drawing2D.LinearGradientBrush(pnlTop.ClientRectangle, goGradColor_1, goGradColor_2, Drawing2D.LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(oBrush, pnlTop.ClientRectangle)
            End Using
        End If
    End Sub

    Private Sub lvwTopics_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwTopics.Resize
        colTopic.Width = lvwTopics.ClientSize.Width
    End Sub

#End Region

#Region " Settings "

    Private Sub ApplyUserPreferences()
        Me.BackColor = goGradBackColor
        lblTopic.ForeColor = goGlobalColor
        If gsAppFontName <> "" Then
            Me.Font = New Font(gsAppFontName, giAppFontSize, CType(giAppFontStyle, FontStyle))
            lblTopic.Font = New Font(Me.Font, FontStyle.Bold)
        End If
        SetRTL(Me)
        SetRightToLeft(rtbAssistant)
    End Sub

    ''' <summary>
    ''' Captions come from the language file; without one (no settings folder) the designer's
    ''' captions stay.
    ''' </summary>
    Private Sub ApplyLanguageSettings()
        Dim oDocTemp As XmlDocument
        If gsDI5Path = "" Then Exit Sub
        Try
            oDocTemp = GetLanguageFile()
            colTopic.Text = GetLngStringValue(oDocTemp, "DXA_TOPICS")
            oDocTemp = Nothing
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " Topics "

    Private Function GetTableName(ByVal sTable As String) As String
        Return gsTblPrefix & "_" & sTable & gsDBLngCode
    End Function

    ''' <summary>
    ''' Reads the topics and assistant rows of the open database, lists the topics and chooses
    ''' the first one.
    ''' </summary>
    Private Sub LoadTopics()
        Dim dtTopics As DataTable
        Dim oItem As ListViewItem

        lvwTopics.Items.Clear()
        If gsDI5Path = "" Then Exit Sub
        If Not DE_bCheckDatabase() Then Exit Sub
        Try
            dtTopics = goDE_DB.ExecuteDataset("SELECT " & TOPIC_NID & "," & TOPIC_NAME & "," & INDICATOR_GID & "," & TOPIC_INTRO & " FROM " & GetTableName("Assistant_Topic") & " ORDER BY " & TOPIC_NAME).Tables(0)
            lvwTopics.BeginUpdate()
            For Each drTopic As DataRow In dtTopics.Rows
                oItem = lvwTopics.Items.Add(drTopic(TOPIC_NAME).ToString)
                oItem.Tag = drTopic(TOPIC_NID)
            Next
            lvwTopics.EndUpdate()
            mdtTopics = dtTopics
            mdtAssistant = goDE_DB.ExecuteDataset("SELECT Assistant_NId,Topic_NId,Assistant_Type,Assistant,Assistant_Order FROM " & GetTableName("Assistant")).Tables(0)
            If lvwTopics.Items.Count > 0 Then lvwTopics.Items(0).Selected = True
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Makes iTopicNId the chosen topic: its name and indicator in gsTopicName and
    ''' gsIndicatorOrIUSGID, its Assistant rows in gdtbTempTopic.
    ''' </summary>
    Friend Sub ShowTopic(ByVal iTopicNId As Integer)
        Dim drTopic() As DataRow
        Try
            drTopic = mdtTopics.Select(TOPIC_NID & " = " & iTopicNId)
            If drTopic.Length = 0 Then Exit Sub
            gsTopicName = drTopic(0)(TOPIC_NAME).ToString
            gsIndicatorOrIUSGID = drTopic(0)(INDICATOR_GID).ToString
            msTopicIntro = drTopic(0)(TOPIC_INTRO).ToString

            If Not IsNothing(gdtbTempTopic) Then gdtbTempTopic.Dispose()
            Using dvAssistant As New DataView(mdtAssistant, TOPIC_NID & " = " & iTopicNId, "Assistant_Order", DataViewRowState.CurrentRows)
                gdtbTempTopic = dvAssistant.ToTable
            End Using
            Call ShowAssistant()
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the chosen topic's introduction and then its Assistant rows in Assistant_Order: those
    ''' of the current screen type, or all of them before a screen type is reported.
    ''' </summary>
    Private Sub ShowAssistant()
        Dim sText As String = msTopicIntro
        Dim sFilter As String = ""
        lblTopic.Text = gsTopicName
        If Not IsNothing(gdtbTempTopic) Then
            If msAssistantType <> "" Then sFilter = "Assistant_Type = '" & RemoveQuotes(msAssistantType) & "'"
            For Each drAssistant As DataRow In gdtbTempTopic.Select(sFilter, "Assistant_Order")
                sText &= vbCrLf & vbCrLf & drAssistant("Assistant").ToString
            Next
        End If
        rtbAssistant.Text = sText
    End Sub

    ''' <summary>
    ''' Sorts the topics on the clicked column, turning the order at each click, and gives that
    ''' column's header the ascending (0) or descending (1) image of the list's small image list
    ''' through the list-view column message; the other columns get none. The list holds no
    ''' images (the sort arrows are missing art), so the mark stays blank.
    ''' </summary>
    Private Sub SortTopics(ByVal iColumn As Integer)
        Dim tColumn As LVCOLUMN
        Dim iImage As Integer
        With lvwTopics
            If .Sorting = SortOrder.Ascending Then
                .Sorting = SortOrder.Descending
                iImage = 1
            Else
                .Sorting = SortOrder.Ascending
                iImage = 0
            End If
            .ListViewItemSorter = New ColumnSorter(.Sorting, iColumn)
            .Sort()
        End With
        For i As Integer = 0 To lvwTopics.Columns.Count - 1
            tColumn.mask = LVCF_FMT Or LVCF_IMAGE
            tColumn.fmt = LVCFMT_IMAGE
            tColumn.iImage = IIf(i = iColumn, iImage, -1)
            SendMessage(lvwTopics.Handle, LVM_SETCOLUMN, i, tColumn)
        Next
    End Sub

#End Region

End Class
