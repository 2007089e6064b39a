Imports System.IO
Imports System.Xml
Imports DI5_MessageBox
Imports Galtario.Userinterface.Queries

''' <summary>
''' The program's shared state and helpers: system settings (DI5UI.xml), user preferences
''' (Pref.xml), the language file, fonts, colours and gradients, messages, the open database
''' and the child screens of the main window.
''' </summary>
Public Module [Global]

#Region " Enums "

    ''' <summary>
    ''' Window messages sent to the DI Assistant for the screen shown; the numbers are the
    ''' ones the assistant's frmHelp.WndProc takes.
    ''' </summary>
    Public Enum ASSISTANT_TYPE
        INDICATOR = 42000
        TIMEPERIOD = 42001
        AREA = 42002
        DATA_VIEW = 42003
        DATA_VIEW_UNIT = 42004
        DATA_VIEW_SOURCE = 42005
        DATA_VIEW_SUBGROUP = 42006
        TW1 = 42007
        TW2 = 42008
        TW3 = 41251
        TW4 = 41252
        TW5 = 41253
        TW6 = 41254
        TW7 = 41255
        GW1 = 41256
        GW2 = 41257
        GW3 = 41258
        GW4 = 41259
        MW1 = 41260
        MW2 = 41261
        MW3 = 41262
        MW4 = 41263
        MW5 = 41264
        [RESIZE] = 41265
    End Enum

    ''' <summary>
    ''' Window messages sent to the notes program ("DX Comments"). They keep clear of the codes it
    ''' sends back (41253, 41256, 41260, 41261, see frmMain.WndProc).
    ''' </summary>
    Public Enum NOTES_TYPE
        DATA_VIEW = 41251
        NOTDATA_VIEW = 41252
        DATA_NID = 41254
        CLEAR_FILTER = 41255
        DATA_VIEWSTART = 41257
    End Enum

    ''' <summary>Where the open database is; the number is Pref.xml's database/location.</summary>
    Public Enum DBLocation
        online = 1
        offline = 2
    End Enum

    ''' <summary>The child screens PreloadForms creates (the splash creates all five).</summary>
    Public Enum PreloadForm
        frmIndicator = 1
        frmTime = 2
        frmArea = 3
        frmHome = 4
        frmData = 5
    End Enum

    ''' <summary>What a gradient painted by SetControlGradientEffect is for.</summary>
    Public Enum GRAD_EffectFor
        BACKGROUND = 0
        BARS = 1
        BOTTOM_LINE1 = 2
        BOTTOM_LINE2 = 3
    End Enum

    ''' <summary>
    ''' Messages shown by ShowMsg; the text is the language key "MSG_" and the number (the same
    ''' numbers as the report wizards' messages).
    ''' </summary>
    Public Enum MessageStrings
        APPLICATION_ERROR = -1
        Confirm_to_exit = 1
        Confirm_to_delete = 2
        Entry_already_exists = 3
        Invalid_file_format = 4
        No_records_found = 5
        Select_Database = 6
        Connection_Failed = 7
        Connection_Success = 8
        Select_Rows = 9
        Enter_FileName = 10
        Restart_Application = 11
        Entry_cannot_be_blank = 12
        Invalid_Value = 13
        Overwrite = 14
        Invalid_selections = 18
        Select_Where_data_exists = 22
        File_In_Use = 31
        Sum_of_all_Weight = 32
        Too_Many_Selections = 33
    End Enum

    ''' <summary>Indexes of the 16x16 images in the data view's image lists.</summary>
    Public Enum Icons_16x16
        IMG_IDX_INDICATOR = 0
        IMG_IDX_REC_SRC = 1
        IMG_IDX_SORT_ASC = 2
        IMG_IDX_SORT_DESC = 3
    End Enum

    ''' <summary>Images of the gallery's folder tree.</summary>
    Public Enum eImageListIndexes
        CLOSE_FOLDER = 0
        OPEN_FOLDER = 1
        XLS = 2
    End Enum

    ''' <summary>The kind of a row or column field of the table wizard.</summary>
    Public Enum ColumnType
        Indicator = 0
        Unit = 1
        AreaID = 2
        AreaName = 3
        TimePeriod = 4
        Source = 5
        Sex = 6
        Age = 7
        Location = 8
        Others = 9
    End Enum

    ''' <summary>Chart types of the graph wizard (the Excel chart type numbers).</summary>
    Public Enum eChartType
        Graph_Line = 4
        Graph_Pie = 5
        Graph_Column = 51
        Graph_Bar = 57
    End Enum

    ''' <summary>How presentations open from the gallery (Pref.xml general/presentation_mode).</summary>
    Public Enum PresentationMode
        Normal = 0
        FullScreen = 1
    End Enum

#End Region

#Region " Variables "

    'Application
    Public gsAppPath As String = ""
    Public gsAppName As String = ""
    Public gsAppVer As String = ""
    Public gsDX_Type As String = ""
    Public gsWebService As String = ""
    Public gbSP2 As Boolean
    Public gbSDMX As Boolean
    Public gbLoadingApp As Boolean
    Public gbFreeTextSearch As Boolean = True
    Public gbClassicView_Available As Boolean
    Public gbShowClassicImages As Boolean
    Public gbShowHomePgBGImage As Boolean
    Public gsShow_Link_home_page As Boolean

    'Folders (each ends with a separator)
    Public gsFldrData As String = ""
    Public gsFldrLng As String = ""
    Public gsFldrStock As String = ""
    Public gsFldrContent As String = ""
    Public gsFldrReports As String = ""
    Public gsFldrGall As String = ""
    Public gsFldrFileTemplates As String = ""
    Public gsFldrCommonImages As String = ""
    Public gsFldrAdaptaionImages As String = ""
    Public gsFldrMapImages As String = ""
    Public gsDataFiles As String = ""
    Public gsFldrSounds As String = ""

    'Language and fonts
    Public gsLngName As String = ""
    Public gsDBLngName As String = ""
    Public gbRTL As Boolean
    Public gsAppFontName As String = "Microsoft Sans Serif"
    Public giAppFontSize As Integer = 8
    Public giAppFontStyle As FontStyle = FontStyle.Regular
    Public giButtonFontSize As Integer = 8
    Public giButtonFontStyle As FontStyle = FontStyle.Regular

    'Colours
    Public goGlobalColor As Color = Color.Black
    Public gbShowGlobalColor As Boolean
    Public goRecSourceColor As Color = Color.Blue
    Public gbShowRecSourceColor As Boolean
    Public goDataViewAltColor As Color = Color.WhiteSmoke
    Public gbDataViewShowAltColor As Boolean
    Public goHomePgBGColor As Color = Color.White
    Public goTopBannerBgColor As Color = Color.White
    Public goToolBarBgColor As Color = SystemColors.Control
    Public goGradColor_1 As Color = Color.White
    Public goGradColor_2 As Color = Color.LightSteelBlue
    Public goGradColor_bg As Color = Color.SteelBlue
    Public goMapColor1 As Color = Color.LightYellow
    Public goMapColor2 As Color = Color.Yellow
    Public goMapColor3 As Color = Color.Orange
    Public goMapColor4 As Color = Color.Red
    Public gsLabelColor As String = "#000000"
    Public gsLabelSelColor As String = "#000000"
    Public gsSelListBGColor As String = "#FFFFFF"

    'Preferences
    Public gbUseAutoselect As Boolean
    Public gbBigToolBar As Boolean
    Public gbDockHorizontally As Boolean
    Public gbClassicView As Boolean
    Public gbSupressPaging As Boolean
    Public gbShowComments As Boolean
    Public gePresentationMode As PresentationMode
    Public geDefaultTree As ClassificationType = ClassificationType.Sector
    Public gsVisibleTrees As String = "1,1,1,1,1,1,1"
    Public gsDataViewCols As String = ""
    Public gsCLS_SC_GIDs As String = ""
    Public gsCLS_GL_GIDs As String = ""
    Public gsCLS_IT_GIDs As String = ""
    Public gsCLS_TH_GIDs As String = ""
    Public gsCLS_SR_GIDs As String = ""
    Public gsCLS_CV_GIDs As String = ""
    Public gsSoundFile As String = ""
    Public gbSoundMute As Boolean

    'Database and selections
    Public goUserSelection As New UserSelections
    Public goDBConnection As QueryBase
    Public geDBLocation As DBLocation = DBLocation.offline

    'Main window and companions
    Public goFrmMain As frmMain
    Public goStatusBar As New ProgressStatus
    Public goDXA_Process As Process
    Public geDXA_AssistantType As ASSISTANT_TYPE = ASSISTANT_TYPE.INDICATOR
    Public gsDXA_LastSelectedDB As String = ""
    Public gbDX_DockWindow As Boolean
    Public giDX_FrmWidth As Integer
    Public giDX_FrmHeight As Integer
    Public gbHomeSearchPending As Boolean
    Public gsSearchString As String = ""

    'Data view
    Public goDataView As DataTable
    Public goIUSFilters As DataTable
    Public gsDataFilter As String = ""
    Public gbChangeDataview As Boolean = True
    Public gbPagingRequired As Boolean
    Public giRecordCount As Integer
    Public giTotalPages As Integer
    Public giTreeLevels As Integer
    Public gbNotesExists As Boolean
    Public gbNotesInserted As Boolean
    Public gbIconExists As Boolean
    Public gbICInfoChanged As Boolean
    Public goMDIndicator As New Hashtable
    Public goMDArea As New Hashtable
    Public goMDSource As New Hashtable
    Public goMDCaption As New Hashtable
    Public goICInfo As New Hashtable
    Public goICCaption As New Hashtable
    Public goICNId As New Hashtable
    Public icntr As Integer

    'Map (the shapefiles folder, the globe viewer's folder and the recent symbols and images)
    Public gsFldrMap As String = ""
    Public gsWorldWindPath As String = ""
    Public gsMapFontRecent As String = ""
    Public gsMapPicRecent As String = ""

    'Wizards
    Public gbReport As Boolean
    ' The graph wizard's chart type (an XlChartType value) until step 2 changes it: clustered column.
    Public giChartType As Integer = eChartType.Graph_Column

    Private moSoundPlayer As Media.SoundPlayer

#End Region

#Region " Settings and preferences "

    ''' <summary>
    ''' Reads DI5UI.xml (system settings): folders, what the adaptation shows, and its colours.
    ''' Folder values start with a separator and are joined to the program folder.
    ''' </summary>
    Public Sub LoadSystemSettings()
        Dim oIni As New DI5_INIFile.DI5_IniFileReader(gsAppPath & "\DI5UI.xml")
        With oIni
            gsFldrData = gsAppPath & .GetIniValue("locations", "dbfolder")
            gsFldrLng = gsAppPath & "\" & .GetIniValue("locations", "lngfolder")
            ' Image folders take "/": images are opened by GDI+, which under Mono reads no "\".
            gsFldrCommonImages = gsAppPath & .GetIniValue("locations", "graphics_common").Replace("\", "/")
            gsFldrAdaptaionImages = gsAppPath & .GetIniValue("locations", "graphics_adaptation").Replace("\", "/")
            gsFldrMapImages = gsAppPath & .GetIniValue("locations", "graphics_map").Replace("\", "/")
            gsFldrStock = gsAppPath & .GetIniValue("locations", "stockfolder")
            gsFldrContent = gsAppPath & .GetIniValue("locations", "contentfolder")
            gsFldrReports = gsAppPath & .GetIniValue("locations", "reportsfolder")
            gsFldrGall = gsAppPath & .GetIniValue("locations", "galleryfolder")
            gsFldrFileTemplates = gsAppPath & .GetIniValue("locations", "templatesfolder")
            gsFldrSounds = gsFldrStock & "Sounds\"
            gsFldrMap = gsFldrStock & "Map\"
            gsDataFiles = .GetIniValue("locations", "datafiles")
            gsWebService = .GetIniValue("locations", "web_service")

            gsDX_Type = .GetIniValue("application", "dx_type")
            gbSP2 = IniBoolean(.GetIniValue("application", "sp2"))
            gbSDMX = IniBoolean(.GetIniValue("application", "sdmx"))
            gbFreeTextSearch = IniBoolean(.GetIniValue("application", "free_text_search"))
            gbClassicView_Available = IniBoolean(.GetIniValue("application", "classic_view_available"))
            gbShowClassicImages = IniBoolean(.GetIniValue("application", "show_classic_images"))
            gsShow_Link_home_page = IniBoolean(.GetIniValue("application", "show_link_home_page"))
            gbDX_DockWindow = IniBoolean(.GetIniValue("application", "dock_window"))

            gbShowHomePgBGImage = IniBoolean(.GetIniValue("graphics", "show_homepage_bg_image"))
            goHomePgBGColor = IniColor(.GetIniValue("graphics", "homepage_bg_color"), goHomePgBGColor)
            goTopBannerBgColor = IniColor(.GetIniValue("graphics", "topbanner_bg_color"), goTopBannerBgColor)
            goToolBarBgColor = IniColor(.GetIniValue("graphics", "toolbar_bg_color"), goToolBarBgColor)
            goGradColor_1 = IniColor(.GetIniValue("graphics", "grad_color1"), goGradColor_1)
            goGradColor_2 = IniColor(.GetIniValue("graphics", "grad_color2"), goGradColor_2)
            goGradColor_bg = IniColor(.GetIniValue("graphics", "grad_color_bg"), goGradColor_bg)
            If .GetIniValue("graphics", "label_color").Length > 0 Then gsLabelColor = .GetIniValue("graphics", "label_color")
            If .GetIniValue("graphics", "label_sel_color").Length > 0 Then gsLabelSelColor = .GetIniValue("graphics", "label_sel_color")
            If .GetIniValue("graphics", "sel_list_bg_color").Length > 0 Then gsSelListBGColor = .GetIniValue("graphics", "sel_list_bg_color")
        End With
        oIni = Nothing
    End Sub

    ''' <summary>
    ''' Reads Pref.xml: general settings, language and fonts, indicator trees, data-view columns,
    ''' map colours and sounds. At start (bStartUp) also the last database and selections, so the
    ''' program reopens them.
    ''' </summary>
    Public Sub LoadUserPrefrences(ByVal bStartUp As Boolean)
        Dim oIni As New DI5_INIFile.DI5_IniFileReader(gsAppPath & "\Pref.xml")
        Dim sValue As String
        With oIni
            'general
            gbUseAutoselect = IniBoolean(.GetIniValue("general", "use_autoselect"))
            goUserSelection.SortByAreaID = IniBoolean(.GetIniValue("general", "areatreebyareaid"))
            gbShowGlobalColor = IniBoolean(.GetIniValue("general", "show_global_color"))
            goGlobalColor = IniColor(.GetIniValue("general", "global_color"), Color.Black)
            gbShowRecSourceColor = IniBoolean(.GetIniValue("general", "show_rec_source_color"))
            goRecSourceColor = IniColor(.GetIniValue("general", "rec_source_color"), Color.Blue)
            gbShowComments = IniBoolean(.GetIniValue("general", "show_comments"))
            gbSupressPaging = IniBoolean(.GetIniValue("general", "supress_paging"))
            gbBigToolBar = IniBoolean(.GetIniValue("general", "big_toolbar"))
            gbDockHorizontally = IniBoolean(.GetIniValue("general", "dock_horizontally"))
            gbClassicView = IniBoolean(.GetIniValue("general", "classic_view"))
            sValue = .GetIniValue("general", "page_size")
            If IsNumeric(sValue) Then goUserSelection.PageSize = CInt(sValue)
            sValue = .GetIniValue("general", "presentation_mode")
            If IsNumeric(sValue) Then gePresentationMode = CType(CInt(sValue), PresentationMode)
            sValue = .GetIniValue("general", "gallery_last_location")
            If sValue.Length > 0 AndAlso Directory.Exists(sValue) Then gsFldrGall = sValue

            'language
            gsLngName = .GetIniValue("language", "languagename")
            gsDBLngName = .GetIniValue("language", "dblanguagename")
            If .GetIniValue("language", "fontname").Length > 0 Then gsAppFontName = .GetIniValue("language", "fontname")
            sValue = .GetIniValue("language", "fontsize")
            If IsNumeric(sValue) Then giAppFontSize = CInt(sValue)
            sValue = .GetIniValue("language", "fontstyle")
            If IsNumeric(sValue) Then giAppFontStyle = CType(CInt(sValue), FontStyle)
            giButtonFontSize = giAppFontSize
            giButtonFontStyle = giAppFontStyle
            gbRTL = (GetLngStringValue(GetLanguageFile(), "PAGEDIRECTION").ToLower = "rtl")

            'indicator
            sValue = .GetIniValue("indicator", "default_tree")
            If IsNumeric(sValue) Then geDefaultTree = CType(CInt(sValue), ClassificationType)
            If .GetIniValue("indicator", "treeviews").Length > 0 Then gsVisibleTrees = .GetIniValue("indicator", "treeviews")
            goUserSelection.ShowIUS = IniBoolean(.GetIniValue("indicator", "showIUS"))

            'dataview
            gsDataViewCols = .GetIniValue("dataview", "dataview_cols")
            gsCLS_SC_GIDs = .GetIniValue("dataview", "cls_sc_gids")
            gsCLS_GL_GIDs = .GetIniValue("dataview", "cls_gl_gids")
            gsCLS_IT_GIDs = .GetIniValue("dataview", "cls_it_gids")
            gsCLS_TH_GIDs = .GetIniValue("dataview", "cls_th_gids")
            gsCLS_SR_GIDs = .GetIniValue("dataview", "cls_sr_gids")
            gsCLS_CV_GIDs = .GetIniValue("dataview", "cls_cv_gids")
            gbDataViewShowAltColor = IniBoolean(.GetIniValue("dataview", "dataview_showaltclr"))
            goDataViewAltColor = IniColor(.GetIniValue("dataview", "dataview_altclr"), goDataViewAltColor)

            'mapping
            goMapColor1 = IniColor(.GetIniValue("mapping", "map_clr1"), goMapColor1)
            goMapColor2 = IniColor(.GetIniValue("mapping", "map_clr2"), goMapColor2)
            goMapColor3 = IniColor(.GetIniValue("mapping", "map_clr3"), goMapColor3)
            goMapColor4 = IniColor(.GetIniValue("mapping", "map_clr4"), goMapColor4)
            gsWorldWindPath = .GetIniValue("mapping", "worldwind_path")
            gsMapFontRecent = .GetIniValue("mapping", "map_font_recent")
            gsMapPicRecent = .GetIniValue("mapping", "map_pic_recent")

            'sound
            gsSoundFile = .GetIniValue("sound", "defaultsoundfile")
            gbSoundMute = IniBoolean(.GetIniValue("sound", "soundmute"))

            If bStartUp Then
                'last database
                sValue = .GetIniValue("database", "servertype")
                If IsNumeric(sValue) Then goUserSelection.ServerType = CType(CInt(sValue), DBServerType)
                sValue = .GetIniValue("database", "location")
                If IsNumeric(sValue) Then geDBLocation = CType(CInt(sValue), DBLocation)
                goUserSelection.DBSource = .GetIniValue("database", "dbsource")
                goUserSelection.DbName = .GetIniValue("database", "dbname")
                goUserSelection.SelectedDbName = .GetIniValue("database", "selecteddbname")
                goUserSelection.UserName = .GetIniValue("database", "username")
                goUserSelection.Password = .GetIniValue("database", "pwd")
                goUserSelection.DataPrefix = .GetIniValue("database", "dataprefix")
                goUserSelection.DefaultLanguage = LanguageSuffix(.GetIniValue("language", "dblanguagename"))
                ' A relative offline file is taken from the program folder.
                If geDBLocation = DBLocation.offline AndAlso goUserSelection.DbName.Length > 0 _
                    AndAlso Not Path.IsPathRooted(goUserSelection.DbName.Replace("\", "/")) Then
                    goUserSelection.DbName = gsAppPath & "\" & goUserSelection.DbName
                End If

                'last selections
                goUserSelection.Indicators = .GetIniValue("selections", "indicator")
                goUserSelection.Time = .GetIniValue("selections", "time")
                goUserSelection.Areas = .GetIniValue("selections", "area")
            End If
        End With
        oIni = Nothing
    End Sub

    ''' <summary>
    ''' Writes the open database to Pref.xml (database section) so the next start reopens it. The
    ''' password is kept only for online databases.
    ''' </summary>
    Public Sub SavePrefrences()
        Dim oIni As New DI5_INIFile.DI5_IniFileReader(gsAppPath & "\Pref.xml")
        Dim sSection As String = "database"
        With oIni
            .SetIniValue(sSection, "servertype", CInt(goUserSelection.ServerType).ToString)
            .SetIniValue(sSection, "location", CInt(geDBLocation).ToString)
            .SetIniValue(sSection, "dbsource", goUserSelection.DBSource)
            .SetIniValue(sSection, "dbname", goUserSelection.DbName)
            .SetIniValue(sSection, "selecteddbname", goUserSelection.SelectedDbName)
            .SetIniValue(sSection, "username", goUserSelection.UserName)
            .SetIniValue(sSection, "dataprefix", goUserSelection.DataPrefix)
            If geDBLocation = DBLocation.online Then
                .SetIniValue(sSection, "pwd", goUserSelection.Password)
            Else
                .SetIniValue(sSection, "pwd", "")
            End If
            .SetIniValue("indicator", "showIUS", goUserSelection.ShowIUS.ToString)
            .SetIniValue("general", "dock_horizontally", gbDockHorizontally.ToString)
            .SetIniValue("general", "gallery_last_location", gsFldrGall)
            .SetIniValue("mapping", "worldwind_path", gsWorldWindPath)
            .SetIniValue("mapping", "map_font_recent", gsMapFontRecent)
            .SetIniValue("mapping", "map_pic_recent", gsMapPicRecent)
            .OutputFilename = gsAppPath & "\Pref.xml"
            .Save()
        End With
        oIni = Nothing
    End Sub

    Private Function IniBoolean(ByVal sValue As String) As Boolean
        If sValue Is Nothing OrElse sValue.Trim.Length = 0 Then Return False
        Select Case sValue.Trim.ToLower
            Case "true", "1", "yes"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Private Function IniColor(ByVal sValue As String, ByVal oDefault As Color) As Color
        If sValue Is Nothing OrElse sValue.Trim.Length = 0 Then Return oDefault
        Try
            Return ColorTranslator.FromHtml(sValue)
        Catch ex As Exception
            Return oDefault
        End Try
    End Function

    ''' <summary>"DI_English [en]" gives the language tables' suffix "_en" ("" without a code).</summary>
    Private Function LanguageSuffix(ByVal sLanguageName As String) As String
        Dim iStart As Integer = sLanguageName.IndexOf("[")
        Dim iEnd As Integer = sLanguageName.IndexOf("]")
        If iStart < 0 OrElse iEnd <= iStart Then Return ""
        Return "_" & sLanguageName.Substring(iStart + 1, iEnd - iStart - 1)
    End Function

#End Region

#Region " Language "

    ''' <summary>The interface language file (gsLngName), or another one by name.</summary>
    Public Function GetLanguageFile(Optional ByVal sLngName As String = "") As XmlDocument
        Dim oXmlDoc As New XmlDocument
        Try
            If sLngName.Length = 0 Then sLngName = gsLngName
            oXmlDoc.Load(gsFldrLng & sLngName & ".xml")
        Catch ex As Exception
            ' An unreadable file leaves an empty document; every lookup then gives "".
        End Try
        Return oXmlDoc
    End Function

    ''' <summary>
    ''' The text of a key (looked up upper-cased through the file's ID attribute), or "" when the
    ''' key is missing.
    ''' </summary>
    Public Function GetLngStringValue(ByVal oXmlLngFile As XmlDocument, ByVal sKey As String) As String
        If oXmlLngFile Is Nothing OrElse sKey Is Nothing Then Return ""
        Dim oNode As XmlElement = oXmlLngFile.GetElementById(sKey.ToUpper)
        If oNode Is Nothing OrElse oNode.Attributes("value") Is Nothing Then Return ""
        Return oNode.Attributes("value").Value
    End Function

    ''' <summary>DI5UI.xml as an XML document.</summary>
    Public Function GetXMLDoc() As XmlDocument
        Dim oXmlDoc As New XmlDocument
        oXmlDoc.Load(gsAppPath & "\DI5UI.xml")
        Return oXmlDoc
    End Function

    ''' <summary>Mirrors the form (and, with bFormAlso, the form itself) for right-to-left languages.</summary>
    Public Sub SetRTL(ByVal oFrm As RTLForm, Optional ByVal bFormAlso As Boolean = True)
        Dim oCtrl As Object
        If bFormAlso Then oFrm.Mirrored = gbRTL
        For Each oCtrl In oFrm.Controls
            If TypeOf oCtrl Is RTLListView Or TypeOf oCtrl Is RTLPanel Then
                oCtrl.Mirrored = gbRTL
                oCtrl.RightToLeft = IIf(gbRTL, RightToLeft.Yes, RightToLeft.No)
            End If
        Next
    End Sub

#End Region

#Region " Fonts, colours and gradients "

    ''' <summary>Sets the preferred font on the control and every control inside it.</summary>
    Public Sub ApplyFont(ByVal oControl As Control)
        Dim oFont As Font
        Try
            oFont = New Font(gsAppFontName, giAppFontSize, giAppFontStyle)
        Catch ex As Exception
            Exit Sub
        End Try
        ApplyFontTo(oControl, oFont)
    End Sub

    ''' <summary>Like ApplyFont, for a panel of the main window.</summary>
    Public Sub ApplyFontChild(ByVal oControl As Control)
        ApplyFont(oControl)
    End Sub

    Private Sub ApplyFontTo(ByVal oControl As Control, ByVal oFont As Font)
        oControl.Font = oFont
        For Each oChild As Control In oControl.Controls
            ApplyFontTo(oChild, oFont)
        Next
    End Sub

    ''' <summary>Width in pixels of the text in the preferred font.</summary>
    Public Function GetTextWidth(ByVal sText As String) As Integer
        Using oBitmap As New Bitmap(1, 1)
            Using oGraphics As Graphics = Graphics.FromImage(oBitmap)
                Using oFont As New Font(gsAppFontName, giAppFontSize, giAppFontStyle)
                    Return CInt(Math.Ceiling(oGraphics.MeasureString(sText, oFont).Width))
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Paints the gradient of a panel or splitter. Called with Nothing from a screen's setup, it
    ''' hooks the control's Paint event (once) and repaints; called from a Paint handler, it
    ''' paints on e.Graphics.
    ''' </summary>
    Public Sub SetControlGradientEffect(ByVal oControl As Object, ByVal eEffectFor As GRAD_EffectFor, Optional ByVal e As PaintEventArgs = Nothing)
        Dim oCtrl As Control = CType(oControl, Control)
        If e Is Nothing Then
            ' Once set, the control paints itself; invalidating again from a Paint handler would repaint forever.
            If TypeOf oCtrl.Tag Is GRAD_EffectFor Then Exit Sub
            oCtrl.Tag = IIf(oCtrl.Tag Is Nothing, eEffectFor, oCtrl.Tag)
            RemoveHandler oCtrl.Paint, AddressOf GradientControl_Paint
            AddHandler oCtrl.Paint, AddressOf GradientControl_Paint
            oCtrl.Invalidate()
            Exit Sub
        End If
        If oCtrl.Width <= 0 OrElse oCtrl.Height <= 0 Then Exit Sub
        Dim oRect As New Rectangle(0, 0, oCtrl.Width, oCtrl.Height)
        Select Case eEffectFor
            Case GRAD_EffectFor.BACKGROUND
                Using oBrush As New Drawing2D.LinearGradientBrush(oRect, goGradColor_1, goGradColor_2, Drawing2D.LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(oBrush, oRect)
                End Using
            Case GRAD_EffectFor.BARS
                Using oBrush As New Drawing2D.LinearGradientBrush(oRect, goGradColor_2, goGradColor_1, _
                        If(oCtrl.Width > oCtrl.Height, Drawing2D.LinearGradientMode.Vertical, Drawing2D.LinearGradientMode.Horizontal))
                    e.Graphics.FillRectangle(oBrush, oRect)
                End Using
            Case GRAD_EffectFor.BOTTOM_LINE1
                Using oBrush As New SolidBrush(goGradColor_bg)
                    e.Graphics.FillRectangle(oBrush, oRect)
                End Using
            Case GRAD_EffectFor.BOTTOM_LINE2
                Using oBrush As New SolidBrush(goGradColor_2)
                    e.Graphics.FillRectangle(oBrush, oRect)
                End Using
        End Select
    End Sub

    Private Sub GradientControl_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        If TypeOf CType(sender, Control).Tag Is GRAD_EffectFor Then
            SetControlGradientEffect(sender, CType(CType(sender, Control).Tag, GRAD_EffectFor), e)
        End If
    End Sub

    ''' <summary>Gives every splitter of the form the bar gradient.</summary>
    Public Sub SetSplitters(ByVal oParent As Control)
        For Each oCtrl As Control In oParent.Controls
            If TypeOf oCtrl Is Splitter Then
                SetControlGradientEffect(oCtrl, GRAD_EffectFor.BARS, Nothing)
            ElseIf oCtrl.HasChildren Then
                SetSplitters(oCtrl)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The caption of a label panel from the language key, with extra text (a count) in
    ''' brackets after it, in the preferred font.
    ''' </summary>
    Public Sub SetLabelPanel(ByVal oLblPanelCtrl As DI5_LabelPanel.DI5_LabelPanel, ByVal sText As String, Optional ByVal sExtraText As String = "")
        Dim sFormatText As String = ""
        If sText.Length > 0 Then sFormatText = GetLngStringValue(GetLanguageFile(), sText.ToUpper)
        If sExtraText.Length > 0 Then
            If sFormatText.Length > 0 Then
                sFormatText = sFormatText & " (" & sExtraText & ")"
            Else
                sFormatText = sExtraText
            End If
        End If
        oLblPanelCtrl.dimet_SetText(sFormatText, gsAppFontName, giAppFontSize, giAppFontStyle, gbRTL, 100)
    End Sub

    ''' <summary>
    ''' iCount colours from oColor1 to oColor2 in equal steps, as HTML colour strings.
    ''' </summary>
    Public Function BuildRangeColor(ByVal oColor1 As Color, ByVal oColor2 As Color, ByVal iCount As Integer) As String()
        Dim asColors(Math.Max(iCount, 1) - 1) As String
        For i As Integer = 0 To asColors.Length - 1
            Dim dRatio As Double = IIf(asColors.Length = 1, 0, i / (asColors.Length - 1))
            asColors(i) = ColorTranslator.ToHtml(Color.FromArgb( _
                CInt(oColor1.R + (CInt(oColor2.R) - oColor1.R) * dRatio), _
                CInt(oColor1.G + (CInt(oColor2.G) - oColor1.G) * dRatio), _
                CInt(oColor1.B + (CInt(oColor2.B) - oColor1.B) * dRatio)))
        Next
        Return asColors
    End Function

    ''' <summary>Sorts a list view on the clicked column, flipping the order on each call.</summary>
    Public Sub ApplyColumnSort(ByVal oListView As ListView, ByVal iColumn As Integer)
        With oListView
            If .Sorting = SortOrder.Ascending Then
                .Sorting = SortOrder.Descending
            Else
                .Sorting = SortOrder.Ascending
            End If
            .ListViewItemSorter = New ColumnSorter(.Sorting, iColumn)
            .Sort()
        End With
    End Sub

#End Region

#Region " Map symbols "

    ''' <summary>
    ''' An image (or image file) fitted into iWidth x iHeight, centred and keeping its proportions;
    ''' Nothing when the file is not an image.
    ''' </summary>
    Public Function GetImage(ByVal oImage As Object, ByVal iWidth As Integer, ByVal iHeight As Integer) As Image
        Dim oSource As Image = TryCast(oImage, Image)
        Try
            If oSource Is Nothing Then
                If oImage Is Nothing OrElse Not File.Exists(CStr(oImage)) Then Return Nothing
                Using oFile As Image = Image.FromFile(CStr(oImage))
                    Return GetImage(oFile, iWidth, iHeight)
                End Using
            End If
            Dim dScale As Double = Math.Min(iWidth / oSource.Width, iHeight / oSource.Height)
            Dim oFitted As New Bitmap(Math.Max(iWidth, 1), Math.Max(iHeight, 1))
            Using g As Graphics = Graphics.FromImage(oFitted)
                Dim iW As Integer = CInt(oSource.Width * dScale), iH As Integer = CInt(oSource.Height * dScale)
                g.DrawImage(oSource, (iWidth - iW) \ 2, (iHeight - iH) \ 2, iW, iH)
            End Using
            Return oFitted
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>A symbol: the character(s) in the font and colour, centred on an image of oSize.</summary>
    Public Function GetSymbolImg(ByVal sSymbol As String, ByVal oFont As Font, ByVal oColor As Color, ByVal oSize As Size) As Image
        Dim oImage As New Bitmap(oSize.Width, oSize.Height)
        Using g As Graphics = Graphics.FromImage(oImage)
            TextRenderer.DrawText(g, sSymbol, oFont, New Rectangle(Point.Empty, oSize), oColor, _
                TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
        End Using
        Return oImage
    End Function

    ''' <summary>
    ''' A fill sample: a rectangle of oSize in the fill colour and style (a hatch style 0 to 52,
    ''' solid or transparent, as the map draws them) with its border colour, dash style and width.
    ''' </summary>
    Public Function GetSymbolImg(ByVal oFillColor As Color, ByVal iFillStyle As Integer, ByVal oBorderColor As Color, _
                                 ByVal iBorderStyle As Integer, ByVal iBorderSize As Integer, ByVal oSize As Size) As Image
        Dim oImage As New Bitmap(oSize.Width, oSize.Height)
        Dim oRect As New Rectangle(1, 1, oSize.Width - 3, oSize.Height - 3)
        Using g As Graphics = Graphics.FromImage(oImage)
            If iFillStyle >= 0 AndAlso iFillStyle <= 52 Then
                Using oBrush As New Drawing2D.HatchBrush(CType(iFillStyle, Drawing2D.HatchStyle), oFillColor, Color.Transparent)
                    g.FillRectangle(oBrush, oRect)
                End Using
            ElseIf iFillStyle <> Galtario.Userinterface.Mapping.FillStyle.Transparent Then
                Using oBrush As New SolidBrush(oFillColor)
                    g.FillRectangle(oBrush, oRect)
                End Using
            End If
            Using oPen As New Pen(oBorderColor, Math.Max(iBorderSize, 1))
                oPen.DashStyle = CType(iBorderStyle, Drawing2D.DashStyle)
                g.DrawRectangle(oPen, oRect)
            End Using
        End Using
        Return oImage
    End Function

#End Region

#Region " Messages and sounds "

    ''' <summary>
    ''' Shows a message in the message box of the program's style. The text is the language key
    ''' "MSG_" and the message number; with bLngBased False, the value passed is the text.
    ''' APPLICATION_ERROR shows the exception.
    ''' </summary>
    Public Function ShowMsg(ByVal eMessageString As Object, _
                            Optional ByVal eIconType As frmMessage.Msg_IconType = frmMessage.Msg_IconType.Information, _
                            Optional ByVal eButtonType As frmMessage.Msg_ButtonType = frmMessage.Msg_ButtonType.OK, _
                            Optional ByVal bLngBased As Boolean = True, Optional ByVal ex As Exception = Nothing) As frmMessage.Msg_Buttons
        Try
            Dim sMessage As String
            Dim oXmlLng As XmlDocument = GetLanguageFile()
            Dim oMsgBox As New frmMessage
            oMsgBox.StartPosition = FormStartPosition.CenterScreen
            oMsgBox.Text = gsAppName
            If TypeOf eMessageString Is MessageStrings AndAlso CType(eMessageString, MessageStrings) = MessageStrings.APPLICATION_ERROR Then
                sMessage = IIf(ex Is Nothing, "", ex.Source & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
            ElseIf bLngBased AndAlso TypeOf eMessageString Is MessageStrings Then
                sMessage = GetLngStringValue(oXmlLng, "MSG_" & CInt(eMessageString).ToString)
            Else
                sMessage = CStr(eMessageString)
            End If
            Return oMsgBox.dimet_ShowMessageBox(sMessage, eIconType, eButtonType, gsAppFontName, giAppFontSize, giAppFontStyle, bLngBased, _
                GetLngStringValue(oXmlLng, "OK"), GetLngStringValue(oXmlLng, "CANCEL"), GetLngStringValue(oXmlLng, "APPLY"), _
                GetLngStringValue(oXmlLng, "DONE"), GetLngStringValue(oXmlLng, "YES"), GetLngStringValue(oXmlLng, "NO"), _
                GetLngStringValue(oXmlLng, "RETRY"), "", GetLngStringValue(oXmlLng, "YES_TO_ALL"), False)
        Catch exMsg As Exception
            Return frmMessage.Msg_Buttons.None
        End Try
    End Function

    Public Sub ShowErrorMessage(ByVal ex As Exception)
        ShowMsg(MessageStrings.APPLICATION_ERROR, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, False, ex)
    End Sub

    ''' <summary>Plays the chosen sound file (Sounds folder of the stock) unless sound is muted.</summary>
    Public Sub PlaySelSound()
        If gbSoundMute OrElse gsSoundFile.Length = 0 Then Exit Sub
        Try
            Dim sFile As String = gsFldrSounds & gsSoundFile
            If Not File.Exists(sFile) Then Exit Sub
            StopMusic()
            moSoundPlayer = New Media.SoundPlayer(sFile)
            moSoundPlayer.Play()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub StopMusic()
        If Not moSoundPlayer Is Nothing Then
            moSoundPlayer.Stop()
            moSoundPlayer.Dispose()
            moSoundPlayer = Nothing
        End If
    End Sub

    ''' <summary>Shows the progress bar of the status bar with the range given.</summary>
    Public Sub SetProgressbar(ByVal iMinVal As Integer, ByVal iMaxVal As Integer)
        With goStatusBar.progressBar
            .Visible = True
            .Minimum = iMinVal
            .Maximum = iMaxVal
            .Value = iMinVal
        End With
    End Sub

#End Region

#Region " Database "

    ''' <summary>
    ''' Opens a connection to check the database; returns the open DI5_DB.DataBase, or Nothing
    ''' when it can't be opened. sPort goes with the server as "server:port".
    ''' </summary>
    Public Function ConnectDB(ByVal iSelDBType As Integer, ByVal sServer As String, ByVal sDBName As String, _
                              ByVal sUID As String, ByVal sPWD As String, Optional ByVal sPort As String = "") As Object
        Try
            If sPort IsNot Nothing AndAlso sPort.Trim.Length > 0 Then sServer = sServer & ":" & sPort.Trim
            Return New DI5_DB.DataBase(CType(iSelDBType, DI5_DB.DBServerType), sDBName, sPWD, sServer, sUID)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Makes another database the open one. Offline: sDbName is the database file. Online: sDbName
    ''' is the name of the data set, sServerValue the Pref.xml connection key (db1) or the prefix,
    ''' and sTag the data set's table prefix. The default language and prefix are read from the
    ''' database; the selections of the old database are cleared.
    ''' </summary>
    Public Sub ChangeDatabase(ByVal eLocation As DBLocation, ByVal sDbName As String, ByVal sServerValue As String, ByVal sTag As String)
        Try
            If eLocation = DBLocation.offline Then
                goUserSelection.ServerType = DBServerType.ACCESS
                goUserSelection.DbName = sDbName
                goUserSelection.SelectedDbName = Path.GetFileName(sDbName.Replace("\", "/"))
                goUserSelection.DBSource = ""
                goUserSelection.UserName = ""
                goUserSelection.Password = ""
                goUserSelection.DataPrefix = DefaultPrefix()
            Else
                Dim oIni As New DI5_INIFile.DI5_IniFileReader(gsAppPath & "\Pref.xml")
                Dim sKey As String = OnlineConnectionKey(oIni, sServerValue)
                Dim sServer As String = oIni.GetIniValue("onlinedb", sKey & ".data_source")
                Dim sPort As String = oIni.GetIniValue("onlinedb", sKey & ".port")
                goUserSelection.ServerType = CType(CInt(Val(oIni.GetIniValue("onlinedb", sKey & ".data_type"))), DBServerType)
                goUserSelection.DBSource = sServer & IIf(sPort.Length > 0, ":" & sPort, "")
                goUserSelection.DbName = oIni.GetIniValue("onlinedb", sKey & ".name")
                goUserSelection.UserName = oIni.GetIniValue("onlinedb", sKey & ".uid")
                goUserSelection.Password = oIni.GetIniValue("onlinedb", sKey & ".pwd")
                goUserSelection.SelectedDbName = sDbName
                ' The tag is the prefix, with or without its underscore ("UT" or "UT_").
                goUserSelection.DataPrefix = sTag.TrimEnd("_"c) & "_"
                oIni = Nothing
            End If
            geDBLocation = eLocation
            goUserSelection.DefaultLanguage = DefaultLanguage()
            goUserSelection.Indicators = ""
            goUserSelection.Areas = ""
            goUserSelection.Time = ""
            goUserSelection.ResetData()
            goIUSFilters = Nothing
            gsDataFilter = ""
            gbChangeDataview = True
            ' A new QueryBase is made for the new database on the next ExecuteMethod.
            goDBConnection = Nothing
            If Not goFrmMain Is Nothing Then
                goFrmMain.Text = gsAppName & " " & gsAppVer & " - " & goUserSelection.SelectedDbName
            End If
            ' The home page's combo is filled again (data folder, saved connections) with the open database chosen.
            If IsFormLoaded("frmHome") IsNot Nothing Then CType(IsFormLoaded("frmHome"), frmHome).FillDatabaseCombo()
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The Pref.xml onlinedb key (db1, db2 ...) of a connection: sServerValue is the key itself,
    ''' or the number after "db" as the home combo passes it.
    ''' </summary>
    Private Function OnlineConnectionKey(ByVal oIni As DI5_INIFile.DI5_IniFileReader, ByVal sServerValue As String) As String
        If oIni.GetIniValue("onlinedb", sServerValue & ".name").Length > 0 Then Return sServerValue
        If oIni.GetIniValue("onlinedb", "db" & sServerValue & ".name").Length > 0 Then Return "db" & sServerValue
        For Each sKey As String In oIni.AllKeysInSection("onlinedb")
            If sKey.EndsWith(".connection_name") AndAlso oIni.GetIniValue("onlinedb", sKey) = sServerValue Then
                Return sKey.Substring(0, sKey.Length - ".connection_name".Length)
            End If
        Next
        Return sServerValue
    End Function

    ''' <summary>The prefix of the default data set of the open database ("UT_").</summary>
    Private Function DefaultPrefix() As String
        Dim oDV As DataView = QueryBase.GetDataBases(goUserSelection.ServerType, goUserSelection.DbName, goUserSelection.Password, _
                                                     goUserSelection.DBSource, goUserSelection.UserName, True)
        If oDV.Count = 0 Then Return ""
        Return oDV(0)("AvlDB_Prefix").ToString.TrimEnd("_"c) & "_"
    End Function

    ''' <summary>
    ''' The language suffix ("_en") of the open data set: the interface language when the data set
    ''' holds it, otherwise its default language.
    ''' </summary>
    Private Function DefaultLanguage() As String
        Dim oQuery As New DI5_DAQuery.Queries
        Dim sWanted As String = LanguageSuffix(gsLngName)
        Using oDB As New DI5_DB.DataBase(CType(CInt(goUserSelection.ServerType), DI5_DB.DBServerType), goUserSelection.DbName, _
                                         goUserSelection.Password, goUserSelection.DBSource, goUserSelection.UserName)
            Dim oDV As DataView = oDB.ExtractDataView(oQuery.GetDefaultLanguages(goUserSelection.DataPrefix.TrimEnd("_"c), False))
            Dim sDefault As String = ""
            For Each oRow As DataRowView In oDV
                ' Language_Code holds the suffix itself ("_en").
                If oRow("Language_Code").ToString = sWanted Then Return sWanted
                If CBool(oRow("Language_Default")) OrElse sDefault.Length = 0 Then sDefault = oRow("Language_Code").ToString
            Next
            Return sDefault
        End Using
    End Function

    ''' <summary>
    ''' True when a database is chosen and can be opened; sets the menus and the title that depend
    ''' on it.
    ''' </summary>
    Public Function DatabaseAvailable() As Boolean
        Dim bAvailable As Boolean = False
        If Not goUserSelection.DbName Is Nothing AndAlso goUserSelection.DbName.Length > 0 Then
            If geDBLocation = DBLocation.offline Then
                bAvailable = File.Exists(goUserSelection.DbName)
            Else
                Dim oDB As Object = ConnectDB(goUserSelection.ServerType, goUserSelection.DBSource, goUserSelection.DbName, _
                                              goUserSelection.UserName, goUserSelection.Password, "")
                bAvailable = Not oDB Is Nothing
                If bAvailable Then CType(oDB, DI5_DB.DataBase).Dispose()
            End If
        End If
        If Not goFrmMain Is Nothing Then goFrmMain.mnuDbSummaryreport.Enabled = bAvailable
        Return bAvailable
    End Function

    ''' <summary>Shows offline or online in the status bar for the open database.</summary>
    Public Sub ChangeConnectionIcon()
        If goStatusBar.Panels.Count < 2 Then Exit Sub
        Dim oXmlLng As XmlDocument = GetLanguageFile()
        Dim sImage As String
        With goStatusBar.Panels(1)
            If geDBLocation = DBLocation.offline Then
                sImage = gsFldrCommonImages & "offline.png"
                .Text = GetLngStringValue(oXmlLng, "OFFLINE")
            Else
                sImage = gsFldrCommonImages & "online.png"
                .Text = GetLngStringValue(oXmlLng, "ONLINE")
            End If
            If File.Exists(sImage) Then
                Using oBitmap As New Bitmap(sImage)
                    .Icon = Icon.FromHandle(oBitmap.GetHicon)
                End Using
            End If
        End With
    End Sub

    ''' <summary>
    ''' Calls a QueryBase member by name through reflection on the open database and the current
    ''' selections (poParams are its arguments) and keeps the paging figures of the result.
    ''' Errors are shown and give Nothing.
    ''' </summary>
    Public Function ExecuteMethod(ByVal psMethodName As String, ByVal ParamArray poParams() As Object) As Object
        Dim oResult As Object = Nothing
        Try
            If goDBConnection Is Nothing Then goDBConnection = New QueryBase(goUserSelection)
            goDBConnection.UserSelections = goUserSelection
            oResult = goDBConnection.GetType.InvokeMember(psMethodName, Reflection.BindingFlags.InvokeMethod Or Reflection.BindingFlags.Public _
                Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.OptionalParamBinding, _
                Nothing, goDBConnection, poParams)
            With goDBConnection
                gbPagingRequired = .PagingRequired
                giRecordCount = .Records
                giTotalPages = .Pages
                giTreeLevels = .TreeLevels
            End With
        Catch appEx As ApplicationException
        Catch ex As Exception
            If TypeOf ex Is Reflection.TargetInvocationException AndAlso Not ex.InnerException Is Nothing Then ex = ex.InnerException
            ShowErrorMessage(ex)
        End Try
        Return oResult
    End Function

    ''' <summary>
    ''' Free-text search from home and the data view: the data whose indicator, unit, subgroup,
    ''' area or time period holds the text become the selections. True when any was found.
    ''' </summary>
    Public Function LoadSearchResults(ByVal sSearchText As String) As Boolean
        Dim oDV As DataView = CType(ExecuteMethod("Data_GetFreeTextSearch", sSearchText), DataView)
        If oDV Is Nothing OrElse oDV.Count = 0 Then Return False
        gsSearchString = sSearchText
        goUserSelection.Indicators = DistinctList(oDV, IIf(goUserSelection.ShowIUS, "IUSNId", "Indicator_NId"))
        goUserSelection.Areas = DistinctList(oDV, "Area_NId")
        goUserSelection.Time = DistinctList(oDV, "TimePeriod_NId")
        goUserSelection.ResetData()
        goIUSFilters = Nothing
        gsDataFilter = ""
        goUserSelection.Filters = ""
        gbChangeDataview = True
        Return True
    End Function

    Private Function DistinctList(ByVal oDV As DataView, ByVal sColumn As String) As String
        Dim oValues As New ArrayList
        For Each oRow As DataRowView In oDV
            If Not oValues.Contains(oRow(sColumn).ToString) Then oValues.Add(oRow(sColumn).ToString)
        Next
        Return String.Join(",", CType(oValues.ToArray(GetType(String)), String()))
    End Function

#End Region

#Region " Child screens "

    ''' <summary>
    ''' Creates a child screen of the main window ahead of use (see PreloadForm), hidden until
    ''' ShowRequiredPage shows it.
    ''' </summary>
    Public Sub PreloadForms(ByVal iForm As Integer)
        Dim oForm As Form = Nothing
        Try
            Select Case CType(iForm, PreloadForm)
                Case PreloadForm.frmIndicator
                    If IsFormLoaded("frmIndicator") Is Nothing Then oForm = New frmIndicator
                Case PreloadForm.frmTime
                    If IsFormLoaded("frmTime") Is Nothing Then oForm = New frmTime
                Case PreloadForm.frmArea
                    If IsFormLoaded("frmArea") Is Nothing Then oForm = New frmArea
                Case PreloadForm.frmHome
                    If IsFormLoaded("frmHome") Is Nothing Then oForm = New frmHome
                Case PreloadForm.frmData
                    If IsFormLoaded("frmData") Is Nothing Then oForm = New frmData
            End Select
            If Not oForm Is Nothing Then AddThisChildForm(oForm, False)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>The child screen of the main window with that name (any case), or Nothing.</summary>
    Public Function IsFormLoaded(ByVal sFormName As String) As Form
        If goFrmMain Is Nothing Then Return Nothing
        For Each oForm As Form In goFrmMain.MdiChildren
            If Not oForm.IsDisposed AndAlso oForm.Name.ToLower = sFormName.ToLower Then Return oForm
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Makes the form a borderless child screen filling the main window; with bShow it is shown
    ''' and activated at once.
    ''' </summary>
    Public Sub AddThisChildForm(ByVal oForm As Form, ByVal bShow As Boolean)
        oForm.MdiParent = goFrmMain
        oForm.FormBorderStyle = FormBorderStyle.None
        oForm.ControlBox = False
        oForm.Dock = DockStyle.Fill
        If bShow Then ShowThisChildForm(oForm.Name)
    End Sub

    ''' <summary>
    ''' Shows a loaded child screen in front: its data are brought up to date (ActivateForm) and
    ''' the other child screens are hidden.
    ''' </summary>
    Public Sub ShowThisChildForm(ByVal sFormName As String)
        Dim oForm As Object = IsFormLoaded(sFormName)
        If oForm Is Nothing Then Exit Sub
        For Each oOther As Form In goFrmMain.MdiChildren
            If Not oOther Is oForm AndAlso oOther.Visible Then oOther.Hide()
        Next
        oForm.Show()
        oForm.Dock = DockStyle.Fill
        oForm.BringToFront()
        oForm.Activate()
        Try
            oForm.ActivateForm(True)
        Catch ex As MissingMemberException
            ' A screen without ActivateForm loads all it shows in Load.
        End Try
    End Sub

    ''' <summary>The gallery screen (frmGallery) in front.</summary>
    Public Sub ShowGallery()
        ShowOtherChildForm("frmGallery")
    End Sub

    ''' <summary>The reports screen (frmReports) in front.</summary>
    Public Sub ShowReports()
        ShowOtherChildForm("frmReports")
    End Sub

    Private Sub ShowOtherChildForm(ByVal sFormName As String)
        goFrmMain.Cursor = Cursors.WaitCursor
        Try
            goFrmMain.pnlNavigation.Visible = True
            If IsFormLoaded(sFormName) Is Nothing Then
                If sFormName = "frmGallery" Then
                    AddThisChildForm(New frmGallery, False)
                Else
                    AddThisChildForm(New frmReports, False)
                End If
            End If
            ShowThisChildForm(sFormName)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
        goFrmMain.Cursor = Cursors.Default
    End Sub

    ''' <summary>The images folder of the gallery in the file browser.</summary>
    Public Sub ShowImages()
        RunApplication(gsFldrGall)
    End Sub

    ''' <summary>The help-desk page named in DI5UI.xml (application/support_url).</summary>
    Public Sub ShowSupport()
        Dim oIni As New DI5_INIFile.DI5_IniFileReader(gsAppPath & "\DI5UI.xml")
        Dim sURL As String = oIni.GetIniValue("application", "support_url")
        If sURL.Length > 0 Then RunApplication(sURL)
    End Sub

    ''' <summary>Opens a file, folder or web address with the program the system has for it.</summary>
    Public Sub RunApplication(ByVal sTarget As String)
        Try
            Dim oStart As New ProcessStartInfo(sTarget)
            oStart.UseShellExecute = True
            UtilityComp.GaltaRio.StartShell(oStart)
        Catch ex As Exception
            ShowMsg(MessageStrings.Invalid_file_format, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK)
        End Try
    End Sub

    ''' <summary>
    ''' The file named in DI5UI.xml's content section (sNameKey, sExtKey) in sFolder, or "" when
    ''' it is not there.
    ''' </summary>
    Public Function GetFileName(ByVal sFolder As String, ByVal sNameKey As String, ByVal sExtKey As String) As String
        Dim oIni As New DI5_INIFile.DI5_IniFileReader(gsAppPath & "\DI5UI.xml")
        Dim sFile As String = sFolder & oIni.GetIniValue("content", sNameKey) & oIni.GetIniValue("content", sExtKey)
        If oIni.GetIniValue("content", sNameKey).Length = 0 OrElse Not File.Exists(sFile) Then Return ""
        Return sFile
    End Function

#End Region

#Region " Text and numbers "

    ''' <summary>Doubles single quotes for a SQL text literal (it's gives it''s).</summary>
    Public Function RemoveQuotes(ByVal sItem As String) As String
        Return sItem.Replace("'", "''")
    End Function

    ''' <summary>The name without the characters a file name can't hold (and without dots).</summary>
    Public Function MakeValidFileName(ByVal sFileName As String) As String
        For Each sChar As String In New String() {"[", "]", ".", "\", "/", "*", Chr(34), "?", "|", "<", ">", ":", "#"}
            sFileName = sFileName.Replace(sChar, "")
        Next
        Return sFileName
    End Function

    ''' <summary>
    ''' The part of sValue before the delimiter (a data value without its footnote), or with
    ''' bAfter the part after it up to the next delimiter (the footnote, without the notes that
    ''' may follow); the whole value when the delimiter is not in it.
    ''' </summary>
    Public Function GetValue(ByVal sValue As String, ByVal bAfter As Boolean, ByVal sDelimiter As String) As String
        If sValue Is Nothing Then Return ""
        Dim iPos As Integer = sValue.IndexOf(sDelimiter)
        If iPos < 0 OrElse sDelimiter.Length = 0 Then Return IIf(bAfter, "", sValue)
        If bAfter Then Return Split(sValue.Substring(iPos + sDelimiter.Length), sDelimiter)(0)
        Return sValue.Substring(0, iPos)
    End Function

    ''' <summary>
    ''' A data value as the text of its number when it is one (so that its length counts the
    ''' number's digits), otherwise the text unchanged.
    ''' </summary>
    Public Function GetProperNumberValue(ByVal sValue As String) As String
        Dim dValue As Double
        If Double.TryParse(sValue, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, dValue) Then Return CStr(dValue)
        If Double.TryParse(sValue, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, dValue) Then Return CStr(dValue)
        Return sValue
    End Function

    ''' <summary>
    ''' A number stored with "." as decimal point, written with sDecimalSymbol (the current
    ''' culture's when it is ""); other text unchanged.
    ''' </summary>
    Public Function SetDecimalSeparator(ByVal oValue As Object, ByVal sDecimalSymbol As String) As String
        Dim sValue As String = CStr(IIf(oValue Is Nothing OrElse IsDBNull(oValue), "", oValue))
        If sDecimalSymbol Is Nothing OrElse sDecimalSymbol.Length = 0 Then
            sDecimalSymbol = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        End If
        Dim dValue As Double
        If Double.TryParse(sValue, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, dValue) Then
            Return sValue.Replace(".", sDecimalSymbol)
        End If
        Return sValue
    End Function

    ''' <summary>Frees memory after a large data view is dropped.</summary>
    Public Sub GarbageCollector()
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

#End Region

#Region " Screens brought up to date "

    ''' <summary>The selection screens that are loaded show goUserSelection's choices again.</summary>
    Public Sub ReloadSelections()
        For Each sForm As String In New String() {"frmIndicator", "frmTime", "frmArea"}
            Dim oForm As Object = IsFormLoaded(sForm)
            If Not oForm Is Nothing Then oForm.ReloadSelections()
        Next
    End Sub

    ''' <summary>
    ''' After a report set the selections: the loaded selection screens show them again and the
    ''' data view is rebuilt when next shown.
    ''' </summary>
    Public Sub UpdateForms()
        gbChangeDataview = True
        ReloadSelections()
    End Sub

    ''' <summary>
    ''' The folder to start a file dialog in: the data folder when it exists, otherwise the one
    ''' given.
    ''' </summary>
    Public Function GetDefaultFolders(ByVal sInitDir As String) As String
        If Directory.Exists(gsFldrData) Then Return gsFldrData
        Return sInitDir
    End Function

    ''' <summary>A connection to the database given (for the wizards that write to it).</summary>
    Public Function getNewDatabase(ByVal eServerType As DBServerType, ByVal sDbName As String, ByVal sPassword As String, _
                                   ByVal sDBSource As String, ByVal sUserName As String) As DI5_DB.DataBase
        Return New DI5_DB.DataBase(CType(CInt(eServerType), DI5_DB.DBServerType), sDbName, sPassword, sDBSource, sUserName)
    End Function

    ''' <summary>The caption of a data-view field (its language key), or the field name itself.</summary>
    Public Function GetFldLngName(ByVal sField As String) As String
        Dim sCaption As String = GetLngStringValue(GetLanguageFile(), sField)
        If sCaption.Length = 0 Then Return sField
        Return sCaption
    End Function

#End Region

#Region " Data view metadata and classifications "

    ' The data view's metadata (MD_IND_, MD_AREA_, MD_SRC_ and a field ID) and classification
    ' (CLS_ and a classification code and tree level) columns, filled from the database for the
    ' rows shown. An element's metadata is XML whose Field elements hold an ID, a Caption per
    ' language and a Value; the masks in Templates\Metadata\Mask hold the fields' captions.

    ''' <summary>
    ''' Keeps the metadata of an indicator ("I"), area ("A") or source ("S"), read by sKey, under
    ''' sElementNId: a Hashtable of column (alColumns) to the field's value ("" when it has none).
    ''' </summary>
    Public Sub SetMetadata(ByVal sElementType As String, ByVal sKey As String, ByVal sElementNId As String, ByVal alColumns As ArrayList)
        Dim oValues As New Hashtable
        Dim oXml As New XmlDocument
        Dim oView As DataView = CType(ExecuteMethod("GetMetadataInfo", sElementType, sKey), DataView)
        If oView IsNot Nothing AndAlso oView.Count > 0 AndAlso oView(0)(0).ToString.Trim.StartsWith("<") Then oXml.LoadXml(oView(0)(0).ToString)
        For Each sColumn As String In alColumns
            Dim oValue As XmlNode = oXml.SelectSingleNode("//Field[ID='" & sColumn & "']/Value")
            oValues(sColumn) = If(oValue Is Nothing, "", oValue.InnerText)
        Next
        Select Case sElementType
            Case "I" : goMDIndicator(sElementNId) = oValues
            Case "A" : goMDArea(sElementNId) = oValues
            Case Else : goMDSource(sElementNId) = oValues
        End Select
    End Sub

    ''' <summary>
    ''' Keeps the classifications of an IUS for the classification columns (CLS_SC_1: the sector
    ''' at tree level 1 of its indicator): goICInfo holds column to name, goICNId column to IC_NId
    ''' ("" and -1 when the indicator is filed under none).
    ''' </summary>
    Public Sub SetICInfo(ByVal iIUSNId As Integer, ByVal alColumns As ArrayList)
        Dim oNames As New Hashtable
        Dim oNIds As New Hashtable
        Dim oIUS As DataView = CType(ExecuteMethod("GetIndicatorNIdFromIUSNId", iIUSNId.ToString), DataView)
        Dim sIndicator As String = If(oIUS.Count > 0, oIUS(0)("Indicator_NId").ToString, "-1")
        For Each sColumn As String In alColumns
            Dim asParts() As String = sColumn.Split("_"c)
            Dim oGroup As DataView = CType(ExecuteMethod("GetICName", sIndicator, CInt(Val(asParts(asParts.Length - 1))), ICTypeOf(sColumn).ToString), DataView)
            oNames(sColumn) = If(oGroup.Count > 0, oGroup(0)("IC_Name").ToString, "")
            oNIds(sColumn) = If(oGroup.Count > 0, oGroup(0)("IC_NId").ToString, "-1")
        Next
        goICInfo(iIUSNId) = oNames
        goICNId(iIUSNId) = oNIds
    End Sub

    ''' <summary>The classification tree of a CLS_ column from its code (CLS_SC_1: Sector).</summary>
    Private Function ICTypeOf(ByVal sKey As String) As ClassificationType
        Return CType(Array.IndexOf(New String() {"SC", "GL", "CF", "TH", "SR", "IT", "CV"}, sKey.Split("_"c)(1).ToUpper), ClassificationType)
    End Function

    ''' <summary>The caption of a metadata column: its field's caption in the mask, in the interface language.</summary>
    Public Function FetchMDCaption(ByVal sKey As String) As String
        Dim sMask As String = "SrcMask.xml"
        If sKey.ToUpper.StartsWith("MD_IND_") Then sMask = "IndMask.xml"
        If sKey.ToUpper.StartsWith("MD_AREA_") Then sMask = "MapMask.xml"
        Try
            Dim oXml As New XmlDocument
            oXml.Load(gsFldrFileTemplates & "Metadata\Mask\" & sMask)
            Dim oCaption As XmlNode = oXml.SelectSingleNode("//*[ID='" & sKey.ToUpper & "']/Caption[@lang='" & gsLngName.Substring(gsLngName.Length - 3, 2) & "']")
            If oCaption IsNot Nothing Then Return oCaption.InnerText
        Catch ex As Exception
        End Try
        Return sKey
    End Function

    ''' <summary>The caption of a classification column: the tree's name and the level (Sector 1).</summary>
    Public Function FetchICCaption(ByVal sKey As String) As String
        Return GetLngStringValue(GetLanguageFile(), ICTypeOf(sKey).ToString) & " " & sKey.Substring(sKey.LastIndexOf("_") + 1)
    End Function

    ''' <summary>Drops the kept metadata so the data view reads it again.</summary>
    Public Sub UpdateMetaDataInfo()
        goMDIndicator.Clear()
        goMDArea.Clear()
        goMDSource.Clear()
        goMDCaption.Clear()
    End Sub

    ''' <summary>Drops the kept classifications so the data view reads them again.</summary>
    Public Sub UpdateICInfo()
        goICInfo.Clear()
        goICCaption.Clear()
        goICNId.Clear()
    End Sub

    ''' <summary>The icon of an element (sElementType "A", "I" or "C") from the database's Icons table.</summary>
    Public Function LoadImage(ByVal iElementNId As Integer, ByVal sElementType As String) As Image
        Try
            Using oDB As New DI5_DB.DataBase(CType(CInt(IIf(goUserSelection.ServerType = DBServerType.FILE_SYSTEM, DBServerType.ACCESS, goUserSelection.ServerType)), DI5_DB.DBServerType), _
                    goUserSelection.DbName, goUserSelection.Password, goUserSelection.DBSource, goUserSelection.UserName)
                Using oCommand As Common.DbCommand = oDB.GetConnection.CreateCommand()
                    oCommand.CommandText = "SELECT Element_Icon FROM " & goUserSelection.DataPrefix & "Icons WHERE Element_Type = @p0 AND Element_NId = @p1"
                    For Each oValue As Object In New Object() {sElementType, iElementNId}
                        Dim oParameter As Common.DbParameter = oCommand.CreateParameter()
                        oParameter.ParameterName = "@p" & oCommand.Parameters.Count
                        oParameter.Value = oValue
                        oCommand.Parameters.Add(oParameter)
                    Next
                    Dim oBytes As Object = oCommand.ExecuteScalar()
                    If oBytes Is Nothing OrElse IsDBNull(oBytes) Then Return Nothing
                    Return Image.FromStream(New MemoryStream(CType(oBytes, Byte())))
                End Using
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

#End Region

End Module
