Namespace Global.DI5_ToolBar

    ''' <summary>
    ''' One tool bar button's state: its type, caption, whether it is shown, enabled and checked, and
    ''' its location, the number DI_ToolBar_Button_Clicked reports for it.
    ''' </summary>
    Public Class clsButton

        ''' <summary>
        ''' The buttons a tool bar can hold. The first twelve are the data entry bar's buttons in bar
        ''' order, so for that bar a button's value is also its location (Sort 6, the dock button 7,
        ''' Import 9).
        ''' </summary>
        Public Enum ButtonTypes
            ''' <summary>
            ''' Open (0) to DeleteRow (11) are also indexes into the button bar's twelve slots, so
            ''' on that bar Sort (6) names SortCriteria, DockUndockHorizontally (7) names Dockable,
            ''' and Export (8) and Import (9) name themselves.
            ''' </summary>
            Open = 0
            Save = 1
            Undo = 2
            SaveSSXo = 3
            Delete = 4
            PrintPreview = 5
            ''' <summary>
            ''' On the data entry bar Sort reports 6, but on bars that use the fixed slots it
            ''' reports 7, the slot it shares with DockHorizontally and App_DockToolbar.
            ''' </summary>
            Sort = 6
            DockUndockHorizontally = 7
            Export = 8
            Import = 9
            AddRow = 10
            DeleteRow = 11
            ''' <summary>
            ''' This is the first value past DeleteRow. A data entry bar button from here on with no
            ''' location given reports 12 plus its naming index, so Add named third reports 14.
            ''' </summary>
            Add = 12
            ADDLAYER = 13
            ADDTOINSET = 14
            App_AdvancedSearch = 16
            App_DockHorizontal = 17
            App_DockToolbar = 18
            App_ExportResults = 19
            App_Import = 20
            App_Info = 21
            App_OpenDatabase = 22
            App_Pan = 23
            App_PrintResults = 24
            App_Ratio_Calc = 25
            App_RubberZoom = 26
            ''' <summary>
            ''' This is a search button. Each search button gets a search text box placed just
            ''' before it, and it reports slot 11 unless a location is given.
            ''' </summary>
            App_Search = 27
            App_ViewInfoSheet = 28
            App_ZoomIn = 29
            App_ZoomOut = 30
            BoxView = 31
            BUFFER = 34
            CHANGEBASELAYER = 35
            ''' <summary>
            ''' The page bar adds this button itself as its open-folder button, in slot 1.
            ''' </summary>
            Classify = 36
            DataExtract = 37
            DetailView = 38
            DI5_ben_Copy = 39
            DI5_ben_Delete = 40
            DI5_ben_Execute = 41
            DI5_ben_Modify = 42
            diAdjust = 43
            diAppPath = 44
            diBackup = 45
            diChangeNamesAbbr = 46
            diComponentSetup = 47
            diCreateUsers = 48
            diCustomize = 49
            diCustomSetup = 50
            diDeleteButton = 51
            diDisaggregation = 52
            diDupEntry = 53
            diEdit = 54
            diEditUsersGroup = 55
            diExportButton = 56
            diExportPresToWeb = 57
            diFilter = 58
            diFind = 59
            diFreqDist = 60
            diGIS = 61
            diImportButton = 62
            diInformationButton = 63
            diIUSCitations = 64
            diIUSObservations = 65
            diIUSPublications = 66
            diLanguage = 67
            diNew = 68
            diOpen = 69
            diPresentation = 70
            diRestore = 71
            diSave = 72
            diSaveToExcel = 73
            diSecurity = 74
            diSortAscending = 75
            diSortDescending = 76
            diUserGroups = 77
            diWorkingLanguage = 78
            Dockable = 79
            DockHorizontally = 80
            Doc_Horiz = 81
            EDITLABEL = 82
            Edit_EditHide = 83
            Edit_MultiLanguage = 84
            Expand = 85
            ExportToExcel = 86
            Filter = 87
            Find = 88
            FULLEXTENT = 89
            FULLSCREEN = 90
            Graph = 91
            Graph_MySave = 92
            Help = 93
            HIDELEFTPANEL = 94
            HighLight_Full_Extent = 95
            HighLight_Highlight_Pointer = 96
            Indicator = 97
            Info = 98
            INFORMATION = 99
            INIFileProperty = 100
            LABELNUDGE = 102
            LABELS = 104
            legend = 105
            Map = 106
            Map_EditLegend = 108
            Meta = 109
            Meta_IUS = 110
            NavigationBar = 111
            NewWindow = 112
            NORTH = 113
            Northsymbol = 114
            Note = 115
            Notes_AddNotes = 116
            Notes_ApproveNotes = 117
            Notes_DeleteNotes = 118
            Notes_DisApproveNotes = 119
            Notes_EditNotes = 120
            Options = 121
            Options_ShowLabels = 122
            PAN = 123
            Paste_Special = 126
            Print = 128
            Refresh = 129
            Remove = 130
            REMOVEHIGHLIGHTED = 131
            ''' <summary>
            ''' Enter in the search box clicks the first search button on the bar, but only if it is
            ''' enabled; the key counts as handled either way.
            ''' </summary>
            Search = 132
            [Select] = 133
            SELECTTOHIGHLIGHT = 135
            SHOWBYAREA = 136
            SHOWBYTIME = 137
            SortCriteria = 138
            Tools_Chart = 139
            Tools_Export = 140
            Tools_Graphs = 141
            Tools_Map = 142
            Tools_Print = 143
            Tools_Search = 144
            Tools_Spatial_Statistics = 145
            ''' <summary>
            ''' With no text set, this shows as "Tools Standard Report Preview", since underscores
            ''' in a type name become spaces. It is also a mode button that stays pressed.
            ''' </summary>
            Tools_Standard_Report_Preview = 146
            Tools_Summary = 147
            Tools_Table = 148
            Tools_Theme_Options = 149
            Undo_Toggle = 150
            User_NewFolder_AddNote = 151
            Window_Close = 152
            WORLDWIND = 154
            ZOOMIN = 155
            ZOOMIN_RUBBER = 156
            ZOOMOUT = 157
            ZOOMTOHIGHLIGHT = 158
        End Enum

        ''' <summary>
        ''' This is the type after the button bar's slot mapping. Items find their button by this
        ''' value through their Tag.
        ''' </summary>
        Public ButtonType As ButtonTypes
        ''' <summary>
        ''' When this is empty, the caption falls back to the type name. diMet_ButtonsText stores
        ''' Nothing as "".
        ''' </summary>
        Public Text As String = ""
        ''' <summary>
        ''' Buttons on the reports bar start hidden. A hidden button keeps its place in the naming
        ''' order but gets no item.
        ''' </summary>
        Public Visible As Boolean = True
        ''' <summary>
        ''' While this is false, a click neither toggles the button nor raises
        ''' DI_ToolBar_Button_Clicked.
        ''' </summary>
        Public Enabled As Boolean = True
        ''' <summary>
        ''' Only the mode buttons flip this on click. It is copied to the item at each layout.
        ''' </summary>
        Public Checked As Boolean
        ''' <summary>
        ''' -1 means no location was given; 0 or more replaces the bar's own numbering, both for the
        ''' sort key (location × 1000 + shown index) and for the reported value.
        ''' </summary>
        Public Location As Integer = -1

        ''' <summary>
        ''' Only the type is set here. Button hides the new button afterwards when the bar is the
        ''' reports bar.
        ''' </summary>
        Public Sub New(ByVal eButtonType As ButtonTypes)
            ButtonType = eButtonType
        End Sub

    End Class

End Namespace
