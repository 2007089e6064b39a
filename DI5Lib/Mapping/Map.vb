Imports System.Collections.Generic
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports Galtario.Userinterface.Queries

Namespace Global.Galtario.Userinterface.Mapping

    ''' <summary>
    ''' A thematic map of the data the user selected: the layers of the selected areas (read from
    ''' the shapefiles the database holds, extracted to the spatial-maps folder), themes computed
    ''' from the data, and the view (centre and scale) that zoom, pan and hit-testing work on.
    ''' Map coordinates have Y up; pixels have Y down.
    ''' </summary>
    Partial Public Class Map

#Region " Properties "
        Public Layers As New Layers
        Public Themes As New Themes
        Public Insets As New Insets
        ''' <summary>Custom feature layers (CustomFeature), read from the folder given to Initialize.</summary>
        Public CFL As New ArrayList
        Public Width As Integer = 400
        Public Height As Integer = 300
        Public Title As String = ""
        Public Subtitle As String = ""
        Public Disclaimer As String = ""
        Public TitleFont As New Font("Arial", 12, FontStyle.Bold)
        Public SubtitleFont As New Font("Arial", 10)
        Public DisclaimerFont As New Font("Arial", 8, FontStyle.Italic)
        ''' <summary>Show the sources under the disclaimer.</summary>
        Public Footnote As Boolean = True
        ''' <summary>Draw the scale bar.</summary>
        Public Scale As Boolean = True
        Public NorthSymbol As Boolean
        Public ScaleUnitText As String = "Km"
        ''' <summary>Title of the "no data" legend.</summary>
        Public MissingValue As String = "Missing"
        Public SpatialMapFolder As String = ""
        Public CanvasColor As Color = Color.White
        Public SelectionColor As Color = Color.Yellow
        ''' <summary>Colours of the four default ranges (other counts blend the first into the fourth).</summary>
        Public FirstColor As Color = Color.FromArgb(255, 255, 178)
        Public SecondColor As Color = Color.FromArgb(254, 204, 92)
        Public ThirdColor As Color = Color.FromArgb(253, 141, 60)
        Public FourthColor As Color = Color.FromArgb(227, 26, 28)
        Public MissingColor As Color = Color.FromArgb(220, 220, 220)
        ''' <summary>Metadata field lists handed on to custom feature layers.</summary>
        Public MDIndicator As Object
        Public MDArea As Object
        Public MDSource As Object
        Public MDCaption As Object

        Private moSelection As UserSelections
        ''' <summary>The selected data, one row per value (see LoadData for the columns).</summary>
        Private moData As DataTable
        Private mdCX As Double, mdCY As Double, mdScale As Double
        Private moFullExtent As RectangleF
        ''' <summary>The area level and the time period text of the map last drawn for a period (-1, Nothing: all, none).</summary>
        Private miAreaLevel As Integer = -1
        Private msTimeText As String
#End Region

#Region " Data "
        ''' <summary>The database and the selection the map's data and layers are read with.</summary>
        Public Sub SetDBConnection(ByVal oUserSelection As UserSelections)
            moSelection = oUserSelection
        End Sub

        ''' <summary>The selected data (for callers that build a map without a database).</summary>
        Public Property Data() As DataTable
            Get
                Return moData
            End Get
            Set(ByVal value As DataTable)
                moData = value
            End Set
        End Property

        ''' <summary>
        ''' Reads the selected data, extracts the selected areas' map layers from the database to
        ''' the spatial-maps folder and adds them, makes a colour theme of the first indicator,
        ''' unit and subgroup, reads the custom feature layers and shows the full extent.
        ''' </summary>
        Public Sub Initialize(ByVal sTempFolder As String, ByVal sSpatialFolder As String, ByVal sCFLFolder As String)
            For Each sFolder As String In New String() {sTempFolder, sSpatialFolder, sCFLFolder}
                If sFolder <> "" AndAlso Not Directory.Exists(sFolder) Then Directory.CreateDirectory(sFolder)
            Next
            SpatialMapFolder = sSpatialFolder
            If moSelection IsNot Nothing Then
                Using oDB As DI5_DB.DataBase = OpenDB()
                    LoadData(oDB)
                    LoadLayers(oDB, sSpatialFolder)
                End Using
            End If
            If moData IsNot Nothing AndAlso moData.Rows.Count > 0 Then
                Dim r As DataRow = moData.Rows(0)
                Dim oTheme As Theme = CreateTheme(CStr(r("Indicator_NId")), CStr(r("Unit_NId")), CStr(r("Subgroup_Val_NId")), ThemeType.Color, -1)
                Title = CStr(r("Indicator_Name"))
                Subtitle = CStr(r("Unit_Name")) & ", " & CStr(r("Subgroup_Val"))
            End If
            If sCFLFolder <> "" Then
                For Each sFile As String In Directory.GetFiles(sCFLFolder, "*.dif")
                    Try
                        Using oStream As New FileStream(sFile, FileMode.Open, FileAccess.Read)
                            CFL.Add(CType((New BinaryFormatter).Deserialize(oStream), CustomFeature))
                        End Using
                    Catch ex As Exception
                    End Try
                Next
            End If
            SetFullExtent()
        End Sub

        Private Function OpenDB() As DI5_DB.DataBase
            With moSelection
                Return New DI5_DB.DataBase(CType(CInt(.ServerType), DI5_DB.DBServerType), .DbName, .Password, .DBSource, .UserName)
            End With
        End Function

        Private Function Table(ByVal sName As String, Optional ByVal bLanguage As Boolean = False) As String
            Return moSelection.DataPrefix & sName & If(bLanguage, moSelection.DefaultLanguage, "")
        End Function

        ''' <summary>Runs SQL whose "{name}" marks take the numbers of a comma list as parameters.</summary>
        Private Shared Function Query(ByVal oDB As DI5_DB.DataBase, ByVal sSQL As String, ByVal ParamArray aLists() As Object) As DataTable
            Using oCmd As Common.DbCommand = oDB.GetConnection().CreateCommand()
                Dim iParam As Integer = 0
                For i As Integer = 0 To aLists.Length - 1 Step 2
                    Dim oNames As New List(Of String)
                    For Each sValue As String In CStr(aLists(i + 1)).Split(","c)
                        If sValue.Trim.Length = 0 Then Continue For
                        Dim oParam As Common.DbParameter = oCmd.CreateParameter()
                        oParam.ParameterName = "@p" & iParam
                        oParam.Value = CInt(sValue)
                        oCmd.Parameters.Add(oParam)
                        oNames.Add("@p" & iParam)
                        iParam += 1
                    Next
                    sSQL = sSQL.Replace("{" & CStr(aLists(i)) & "}", If(oNames.Count = 0, "", " IN (" & String.Join(",", oNames.ToArray) & ")"))
                Next
                oCmd.CommandText = sSQL
                Dim oTable As New DataTable
                ' Rows are copied one by one: DataTable.Load would take the tables' keys, which a
                ' join repeats.
                Using oReader As Common.DbDataReader = oCmd.ExecuteReader()
                    For i As Integer = 0 To oReader.FieldCount - 1
                        oTable.Columns.Add(oReader.GetName(i), If(oReader.GetFieldType(i), GetType(Object)))
                    Next
                    Dim aValues(oReader.FieldCount - 1) As Object
                    While oReader.Read()
                        oReader.GetValues(aValues)
                        oTable.Rows.Add(aValues)
                    End While
                End Using
                Return oTable
            End Using
        End Function

        ''' <summary>
        ''' The selected values with indicator, unit, subgroup, time, area and source. An empty
        ''' selection list means all.
        ''' </summary>
        Private Sub LoadData(ByVal oDB As DI5_DB.DataBase)
            Dim sIndicatorColumn As String = If(moSelection.ShowIUS, "D.IUSNId", "IUS.Indicator_NId")
            Dim sSQL As String = "SELECT D.IUSNId, I.Indicator_NId, I.Indicator_Name, I.Indicator_GId, U.Unit_NId, U.Unit_Name, U.Unit_GId," & _
                " S.Subgroup_Val_NId, S.Subgroup_Val, S.Subgroup_Val_GId, T.TimePeriod_NId, T.TimePeriod, A.Area_NId, A.Area_ID, A.Area_Name," & _
                " A.Area_Level, D.Data_Value, D.Source_NId FROM " & Table("Data") & " D, " & Table("Indicator_Unit_Subgroup") & " IUS, " & _
                Table("Indicator", True) & " I, " & Table("Unit", True) & " U, " & Table("Subgroup_Vals", True) & " S, " & Table("TimePeriod") & " T, " & _
                Table("Area", True) & " A WHERE D.IUSNId = IUS.IUSNId AND IUS.Indicator_NId = I.Indicator_NId AND IUS.Unit_NId = U.Unit_NId" & _
                " AND IUS.Subgroup_Val_NId = S.Subgroup_Val_NId AND D.TimePeriod_NId = T.TimePeriod_NId AND D.Area_NId = A.Area_NId"
            If moSelection.Indicators.Trim.Length > 0 Then sSQL &= " AND " & sIndicatorColumn & "{ind}"
            If moSelection.Areas.Trim.Length > 0 Then sSQL &= " AND D.Area_NId{area}"
            If moSelection.Time.Trim.Length > 0 Then sSQL &= " AND D.TimePeriod_NId{time}"
            sSQL &= " ORDER BY I.Indicator_Name, U.Unit_Name, S.Subgroup_Val, A.Area_ID, T.TimePeriod"
            moData = Query(oDB, sSQL, "ind", moSelection.Indicators, "area", moSelection.Areas, "time", moSelection.Time)
            moData.Columns.Add("IC_Name", GetType(String))
            Dim oSources As DataTable = Query(oDB, "SELECT IC_NId, IC_Name FROM " & Table("Indicator_Classifications", True))
            For Each r As DataRow In moData.Rows
                Dim oFound() As DataRow = oSources.Select("IC_NId = " & CInt(r("Source_NId")))
                r("IC_Name") = If(oFound.Length > 0, CStr(oFound(0)("IC_Name")), "")
            Next
        End Sub

        ''' <summary>
        ''' Writes the shapefiles of the layers mapped to the data's areas (not feature layers) to
        ''' the spatial-maps folder and adds them, the upper area levels below the lower ones.
        ''' </summary>
        Private Sub LoadLayers(ByVal oDB As DI5_DB.DataBase, ByVal sFolder As String)
            Dim sAreas As String = ""
            For Each r As DataRow In moData.Rows
                sAreas &= "," & CStr(r("Area_NId"))
            Next
            If sAreas.Length = 0 Then Exit Sub
            Dim oLayers As DataTable = Query(oDB, "SELECT L.Layer_NId, MD.Layer_Name, L.Layer_Shp, L.Layer_Shx, L.Layer_Dbf, MIN(A.Area_Level) AS Area_Level FROM " & _
                Table("Area_Map") & " M, " & Table("Area_Map_Layer") & " L, " & Table("Area_Map_Metadata", True) & " MD, " & Table("Area", True) & " A" & _
                " WHERE M.Layer_NId = L.Layer_NId AND MD.Layer_NId = L.Layer_NId AND M.Area_NId = A.Area_NId AND M.Feature_Layer = 0 AND M.Area_NId{area}" & _
                " GROUP BY L.Layer_NId, MD.Layer_Name, L.Layer_Shp, L.Layer_Shx, L.Layer_Dbf ORDER BY MIN(A.Area_Level), MD.Layer_Name", "area", sAreas.Substring(1))
            For Each r As DataRow In oLayers.Rows
                Dim sName As String = CStr(r("Layer_Name"))
                Dim sBase As String = Path.Combine(sFolder, sName)
                If Not File.Exists(sBase & ".shp") Then
                    File.WriteAllBytes(sBase & ".shp", CType(r("Layer_Shp"), Byte()))
                    File.WriteAllBytes(sBase & ".shx", CType(r("Layer_Shx"), Byte()))
                    File.WriteAllBytes(sBase & ".dbf", CType(r("Layer_Dbf"), Byte()))
                End If
                If Layers.Item(sName) Is Nothing Then
                    Dim oLayer As Layer = Layers.AddShapeFile(sFolder, sName)
                    If oLayer IsNot Nothing Then oLayer.AreaLevel = CInt(r("Area_Level"))
                End If
            Next
        End Sub

        ''' <summary>
        ''' Makes a theme of one indicator, unit and subgroup ("-1": every subgroup, for charts):
        ''' each area's most recent value, ranges by equal count. A colour theme goes first and
        ''' hides the other colour themes; others go at iIndex (-1: at the end).
        ''' </summary>
        Public Function CreateTheme(ByVal sIndicatorNId As String, ByVal sUnitNId As String, ByVal sSubgroupNId As String, _
                                    ByVal eType As ThemeType, ByVal iIndex As Integer) As Theme
            Dim oTheme As New Theme
            oTheme.Type = eType
            Dim sFilter As String = "Indicator_NId = " & CInt(sIndicatorNId) & " AND Unit_NId = " & CInt(sUnitNId)
            If CStr(sSubgroupNId) <> "-1" Then sFilter &= " AND Subgroup_Val_NId = " & CInt(sSubgroupNId)
            Dim oRows() As DataRow = If(moData Is Nothing, New DataRow() {}, moData.Select(sFilter, "Subgroup_Val, Area_ID, TimePeriod"))
            oTheme.Data = If(moData Is Nothing, New DataTable, moData.Clone())
            For Each r As DataRow In oRows : oTheme.Data.ImportRow(r) : Next
            oTheme.IndicatorNId = New String() {CStr(sIndicatorNId)}
            oTheme.UnitNId = CInt(sUnitNId)
            Dim oSubNIds As New List(Of String), oSubNames As New List(Of String)
            For Each r As DataRow In oRows
                If Not oSubNIds.Contains(CStr(r("Subgroup_Val_NId"))) Then oSubNIds.Add(CStr(r("Subgroup_Val_NId"))) : oSubNames.Add(CStr(r("Subgroup_Val")))
            Next
            If oRows.Length > 0 Then
                oTheme.IndicatorName = New String() {CStr(oRows(0)("Indicator_Name"))}
                oTheme.UnitName = CStr(oRows(0)("Unit_Name"))
                oTheme.SubgroupNId = oSubNIds.ToArray
                oTheme.SubgroupName = oSubNames.ToArray
                ReDim oTheme.SubgroupVisible(oSubNIds.Count - 1)
                ReDim oTheme.SubgroupFillStyle(oSubNIds.Count - 1)
                For i As Integer = 0 To oSubNIds.Count - 1
                    oTheme.SubgroupVisible(i) = "1"
                    oTheme.SubgroupFillStyle(i) = ColorTranslator.ToHtml(Theme.Blend(Color.SteelBlue, Color.Orange, If(oSubNIds.Count = 1, 0, i / (oSubNIds.Count - 1))))
                Next
            End If
            oTheme.Name = oTheme.IndicatorName(0)
            oTheme.LegendTitle = oTheme.IndicatorName(0) & If(oTheme.UnitName.Length > 0, ", " & oTheme.UnitName, "") & _
                If(oSubNames.Count = 1, " (" & oSubNames(0) & ")", "")
            SetAreaValues(oTheme, "", -1)
            oTheme.Decimals = 0
            Dim bFirst As Boolean = True
            For Each r As DataRow In oRows
                Dim sValue As String = CStr(r("Data_Value"))
                If Not IsNumeric(sValue) Then Continue For
                If sValue.Contains(".") Then oTheme.Decimals = Math.Min(3, Math.Max(oTheme.Decimals, sValue.Length - sValue.IndexOf(".") - 1))
            Next
            ' The ranges span the values of every time period, so that the map of each period is drawn in them.
            For Each r As DataRow In oRows
                If CStr(r("Subgroup_Val_NId")) <> oTheme.SubgroupNId(0) OrElse Not IsNumeric(r("Data_Value")) Then Continue For
                Dim dValue As Double = Val(CStr(r("Data_Value")))
                If bFirst OrElse dValue < oTheme.Minimum Then oTheme.Minimum = dValue
                If bFirst OrElse dValue > oTheme.Maximum Then oTheme.Maximum = dValue
                bFirst = False
            Next
            For Each oLayer As Layer In Layers
                oTheme.LayerVisibility(oLayer.ID) = True
            Next
            If eType = ThemeType.Color Then
                For Each oOther As Theme In Themes
                    If oOther.Type = ThemeType.Color Then oOther.Visible = False
                Next
            End If
            If iIndex = -1 Then
                If eType = ThemeType.Color Then Themes.Insert(0, oTheme) Else Themes.Add(oTheme)
            Else
                Themes.Insert(iIndex, oTheme)
            End If
            setThemeRange(Themes.IndexOf(oTheme))
            Return oTheme
        End Function

        ''' <summary>
        ''' Fills a theme's AreaIndexes: per area the value of the given time period (NId; "" or
        ''' -1 the most recent), only areas of the given level (-1 all). Charts use the first subgroup.
        ''' </summary>
        Private Sub SetAreaValues(ByVal oTheme As Theme, ByVal sTimeNId As String, ByVal iAreaLevel As Integer)
            oTheme.AreaIndexes.Clear()
            If oTheme.Data Is Nothing Then Exit Sub
            For Each r As DataRow In oTheme.Data.Rows
                If CStr(r("Subgroup_Val_NId")) <> oTheme.SubgroupNId(0) Then Continue For
                If sTimeNId <> "" AndAlso sTimeNId <> "-1" AndAlso CStr(r("TimePeriod_NId")) <> sTimeNId Then Continue For
                If iAreaLevel <> -1 AndAlso CInt(r("Area_Level")) <> iAreaLevel Then Continue For
                If Not IsNumeric(r("Data_Value")) Then Continue For
                Dim sArea As String = CStr(r("Area_ID"))
                Dim oInfo As AreaInfo = CType(oTheme.AreaIndexes(sArea), AreaInfo)
                If oInfo Is Nothing OrElse String.Compare(CStr(r("TimePeriod")), oInfo.Time) > 0 Then
                    oInfo = New AreaInfo
                    oInfo.AreaId = sArea
                    oInfo.AreaName = CStr(r("Area_Name"))
                    oInfo.Time = CStr(r("TimePeriod"))
                    oInfo.DataValue = Val(CStr(r("Data_Value")))
                    oInfo.Source = CStr(r("IC_Name"))
                    oInfo.AreaLevel = CInt(r("Area_Level"))
                    oTheme.AreaIndexes(sArea) = oInfo
                End If
            Next
        End Sub

        ''' <summary>Computes the ranges of the theme at iIndex again (after its break settings changed).</summary>
        Public Sub setThemeRange(ByVal iIndex As Integer)
            Dim oTheme As Theme = Themes(iIndex)
            SetMissingCount(oTheme)
            oTheme.SetRange(New Color() {FirstColor, SecondColor, ThirdColor, FourthColor}, MissingColor, MissingValue)
        End Sub

        ''' <summary>The theme's missing count: the point and polygon shapes of the area level drawn that have no value.</summary>
        Private Sub SetMissingCount(ByVal oTheme As Theme)
            Dim iMissing As Integer = 0
            Dim oSeen As New Hashtable
            For Each oLayer As Layer In Layers
                If oLayer.LayerType <> ShapeType.Point AndAlso oLayer.LayerType <> ShapeType.Polygon Then Continue For
                If miAreaLevel <> -1 AndAlso oLayer.AreaLevel <> -1 AndAlso oLayer.AreaLevel <> miAreaLevel Then Continue For
                For Each sArea As String In oLayer.Records.Keys
                    Dim sId As String = CType(oLayer.Records(sArea), Shape).AreaId
                    If Not oSeen.ContainsKey(sId) AndAlso Not oTheme.AreaIndexes.ContainsKey(sId) Then iMissing += 1
                    oSeen(sId) = True
                Next
            Next
            oTheme.MissingCount = iMissing
        End Sub

        ''' <summary>Applies a saved legend file (.plf) to the theme at iIndex and returns it.</summary>
        Public Function GetTheme(ByVal sFile As String, ByVal iIndex As Integer, ByVal bColors As Boolean, ByVal bRanges As Boolean, ByVal bLabels As Boolean) As Theme
            Themes(iIndex).Load(sFile, bColors, bRanges, bLabels)
            Return Themes(iIndex)
        End Function

        ''' <summary>Time periods of the data: TimePeriod_NId, TimePeriod.</summary>
        Public Function GetTimePeriods() As DataView
            Dim oTable As New DataTable
            oTable.Columns.Add("TimePeriod_NId", GetType(Integer))
            oTable.Columns.Add("TimePeriod", GetType(String))
            If moData IsNot Nothing Then
                For Each r As DataRow In moData.DefaultView.ToTable(True, "TimePeriod_NId", "TimePeriod").Rows
                    oTable.Rows.Add(r(0), r(1))
                Next
            End If
            oTable.DefaultView.Sort = "TimePeriod"
            Return oTable.DefaultView
        End Function

        ''' <summary>
        ''' Area levels: Area_Level_Name, Area_Level; those of the map's layers, or with
        ''' bAllData those of every area in the data.
        ''' </summary>
        Public Function GetAreaLevels(ByVal bAllData As Boolean) As DataView
            Dim oTable As New DataTable
            oTable.Columns.Add("Area_Level_Name", GetType(String))
            oTable.Columns.Add("Area_Level", GetType(Integer))
            Dim oLevels As New SortedList
            If bAllData AndAlso moData IsNot Nothing Then
                For Each r As DataRow In moData.Rows : oLevels(CInt(r("Area_Level"))) = True : Next
            Else
                For Each oLayer As Layer In Layers
                    If oLayer.AreaLevel >= 0 Then oLevels(oLayer.AreaLevel) = True
                Next
            End If
            Dim oNames As DataTable = Nothing
            If moSelection IsNot Nothing Then
                Try
                    Using oDB As DI5_DB.DataBase = OpenDB()
                        oNames = Query(oDB, "SELECT Area_Level, Area_Level_Name FROM " & Table("Area_Level", True))
                    End Using
                Catch ex As Exception
                End Try
            End If
            For Each iLevel As Integer In oLevels.Keys
                Dim sName As String = CStr(iLevel)
                If oNames IsNot Nothing Then
                    Dim oFound() As DataRow = oNames.Select("Area_Level = " & iLevel)
                    If oFound.Length > 0 Then sName = CStr(oFound(0)("Area_Level_Name"))
                End If
                oTable.Rows.Add(sName, iLevel)
            Next
            Return oTable.DefaultView
        End Function

        ''' <summary>Sources (column Name) of the active theme's data, or with bActiveTheme False of all the data.</summary>
        Public Function GetUniqueSourceList(ByVal bActiveTheme As Boolean) As DataView
            Dim oTable As New DataTable
            oTable.Columns.Add("Name", GetType(String))
            Dim oSource As DataTable = moData
            If bActiveTheme AndAlso Themes.GetActiveTheme IsNot Nothing Then oSource = Themes.GetActiveTheme.Data
            If oSource IsNot Nothing AndAlso oSource.Columns.Contains("IC_Name") Then
                For Each r As DataRow In oSource.DefaultView.ToTable(True, "IC_Name").Rows
                    If CStr(r(0)).Length > 0 Then oTable.Rows.Add(r(0))
                Next
            End If
            oTable.DefaultView.Sort = "Name"
            Return oTable.DefaultView
        End Function
