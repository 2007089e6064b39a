' Lets the user create, restyle, delete and save custom map feature layers held in a
' caller-supplied ArrayList of CustomFeature objects. An index of -1 puts the form in new-layer
' mode, where the chosen criterion and source fill the grid with one row per distinct value; any
' other index edits that existing layer. Each grid row is keyed by a lowercase key into the
' layer's FeatureCol, and cell clicks open symbol, label and fill dialogs that change the matching
' FeatureInfo. Save writes the layer with BinaryFormatter to a .dif file in the custom feature
' layer folder. The mbFormLoad flag stops event handlers from acting while the form or grid is
' being rebuilt.
Imports System.IO
Imports System.IO.File
Imports System.Collections.CollectionBase
Imports System.Collections
Imports System.Collections.ArrayList
Imports System.Runtime.Serialization.Formatters.Binary
Imports GaltaRio.Lib.DI_LibBAL.UtilityFunc
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibBAL.DILanguage
Imports GaltaRio.Lib.DI_LibBAL.UserAccess.UserAccessMgmt
Imports GaltaRio.Lib.DI_LibBAL
Imports DI5_MessageBox

Imports System.Collections.Generic

Public Class frmMapCFL
    Inherits RTLForm
    ''' <summary>
    ''' Folder where layer files are written on save and removed on delete; it is created on first
    ''' save if missing.
    ''' </summary>
    Dim msCFLFldr As String = gsFldrStock & "Map\Custom Feature Layers"
    ''' <summary>
    ''' While False, the combo, radio and grid handlers return at once, so setting control values in
    ''' code does not start a nested rebuild.
    ''' </summary>
    Dim mbFormLoad As Boolean

    ''' <summary>
    ''' The caller's layer collection, shared by reference, so additions and removals made here are
    ''' seen by the caller.
    ''' </summary>
    Dim moCFlCol As ArrayList
    ''' <summary>
    ''' Layer being edited. In edit mode it is the same object stored in moCFlCol, so style changes
    ''' made through the dialogs land on the caller's layer even before Save.
    ''' </summary>
    Dim moCFL As Galtario.Userinterface.Mapping.CustomFeature
    ''' <summary>
    ''' -1 means new-layer mode; otherwise the position of moCFL in both moCFlCol and cboCFL.Items,
    ''' which are kept in step.
    ''' </summary>
    Dim miIndex As Integer = -1

    ''' <summary>
    ''' Placeholder image shown in symbol and fill cells whose style is not set.
    ''' </summary>
    Dim moImgEllipses As Image
    Private oColHeader As ColHeader
    ''' <summary>
    ''' Metadata keys in the same order as their captions in cboCriteria, where they start at list
    ''' position 7, so combo index n maps to moMDKeys(n - 7).
    ''' </summary>
    Private moMDKeys() As Object

    ''' <summary>
    ''' Stores the collection and index and picks the layer to edit: a fresh CustomFeature for -1,
    ''' else the collection entry. Control contents are filled later, in Load.
    ''' </summary>
    Sub New(ByRef colCFL As ArrayList, ByVal CFLIndex As Integer)
        moCFlCol = colCFL
        miIndex = CFLIndex

        If miIndex = -1 Then
            moCFL = New Galtario.Userinterface.Mapping.CustomFeature
        Else
            moCFL = moCFlCol(miIndex)
        End If

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'Flow Direction
        Mirrored = gbRTL
        ' CInt(True) is -1 in VB, so Abs gives 1 (RightToLeft.Yes) when gbRTL is set and 0
        ' (RightToLeft.No) otherwise.
        Dim oRTLOption As RightToLeft = Math.Abs(CInt(gbRTL))

        cboCFL.RightToLeft = oRTLOption
        cboCriteria.RightToLeft = oRTLOption
        rbDataView.RightToLeft = oRTLOption
        rbDatabase.RightToLeft = oRTLOption
        dgvCFL.RightToLeft = oRTLOption

    End Sub


    ''' <summary>
    ''' Order matters here: the placeholder image and the localized column headers must exist before
    ''' SetDataGrid uses them, and SetCriteriaList must fill moMDKeys and the criteria list before
    ''' the grid header takes its text from cboCriteria.
    ''' </summary>
    Private Sub frmMapCFL_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The placeholder is drawn once and reused for every unset cell.
        moImgEllipses = GetSymbolImg("...", Control.DefaultFont, Color.Black, New Size(16, 16))
        ApplyLanguageSettings()

        SetCriteriaList()

        ' New mode allows typing a file name; edit mode locks the source and criterion, and the
        ' combo becomes a fixed list of the existing layers.
        If miIndex = -1 Then
            rbDataView.Checked = True
            cboCFL.DropDownStyle = ComboBoxStyle.DropDown
        Else
            rbDataView.Enabled = False
            rbDatabase.Enabled = False

            cboCriteria.Enabled = False
            cboCFL.DropDownStyle = ComboBoxStyle.DropDownList

            cboCFL.Items.Clear()
            For CFLIndex As Integer = 0 To moCFlCol.Count - 1
                ' List entries are the stored file names without the .dif extension, so a later
                ' save of this layer writes back to the same file.
                cboCFL.Items.Add(IO.Path.GetFileNameWithoutExtension(CType(moCFlCol(CFLIndex), Galtario.Userinterface.Mapping.CustomFeature).Name))
            Next
            ' mbFormLoad is still False here, so this selection does not trigger
            ' cboCFL_SelectedIndexChanged; the grid is built by the explicit call below.
            cboCFL.SelectedIndex = miIndex
            SetDataGrid()
        End If

        mbFormLoad = True
        ' New mode builds its grid through the criteria handler, which sets the feature type from
        ' the default criterion before calling SetDataGrid.
        If miIndex = -1 Then cboCriteria_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Loads localized texts for the caption, labels, radio buttons and tooltips, and keeps the
    ''' three style column headers in oColHeader for SetDataGrid.
    ''' </summary>
    Private Sub ApplyLanguageSettings()
        Dim oLngDoc As Xml.XmlDocument = GetLanguageFile()

        Text = GetLngStringValue(oLngDoc, "ADVMAP_CUST_FEAT_LYR")
        lblSelect.Text = GetLngStringValue(oLngDoc, "ADVMAP_CUST_FEAT_LYR")
        lblCriteria.Text = GetLngStringValue(oLngDoc, "ADVMAP_CRITERIA")
        rbDataView.Text = GetLngStringValue(oLngDoc, "DATAVIEW_COMMON")
        rbDatabase.Text = GetLngStringValue(oLngDoc, "DATABASE")

        oColHeader.Symbol = GetLngStringValue(oLngDoc, "ADVMAP_SYMBOL")
        oColHeader.Label = GetLngStringValue(oLngDoc, "LABEL")
        oColHeader.Color = GetLngStringValue(oLngDoc, "COLOR")

        Dim tTip As New ToolTip
        tTip.SetToolTip(btnNew, GetLngStringValue(oLngDoc, "NEW"))
        tTip.SetToolTip(btnDelete, GetLngStringValue(oLngDoc, "DELETE"))
        tTip.SetToolTip(btnSave, GetLngStringValue(oLngDoc, "SAVE"))
        tTip.SetToolTip(btnCancel, GetLngStringValue(oLngDoc, "CANCEL"))

        tTip = Nothing
        oLngDoc = Nothing
    End Sub

    ''' <summary>
    ''' Builds the criteria list as six fixed entries at positions 0 to 5, a blank separator at 6
    ''' and the metadata captions from 7 onward, then selects the entry that matches the layer.
    ''' </summary>
    Private Sub SetCriteriaList()
        Dim oLngDoc As Xml.XmlDocument = GetLanguageFile()

        cboCriteria.DropDownStyle = ComboBoxStyle.DropDownList
        cboCriteria.Items.Clear()
        cboCriteria.Items.Add(GetLngStringValue(oLngDoc, "SOURCECOMMON"))
        cboCriteria.Items.Add(GetLngStringValue(oLngDoc, "AREA"))
        cboCriteria.Items.Add(GetLngStringValue(oLngDoc, "INDICATOR"))
        cboCriteria.Items.Add(GetLngStringValue(oLngDoc, "UNIT"))
        cboCriteria.Items.Add(GetLngStringValue(oLngDoc, "SUBGROUP"))
        cboCriteria.Items.Add(GetLngStringValue(oLngDoc, "TIMEPERIOD"))
        cboCriteria.Items.Add("")

        ' With no metadata captions this makes an empty array and the loop below adds nothing.
        ReDim moMDKeys(goMDCaption.Keys.Count - 1)
        goMDCaption.Keys.CopyTo(moMDKeys, 0)

        For j As Integer = 0 To moMDKeys.Length - 1
            cboCriteria.Items.Add(goMDCaption(moMDKeys(j)))
        Next

        If miIndex = -1 Then
            ' A new layer starts on the second entry, the area criterion.
            cboCriteria.SelectedIndex = 1
        ElseIf moCFL.MetadataField = "" Then
            ' The feature type's integer value is used as the list position, so the first six
            ' entries follow the FeatureField order.
            cboCriteria.SelectedIndex = CInt(moCFL.FeatureType)
        Else
            ' Example: a field at moMDKeys(2) selects entry 9. A field not among the keys gives -1
            ' + 7 = 6, the blank entry.
            cboCriteria.SelectedIndex = Array.IndexOf(moMDKeys, moCFL.MetadataField) + 7
        End If

        oLngDoc = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds the grid's five columns (hidden key, caption, symbol, label, fill). New mode also
    ''' fills the rows and the layer's FeatureCol together from the chosen source; edit mode shows
    ''' the features already stored in FeatureCol.
    ''' </summary>
    Private Sub SetDataGrid()
        Dim i As Integer

        ' Turned off for the whole rebuild so selection changes and grid events raised here are
        ' ignored; it is turned back on at the end.
        mbFormLoad = False
        dgvCFL.Rows.Clear()
        dgvCFL.Columns.Clear()

        Dim oDGTextCol As New DataGridViewTextBoxColumn
        Dim oDGImgCol As New DataGridViewImageColumn

        oDGTextCol.Visible = False
        ' Column 0 is hidden and holds each row's key. Clones are added so the same template
        ' column can be changed and added again.
        dgvCFL.Columns.Add(DirectCast(oDGTextCol.Clone(), DataGridViewColumn))
        oDGTextCol.Visible = True

        ' The caption column takes what the three 90-pixel style columns leave, with 20 pixels to
        ' spare.
        oDGTextCol.Width = dgvCFL.Width - 270 - 20
        dgvCFL.Columns.Add(DirectCast(oDGTextCol.Clone(), DataGridViewColumn))

        oDGImgCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oDGTextCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        oDGImgCol.Width = 90
        oDGTextCol.Width = 90

        dgvCFL.Columns.Add(DirectCast(oDGImgCol.Clone(), DataGridViewColumn))
        dgvCFL.Columns.Add(DirectCast(oDGTextCol.Clone(), DataGridViewColumn))
        dgvCFL.Columns.Add(DirectCast(oDGImgCol.Clone(), DataGridViewColumn))

        dgvCFL.Columns(1).HeaderText = cboCriteria.Text
        dgvCFL.Columns(2).HeaderText = oColHeader.Symbol
        dgvCFL.Columns(3).HeaderText = oColHeader.Label
        dgvCFL.Columns(4).HeaderText = oColHeader.Color

        ' Template for every added row; rows are appended to an empty grid in order, so the
        ' counter i is always the index of the row just added.
        Dim odgDataRow As New DataGridViewRow

        If miIndex = -1 Then
            ' Data view mode reads the current data view selections and database mode reads the
            ' full lists; a Nothing result leaves the grid empty for the fixed types.
            Dim oDataView As DataView = GetDataView(moCFL.FeatureType, rbDataView.Checked, moCFL.MetadataField)
            moCFL.Visible = True

            Select Case moCFL.FeatureType
                Case Mapping.CustomFeature.FeatureField.iSource
                    If IsNothing(oDataView) Then Exit Select

                    For Each DRV As DataRowView In oDataView
                        ' FeatureCol keys are lowercased, so values that differ only by case give
                        ' one row. The grid row and the FeatureCol entry are added together, which
                        ' keeps the two matched by key.
                        If Not moCFL.FeatureCol.ContainsKey(DRV.Item("IC_Name").ToString.ToLower) Then
                            dgvCFL.Rows.Add(odgDataRow.Clone())
                            dgvCFL.Rows(i).Cells(0).Value = DRV.Item("IC_Name")
                            dgvCFL.Rows(i).Cells(1).Value = DRV.Item("IC_Name")

                            dgvCFL.Rows(i).Cells(2).Value = moImgEllipses
                            dgvCFL.Rows(i).Cells(3).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            dgvCFL.Rows(i).Cells(3).Value = "..."
                            dgvCFL.Rows(i).Cells(4).Value = moImgEllipses
                            ' For sources the key and the caption are both the source name.
                            moCFL.FeatureCol.Add(DRV.Item("IC_Name").ToString.ToLower, New Galtario.Userinterface.Mapping.FeatureInfo(DRV.Item("IC_Name")))
                            i = i + 1
                        End If
                    Next

                Case Mapping.CustomFeature.FeatureField.iArea
                    If IsNothing(oDataView) Then Exit Select

                    For Each DRV As DataRowView In oDataView
                        ' Areas are keyed by ID and captioned by name, so the hidden column and
                        ' the caption column differ.
                        If Not moCFL.FeatureCol.ContainsKey(DRV.Item("Area_ID").ToString.ToLower) Then
                            dgvCFL.Rows.Add(odgDataRow.Clone())
                            dgvCFL.Rows(i).Cells(0).Value = DRV.Item("Area_ID")
                            dgvCFL.Rows(i).Cells(1).Value = DRV.Item("Area_Name")

                            dgvCFL.Rows(i).Cells(2).Value = moImgEllipses
                            dgvCFL.Rows(i).Cells(3).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            dgvCFL.Rows(i).Cells(3).Value = "..."
                            dgvCFL.Rows(i).Cells(4).Value = moImgEllipses
                            moCFL.FeatureCol.Add(DRV.Item("Area_ID").ToString.ToLower, New Galtario.Userinterface.Mapping.FeatureInfo(DRV.Item("Area_Name")))
                            i = i + 1
                        End If
                    Next

                Case Mapping.CustomFeature.FeatureField.iIndicator
                    If IsNothing(oDataView) Then Exit Select

                    For Each DRV As DataRowView In oDataView
                        ' Indicators are keyed by their GId and captioned by name.
                        If Not moCFL.FeatureCol.ContainsKey(DRV.Item("Indicator_GId").ToString.ToLower) Then
                            dgvCFL.Rows.Add(odgDataRow.Clone())
                            dgvCFL.Rows(i).Cells(0).Value = DRV.Item("Indicator_GId")
                            dgvCFL.Rows(i).Cells(1).Value = DRV.Item("Indicator_Name")

                            dgvCFL.Rows(i).Cells(2).Value = moImgEllipses
                            dgvCFL.Rows(i).Cells(3).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            dgvCFL.Rows(i).Cells(3).Value = "..."
                            dgvCFL.Rows(i).Cells(4).Value = moImgEllipses
                            moCFL.FeatureCol.Add(DRV.Item("Indicator_GId").ToString.ToLower, New Galtario.Userinterface.Mapping.FeatureInfo(DRV.Item("Indicator_Name")))
                            i = i + 1
                        End If
                    Next

                Case Mapping.CustomFeature.FeatureField.iUnit
                    If IsNothing(oDataView) Then Exit Select

                    For Each DRV As DataRowView In oDataView
                        ' Units are keyed by their GId and captioned by name.
                        If Not moCFL.FeatureCol.ContainsKey(DRV.Item("Unit_GId").ToString.ToLower) Then
                            dgvCFL.Rows.Add(odgDataRow.Clone())
                            dgvCFL.Rows(i).Cells(0).Value = DRV.Item("Unit_GId")
                            dgvCFL.Rows(i).Cells(1).Value = DRV.Item("Unit_Name")

                            dgvCFL.Rows(i).Cells(2).Value = moImgEllipses
                            dgvCFL.Rows(i).Cells(3).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            dgvCFL.Rows(i).Cells(3).Value = "..."
                            dgvCFL.Rows(i).Cells(4).Value = moImgEllipses
                            moCFL.FeatureCol.Add(DRV.Item("Unit_GId").ToString.ToLower, New Galtario.Userinterface.Mapping.FeatureInfo(DRV.Item("Unit_Name")))
                            i = i + 1
                        End If
                    Next

                Case Mapping.CustomFeature.FeatureField.iSubGroupVal
                    If IsNothing(oDataView) Then Exit Select

                    For Each DRV As DataRowView In oDataView
                        ' Subgroup values are keyed by their GId and captioned by the value text.
                        If Not moCFL.FeatureCol.ContainsKey(DRV.Item("Subgroup_Val_GId").ToString.ToLower) Then
                            dgvCFL.Rows.Add(odgDataRow.Clone())
                            dgvCFL.Rows(i).Cells(0).Value = DRV.Item("Subgroup_Val_GId")
                            dgvCFL.Rows(i).Cells(1).Value = DRV.Item("Subgroup_Val")

                            dgvCFL.Rows(i).Cells(2).Value = moImgEllipses
                            dgvCFL.Rows(i).Cells(3).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            dgvCFL.Rows(i).Cells(3).Value = "..."
                            dgvCFL.Rows(i).Cells(4).Value = moImgEllipses
                            moCFL.FeatureCol.Add(DRV.Item("Subgroup_Val_GId").ToString.ToLower, New Galtario.Userinterface.Mapping.FeatureInfo(DRV.Item("Subgroup_Val")))
                            i = i + 1
                        End If
                    Next

                Case Mapping.CustomFeature.FeatureField.iTime
                    If IsNothing(oDataView) Then Exit Select

                    For Each DRV As DataRowView In oDataView
                        ' Time periods are their own key and caption.
                        If Not moCFL.FeatureCol.ContainsKey(DRV.Item("TimePeriod").ToString.ToLower) Then
                            dgvCFL.Rows.Add(odgDataRow.Clone())
                            dgvCFL.Rows(i).Cells(0).Value = DRV.Item("TimePeriod")
                            dgvCFL.Rows(i).Cells(1).Value = DRV.Item("TimePeriod")

                            dgvCFL.Rows(i).Cells(2).Value = moImgEllipses
                            dgvCFL.Rows(i).Cells(3).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            dgvCFL.Rows(i).Cells(3).Value = "..."
                            dgvCFL.Rows(i).Cells(4).Value = moImgEllipses
                            moCFL.FeatureCol.Add(DRV.Item("TimePeriod").ToString.ToLower, New Galtario.Userinterface.Mapping.FeatureInfo(DRV.Item("TimePeriod")))
                            i = i + 1
                        End If
                    Next

                Case Mapping.CustomFeature.FeatureField.iUniqueIds

                ' Metadata values come from the global metadata tables picked by the field's
                ' prefix (indicator, area or source), not from GetDataView.
                Case Mapping.CustomFeature.FeatureField.iMetadata
                    Dim sMDField As String = moCFL.MetadataField
                    Dim oEnum As IDictionaryEnumerator
                    If sMDField.StartsWith("MD_IND") Then
                        oEnum = goMDIndicator.GetEnumerator
                    ElseIf sMDField.StartsWith("MD_AREA") Then
                        oEnum = goMDArea.GetEnumerator
                    ElseIf sMDField.StartsWith("MD_SRC") Then
                        oEnum = goMDSource.GetEnumerator
                    End If

                    ' Each entry is a table of field values for one item; items lacking the field
                    ' or holding a blank value for it add no row, and repeated values give only
                    ' one row.
                    Do While oEnum.MoveNext
                        Dim oHT As Hashtable = DirectCast(oEnum.Value, Hashtable)
                        If oHT.ContainsKey(sMDField) Then
                            If Not moCFL.FeatureCol.ContainsKey(oHT.Item(sMDField).ToString.ToLower) Then
                                If oHT.Item(sMDField) <> "" Then
                                    dgvCFL.Rows.Add(odgDataRow.Clone())
                                    dgvCFL.Rows(i).Cells(0).Value = oHT.Item(sMDField)
                                    dgvCFL.Rows(i).Cells(1).Value = oHT.Item(sMDField)

                                    dgvCFL.Rows(i).Cells(2).Value = moImgEllipses
                                    dgvCFL.Rows(i).Cells(3).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                                    dgvCFL.Rows(i).Cells(3).Value = "..."
                                    dgvCFL.Rows(i).Cells(4).Value = moImgEllipses
                                    moCFL.FeatureCol.Add(oHT.Item(sMDField).ToString.ToLower, New Galtario.Userinterface.Mapping.FeatureInfo(CStr(oHT.Item(sMDField))))
                                    i = i + 1
                                End If
                            End If
                        End If
                        oHT = Nothing
                    Loop

            End Select
        Else
            ' Edit mode re-selects the layer's criterion so the caption column header shows it;
            ' mbFormLoad is False, so the criteria handler does not clear the features.
            If moCFL.MetadataField = "" Then
                cboCriteria.SelectedIndex = CInt(moCFL.FeatureType)
            Else
                cboCriteria.SelectedIndex = Array.IndexOf(moMDKeys, moCFL.MetadataField) + 7
            End If
            dgvCFL.Columns(1).HeaderText = cboCriteria.Text

            Dim oEnum As IDictionaryEnumerator
            ' Rows come from the stored features; the hidden key is the FeatureCol key itself,
            ' already lowercase.
            oEnum = moCFL.FeatureCol.GetEnumerator
            Dim oFeat As Galtario.Userinterface.Mapping.FeatureInfo
            Do While oEnum.MoveNext
                oFeat = oEnum.Value
                With oFeat
                    dgvCFL.Rows.Add(odgDataRow.Clone())
                    dgvCFL.Rows(i).Cells(0).Value = oEnum.Key
                    dgvCFL.Rows(i).Cells(1).Value = .Caption

                    ' A set symbol shows its stored image when it has one, else an image drawn
                    ' from its character, font and colour.
                    If oFeat.SymbolSet Then
                        If IsNothing(.SymbolImage) Then
                            dgvCFL.Rows(i).Cells(2).Value = GetSymbolImg(.SymbolChar, .SymbolFont, .SymbolColor, New Size(16, 16))
                        Else
                            dgvCFL.Rows(i).Cells(2).Value = .SymbolImage
                        End If
                    Else
                        dgvCFL.Rows(i).Cells(2).Value = moImgEllipses
                    End If

                    dgvCFL.Rows(i).Cells(3).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    ' A set label is previewed as the caption in the label's own font and colour;
                    ' an unset one shows the "..." placeholder.
                    If oFeat.LabelSet Then
                        dgvCFL.Rows(i).Cells(3).Style.ForeColor = .LabelColor
                        dgvCFL.Rows(i).Cells(3).Style.Font = .LabelFont
                        dgvCFL.Rows(i).Cells(3).Value = .Caption
                    Else
                        dgvCFL.Rows(i).Cells(3).Value = "..."
                    End If

                    If oFeat.FillSet Then
                        ' A set fill is drawn as an 85 by 18 swatch from its fill and border
                        ' settings.
                        dgvCFL.Rows(i).Cells(4).Value = GetSymbolImg(.FillColor, .FillStyle, .BorderColor, .BorderStyle, .BorderSize, New Size(85, 18))
                    Else
                        dgvCFL.Rows(i).Cells(4).Value = moImgEllipses
                    End If
                    i = i + 1
                End With
                dgvCFL.Sort(dgvCFL.Columns(1), System.ComponentModel.ListSortDirection.Ascending)
            Loop
        End If

        mbFormLoad = True
    End Sub


    ''' <summary>
    ''' Refreshes the captions of a layer's features from the database lists (GetDataView with
    ''' bDataView False), looking each feature up by its FeatureCol key. Features with no matching
    ''' row keep their caption, and metadata layers are left unchanged.
    ''' </summary>
    Public Shared Sub SetCFLCaption(ByRef oCfl As Galtario.Userinterface.Mapping.CustomFeature)
        Dim oDataView As DataView = GetDataView(oCfl.FeatureType, False, oCfl.MetadataField)

        Dim oEnum As IDictionaryEnumerator
        oEnum = oCfl.FeatureCol.GetEnumerator
        Dim oFeature As Galtario.Userinterface.Mapping.FeatureInfo
        Do While oEnum.MoveNext
            oFeature = oEnum.Value
            With oFeature

                If Not IsNothing(oDataView) Then
                    Select Case oCfl.FeatureType
                        Case Mapping.CustomFeature.FeatureField.iSource
                            ' Single quotes in the key are doubled so it stays one literal in the
                            ' RowFilter, e.g. a key o'x becomes the filter IC_Name = 'o''x'.
                            oDataView.RowFilter = "IC_Name = '" & oEnum.Key.ToString.Replace("'", "''") & "'"
                            If oDataView.Count > 0 Then .Caption = oDataView(0).Item("IC_Name")

                        Case Mapping.CustomFeature.FeatureField.iArea
                            oDataView.RowFilter = "Area_ID = '" & oEnum.Key.ToString.Replace("'", "''") & "'"
                            If oDataView.Count > 0 Then .Caption = oDataView(0).Item("Area_Name")

                        Case Mapping.CustomFeature.FeatureField.iIndicator
                            oDataView.RowFilter = "Indicator_GId = '" & oEnum.Key.ToString.Replace("'", "''") & "'"
                            If oDataView.Count > 0 Then .Caption = oDataView(0).Item("Indicator_Name")

                        Case Mapping.CustomFeature.FeatureField.iUnit
                            oDataView.RowFilter = "Unit_GId = '" & oEnum.Key.ToString.Replace("'", "''") & "'"
                            If oDataView.Count > 0 Then .Caption = oDataView(0).Item("Unit_Name")

                        Case Mapping.CustomFeature.FeatureField.iSubGroupVal
                            oDataView.RowFilter = "Subgroup_Val_GId = '" & oEnum.Key.ToString.Replace("'", "''") & "'"
                            If oDataView.Count > 0 Then .Caption = oDataView(0).Item("Subgroup_Val")

                        Case Mapping.CustomFeature.FeatureField.iTime
                            oDataView.RowFilter = "TimePeriod = '" & oEnum.Key.ToString.Replace("'", "''") & "'"
                            If oDataView.Count > 0 Then .Caption = oDataView(0).Item("TimePeriod")

                        Case Mapping.CustomFeature.FeatureField.iUniqueIds
                            ' Unique-ID features are matched by IC_GId and captioned with IC_Name.
                            oDataView.RowFilter = "IC_GId = '" & oEnum.Key.ToString.Replace("'", "''") & "'"
                            If oDataView.Count > 0 Then .Caption = oDataView(0).Item("IC_Name")

                        Case Mapping.CustomFeature.FeatureField.iMetadata

                    End Select
                End If
            End With
            oFeature = Nothing
        Loop
    End Sub
    ''' <summary>
    ''' Chooses a named method and its arguments by feature type and source, passes them to
    ''' ExecuteMethod and returns its result as a DataView. The metadata type has no branch and
    ''' returns Nothing.
    ''' </summary>
    Public Shared Function GetDataView(ByVal eFeatureType As Mapping.CustomFeature.FeatureField, ByVal bDataView As Boolean, Optional ByVal sMetaDataField As String = "") As DataView

        Select Case eFeatureType
            Case Mapping.CustomFeature.FeatureField.iSource
                If bDataView Then
                    Return ExecuteMethod("Data_GetUniqueList", New Object() {Queries.SelectionType.Source})
                Else
                    Return ExecuteMethod("SelectAllSource", New Object() {})
                End If

            Case Mapping.CustomFeature.FeatureField.iArea
                If bDataView Then
                    ' Area masters in data view mode are limited to the user's current area
                    ' selection.
                    Return ExecuteMethod("Data_GetMasters", New Object() {"AREA", goUserSelection.Areas})
                Else
                    Return ExecuteMethod("Area_GetDistinct", New Object() {""})
                End If

            Case Mapping.CustomFeature.FeatureField.iIndicator
                If bDataView Then
                    Return ExecuteMethod("Data_GetUniqueList", New Object() {Queries.SelectionType.Indicator})
                Else
                    Return ExecuteMethod("Indicator_GetDistinct", New Object() {"", True})
                End If

            Case Mapping.CustomFeature.FeatureField.iUnit
                If bDataView Then
                    Return ExecuteMethod("Data_GetUniqueList", New Object() {Queries.SelectionType.Unit})
                Else
                    Return ExecuteMethod("Unit_Get", New Object() {""})
                End If

            Case Mapping.CustomFeature.FeatureField.iSubGroupVal
                If bDataView Then
                    Return ExecuteMethod("Data_GetUniqueList", New Object() {Queries.SelectionType.Subgroup})
                Else
                    Return ExecuteMethod("SG_Get", New Object() {""})
                End If

            Case Mapping.CustomFeature.FeatureField.iTime
                If bDataView Then
                    Return ExecuteMethod("Time_GetSelections", New Object() {""})
                Else
                    Return ExecuteMethod("Time_GetAvailable", New Object() {})
                End If

            Case Mapping.CustomFeature.FeatureField.iUniqueIds
                If bDataView Then
                    ' Unique IDs in data view mode are limited to the user's current indicator
                    ' selection.
                    Return ExecuteMethod("Distinct_IC", New Object() {goUserSelection.Indicators, 1})
                Else
                    Return ExecuteMethod("IC_GetDistinct", New Object() {1})
                End If

            Case Mapping.CustomFeature.FeatureField.iMetadata

        End Select

    End Function

    ''' <summary>
    ''' Only acts once loading is done and an entry is really selected; in new mode the combo holds
    ''' free text with no items, so this does nothing there.
    ''' </summary>
    Private Sub cboCFL_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCFL.SelectedIndexChanged
        If cboCFL.SelectedIndex > -1 And mbFormLoad Then
            miIndex = cboCFL.SelectedIndex
            moCFL = moCFlCol(miIndex)
            SetDataGrid()
        End If
    End Sub

    ''' <summary>
    ''' Also runs when either source radio button changes, and only in new mode, since edit mode
    ''' locks the criterion. Any styles set so far are dropped because FeatureCol is cleared before
    ''' the grid is rebuilt.
    ''' </summary>
    Private Sub cboCriteria_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCriteria.SelectedIndexChanged, rbDataView.CheckedChanged, rbDatabase.CheckedChanged
        If Not mbFormLoad Then Exit Sub

        If miIndex = -1 Then
            ' Entries past the blank at 6 are metadata captions; index 9, for example, selects
            ' moMDKeys(2). Metadata is only read from the in-memory tables, so the Database option
            ' is disabled.
            If cboCriteria.SelectedIndex > 6 Then
                moCFL.FeatureType = Mapping.CustomFeature.FeatureField.iMetadata
                moCFL.MetadataField = CStr(moMDKeys(cboCriteria.SelectedIndex - 7))
                rbDataView.Checked = True
                rbDatabase.Enabled = False
            Else
                ' Entries 0 to 5 are cast straight to FeatureField, the same mapping
                ' SetCriteriaList uses in reverse. Selecting the blank entry 6 casts 6 to the
                ' enum, and Save rejects it.
                moCFL.FeatureType = CType(cboCriteria.SelectedIndex, Mapping.CustomFeature.FeatureField)
                moCFL.MetadataField = ""
                rbDatabase.Enabled = True
            End If

            moCFL.FeatureCol.Clear()
            SetDataGrid()
        End If
    End Sub

    ''' <summary>
    ''' Opens the style dialog for the clicked column (2 symbol, 3 label, 4 fill) on the row's
    ''' FeatureInfo, then refreshes that cell from the edited feature. Header clicks (row -1) and
    ''' clicks on other columns do nothing.
    ''' </summary>
    Private Sub dgvCFL_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvCFL.CellMouseClick
        If Not mbFormLoad Then Exit Sub
        If e.RowIndex = -1 Then Exit Sub

        Dim sKey As String = ""
        ' The hidden key is lowercased to match how FeatureCol keys are stored.
        sKey = dgvCFL.Rows(e.RowIndex).Cells(0).Value.ToString.ToLower

        If moCFL.FeatureCol.ContainsKey(sKey) Then
            Dim oFeat As Galtario.Userinterface.Mapping.FeatureInfo = moCFL.FeatureCol.Item(sKey)

            With oFeat
                Select Case e.ColumnIndex
                    Case 2
                        '-- Symbol --

                        Dim oFeatureSetup As New frmMapSymbol(oFeat, frmMapSymbol.ObjectType.FeatureInfo)
                        With oFeatureSetup
                            .ShowDialog()
                            .Dispose()
                        End With
                        oFeatureSetup = Nothing

                        ' If the dialog leaves the symbol unset, the cell keeps what it showed
                        ' before.
                        If oFeat.SymbolSet Then
                            If IsNothing(.SymbolImage) Then
                                dgvCFL.Rows(e.RowIndex).Cells(2).Value = GetSymbolImg(.SymbolChar, .SymbolFont, .SymbolColor, New Size(16, 16))
                            Else
                                dgvCFL.Rows(e.RowIndex).Cells(2).Value = .SymbolImage
                            End If
                        End If

                    Case 3
                        '-- Label --
                        If dgvCFL.Rows(e.RowIndex).Cells(3).Value = "..." Then
                            oFeat.LabelSet = True
                        End If

                        Dim oFeatureSetup As New frmMapLabel(oFeat)
                        ' Apply writes to the feature as OK does, so a Cancel after it keeps the label.
                        Dim bApplied As Boolean
                        AddHandler oFeatureSetup.btnApply.Click, Sub() bApplied = True
                        If oFeatureSetup.ShowDialog = Windows.Forms.DialogResult.OK Or bApplied Then
                            If .LabelSet Then
                                dgvCFL.Rows(e.RowIndex).Cells(3).Style.ForeColor = .LabelColor
                                dgvCFL.Rows(e.RowIndex).Cells(3).Style.Font = .LabelFont
                                dgvCFL.Rows(e.RowIndex).Cells(3).Value = .Caption
                            Else
                                dgvCFL.Rows(e.RowIndex).Cells(3).Value = "..."
                            End If
                        ElseIf dgvCFL.Rows(e.RowIndex).Cells(3).Value = "..." Then
                            .LabelSet = False
                        End If
                        oFeatureSetup.Dispose()
                        oFeatureSetup = Nothing

                    Case 4
                        '-- Polygon Setup --

                        Dim oFeatureSetup As New frmMapLayerSetting(oFeat)
                        With oFeatureSetup
                            .ShowDialog()
                            .Dispose()
                        End With
                        oFeatureSetup = Nothing

                        ' The fill swatch is redrawn only when a fill is set; otherwise the cell
                        ' is left as it was.
                        If oFeat.FillSet Then
                            dgvCFL.Rows(e.RowIndex).Cells(4).Value = GetSymbolImg(.FillColor, .FillStyle, .BorderColor, .BorderStyle, .BorderSize, New Size(85, 18))
                        End If

                End Select
            End With
        End If
    End Sub

    ''' <summary>
    ''' Delete on a style cell resets that style to the defaults of a new FeatureInfo and puts the
    ''' placeholder back. Other columns and keys leave the feature as it is.
    ''' </summary>
    Private Sub dgvCFL_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvCFL.KeyUp
        If dgvCFL.CurrentCell Is Nothing Then Exit Sub

        Dim sKey As String = ""
        sKey = dgvCFL.Rows(dgvCFL.CurrentCell.RowIndex).Cells(0).Value.ToString.ToLower

        If e.KeyCode = Keys.Delete Then
            If moCFL.FeatureCol.ContainsKey(sKey) Then
                Dim oFeat As Galtario.Userinterface.Mapping.FeatureInfo = moCFL.FeatureCol.Item(sKey)

                Dim oTempFeat As New Galtario.Userinterface.Mapping.FeatureInfo("")
                Select Case dgvCFL.CurrentCell.ColumnIndex
                    Case 2
                        oFeat.SymbolSet = False
                        oFeat.SymbolChar = oTempFeat.SymbolChar
                        oFeat.SymbolColor = oTempFeat.SymbolColor
                        oFeat.SymbolFont = oTempFeat.SymbolFont
                        oFeat.SymbolImage = Nothing
                        dgvCFL.CurrentCell.Value = moImgEllipses

                    Case 3
                        oFeat.LabelSet = False
                        oFeat.LabelFont = oTempFeat.LabelFont
                        oFeat.LabelColor = oTempFeat.LabelColor

                        ' The cell style is reset as well as the feature, so the placeholder is
                        ' not shown in the removed label's font and colour.
                        dgvCFL.CurrentCell.Style.Font = oTempFeat.LabelFont
                        dgvCFL.CurrentCell.Style.ForeColor = oTempFeat.LabelColor

                        dgvCFL.CurrentCell.Value = "..."

                    Case 4
                        oFeat.FillSet = False
                        oFeat.FillColor = oTempFeat.FillColor
                        oFeat.FillStyle = oTempFeat.FillStyle
                        oFeat.BorderColor = oTempFeat.BorderColor
                        oFeat.BorderSize = oTempFeat.BorderSize
                        oFeat.BorderStyle = oTempFeat.BorderStyle

                        dgvCFL.CurrentCell.Value = moImgEllipses

                End Select
                oTempFeat = Nothing
            End If

        ElseIf e.KeyCode = Keys.Return Then

        End If
    End Sub

    ''' <summary>
    ''' Switches the form to new-layer mode with a fresh layer. mbFormLoad is held False while the
    ''' radio button is set so no rebuild runs halfway, then one explicit call rebuilds the grid
    ''' from the criterion still selected.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNew.Click
        mbFormLoad = False
        miIndex = -1
        moCFL = New Galtario.Userinterface.Mapping.CustomFeature
        rbDataView.Enabled = True
        rbDatabase.Enabled = True

        cboCFL.Items.Clear()
        cboCFL.DropDownStyle = ComboBoxStyle.DropDown

        cboCriteria.Enabled = True

        rbDataView.Checked = True
        mbFormLoad = True

        cboCriteria_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' In edit mode, after a Yes answer, removes the layer's file and its entries in both the
    ''' collection and the combo at the same index, keeping them aligned. In new mode it only starts
    ''' a fresh layer.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim oMsg As frmMessage

        If miIndex > -1 Then
            Select Case ShowMsg(MessageStrings.Confirm_to_delete, frmMessage.Msg_IconType.Question, frmMessage.Msg_ButtonType.YesNo, True, Nothing)
                Case frmMessage.Msg_Buttons.Button1
                    Try
                        ' Name already includes the .dif extension, because Save sets it that way
                        ' before writing.
                        If System.IO.File.Exists(msCFLFldr & "\" & moCFL.Name) Then
                            System.IO.File.Delete(msCFLFldr & "\" & moCFL.Name)
                        End If

                        moCFlCol.RemoveAt(miIndex)
                        cboCFL.Items.RemoveAt(miIndex)

                        If cboCFL.Items.Count > 0 Then
                            ' mbFormLoad is True here, so this selection runs
                            ' cboCFL_SelectedIndexChanged and loads the first remaining layer.
                            cboCFL.SelectedIndex = 0
                            miIndex = 0
                        Else
                            miIndex = -1
                            btnNew_Click(Nothing, Nothing)
                        End If

                    Catch ex As Exception

                    End Try

            End Select
        Else
            btnNew_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' New layers must pass the checks below before writing. An existing layer writes back to its
    ''' own file, since the combo shows its stored name without the extension.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim strFNm As String = cboCFL.Text
        If Not IO.Directory.Exists(msCFLFldr) Then IO.Directory.CreateDirectory(msCFLFldr)

        If miIndex = -1 Then
            ' Entry 6 is the blank separator, not a criterion.
            If cboCriteria.SelectedIndex = 6 Then
                ShowMsg(MessageStrings.Invalid_Value, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
                cboCriteria.Focus()
                Exit Sub
            ElseIf cboCFL.Text.Trim = "" Then
                ShowMsg(MessageStrings.Enter_FileName, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
                cboCFL.SelectionStart = 0
                cboCFL.SelectionLength = cboCFL.Text.Length
                cboCFL.Focus()
                Exit Sub
            ElseIf strFNm <> MakeValidFileName(strFNm) Then
                ShowMsg(MessageStrings.Invalid_Value, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
                cboCFL.SelectionStart = 0
                cboCFL.SelectionLength = cboCFL.Text.Length
                cboCFL.Focus()
                Exit Sub
            ElseIf IO.File.Exists(msCFLFldr & "\" & cboCFL.Text & ".dif") Then
                ShowMsg(MessageStrings.Entry_already_exists, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
                cboCFL.SelectionStart = 0
                cboCFL.SelectionLength = cboCFL.Text.Length
                cboCFL.Focus()
                Exit Sub
            End If
        End If

        strFNm = strFNm & ".dif"

        Dim bFormatter As New BinaryFormatter
        ' OpenOrCreate and the SetLength(0) below together replace any old content instead of
        ' leaving stale bytes past the new end.
        Dim bStream As New FileStream(msCFLFldr & "\" & strFNm, System.IO.FileMode.OpenOrCreate)

        bStream.SetLength(0)

        ' The object stores its file name with the extension, which Load strips for display and
        ' Delete uses to find the file.
        moCFL.Name = strFNm
        bFormatter.Serialize(bStream, moCFL)
        bStream.Close()

        ' Only new layers are added; an edited layer is already the object held in the collection.
        If miIndex = -1 Then moCFlCol.Add(moCFL)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only closes the form. Changes already made to an existing layer's features stay on the
    ''' shared object, and a new layer is not added.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Localized header texts for the symbol, label and fill columns, set in ApplyLanguageSettings
    ''' and read each time SetDataGrid rebuilds the columns.
    ''' </summary>
    Private Structure ColHeader
        Dim Symbol As String
        Dim Label As String
        Dim Color As String
    End Structure

End Class
