''' <summary>
''' Sort dialog of the source step: the ticked fields, top to bottom, each ascending or descending
''' (double-click toggles). OK writes the sort to goUserSelection.Sort and to the report's
''' SourceSorting, which frmSource applies to its grid.
''' </summary>
Public Class frmDataSort
    Inherits RTLForm

    ' "LanguageKey FieldID" for each field of the source grid that can be sorted
    Private Const SORT_FIELDS As String = "AreaName Area_Name,Indicator Indicator_Name,Unit Unit_Name,Subgroup Subgroup_Val,TimePeriod TimePeriod,Source IC_Name,DataValue Data_Value"

    Private WithEvents lstSort As New ListView
    Private WithEvents btnUp As New Button
    Private WithEvents btnDown As New Button
    Private WithEvents btnOK As New Button
    Private WithEvents btnCancel As New Button
    ''' <summary>
    ''' Filled only by OK: the ticked fields in list order, as comma-separated "FieldID ORDER"
    ''' pairs.
    ''' </summary>
    Private msSort As String = ""
    Private mbChangeRequired As Boolean

    ''' <summary>
    ''' True only after OK has been pressed.
    ''' </summary>
    Public ReadOnly Property ChangeRequired() As Boolean
        Get
            Return mbChangeRequired
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Drawing.Size(330, 250)
        With lstSort
            .SetBounds(10, 10, 230, 230)
            .View = View.Details
            .CheckBoxes = True
            .FullRowSelect = True
            .HideSelection = False
            .MultiSelect = False
        End With
        btnUp.SetBounds(248, 10, 75, 23)
        btnDown.SetBounds(248, 39, 75, 23)
        btnOK.SetBounds(248, 188, 75, 23)
        btnCancel.SetBounds(248, 217, 75, 23)
        Me.Controls.AddRange(New Control() {lstSort, btnUp, btnDown, btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.Mirrored = gbRTL
    End Sub

    ''' <summary>
    ''' Lists the fields of goUserSelection.Sort first, ticked and in their order, then the others.
    ''' </summary>
    Public Sub Getsort()
        Dim oLanguage As Xml.XmlDocument = GetLanguageFile()
        Dim sField() As String

        Me.Text = GetLngStringValue(oLanguage, "SORT")
        btnUp.Text = GetLngStringValue(oLanguage, "MOVEUP")
        btnDown.Text = GetLngStringValue(oLanguage, "MOVEDOWN")
        btnOK.Text = GetLngStringValue(oLanguage, "OK")
        btnCancel.Text = GetLngStringValue(oLanguage, "CANCEL")
        ' Items and columns are cleared first, so calling Getsort again rebuilds the list instead
        ' of adding columns twice.
        lstSort.Items.Clear()
        lstSort.Columns.Clear()
        lstSort.Columns.Add(GetLngStringValue(oLanguage, "SORT"), 150, HorizontalAlignment.Left)
        ' The narrow second column shows subitem 1, the ASC or DESC text that OK writes.
        lstSort.Columns.Add("", 55, HorizontalAlignment.Left)

        ' The saved sort is walked first so ticked fields keep their saved order. For example,
        ' "unit_name desc,Area_Name ASC" lists Unit ticked DESC, then Area ticked ASC. An empty
        ' Sort splits into one empty entry of a single part, which the length test skips.
        For Each sSel As String In Split(goUserSelection.Sort, ",")
            sField = Split(sSel.Trim, " ")
            For Each sOption As String In Split(SORT_FIELDS, ",")
                If sField.Length >= 2 AndAlso Split(sOption, " ")(1).ToUpper = sField(0).ToUpper Then
                    ' The field ID comes from SORT_FIELDS, not the saved text, so a
                    ' case-insensitive match still stores the canonical spelling.
                    AddSort(Split(sOption, " ")(1), GetLngStringValue(oLanguage, Split(sOption, " ")(0)), True, sField(1).ToUpper)
                End If
            Next
        Next
        ' The fields not yet listed follow unticked and ASC, in SORT_FIELDS order.
        For Each sOption As String In Split(SORT_FIELDS, ",")
            If lstSort.Items.ContainsKey(Split(sOption, " ")(1)) = False Then
                AddSort(Split(sOption, " ")(1), GetLngStringValue(oLanguage, Split(sOption, " ")(0)), False, "ASC")
            End If
        Next
        oLanguage = Nothing
    End Sub

    Private Sub AddSort(ByVal sID As String, ByVal sCaption As String, ByVal bChecked As Boolean, ByVal sOrder As String)
        ' Items are keyed by field ID, so a field repeated in the saved sort keeps only its first
        ' place and order.
        If lstSort.Items.ContainsKey(sID) Then Exit Sub
        Dim liNewItem As ListViewItem = lstSort.Items.Add(sID, sCaption, "")
        ' The tag repeats the key and is what OK writes out.
        liNewItem.Tag = sID
        liNewItem.SubItems.Add(sOrder)
        liNewItem.Checked = bChecked
    End Sub

    Private Sub MoveItem(ByVal iStep As Integer)
        If lstSort.SelectedItems.Count = 0 Then Exit Sub
        Dim liItem As ListViewItem = lstSort.SelectedItems(0)
        ' A step past either end is ignored, so the top row cannot move up and the bottom row
        ' cannot move down.
        Dim iIndex As Integer = liItem.Index + iStep
        If iIndex < 0 Or iIndex >= lstSort.Items.Count Then Exit Sub
        lstSort.Items.Remove(liItem)
        lstSort.Items.Insert(iIndex, liItem)
        ' Reselecting keeps the moved row as the target of the next Up or Down press.
        liItem.Selected = True
    End Sub

    Private Sub btnUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUp.Click
        MoveItem(-1)
    End Sub

    Private Sub btnDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDown.Click
        MoveItem(1)
    End Sub

    Private Sub lstSort_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSort.DoubleClick
        If lstSort.SelectedItems.Count = 0 Then Exit Sub
        With lstSort.SelectedItems(0).SubItems(1)
            ' Any order text other than ASC, including an empty one, becomes ASC.
            If .Text = "ASC" Then .Text = "DESC" Else .Text = "ASC"
        End With
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Unticked rows are left out even when set to DESC. For example, with Unit ticked DESC
        ' above Area ticked ASC, the result is "Unit_Name DESC,Area_Name ASC". With nothing ticked
        ' the result is "".
        msSort = ""
        For Each liLstLoop As ListViewItem In lstSort.Items
            If liLstLoop.Checked Then
                If msSort.Length > 0 Then msSort = msSort & ","
                msSort = msSort & liLstLoop.Tag.ToString & " " & liLstLoop.SubItems(1).Text
            End If
        Next
        ' Both the user selection and the report get the same string, and ChangeRequired is set
        ' even when the sort is unchanged.
        goUserSelection.Sort = msSort
        report.capreport.SourceSorting = msSort
        mbChangeRequired = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel writes nothing back and leaves ChangeRequired False.
        Me.Close()
    End Sub

End Class
