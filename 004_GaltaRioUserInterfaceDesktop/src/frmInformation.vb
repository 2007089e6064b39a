' Shows an information sheet for an indicator, an area or a source, or all three on separate tabs
' in metadata mode. A caller sets the mode and ids with SetParams before the form loads. Load then
' fills the name labels through GetInfo and the sheet body through SetMetadataInfo, and removes
' the tabs the mode does not use. SetMetadataInfo writes the fetched metadata XML to a temp
' folder, saves icons through LoadImage, applies a stored XSLT when one exists and points a web
' browser control at the result. Area sheets also draw a shapefile map into picMap; the layer id
' that GetInfo records through ShowMapOfSelectedArea is later used by SetMetadataInfo to look up
' the area stylesheet.
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Xml
Imports GaltaRio.Lib.DI_LibBAL
Imports Galtario.Userinterface.Mapping
Imports Galtario.Userinterface.Queries
Imports GaltaRio.Lib.DI_LibDA
Imports System.Text


Public Class frmInformation

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Runs after InitializeComponent so the designer-created controls exist when SetRTL walks
        ' the form.
        SetRTL(Me, True)

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private moMap As Map
    ''' <summary>
    ''' Has no trailing separator, so every use appends "\" before a file name; SetMetadataInfo also
    ''' rewrites this field in place.
    ''' </summary>
    Private msFldrTemp As String = gsFldrStock & "Temp"

    'private item used when saving metadatainfo to disk
    Private objWBState As AxHost.State
    ''' <summary>
    ''' Path of the file last loaded into the browser, either md.xml or md.html in msFldrTemp.
    ''' </summary>
    Private PrintableFileName As String
    ''' <summary>
    ''' -1 means no map layer is known for the current area; GetInfo resets it and
    ''' ShowMapOfSelectedArea fills it from Layer_NId.
    ''' </summary>
    Private iLayerNID As Integer
    ''' <summary>
    ''' Mode chosen in SetParams; it decides which tabs survive Load and whether tab switches reload
    ''' content or snap back.
    ''' </summary>
    Private InfoType As InformationSheets

    'Conatins Id of Respective Information(Indicator/Area/Source)
    Private miItemId As Integer
    'Contains Indicator Nid(Used where InfoType =MetadataInformation)
    Private miIndNId As Integer
    'Contains Area Nid(Used where InfoType =MetadataInformation)
    Private miAreaNId As Integer
    'Contains Source Nid(Used where InfoType =MetadataInformation)
    Private miSourceNId As Integer

    'Stores XsltNId For Respective Information(Indicator/Indicator-Area Combination/Source)
    Private miXsltNId As Integer

    ''' <summary>
    ''' Fills the RTF panel from "IC" metadata: column 0 holds the RTF text and column 1 the title
    ''' for lblInformation. The RTF is written to temp\md.rtf and loaded from that file; "temp" and
    ''' msFldrTemp's "Temp" name the same folder because Windows paths ignore case. A load failure
    ''' only reaches the console, and the box keeps its earlier content.
    ''' </summary>
    Private Sub SetRtf(ByVal ElementNid As String)

        PnlRTF.Visible = True

        Dim oDataTable As New DataTable

        oDataTable = ExecuteMethod("GetMetadataInfo", New Object() {"IC", ElementNid}).Table

        If oDataTable.Rows.Count > 0 Then

            lblInformation.Text = oDataTable.Rows(0).Item(1)
            Me.EscapeAmpersand(lblInformation)

            ' A null or blank RTF value clears the box instead of writing an empty file.
            If IsDBNull(oDataTable.Rows(0).Item(0)) OrElse oDataTable.Rows(0).Item(0).ToString.Trim.Length = 0 Then
                rtbinfo.Clear()
            Else
                Dim sMetadatVal As String
                sMetadatVal = oDataTable.Rows(0).Item(0)
                Dim sWriter As IO.StreamWriter
                ' The StreamWriter overwrites any earlier md.rtf, so only the latest element's
                ' text is on disk.
                sWriter = New IO.StreamWriter(gsFldrStock & "temp\md.rtf")
                sWriter.Write(sMetadatVal)
                sWriter.Close()
                sWriter = Nothing

                Try
                    rtbinfo.LoadFile(gsFldrStock & "temp\md.rtf")
                Catch ex As Exception
                    Console.Write(ex.Message)
                End Try

            End If

        Else
            lblInformation.Text = ""
        End If
    End Sub


    'Required parameters for creating Informationsheet for Indicator/Area/Source
    'iIndNId : NId of Selected Indicator. Used for creation of Information Sheet for Indicator and Metadata Information
    'iAreaNId : NId of Selected Area. Used for creation of Information Sheet for Area and Metadata Information
    'iSourceNId : NId of Selected Source. Used for creation of Information Sheet for Source and Metadata Information
    Public Sub SetParams(ByVal p_InformationType As InformationSheets, Optional ByVal iIndNId As Integer = -1, Optional ByVal iAreaNId As Integer = -1, Optional ByVal iSourceNId As Integer = -1, Optional ByVal iIUSNId As Integer = -1, Optional ByVal bRTF As Boolean = True)
        ' Ids left at their -1 default are unused by the chosen mode. For an indicator with bRTF
        ' True the RTF panel is filled right away and miItemId is not set; every other path stores
        ' the id, selects the matching tab and moves the browser into that tab's panel. Metadata
        ' mode keeps all three ids so tab switches can reload each sheet.
        InfoType = p_InformationType


        Select Case InfoType
            Case InformationSheets.IndicatorInfo
                If bRTF = True Then
                    SetRtf(iIndNId)
                Else

                    miItemId = iIndNId
                    TabInformation.SelectedTab = tabInd
                    pnlIndInfo.Controls.Add(Me.WBInfo)
                End If


            Case InformationSheets.AreaInfo
                miItemId = iAreaNId
                TabInformation.SelectedTab = tabArea
                pnlAreaInfo.Controls.Add(Me.WBInfo)

            Case InformationSheets.SourceInfo
                miItemId = iSourceNId
                TabInformation.SelectedTab = tabSource
                pnlSrcInfo.Controls.Add(Me.WBInfo)

            Case InformationSheets.MetaDataInfo
                miItemId = iIndNId
                TabInformation.SelectedTab = tabInd
                pnlIndInfo.Controls.Add(Me.WBInfo)
                miIndNId = iIndNId
                miAreaNId = iAreaNId
                miSourceNId = iSourceNId

        End Select

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' In single-sheet modes any switch away from the mode's tab is undone. Setting SelectedTab
    ''' raises this event again, but then the tab matches and the handler falls through.
    ''' </summary>
    Private Sub TabInformation_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabInformation.SelectedIndexChanged
        If ((InfoType = InformationSheets.IndicatorInfo) And (TabInformation.SelectedTab.Name <> tabInd.Name)) Then
            TabInformation.SelectedTab = tabInd
            Exit Sub
        ElseIf ((InfoType = InformationSheets.AreaInfo) And (TabInformation.SelectedTab.Name <> tabArea.Name)) Then
            TabInformation.SelectedTab = tabArea
            Exit Sub
        ElseIf (((InfoType = InformationSheets.SourceInfo) And (TabInformation.SelectedTab.Name <> tabSource.Name))) Then
            TabInformation.SelectedTab = tabSource
            Exit Sub
        End If

        'For MetaData Information
        'Switch Information on Respective Tabs change
        If (InfoType = InformationSheets.MetaDataInfo) Then
            ' Each switch fetches from the database again and rebuilds the browser; nothing is
            ' cached between tabs.
            Select Case TabInformation.SelectedTab.Name
                Case tabInd.Name
                    GetInfo(InformationSheets.IndicatorInfo, miIndNId)
                    SetMetadataInfo(miIndNId)
                Case tabArea.Name
                    GetInfo(InformationSheets.AreaInfo, miAreaNId)
                    SetMetadataInfo(miAreaNId)
                Case tabSource.Name
                    GetInfo(InformationSheets.SourceInfo, miSourceNId)
                    SetMetadataInfo(miSourceNId)
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Paints only once ShowMapOfSelectedArea has loaded a map with at least one layer; the map
    ''' draws straight onto the paint Graphics.
    ''' </summary>
    Private Sub picMap_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picMap.Paint
        'for simplicity, if map is not available then return

        If moMap Is Nothing Then
            Exit Sub
        End If

        If moMap.Layers.Count() = 0 Then
            Exit Sub
        End If

        'draw the map to the picturebox
        moMap.DrawMap("", e.Graphics)
    End Sub

    ''' <summary>
    ''' Keeps the map's drawing size equal to the picture box, then Refresh raises Paint to redraw
    ''' at the new size.
    ''' </summary>
    Private Sub picMap_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMap.Resize
        If moMap Is Nothing Then
            Exit Sub
        End If

        If moMap.Layers.Count = 0 Then
            Exit Sub
        End If

        moMap.Width = picMap.Width
        moMap.Height = picMap.Height
        picMap.Refresh()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Captions come from the language XML by key. Every lookup sits in one Try, so a failure on
    ''' one key skips all captions and fonts after it without any message.
    ''' </summary>
    Friend Sub ApplyLanguageSettings()
        Dim oDoc As XmlDocument
        Dim lblFont As Font

        oDoc = GetLanguageFile()
        ApplyFont(Me)

        lblFont = New Font(gsAppFontName, giAppFontSize, FontStyle.Bold)

        lblInformation.Font = lblFont

        Try
            Me.Text = GetLngStringValue(oDoc, "INFORMATION")
            tabInd.Text = GetLngStringValue(oDoc, "INDICATOR")
            tabArea.Text = GetLngStringValue(oDoc, "AREA")
            tabSource.Text = GetLngStringValue(oDoc, "SOURCECOMMON")


            Dim ToolTip As New ToolTip
            ToolTip.SetToolTip(cmdPrint, GetLngStringValue(oDoc, "PRINT"))
            ToolTip.SetToolTip(cmdPrintAll, GetLngStringValue(oDoc, "PRINT_ALL"))
            ToolTip.SetToolTip(cmdOK, GetLngStringValue(oDoc, "OK"))

            lblIndName.Font = New Font(gsAppFontName, giAppFontSize + 1, FontStyle.Bold)
            lblAreaName.Font = New Font(gsAppFontName, giAppFontSize + 1, FontStyle.Bold)
            lblSrcName.Font = New Font(gsAppFontName, giAppFontSize + 1, FontStyle.Bold)

        Catch ex As Exception

        End Try
        oDoc = Nothing
    End Sub
    ''' <summary>
    ''' Fills the name label for one sheet type from GetInformationLabel. For areas it also builds
    ''' the path label and reloads the map. GetInformationLabel's third argument is the inverse of
    ''' ShowIUS only when an indicator is shown in metadata mode, and False otherwise.
    ''' </summary>
    Friend Function GetInfo(ByVal iInfoType As InformationSheets, ByVal iItemNId As Integer) As Boolean
        Dim bReturn As Boolean = True
        Dim xDvRow As DataRowView
        Dim xDv As DataView
        Dim iAreaLevel As Integer
        Dim bresult As Boolean
        Dim strsql As String
        Dim oDTGeneric As DataTable

        If iInfoType = InformationSheets.IndicatorInfo Then

            If Me.InfoType = InformationSheets.MetaDataInfo Then
                If goUserSelection.ShowIUS = True Then
                    xDv = ExecuteMethod("GetInformationLabel", New Object() {iInfoType, iItemNId, False})
                Else
                    xDv = ExecuteMethod("GetInformationLabel", New Object() {iInfoType, iItemNId, True})
                End If
            Else
                xDv = ExecuteMethod("GetInformationLabel", New Object() {iInfoType, iItemNId, False})
            End If
            For Each xDvRow In xDv
                lblIndName.Text = xDvRow("Indicator_Name").ToString
                Me.EscapeAmpersand(lblIndName)
            Next
            xDvRow = Nothing
            xDv.Dispose()
        ElseIf iInfoType = InformationSheets.AreaInfo Then
            xDv = ExecuteMethod("GetInformationLabel", New Object() {iInfoType, iItemNId, False})
            For Each xDvRow In xDv
                ' For example, Area_Name "North" with Area_Id "N01" gives "North (N01)".
                lblAreaName.Text = xDvRow("Area_Name").ToString + " (" + xDvRow("Area_Id").ToString + ")"
                Me.EscapeAmpersand(lblAreaName)
                ' With several rows the last row's level wins; the value is then passed to
                ' GetInformationPath to build the area path.
                iAreaLevel = xDvRow("Area_Level").ToString
            Next
            xDvRow = Nothing
            xDv.Dispose()

        ElseIf iInfoType = InformationSheets.SourceInfo Then
            xDv = ExecuteMethod("GetInformationLabel", New Object() {iInfoType, iItemNId, False})
            For Each xDvRow In xDv
                lblSrcName.Text = xDvRow("IC_Name").ToString
                Me.EscapeAmpersand(lblSrcName)
            Next
            xDvRow = Nothing
            xDv.Dispose()
        End If

        If iInfoType = InformationSheets.AreaInfo Then
            xDv = ExecuteMethod("GetInformationPath", New Object() {iInfoType, iItemNId, iAreaLevel})

            For Each xDvRow In xDv
                lblAreaPathVal.Text = xDvRow("AreaPathName").ToString
                Me.EscapeAmpersand(lblAreaPathVal)
            Next
            xDvRow = Nothing
            xDv.Dispose()
        End If

        ' Cleared before the map step so a layer from a previously shown area cannot leak into
        ' SetMetadataInfo's XSLT lookup.
        iLayerNID = -1

        If iInfoType = InformationSheets.AreaInfo Then
            ShowMapOfSelectedArea(iItemNId)
        End If

        Return bresult
    End Function
    ''' <summary>
    ''' Must run once per assignment of Text: a second call doubles again, so "&amp;" would become
    ''' "&amp;&amp;&amp;&amp;" and show two ampersands.
    ''' </summary>
    Private Sub EscapeAmpersand(ByRef control As Control)
        'One ampersand is used as keyboard shortcut.
        'Two ampersand's are used to display single ampersand
        control.Text = control.Text.Replace("&", "&&")
    End Sub
    ''' <summary>
    ''' Takes ItemInfo from the last row, or "" for null, and returns False when it is empty.
    ''' Otherwise it replaces temp\INFO_Metadata.xml, writing with the system default encoding.
    ''' Reading the file into a DataSet makes malformed XML throw; the Catch reports it and the
    ''' function then returns False.
    ''' </summary>
    Private Function CreateInfoXML(ByVal InfoType As InformationSheets, ByVal iItemID As Integer) As Boolean
        Try
            Dim xDvRow As DataRowView
            Dim xDv As DataView
            Dim sItemInfo As String = ""

            xDv = ExecuteMethod("GetInformation", New Object() {InfoType, iItemID})

            For Each xDvRow In xDv
                sItemInfo = IIf(IsDBNull(xDvRow("ItemInfo")), "", xDvRow("ItemInfo"))
            Next
            xDvRow = Nothing
            xDv.Dispose()


            If sItemInfo.Length = 0 Then
                Return False
            End If

            Dim sFileName As String
            sFileName = gsFldrStock & "temp\INFO_Metadata.xml"

            If File.Exists(sFileName) Then
                File.Delete(sFileName)
            End If
            Dim sWriter As StreamWriter
            sWriter = New StreamWriter(sFileName, False, System.Text.Encoding.Default)
            sWriter.Write(sItemInfo)
            sWriter.Close()

            Dim oDataSet As New DataSet
            oDataSet.ReadXml(sFileName, XmlReadMode.InferSchema)

            Return True

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns early, leaving moMap as it was, when no map file row or a null path comes back.
    ''' Otherwise it builds a fresh Map sized to picMap, adds a Theme and loads the shapefile. The
    ''' first layer is styled as transparent, unlabelled polygons, then the view is fitted to the
    ''' full extent and Refresh raises Paint.
    ''' </summary>
    Private Sub ShowMapOfSelectedArea(ByVal iAreaNId As Integer)

        Dim sMapFileName As String
        Dim xDv As DataView
        Dim oTheme As Theme

        xDv = ExecuteMethod("Area_GetMap", New Object() {iAreaNId, gsFldrStock & "Map\SpatialMaps"})
        If xDv.Count = 0 Then
            Return
        End If

        If IsDBNull(xDv.Item(0).Item(0)) Then
            Return
        Else
            sMapFileName = xDv.Item(0).Item(0)
        End If

        xDv = ExecuteMethod("Area_GetMapLayerName", New Object() {iAreaNId})
        If xDv.Count > 0 Then
            ' This is the value SetMetadataInfo later uses in place of the area NId when it
            ' fetches the area XSLT.
            iLayerNID = xDv(0).Item("Layer_NId")
        End If
        xDv.Dispose()

        moMap = New Map()

        moMap.Layers.Clear()

        moMap.Width = picMap.Width
        moMap.Height = picMap.Height

        oTheme = New Theme
        moMap.Themes.Add(oTheme)

        ' The shapefile is opened by folder and base name: "D:\Maps\Region1.shp" gives "D:\Maps"
        ' and "Region1".
        moMap.Layers.AddShapeFile(Path.GetDirectoryName(sMapFileName), Path.GetFileNameWithoutExtension(sMapFileName))
        With moMap.Layers.Item(0)
            .FillStyle = FillStyle.Transparent
            .LayerType = ShapeType.Polygon
            .LabelVisible = False
            .FillColor = Color.White
        End With

        moMap.SetFullExtent()

        'draw the map
        picMap.Refresh()

    End Sub

    ''' <summary>
    ''' Needs moMap to be loaded. The returned path is built separately from the name passed to the
    ''' export, so the two must stay in step: for area 12 both refer to temp/map_export_pdf_12.png.
    ''' </summary>
    Private Function GetMapImage(ByVal iAreaNId As Integer) As String
        Dim sMapFileName As String = ""

        sMapFileName = gsFldrStock & "temp/map_export_pdf_" & iAreaNId & ".png"

        moMap.GetMapImage(gsFldrStock & "temp", "map_export_pdf_" & iAreaNId, "png", True)

        Return sMapFileName
    End Function
    ''' <summary>
    ''' Grid styling callback. Column index 1 gets a bold font one point larger and a fixed fore
    ''' colour, every other column gets the regular font without a colour override, and every cell
    ''' is enabled.
    ''' </summary>
    Public Sub SetEnableValues(ByVal sender As Object, ByVal e As DataGridEnableEventArgs)
        'This function will set Style fo column values(First Column). And causes to set font size, style and color.

        If e.Column = 1 Then
            e.ApplyForeClr = True
            e.ForeClr = "#E75B2C"

            e.ApplyFont = True
            e.TextFont = New Font(gsAppFontName, giAppFontSize + 1, FontStyle.Bold)
        Else
            e.ApplyForeClr = False
            e.ApplyFont = True
            e.TextFont = New Font(gsAppFontName, giAppFontSize, FontStyle.Regular)
        End If

        e.EnableValue = True

    End Sub


    ''' <summary>
    ''' Content is loaded first, then the language settings, then every tab is disabled. After that,
    ''' only the mode's tab is re-enabled and the others removed, while metadata mode re-enables all
    ''' three. Metadata mode always opens on the indicator tab.
    ''' </summary>
    Private Sub frmInformation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If InfoType = InformationSheets.MetaDataInfo Then
            GetInfo(InformationSheets.IndicatorInfo, miIndNId)
            SetMetadataInfo(miIndNId)
        Else
            GetInfo(InfoType, miItemId)
            SetMetadataInfo(miItemId)
        End If

        ApplyLanguageSettings()

        Dim objtabPage As TabPage
        For Each objtabPage In TabInformation.TabPages
            objtabPage.Enabled = False
        Next

        If InfoType = InformationSheets.IndicatorInfo Then
            Me.tabInd.Enabled = True
            Me.TabInformation.TabPages.Remove(Me.tabArea)
            Me.TabInformation.TabPages.Remove(Me.tabSource)

        ElseIf InfoType = InformationSheets.AreaInfo Then
            Me.tabArea.Enabled = True
            Me.TabInformation.TabPages.Remove(Me.tabInd)
            Me.TabInformation.TabPages.Remove(Me.tabSource)

        ElseIf InfoType = InformationSheets.SourceInfo Then
            Me.tabSource.Enabled = True
            Me.TabInformation.TabPages.Remove(Me.tabArea)
            Me.TabInformation.TabPages.Remove(Me.tabInd)
        ElseIf InfoType = InformationSheets.MetaDataInfo Then
            Me.tabInd.Enabled = True
            Me.tabArea.Enabled = True
            Me.tabSource.Enabled = True
        End If

    End Sub

    Private Sub frmInformation_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

    End Sub

    ''' <summary>
    ''' Growing and shrinking the width by one forces the form to lay out again while ending at its
    ''' original size.
    ''' </summary>
    Private Sub frmInformation_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        'applied after latest changes to tabinformation control
        Me.Width += 1
        Me.Width -= 1
    End Sub

