' Lets the user choose shapefile layers to add to a shared Map, or, in base-layer mode, one file
' that replaces an existing point, polyline or polygon layer. Available layers are the .shp files
' in the stock SpatialMaps folder when online, or otherwise the rows a database query returns for
' the selected area-level tab. The user copies them into the selected list or browses for a file.
' Apply and OK turn the selected items into map layers and redraw the caller's PictureBox. Each
' list item's Tag holds its source folder, where an empty string means the stock folder.
Option Strict Off
Option Explicit On

Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.UtilityDatabase
Imports Galtario.Userinterface.Mapping

Partial Public Class frmMapAddLayer

    ''' <summary>
    ''' Keeps the map, picture box and flags in fields before InitializeComponent, then mirrors the
    ''' form and its main controls when gbRTL is set. BaseLayer is a separate property, so it must
    ''' be set before the form loads, because Load and ApplyLanguageSettings both read it.
    ''' </summary>
    Public Sub New(ByVal oMap As Galtario.Userinterface.Mapping.Map, ByVal oPic As PictureBox, ByRef bPaint As Boolean, _
    Optional ByVal bLabel As Boolean = False)
        MyBase.New()
        moMap = oMap
        moPic = oPic
        mbPaint = bPaint
        mbLabel = bLabel
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Mirror objects on load
        Me.Mirrored = gbRTL
        pnlBaseLayer.Mirrored = gbRTL
        pnlLayerList.Mirrored = gbRTL
        tcAreaLevel.Mirrored = gbRTL
        lvMapFile.Mirrored = gbRTL
        lvSelected.Mirrored = gbRTL
        ' True converts to -1 in VB, so Abs gives 1 (RightToLeft.Yes); False gives 0
        ' (RightToLeft.No).
        cboBaseLayer.RightToLeft = System.Math.Abs(CInt(gbRTL))

    End Sub

    Private moMap As Mapping.Map
    Private moPic As PictureBox
    Private mbPaint As Boolean
    Private mbLabel As Boolean
    ''' <summary>
    ''' False means normal add-layer mode; the BaseLayer setter switches the form into
    ''' replace-base-layer mode.
    ''' </summary>
    Private mbBaseLayer As Boolean = False

    Public Property BaseLayer() As Boolean
        Get
            Return mbBaseLayer
        End Get
        Set(ByVal Value As Boolean)
            mbBaseLayer = Value
            ' Hides the base-layer panel by giving it zero height, then moves the list panel to
            ' the top and grows it by the 52 pixels the base panel takes when shown.
            If mbBaseLayer = False Then
                pnlBaseLayer.Height = 0
                pnlLayerList.Top = 0
                pnlLayerList.Height = pnlLayerList.Height + 52
            Else
                ' Select-all is disabled because only one file may be chosen as a base layer.
                pnlBaseLayer.Height = 52
                picSelectAll.Enabled = False
            End If
        End Set
    End Property

    Private Sub frmMapAddLayer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim oLangDoc As Xml.XmlDocument = GetLanguageFile()
        Dim dvAreaLevels As DataView
        Dim i As Integer
        Dim oPage As TabPage

        ' The combo is filled and its first entry selected before the lists are built, so AddLayer
        ' has a target layer ID to replace.
        If mbBaseLayer = True Then
            SetBaseLayer()
            If cboBaseLayer.Items.Count > 0 Then cboBaseLayer.SelectedIndex = 0
            'Base layer is not multi select type
            lvMapFile.MultiSelect = False
        End If

        ' Builds one tab per area level, with column 0 as the caption and column 1 as the level id
        ' in Tag; SetSpatialList later reads that id back with CInt.
        tcAreaLevel.Controls.Clear()
        dvAreaLevels = moMap.GetAreaLevels(True)
        For i = 0 To dvAreaLevels.Count - 1
            oPage = New TabPage
            oPage.Text = dvAreaLevels.Item(i)(0).ToString
            oPage.Tag = dvAreaLevels.Item(i)(1)
            tcAreaLevel.Controls.Add(oPage)
        Next
        ' Only the first tab's list is filled here; later tab switches refill it through
        ' tcAreaLevel_SelectedIndexChanged.
        If tcAreaLevel.TabCount > 0 Then
            SetSpatialList(CInt(tcAreaLevel.TabPages.Item(0).Tag))
        End If
        SetAvailableCount()
        SetSelectedCount()

        ' Runs after the lists are filled; it clears and re-adds the columns but leaves the items
        ' in place.
        ApplyLanguageSettings()

        ' Image.FromFile throws if one of these icon files is missing from the common images
        ' folder.
        picSelectHighlighted.Image = Image.FromFile(gsFldrCommonImages & "select_highlighted.png")
        picSelectAll.Image = Image.FromFile(gsFldrCommonImages & "select_all.png")
        picRemoveHighlighted.Image = Image.FromFile(gsFldrCommonImages & "clear_highlighted.png")
        picRemoveAll.Image = Image.FromFile(gsFldrCommonImages & "clear_all.png")

        oLangDoc = Nothing
    End Sub

    ''' <summary>
    ''' Lists the IDs of layers whose type is plain Point, PolyLine or Polygon. Layers added by
    ''' AddLayer are switched to the Custom types, so they never become base-layer candidates.
    ''' </summary>
    Private Sub SetBaseLayer()
        cboBaseLayer.Items.Clear()
        Dim oLayer As Layer
        For Each oLayer In moMap.Layers
            Select Case oLayer.LayerType
                Case Mapping.ShapeType.Point, Mapping.ShapeType.PolyLine, Mapping.ShapeType.Polygon
                    cboBaseLayer.Items.Add(oLayer.ID)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Passes an empty string instead of 0, so the label shows no number when the list is empty.
    ''' </summary>
    Private Sub SetAvailableCount()
        If lvMapFile.Items.Count > 0 Then
            SetLabelPanel(lpnlAvailable, "AVAILABLE", lvMapFile.Items.Count)
        Else
            SetLabelPanel(lpnlAvailable, "AVAILABLE", "")
        End If
    End Sub

    Private Sub SetSelectedCount()
        If lvSelected.Items.Count > 0 Then
            SetLabelPanel(lpnlSelected, "SELECTED", lvSelected.Items.Count)
        Else
            SetLabelPanel(lpnlSelected, "SELECTED", "")
        End If
    End Sub

    ''' <summary>
    ''' Guards against SelectedIndex -1, which occurs when no tab is selected.
    ''' </summary>
    Private Sub tcAreaLevel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcAreaLevel.SelectedIndexChanged
        If (tcAreaLevel.SelectedIndex > -1) Then
            Me.Cursor = Cursors.WaitCursor
            SetSpatialList(CInt(tcAreaLevel.TabPages.Item(tcAreaLevel.SelectedIndex).Tag))
            SetAvailableCount()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' When online, every .shp file in the stock folder is listed whatever the area level, and
    ''' those items have no date sub-items. Otherwise Map_GetAreas is called with the map's spatial
    ''' folder and the level.
    ''' </summary>
    Private Sub SetSpatialList(ByVal iAreaLevel As Integer)
        ' Fill LVW with areas for the selected area level

        Dim oItem As ListViewItem
        Dim sFiles() As String
        Dim i As Integer

        Dim dr As DataRowView
        Dim dv As DataView
        Dim oMapLayer As ListViewItem

        lvMapFile.Items.Clear()
        If geDBLocation = DBLocation.online Then
            ' If the spatial maps folder exists populate list view.
            If IO.Directory.Exists(gsFldrStock & "Map\SpatialMaps") Then
                sFiles = IO.Directory.GetFiles(gsFldrStock & "Map\SpatialMaps", "*.shp")
                For i = 0 To sFiles.Length - 1
                    oItem = New ListViewItem(IO.Path.GetFileNameWithoutExtension(sFiles(i)))
                    lvMapFile.Items.Add(oItem)
                    ' An empty Tag makes AddLayer load this file from the stock SpatialMaps
                    ' folder.
                    oItem.Tag = ""
                Next
            End If
        Else

            dv = ExecuteMethod("Map_GetAreas", moMap.SpatialMapFolder, iAreaLevel)
            For Each dr In dv
                oMapLayer = New ListViewItem(dr.Item("Layer_Name").ToString)
                ' Layer_Type values come in pairs: 0/1 give image 0, 2/3 give image 1 and 4/5 give
                ' image 2. This matches the point, line and polygon order used in btnBrowse_Click.
                ' Any other value leaves ImageIndex unset.
                Select Case CInt(dr.Item("Layer_Type"))
                    Case 0, 1
                        oMapLayer.ImageIndex = 0
                    Case 2, 3
                        oMapLayer.ImageIndex = 1
                    Case 4, 5
                        oMapLayer.ImageIndex = 2
                End Select
                oMapLayer.Tag = ""

                ' sub items contain start and end date of layer
                oMapLayer.SubItems.Add(Format(dr.Item("Start_Date"), "yyyy-MM-dd"))
                oMapLayer.SubItems.Add(Format(dr.Item("End_Date"), "yyyy-MM-dd"))
                lvMapFile.Items.Add(oMapLayer)
            Next
        End If

    End Sub

    Private Sub lvMapFile_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvMapFile.DoubleClick
        AddListViewItem()
    End Sub

    Private Sub picSelectHighlighted_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picSelectHighlighted.Click
        AddListViewItem()
    End Sub

    ''' <summary>
    ''' Replaces the whole selected list with clones of every available item; this is only reachable
    ''' outside base-layer mode.
    ''' </summary>
    Private Sub picSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picSelectAll.Click
        Dim oItem As ListViewItem
        lvSelected.Items.Clear()
        For Each oItem In lvMapFile.Items
            lvSelected.Items.Add(oItem.Clone)
        Next

        SetSelectedCount()
    End Sub

    ''' <summary>
    ''' Copies the highlighted available items into the selected list, skipping any whose name
    ''' already appears there, compared without regard to case.
    ''' </summary>
    Private Sub AddListViewItem()
        Dim oItem As ListViewItem
        Dim oSelected As ListViewItem
        Dim bAllowed As Boolean

        'If Base layer delete prevoiusly added file and add only one file
        If mbBaseLayer Then
            ' In base-layer mode the earlier choice is discarded, and MultiSelect is off, so at
            ' most one item remains.
            lvSelected.Items.Clear()
        End If

        For Each oItem In lvMapFile.SelectedItems
            bAllowed = True
            For Each oSelected In lvSelected.Items
                If oItem.Text.ToUpper = oSelected.Text.ToUpper Then
                    bAllowed = False
                End If
            Next
            If bAllowed Then
                ' Clones are added because a ListViewItem can belong to only one ListView at a
                ' time.
                lvSelected.Items.Add(oItem.Clone)
            End If
        Next

        SetSelectedCount()
    End Sub

    Private Sub lvSelected_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvSelected.DoubleClick
        RemoveListViewItem()
    End Sub

    Private Sub picRemoveHighlighted_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picRemoveHighlighted.Click
        RemoveListViewItem()
    End Sub

    Private Sub picRemoveAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picRemoveAll.Click
        lvSelected.Items.Clear()
        SetSelectedCount()
    End Sub

    ''' <summary>
    ''' Removes the highlighted items from the selected list and refreshes its count label.
    ''' </summary>
    Private Sub RemoveListViewItem()
        Dim oItem As ListViewItem

        For Each oItem In lvSelected.SelectedItems
            oItem.Remove()
        Next

        SetSelectedCount()
    End Sub

    ''' <summary>
    ''' Adds one shapefile chosen from disk to the selected list. Its Tag is the file's directory,
    ''' which AddLayer treats as an external or MDB source rather than the stock folder.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim oItem As ListViewItem
        Dim oShapeInfo As Galtario.Userinterface.Mapping.ShapeInfo
        Dim shpReader As Galtario.Userinterface.Mapping.ShapeFileReader

        With FileDlg
            .Filter = "Shape Files (*.shp)|*.shp"
            .InitialDirectory = gsFldrMap
            If .ShowDialog <> DialogResult.Cancel Then
                'If Base layer delete prevoiusly added file and add only one file
                If mbBaseLayer Then
                    lvSelected.Items.Clear()
                End If
                For Each oItem In lvSelected.Items
                    ' The duplicate check compares the file name without its extension against
                    ' each selected item's text, ignoring case; on a match nothing is added.
                    If oItem.Text.ToUpper = System.IO.Path.GetFileNameWithoutExtension(.FileName).ToUpper Then
                        ShowMsg(MessageStrings.Entry_already_exists, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                        Exit Sub
                    End If
                Next
                shpReader = New Galtario.Userinterface.Mapping.ShapeFileReader
                oItem = New ListViewItem
                oItem.Text = System.IO.Path.GetFileNameWithoutExtension(.FileName)
                oItem.Tag = System.IO.Path.GetDirectoryName(.FileName)

                ' Reads the shape header from the folder in Tag and the base name in Text, only to
                ' choose the list icon below.
                oShapeInfo = Mapping.ShapeFileReader.GetShapeInfoEx(oItem.Tag, oItem.Text)

                Select Case oShapeInfo.ShapeType
                    Case Mapping.ShapeType.Point
                        oItem.ImageIndex = 0
                    Case Mapping.ShapeType.PolyLine
                        oItem.ImageIndex = 1
                    Case Mapping.ShapeType.Polygon
                        oItem.ImageIndex = 2
                End Select

                lvSelected.Items.Add(oItem)
                oShapeInfo = Nothing
                shpReader = Nothing
                SetSelectedCount()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Apply adds the layers but keeps the form open for more; OK adds them and then closes.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApply.Click
        AddLayer()
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        AddLayer()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel discards the selection and closes without changing the map.
        lvSelected.Items.Clear()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Turns the selected items into map layers, or replaces the chosen base layer, and then
    ''' redraws the map image.
    ''' </summary>
    Private Sub AddLayer()
        Dim oLayer As Mapping.Layer
        Dim i As Integer
        Dim oItem As ListViewItem
        If lvSelected.Items.Count = 0 Then
            Exit Sub
        End If

        'Check allready present in collection If so alert the user
        For Each oLayer In moMap.Layers
            For i = 0 To lvSelected.Items.Count - 1
                oItem = lvSelected.Items.Item(i)
                If oLayer.ID.ToUpper = oItem.Text.ToUpper Then
                    ShowMsg(MessageStrings.Entry_already_exists, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                    oItem.Selected = True
                    Exit Sub
                End If
            Next
        Next

        If mbBaseLayer Then
            ' The index is saved because SetBaseLayer clears the combo; it is restored afterwards
            ' so the same entry stays selected.
            Dim iIndex As Integer = cboBaseLayer.SelectedIndex
            oItem = lvSelected.Items.Item(0)

            'Base Layer can be database or spatial layer
            If oItem.Tag = "" Then
                moMap.ReplaceBaseLayer(SourceType.Spatial, cboBaseLayer.Text, oItem.Text, "")
            Else
                moMap.ReplaceBaseLayer(SourceType.MDB, cboBaseLayer.Text, oItem.Text, CType(oItem.Tag, String))
            End If

            SetBaseLayer()
            cboBaseLayer.SelectedIndex = iIndex
        Else
            For Each oItem In lvSelected.Items
                If oItem.Tag = "" Then
                    ' Stock items load from gsFldrStock\Map\SpatialMaps; browsed items load from
                    ' the directory stored in their Tag.
                    oLayer = moMap.Layers.AddShapeFile(gsFldrStock & "Map\SpatialMaps", oItem.Text)
                Else
                    oLayer = moMap.Layers.AddShapeFile(CType(oItem.Tag, String), oItem.Text)
                End If

                ' A file that fails to load shows an error message, and the loop moves on to the
                ' remaining items.
                If IsNothing(oLayer) Then
                    ShowMsg(MessageStrings.Invalid_file_format, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Else
                    ' Plain shape types are switched to their Custom counterparts, which also
                    ' keeps them out of the base-layer combo.
                    Select Case oLayer.LayerType
                        Case Mapping.ShapeType.Point
                            oLayer.LayerType = Mapping.ShapeType.PointCustom
                        Case Mapping.ShapeType.PolyLine
                            oLayer.LayerType = Mapping.ShapeType.PolyLineCustom
                        Case Mapping.ShapeType.Polygon
                            oLayer.LayerType = Mapping.ShapeType.PolygonCustom
                    End Select

                    oLayer.BorderColor = Color.Black
                    oLayer.LabelVisible = mbLabel
                End If
            Next
        End If

        ' Clearing the list stops a second Apply from re-adding the same layers.
        lvSelected.Items.Clear()

        moMap.SetFullExtent()
        ' The old image is detached from the PictureBox before it is disposed, so the control
        ' never paints a disposed image.
        Dim oOldImage As Image = moPic.Image
        moPic.Image = Nothing
        If oOldImage IsNot Nothing Then oOldImage.Dispose()
        ' mbPaint is held True only for the span of this synchronous Refresh.
        mbPaint = True
        moPic.Refresh()
        mbPaint = False
        ' Refresh map
        Call SetMapImage()
    End Sub

    ''' <summary>
    ''' Sets both lists to detail view with the same three localized columns and the shared
    ''' ilLayerType icons. Multi-select is turned off in base-layer mode.
    ''' </summary>
    Private Sub ApplyLanguageSettings()
        Dim oLangDoc As Xml.XmlDocument = GetLanguageFile()
        Dim oToolTip As ToolTip

        With lvMapFile
            .View = View.Details
            .FullRowSelect = True
            .MultiSelect = Not mbBaseLayer
            .SmallImageList = ilLayerType

            .Columns.Clear()
            .Columns.Add(GetLngStringValue(oLangDoc, "LAYERNAME"), 150, HorizontalAlignment.Left)
            .Columns.Add(GetLngStringValue(oLangDoc, "STARTDATE"), 150, HorizontalAlignment.Left)
            .Columns.Add(GetLngStringValue(oLangDoc, "ENDDATE"), 150, HorizontalAlignment.Left)
        End With

        With lvSelected
            .View = View.Details
            .FullRowSelect = True
            .MultiSelect = Not mbBaseLayer
            .SmallImageList = ilLayerType

            .Columns.Clear()
            .Columns.Add(GetLngStringValue(oLangDoc, "LAYERNAME"), 150, HorizontalAlignment.Left)
            .Columns.Add(GetLngStringValue(oLangDoc, "STARTDATE"), 150, HorizontalAlignment.Left)
            .Columns.Add(GetLngStringValue(oLangDoc, "ENDDATE"), 150, HorizontalAlignment.Left)
        End With

        oToolTip = New ToolTip

        With oToolTip
            .SetToolTip(picSelectHighlighted, GetLngStringValue(oLangDoc, "SELECTHIGHLIGHTED"))
            .SetToolTip(picSelectAll, GetLngStringValue(oLangDoc, "SELECTALL"))
            .SetToolTip(picRemoveHighlighted, GetLngStringValue(oLangDoc, "REMOVEHIGHLIGHTED"))
            .SetToolTip(picRemoveAll, GetLngStringValue(oLangDoc, "REMOVEALL"))

            ' Bottom Buttons
            .SetToolTip(btnBrowse, GetLngStringValue(oLangDoc, "BROWSE"))
            .SetToolTip(btnApply, GetLngStringValue(oLangDoc, "APPLY"))
            .SetToolTip(btnOk, GetLngStringValue(oLangDoc, "OK"))
            .SetToolTip(btnCancel, GetLngStringValue(oLangDoc, "CANCEL"))
        End With

        If mbBaseLayer Then
            ' The caption depends on the mode, while the base-layer label always uses the
            ' CHANGEBASELAYER text.
            Me.Text = GetLngStringValue(oLangDoc, "CHANGEBASELAYER")
        Else
            Me.Text = GetLngStringValue(oLangDoc, "ADDLAYER")
        End If

        lblBaseLayer.Text = GetLngStringValue(oLangDoc, "CHANGEBASELAYER")
        oToolTip = Nothing
        oLangDoc = Nothing

    End Sub

    ' Set Map in Map screen
    Private Sub SetMapImage()
        ' Draws the map into a bitmap the size of the PictureBox, saves it as PNG into memory and
        ' sets the image decoded from that stream. The stream is not disposed, because
        ' Image.FromStream needs its stream to stay open for as long as the image is used.
        Dim oStream As New IO.MemoryStream
        Dim oBitmap As New Bitmap(moPic.Width, moPic.Height)
        Dim oGraphics As Graphics = Graphics.FromImage(oBitmap)

        moMap.DrawMap("", oGraphics)

        oBitmap.Save(oStream, System.Drawing.Imaging.ImageFormat.Png)

        moPic.Image = Image.FromStream(oStream)
        ' The source bitmap and graphics can be released here, because the displayed image was
        ' decoded separately from the PNG bytes.
        oBitmap.Dispose()
        oGraphics.Dispose()

        oStream = Nothing
    End Sub

End Class