#End Region

#Region " View: extent, zoom, pan "
        ''' <summary>The matrix from map coordinates to pixels (m11, m12, m21, m22, dx, dy).</summary>
        Public ReadOnly Property TransMatrix() As Single()
            Get
                Return New Single() {CSng(mdScale), 0, 0, CSng(-mdScale), CSng(Width / 2 - mdCX * mdScale), CSng(Height / 2 + mdCY * mdScale)}
            End Get
        End Property

        ''' <summary>The part of the map shown, in map coordinates (X, Y the lower left corner).</summary>
        Public ReadOnly Property CurrentExtent() As RectangleF
            Get
                If mdScale <= 0 Then Return RectangleF.Empty
                Dim w As Double = Width / mdScale, h As Double = Height / mdScale
                Return New RectangleF(CSng(mdCX - w / 2), CSng(mdCY - h / 2), CSng(w), CSng(h))
            End Get
        End Property

        ''' <summary>True when a visible layer holds points.</summary>
        Public ReadOnly Property PointShapeIncluded() As Boolean
            Get
                For Each oLayer As Layer In Layers
                    If oLayer.Visible AndAlso ShapeFileReader.BaseKind(oLayer.LayerType) = ShapeType.Point Then Return True
                Next
                Return False
            End Get
        End Property

        ''' <summary>Shows every layer.</summary>
        Public Sub SetFullExtent()
            Dim bFirst As Boolean = True
            For Each oLayer As Layer In Layers
                If oLayer.Records.Count = 0 Then Continue For
                moFullExtent = If(bFirst, oLayer.Extent, RectangleF.Union(moFullExtent, oLayer.Extent))
                bFirst = False
            Next
            If Not bFirst Then ZoomToExtent(moFullExtent)
        End Sub

        Public Sub ZoomToLayer(ByVal iIndex As Integer)
            If iIndex >= 0 AndAlso iIndex < Layers.Count AndAlso Layers(iIndex).Records.Count > 0 Then ZoomToExtent(Layers(iIndex).Extent)
        End Sub

        ''' <summary>Shows the selected shapes of every layer.</summary>
        Public Sub ZoomToSelection()
            Dim r As RectangleF, bFirst As Boolean = True
            For Each oLayer As Layer In Layers
                For Each oShape As Shape In oLayer.Records.Values
                    If oLayer.SelectedArea.Contains(oShape.AreaId) Then
                        r = If(bFirst, oShape.Extent, RectangleF.Union(r, oShape.Extent))
                        bFirst = False
                    End If
                Next
            Next
            If Not bFirst Then ZoomToExtent(r)
        End Sub

        ''' <summary>Centres the extent and fits it in the picture with a 5% margin.</summary>
        Public Sub ZoomToExtent(ByVal r As RectangleF)
            mdCX = r.X + r.Width / 2
            mdCY = r.Y + r.Height / 2
            Dim w As Double = Math.Max(r.Width, 0.000001), h As Double = Math.Max(r.Height, 0.000001)
            mdScale = Math.Min(Width / w, Height / h) / 1.05
        End Sub

        ''' <summary>Zooms by a factor (above 1 in) around the pixel x, y, or the centre when both are 0.</summary>
        Public Sub zoom(ByVal fFactor As Single, ByVal x As Integer, ByVal y As Integer)
            If mdScale <= 0 OrElse fFactor <= 0 Then Exit Sub
            If x <> 0 OrElse y <> 0 Then
                Dim p As PointF = PointToClient(x, y)
                mdCX = p.X : mdCY = p.Y
            End If
            mdScale *= fFactor
        End Sub

        ''' <summary>Zooms to the rectangle dragged from x1, y1 to x2, y2 (a click zooms in by 1.2 there).</summary>
        Public Sub zoom(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
            If mdScale <= 0 Then Exit Sub
            If Math.Abs(x2 - x1) < 3 OrElse Math.Abs(y2 - y1) < 3 Then
                zoom(1.2F, x1, y1)
                Exit Sub
            End If
            Dim p1 As PointF = PointToClient(Math.Min(x1, x2), Math.Max(y1, y2))
            Dim p2 As PointF = PointToClient(Math.Max(x1, x2), Math.Min(y1, y2))
            mdCX = (p1.X + p2.X) / 2 : mdCY = (p1.Y + p2.Y) / 2
            mdScale = Math.Min(Width / Math.Abs(x2 - x1), Height / Math.Abs(y2 - y1)) * mdScale
        End Sub

        ''' <summary>Moves the map with the mouse from x1, y1 to x2, y2.</summary>
        Public Sub Pan(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
            If mdScale <= 0 Then Exit Sub
            mdCX -= (x2 - x1) / mdScale
            mdCY += (y2 - y1) / mdScale
        End Sub

        ''' <summary>The map coordinates of a pixel (NaN before any layer is shown).</summary>
        Public Function PointToClient(ByVal x As Integer, ByVal y As Integer) As PointF
            If mdScale <= 0 Then Return New PointF(Single.NaN, Single.NaN)
            Return New PointF(CSng(mdCX + (x - Width / 2) / mdScale), CSng(mdCY - (y - Height / 2) / mdScale))
        End Function

        Friend Function ToPixel(ByVal p As PointF) As PointF
            Return New PointF(CSng(Width / 2 + (p.X - mdCX) * mdScale), CSng(Height / 2 - (p.Y - mdCY) * mdScale))
        End Function

        ''' <summary>Great-circle distance in km between two points given in degrees.</summary>
        Public Function GetDistance(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
            Dim r As Double = Math.PI / 180
            Dim a As Double = Math.Sin((y2 - y1) * r / 2) ^ 2 + Math.Cos(y1 * r) * Math.Cos(y2 * r) * Math.Sin((x2 - x1) * r / 2) ^ 2
            Return 6371 * 2 * Math.Atan2(Math.Sqrt(a), Math.Sqrt(Math.Max(0, 1 - a)))
        End Function
#End Region

#Region " Hit-testing and selection "
        ''' <summary>
        ''' The shape under the pixel x, y on the top-most visible layer (or on sLayerId):
        ''' (0) layer id, (1) area id, (2) area name; all Nothing when there is none.
        ''' </summary>
        Public Function GetArea(ByVal x As Integer, ByVal y As Integer, Optional ByVal sLayerId As String = "") As String()
            Dim aRet(2) As String
            Dim oLayer As Layer = Nothing
            Dim oShape As Shape = HitTest(x, y, sLayerId, oLayer)
            If oShape IsNot Nothing Then
                aRet(0) = oLayer.ID : aRet(1) = oShape.AreaId : aRet(2) = oShape.AreaName
            End If
            Return aRet
        End Function

        Private Function HitTest(ByVal x As Integer, ByVal y As Integer, ByVal sLayerId As String, ByRef oHitLayer As Layer) As Shape
            For i As Integer = Layers.Count - 1 To 0 Step -1
                Dim oLayer As Layer = Layers(i)
                If Not oLayer.Visible OrElse (sLayerId <> "" AndAlso String.Compare(oLayer.ID, sLayerId, True) <> 0) Then Continue For
                Dim eKind As ShapeType = ShapeFileReader.BaseKind(oLayer.LayerType)
                For Each oShape As Shape In oLayer.Records.Values
                    Using oPath As GraphicsPath = GetPath(oShape, eKind)
                        Dim bHit As Boolean
                        Select Case eKind
                            Case ShapeType.Point
                                Dim p As PointF = ToPixel(CType(oShape.Parts(0), PointF())(0))
                                bHit = Math.Abs(p.X - x) <= oLayer.MarkerSize AndAlso Math.Abs(p.Y - y) <= oLayer.MarkerSize
                            Case ShapeType.PolyLine
                                Using oPen As New Pen(Color.Black, 5) : bHit = oPath.IsOutlineVisible(x, y, oPen) : End Using
                            Case Else
                                bHit = oPath.IsVisible(x, y)
                        End Select
                        If bHit Then oHitLayer = oLayer : Return oShape
                    End Using
                Next
            Next
            Return Nothing
        End Function

        ''' <summary>Selects the shape under the pixel, or unselects it when it is selected.</summary>
        Public Sub SetSelection(ByVal x As Integer, ByVal y As Integer, Optional ByVal sLayerId As String = "")
            Dim oLayer As Layer = Nothing
            Dim oShape As Shape = HitTest(x, y, sLayerId, oLayer)
            If oShape Is Nothing Then Exit Sub
            If oLayer.SelectedArea.Contains(oShape.AreaId) Then
                oLayer.SelectedArea.Remove(oShape.AreaId)
            Else
                oLayer.SelectedArea.Add(oShape.AreaId)
            End If
        End Sub

        ''' <summary>Selects (bSelect) or unselects the comma-separated area ids on a layer.</summary>
        Public Sub SetSelection(ByVal sLayerId As String, ByVal sAreaIds As String, ByVal bSelect As Boolean)
            Dim oLayer As Layer = Layers.Item(sLayerId)
            If oLayer Is Nothing Then Exit Sub
            For Each sId As String In sAreaIds.Split(","c)
                sId = sId.Trim
                If sId.Length = 0 Then Continue For
                If bSelect Then
                    If Not oLayer.SelectedArea.Contains(sId) Then oLayer.SelectedArea.Add(sId)
                Else
                    oLayer.SelectedArea.Remove(sId)
                End If
            Next
        End Sub

        Public Sub ClearSelection()
            For Each oLayer As Layer In Layers
                oLayer.SelectedArea.Clear()
            Next
        End Sub
#End Region

#Region " Layers: buffers and base layer "
        ''' <summary>
        ''' A buffer layer around every shape of a layer. fSize is the buffer's width across
        ''' (diameter) in km; each shape gets circles of half that radius along its outline,
        ''' kept with the shape itself (drawn and counted as one region, winding fill).
        ''' </summary>
        Public Function CreateBufferLayer(ByVal oReference As Layer, ByVal fSize As Single) As Layer
            Dim oBuffer As New Layer
            oBuffer.LayerType = ShapeType.PolygonBuffer
            oBuffer.FillColor = Color.FromArgb(90, Color.Red)
            oBuffer.BorderColor = Color.Red
            For Each oShape As Shape In oReference.Records.Values
                Dim oNew As New Shape
                oNew.AreaId = oShape.AreaId : oNew.AreaName = oShape.AreaName
                For Each pts As PointF() In oShape.Parts
                    If ShapeFileReader.BaseKind(oReference.LayerType) = ShapeType.Polygon AndAlso pts.Length > 2 Then oNew.Parts.Add(pts)
                    AddBufferParts(oNew, pts, fSize / 2, pts.Length > 1)
                Next
                oNew.Extent = ShapeFileReader.ShapeBounds(oNew)
                oBuffer.AddShape(oNew)
            Next
            Return oBuffer
        End Function

        ''' <summary>
        ''' A buffer layer from points clicked on the map (pixels): circles around each point, or
        ''' with BufferStyle.Line a band along the line through them. fSize is the width in km.
        ''' </summary>
        Public Function CreateBufferLayer(ByVal aPixels() As PointF, ByVal fSize As Single, ByVal eStyle As BufferStyle, ByVal sName As String) As Layer
            Dim oBuffer As New Layer
            oBuffer.ID = sName : oBuffer.LayerName = sName
            oBuffer.LayerType = ShapeType.PolygonBuffer
            oBuffer.FillColor = Color.FromArgb(90, Color.Red)
            oBuffer.BorderColor = Color.Red
            Dim aMap(aPixels.Length - 1) As PointF
            For i As Integer = 0 To aPixels.Length - 1
                aMap(i) = PointToClient(CInt(aPixels(i).X), CInt(aPixels(i).Y))
            Next
            If eStyle = BufferStyle.Points Then
                For i As Integer = 0 To aMap.Length - 1
                    Dim oNew As New Shape
                    oNew.AreaId = sName & "_" & (i + 1) : oNew.AreaName = sName
                    AddBufferParts(oNew, New PointF() {aMap(i)}, fSize / 2, False)
                    oNew.Extent = ShapeFileReader.ShapeBounds(oNew)
                    oBuffer.AddShape(oNew)
                Next
            ElseIf aMap.Length > 0 Then
                Dim oNew As New Shape
                oNew.AreaId = sName : oNew.AreaName = sName
                AddBufferParts(oNew, aMap, fSize / 2, True)
                oNew.Extent = ShapeFileReader.ShapeBounds(oNew)
                oBuffer.AddShape(oNew)
            End If
            Return oBuffer
        End Function

        ''' <summary>The circle (in pixels) of fSize km across around a pixel point.</summary>
        Public Function GetPointBuffer(ByVal ptPixel As PointF, ByVal fSize As Single) As PointF()
            Dim oShape As New Shape
            AddBufferParts(oShape, New PointF() {PointToClient(CInt(ptPixel.X), CInt(ptPixel.Y))}, fSize / 2, False)
            Dim aCircle As PointF() = CType(oShape.Parts(0), PointF())
            For i As Integer = 0 To aCircle.Length - 1
                aCircle(i) = ToPixel(aCircle(i))
            Next
            Return aCircle
        End Function

        ''' <summary>Circles of fRadius km around the points, and with bAlong bands joining them.</summary>
        Private Shared Sub AddBufferParts(ByVal oShape As Shape, ByVal pts As PointF(), ByVal fRadius As Single, ByVal bAlong As Boolean)
            For i As Integer = 0 To pts.Length - 1
                Dim dy As Double = fRadius / 111.32
                Dim dx As Double = dy / Math.Max(0.01, Math.Cos(pts(i).Y * Math.PI / 180))
                Dim aCircle(35) As PointF
                For k As Integer = 0 To 35
                    aCircle(k) = New PointF(CSng(pts(i).X + dx * Math.Cos(k * Math.PI / 18)), CSng(pts(i).Y + dy * Math.Sin(k * Math.PI / 18)))
                Next
                oShape.Parts.Add(aCircle)
                If bAlong AndAlso i > 0 Then
                    Dim a As PointF = pts(i - 1), b As PointF = pts(i)
                    Dim fLen As Double = Math.Sqrt((b.X - a.X) ^ 2 + (b.Y - a.Y) ^ 2)
                    If fLen = 0 Then Continue For
                    Dim nx As Double = -(b.Y - a.Y) / fLen * dx, ny As Double = (b.X - a.X) / fLen * dy
                    oShape.Parts.Add(New PointF() {New PointF(CSng(a.X + nx), CSng(a.Y + ny)), New PointF(CSng(b.X + nx), CSng(b.Y + ny)), _
                                                    New PointF(CSng(b.X - nx), CSng(b.Y - ny)), New PointF(CSng(a.X - nx), CSng(a.Y - ny))})
                End If
            Next
        End Sub

        ''' <summary>
        ''' Replaces the base layer named sOldLayer by the shapefile sNewLayer, from the spatial-maps
        ''' folder or, for SourceType.MDB, from sFolder; it keeps the old layer's place and look.
        ''' </summary>
        Public Sub ReplaceBaseLayer(ByVal eSource As SourceType, ByVal sOldLayer As String, ByVal sNewLayer As String, ByVal sFolder As String)
            Dim iIndex As Integer = -1
            For i As Integer = 0 To Layers.Count - 1
                If String.Compare(Layers(i).LayerName, sOldLayer, True) = 0 OrElse String.Compare(Layers(i).ID, sOldLayer, True) = 0 Then iIndex = i : Exit For
            Next
            Dim oNew As Layer = ShapeFileReader.ReadShapeFile(If(eSource = SourceType.Spatial, SpatialMapFolder, sFolder), sNewLayer)
            If oNew Is Nothing Then Exit Sub
            If iIndex = -1 Then
                Layers.Insert(0, oNew)
            Else
                Dim oOld As Layer = Layers(iIndex)
                oNew.FillColor = oOld.FillColor : oNew.FillStyle = oOld.FillStyle
                oNew.BorderColor = oOld.BorderColor : oNew.BorderSize = oOld.BorderSize : oNew.BorderStyle = oOld.BorderStyle
                oNew.LabelVisible = oOld.LabelVisible : oNew.LabelField = oOld.LabelField : oNew.AreaLevel = oOld.AreaLevel
                Layers.Remove(oOld)
                Layers.Insert(iIndex, oNew)
            End If
            For Each oTheme As Theme In Themes
                oTheme.LayerVisibility(oNew.ID) = True
            Next
        End Sub
#End Region

#Region " Drawing "
        ''' <summary>Draws the map with every visible theme (or only sThemeId) and the values shown (of the period and level last drawn).</summary>
        Public Sub DrawMap(Optional ByVal sThemeId As String = "", Optional ByVal g As Graphics = Nothing)
            If g Is Nothing Then Exit Sub
            MapDraw.Draw(Me, g, sThemeId, miAreaLevel, msTimeText, True)
        End Sub

        ''' <summary>
        ''' Draws the map for one time period (NId; -1 most recent) and one area level (-1 all),
        ''' writing the time period on the map when bShowTime is set. The map stays at that period
        ''' and level: later draws and images show them.
        ''' </summary>
        Public Sub DrawMap(ByVal oTimeNId As Object, Optional ByVal oAreaLevel As Object = -1, Optional ByVal sThemeId As String = "", Optional ByVal g As Graphics = Nothing, Optional ByVal bShowTime As Boolean = False)
            If g Is Nothing Then Exit Sub
            Dim sTime As String = CStr(oTimeNId)
            miAreaLevel = CInt(oAreaLevel)
            ' The ranges stay (they span every period); the areas drawn are counted in them again.
            For Each oTheme As Theme In Themes
                SetAreaValues(oTheme, sTime, miAreaLevel)
                SetMissingCount(oTheme)
                oTheme.UpdateLegendBreakCount()
            Next
            msTimeText = Nothing
            If bShowTime AndAlso sTime <> "-1" AndAlso moData IsNot Nothing Then
                Dim oFound() As DataRow = moData.Select("TimePeriod_NId = " & CInt(sTime))
                If oFound.Length > 0 Then msTimeText = CStr(oFound(0)("TimePeriod"))
            End If
            MapDraw.Draw(Me, g, sThemeId, miAreaLevel, msTimeText, True)
        End Sub

        ''' <summary>
        ''' The label of a shape from its layer's label fields (values from oTheme or the active theme).
        ''' </summary>
        Public Function GetLabel(ByVal oLayer As Layer, ByVal oShape As Shape, ByVal oTheme As Theme, Optional ByVal oFont As Object = Nothing, Optional ByVal oFormat As Object = Nothing) As String
            Return LabelText(oLayer.LabelField, oLayer.LabelMultirow, oLayer.LabelIndented, oShape, oTheme)
        End Function

        ''' <summary>
        ''' A label from the label dialog's field codes (commas ignored): 0 area id, 1 area name,
        ''' 2 data value, 3 unit, 4 subgroup, 5 time period; the last four are the area's value in
        ''' the theme (or the active theme). The fields go on one row or, with bMultiRow, on rows.
        ''' </summary>
        Friend Function LabelText(ByVal sFields As String, ByVal bMultiRow As Boolean, ByVal bIndent As Boolean, ByVal oShape As Shape, ByVal oTheme As Theme) As String
            If oTheme Is Nothing Then oTheme = Themes.GetActiveTheme
            Dim oInfo As AreaInfo = If(oTheme Is Nothing, Nothing, CType(oTheme.AreaIndexes(oShape.AreaId), AreaInfo))
            Dim oParts As New List(Of String)
            For Each c As Char In sFields.Replace(",", "")
                If c = "0"c Then oParts.Add(oShape.AreaId)
                If c = "1"c Then oParts.Add(oShape.AreaName)
                If oInfo Is Nothing Then Continue For
                If c = "2"c Then oParts.Add(FormatNumber(oInfo.DataValue, oTheme.Decimals))
                If c = "3"c Then oParts.Add(oTheme.UnitName)
                If c = "4"c Then oParts.Add(oTheme.SubgroupName(0))
                If c = "5"c Then oParts.Add(oInfo.Time)
            Next
            Return String.Join(If(bMultiRow, vbCrLf & If(bIndent, "  ", ""), " "), oParts.ToArray)
        End Function

        ''' <summary>Saves the map as folder\name.ext (PNG data whatever the extension); bCanvas fills the background.</summary>
        Public Sub GetMapImage(ByVal sFolder As String, ByVal sName As String, ByVal sExt As String, ByVal bCanvas As Boolean)
            Using bmp As New Bitmap(Math.Max(1, Width), Math.Max(1, Height)), g As Graphics = Graphics.FromImage(bmp)
                MapDraw.Draw(Me, g, "", miAreaLevel, msTimeText, bCanvas)
                SavePng(bmp, Path.Combine(sFolder, sName & "." & sExt))
            End Using
        End Sub

        ''' <summary>Writes the inset at iIndex, drawn at its extent, as folder\Inset&lt;iIndex&gt;.ext.</summary>
        Public Sub GetInsetImage(ByVal sFolder As String, ByVal sExt As String, ByVal iWidth As Integer, ByVal iHeight As Integer, ByVal iIndex As Integer, ByVal sThemeId As String)
            Dim w As Integer = Width, h As Integer = Height
            Dim cx As Double = mdCX, cy As Double = mdCY, s As Double = mdScale
            Try
                Width = iWidth : Height = iHeight
                ZoomToExtent(Insets(iIndex).Extent)
                mdScale *= 1.05
                Using bmp As New Bitmap(Math.Max(1, iWidth), Math.Max(1, iHeight)), g As Graphics = Graphics.FromImage(bmp)
                    MapDraw.Draw(Me, g, sThemeId, -1, Nothing, True)
                    SavePng(bmp, Path.Combine(sFolder, "Inset" & iIndex & "." & sExt))
                End Using
            Finally
                Width = w : Height = h : mdCX = cx : mdCY = cy : mdScale = s
            End Try
        End Sub

        ''' <summary>Writes the title and subtitle as folder\name.ext and returns the picture's size.</summary>
        Public Function GetTitleImage(ByVal sFolder As String, ByVal sName As String, ByVal sExt As String) As Size
            Return MapDraw.TextImage(Path.Combine(sFolder, sName & "." & sExt), New String() {Title, Subtitle}, New Font() {TitleFont, SubtitleFont})
        End Function

        ''' <summary>Writes the disclaimer (and with Footnote the sources) as folder\name.ext.</summary>
        Public Function GetDisclaimerImage(ByVal sFolder As String, ByVal sName As String, ByVal sExt As String) As Size
            Dim sText As String = Disclaimer
            If Footnote Then
                For Each r As DataRowView In GetUniqueSourceList(False)
                    sText &= vbCrLf & CStr(r("Name"))
                Next
            End If
            Return MapDraw.TextImage(Path.Combine(sFolder, sName & "." & sExt), New String() {sText}, New Font() {DisclaimerFont})
        End Function
#End Region

    End Class

End Namespace