#Region "Metadata Information handeling"

    ''' <summary>
    ''' Each call throws away the browser control and creates a new one, docked to fill. The
    ''' selected tab decides the element codes: the indicator, area and source tabs give "I"/"MI",
    ''' "A"/"MA" and "S"/"MS" for metadata and icons.
    ''' </summary>
    Private Sub SetMetadataInfo(ByVal ElementNId As String)
        Dim i As Integer
        Dim j As Integer

        objWBState = Me.WBInfo.OcxState
        Me.WBInfo.Dispose()
        Me.WBInfo = New AxSHDocVw.AxWebBrowser
        Me.WBInfo.Dock = System.Windows.Forms.DockStyle.Fill


        Dim oDataTable As DataTable

        ' Navigate takes its optional arguments ByRef as Object, so a zero flag and empty strings
        ' are held in Object variables to pass.
        Dim pointer As Object = 0
        Dim strNull As Object

        Dim sNull As String
        sNull = ""

        strNull = sNull

        If pnlIndInfo.Controls.Contains(Me.WBInfo) Then
            pnlIndInfo.Controls.Remove(Me.WBInfo)
        ElseIf pnlAreaInfo.Controls.Contains(Me.WBInfo) Then
            pnlAreaInfo.Controls.Remove(Me.WBInfo)
        ElseIf pnlSrcInfo.Controls.Contains(Me.WBInfo) Then
            pnlSrcInfo.Controls.Remove(Me.WBInfo)

        End If

        Dim sImageType As String = ""
        Dim sImageIUSType As String = "-1"

        Select Case Me.TabInformation.SelectedTab.Name
            Case Me.tabInd.Name
                pnlIndInfo.Controls.Add(Me.WBInfo)
                sImageType = "I"
                sImageIUSType = "MI"

            Case Me.tabArea.Name
                pnlAreaInfo.Controls.Add(Me.WBInfo)
                sImageType = "A"
                sImageIUSType = "MA"

            Case Me.tabSource.Name
                pnlSrcInfo.Controls.Add(Me.WBInfo)
                sImageType = "S"
                sImageIUSType = "MS"

        End Select

        ' Column 0 of the first row is the metadata XML for the element; a missing table or no
        ' rows leaves the browser blank.
        oDataTable = ExecuteMethod("GetMetadataInfo", New Object() {sImageType, ElementNId}).Table


        If IsNothing(oDataTable) Then
        ElseIf oDataTable.Rows.Count > 0 Then

            If Not IsNothing(oDataTable.Rows(0).Item(0)) AndAlso oDataTable.Rows(0).Item(0).ToString.Trim.Length > 0 Then
                Dim sMetadatVal As String
                sMetadatVal = oDataTable.Rows(0).Item(0)
                Dim sWriter As StreamWriter
                ' md.xml is overwritten on every call, so only the sheet currently on screen is
                ' kept on disk.
                sWriter = New StreamWriter(msFldrTemp & "\md.xml")
                sWriter.Write(sMetadatVal)
                sWriter.Close()
                sWriter = Nothing
                sMetadatVal = ""
                oDataTable = Nothing

                ' Icons are saved to msFldrTemp before navigation. With ShowIUS on, the indicator
                ' id is an IUS id and is mapped to Indicator_NID first; area icons are keyed by
                ' map layer NId, not area NId.
                If sImageType = "I" Then
                    If goUserSelection.ShowIUS = True Then

                        oDataTable = ExecuteMethod("GetIndicatorNIdFromIUSNId", New Object() {ElementNId}).Table

                        If Not IsNothing(oDataTable) Then
                            If oDataTable.Rows.Count > 0 Then
                                LoadImage(oDataTable.Rows(0).Item("Indicator_NID"), sImageIUSType)
                            End If
                        End If

                    Else
                        LoadImage(ElementNId, sImageIUSType)
                    End If
                ElseIf sImageType = "A" Then

                    oDataTable = ExecuteMethod("Area_GetMapLayerName", New Object() {CInt(ElementNId)}).Table

                    If Not IsNothing(oDataTable) Then
                        If oDataTable.Rows.Count > 0 Then
                            LoadImage(oDataTable.Rows(0).Item("Layer_NId"), sImageIUSType)
                        End If
                    End If
                Else
                    LoadImage(ElementNId, sImageIUSType)
                End If

                ' The area stylesheet is looked up by the layer id that GetInfo's map step
                ' recorded, if one was found.
                If sImageType = "A" AndAlso iLayerNID > -1 Then
                    ElementNId = iLayerNID
                End If

                If sImageType = "I" AndAlso goUserSelection.ShowIUS = True Then
                    oDataTable = ExecuteMethod("GetXSLT", New Object() {sImageType, ElementNId, True}).Table
                Else
                    oDataTable = ExecuteMethod("GetXSLT", New Object() {sImageType, ElementNId, False}).Table
                End If


                ' With no stylesheet the raw XML is shown, and Tag -1 marks that no XSLT was
                ' applied.
                If IsNothing(oDataTable) Then
                    Try
                        WBInfo.Navigate(msFldrTemp & "\md.xml", pointer, strNull, strNull, strNull)
                        PrintableFileName = msFldrTemp & "\md.xml"
                        WBInfo.Tag = -1

                    Catch ex As Exception
                        Console.Write(ex.Message)
                    End Try

                ElseIf oDataTable.Rows.Count = 0 Then

                    Try
                        WBInfo.Navigate(msFldrTemp & "\md.xml", pointer, strNull, strNull, strNull)
                        PrintableFileName = msFldrTemp & "\md.xml"
                        WBInfo.Tag = -1

                    Catch ex As Exception
                        Console.Write(ex.Message)
                    End Try

                Else
                    sMetadatVal = oDataTable.Rows(0).Item("XSLT_Text")
                    sWriter = New StreamWriter(msFldrTemp & "\md.xsl")
                    sWriter.Write(sMetadatVal)
                    sWriter.Close()
                    sWriter = Nothing


                    ' md.html is md.xml transformed by md.xsl (in .NET: the browser here has no
                    ' XMLDOM object to run it in a script). A failed transform throws here and
                    ' the raw XML is shown below instead.
                    Try
                        Dim oXslt As New Xml.Xsl.XslCompiledTransform
                        oXslt.Load(msFldrTemp & "\md.xsl")
                        oXslt.Transform(msFldrTemp & "\md.xml", msFldrTemp & "\md.html")
                    Catch ex As Exception
                        File.Copy(msFldrTemp & "\md.xml", msFldrTemp & "\md.html", True)
                    End Try


                    ' Collapses doubled backslashes, e.g. "C:\Stock\\Temp" becomes
                    ' "C:\Stock\Temp"; the field keeps the change for later calls.
                    msFldrTemp = msFldrTemp.Replace("\\", "\")

                    Try
                        WBInfo.Navigate(msFldrTemp & "\md.html", pointer, strNull, strNull, strNull)
                        PrintableFileName = msFldrTemp & "\md.html"
                        ' Tag keeps the XSLT_NId of the stylesheet behind the page shown.
                        WBInfo.Tag = oDataTable.Rows(0).Item("XSLT_NId")

                    Catch ex As Exception
                        ' If the HTML cannot be opened, the raw XML is tried instead; both
                        ' failures only reach the console.
                        Try
                            WBInfo.Navigate(msFldrTemp & "\md.xml", pointer, strNull, strNull, strNull)
                            PrintableFileName = msFldrTemp & "\md.xml"
                            WBInfo.Tag = -1
                        Catch ex1 As Exception
                            Console.Write(ex1.Message)
                        End Try

                        Console.Write(ex.Message)

                    End Try

                End If
            End If
        End If

        ' The print button appears only when the new browser reports a document.
        If Not WBInfo.Document Is Nothing Then
            cmdPrint.Visible = True
        Else
            cmdPrint.Visible = False
        End If
    End Sub

    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        If Not WBInfo.Document Is Nothing Then
            ' Opens the browser's print dialog so the user chooses the printer before anything
            ' prints.
            WBInfo.ExecWB(SHDocVw.OLECMDID.OLECMDID_PRINT, SHDocVw.OLECMDEXECOPT.OLECMDEXECOPT_PROMPTUSER)
        End If

    End Sub

    ''' <summary>
    ''' Opens the database for the user's server type, with FILE_SYSTEM mapped to an Access
    ''' connection, and reads every icon row for the element type and id. Each blob is saved as
    ''' msFldrTemp\&lt;Icon_NId&gt;.&lt;Icon_Type&gt;, so Icon_NId 7 with type "jpg" becomes
    ''' "7.jpg". Any error, including a non-numeric id failing CInt, is swallowed and leaves the
    ''' remaining icons unsaved.
    ''' </summary>
    Private Function LoadImage(ByVal sElementId As String, ByVal sImageType As String)

        Dim oDataSet As New DataSet
        Dim oDataAdapter As MySql.Data.MySqlClient.MySqlDataAdapter
        Dim oDataAdapter1 As OleDb.OleDbDataAdapter
        Dim oDataBase As DI5_DB.DataBase

        Dim imageBytes As Byte()
        Dim i As Integer

        Try

            If goUserSelection.ServerType = Queries.DBServerType.FILE_SYSTEM Then
                oDataBase = New DI5_DB.DataBase(DI5_DB.DBServerType.ACCESS, goUserSelection.DbName, goUserSelection.Password, goUserSelection.DBSource, goUserSelection.UserName)
            Else
                oDataBase = New DI5_DB.DataBase(goUserSelection.ServerType, goUserSelection.DbName, goUserSelection.Password, goUserSelection.DBSource, goUserSelection.UserName)
            End If

            If goUserSelection.ServerType = Queries.DBServerType.MYSQL Then
                oDataAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter("SELECT Element_Icon,Icon_NId,Icon_Type,Element_NId,Icon_Dim_W,Icon_Dim_H  FROM " & goUserSelection.DataPrefix & "Icons where Element_Type = @ElementType and Element_NId = @ElementNId", oDataBase.GetConnection)
                oDataAdapter.SelectCommand.Parameters.AddWithValue("@ElementType", sImageType)
                oDataAdapter.SelectCommand.Parameters.AddWithValue("@ElementNId", CInt(sElementId))
                oDataAdapter.Fill(oDataSet)
                oDataAdapter.Dispose()
            Else
                ' OleDb binds "?" markers by position, so the parameters must be added in the same
                ' order as the markers; their names are ignored.
                oDataAdapter1 = New OleDb.OleDbDataAdapter("SELECT Element_Icon,Icon_NId,Icon_Type,Element_NId,Icon_Dim_W,Icon_Dim_H  FROM " & goUserSelection.DataPrefix & "Icons where Element_Type = ? and Element_NId = ?", oDataBase.GetConnection)
                oDataAdapter1.SelectCommand.Parameters.AddWithValue("@ElementType", sImageType)
                oDataAdapter1.SelectCommand.Parameters.AddWithValue("@ElementNId", CInt(sElementId))
                oDataAdapter1.Fill(oDataSet)
                oDataAdapter1.Dispose()
            End If

            If oDataSet.Tables.Count > 0 Then
                If oDataSet.Tables(0).Rows.Count > 0 Then

                    For i = 0 To oDataSet.Tables(0).Rows.Count - 1
                        imageBytes = oDataSet.Tables(0).Rows(i).Item(0)
                        ' The stream stays open while the Image is in use, because an image read
                        ' from a stream needs that stream for its whole lifetime. It is disposed
                        ' only after the Using block ends.
                        Dim ms As New MemoryStream(imageBytes)
                        Using oImage As System.Drawing.Image = System.Drawing.Image.FromStream(ms)
                            oImage.Save(msFldrTemp + "\" + oDataSet.Tables(0).Rows(i).Item(1).ToString + "." + oDataSet.Tables(0).Rows(i).Item(2))
                        End Using
                        ms.Dispose()

                    Next
                End If
            End If
        Catch ex As Exception

        Finally

            If Not IsNothing(oDataSet) Then
                oDataSet.Dispose()
                oDataSet = Nothing
            End If

            If Not IsNothing(oDataBase) Then
                oDataBase.Dispose()
                oDataBase = Nothing
            End If

        End Try

    End Function

#End Region


    End Class
