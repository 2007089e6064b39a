' Holds the shared state of a step-by-step report wizard and the routines its forms call. main
' allows one running instance, finds the install folder, reads the system and preference files,
' builds every step form as an MDI child of the main form and starts the message loop. Step
' navigation in GetNavigationForm, checkFormToDisplay and FindAndDisplayThisAppForm depends on the
' index order LoadForms sets. FillSourceDatatable expands first and last years into nearest-first
' ranges, turns indicators into IUS ids, queries the data and keeps, per IUS and area, the rows of
' the first period that has data. On-screen text is looked up by key in a language XML file.
Imports System.Windows.Forms
Imports System.Data
Imports System.Resources

Module AppGeneral
#Region "REGION VARIABLES"
    ''' <summary>
    ''' Root of the report being built. checkFormToDisplay and FillSourceDatatable read its
    ''' mdgreport member for areas, indicators, years and traffic lights, so it must be assigned
    ''' before either runs; nothing in this module assigns it.
    ''' </summary>
    Public report As ReportWrapper

#Region "VARIABLE(S) FOR MDG"
    'variable for constant
    Public Const APP_NAME As String = "MDG Progress Assessment Report"
    Public Const GID_DELIMITER As String = " || "
    Public Const MS_ACCESS_MDB As String = "Microsoft Access(*.mdb)|*.mdb"
    Public Const DB_PASSWORD As String = "YOUR_DB_PASSWORD"
    Public Const DX_APP_PREF_File As String = "DX_Pref.xml"
    Public Const DX_TEMP_FILE As String = "DE_Temp.mdb"
    Public Const gsMSACCESSPWD As String = "YOUR_DB_PASSWORD"


    Public Const gsFormulaFilePath As String = "Data\TALMENEX_MDG_FORMULAS.xml"
    Public Const gsIndicatorFilePath As String = "Data\TALMENEX_IND_SELECTIONS.xml"
    Public Const gsReportFolderPath As String = "Reports\Custom Reports\"

    '*****VARIABLES FOR FORMULAS*******
    Public gsTopicName As String = ""
    Public Const MDG_LV As String = "MDG_LV"
    Public Const MDG_LY As String = "MDG_LY"
    Public Const MDG_FV As String = "MDG_FV"
    Public Const MDG_FY As String = "MDG_FY"
    Public Const MDG_AR As String = "MDG_AR"
    Public Const MDG_TRGT2K15 As String = "MDG_TRGT2K15"
    Public Const MDG_HTR As String = "MDG_HTR"
    Public Const MDG_HT As String = "MDG_HT"
    Public Const MDG_TR As String = "MDG_TR"

    Public Const CAT2B_MAX As String = "(MAXOF|1996|2005)"
    Public Const CAT2B_MIN As String = "(MINOF|1996|2005)"

    Public Const IMG_SELECT_ALL As String = "select_all.png"
    Public Const IMG_SELECT_HIGHLIGHTED As String = "select_highlighted.png"
    Public Const IMG_SELECT_AUTO As String = "AutoSelect.png"
    Public Const IMG_REMOVE_ALL As String = "clear_all.png"
    Public Const IMG_REMOVE_HIGHLIGHTED As String = "clear_highlighted.png"

    Public gsAreaName As String = ""
    Public gsAreaNid As String = ""
    Public ghtAreaGids As Hashtable
    Public gsRegionName As String = ""
    Public gsRegionNid As String = ""

    Public gsIndicatorOrIUS As ArrayList
    ''' <summary>
    ''' Selected indicator keys that FillSourceDatatable hands one by one to GetIUSAgainstIndicator.
    ''' When goUserSelection.ShowIUS is on, each entry must be three GIDs joined by GID_DELIMITER,
    ''' because the split there keeps pieces 0, 2 and 4.
    ''' </summary>
    Public gsIndicatorOrIUSGID As ArrayList
    Public ghtIndicatorSequence As Hashtable
    Public gsIndicatorGID As String = ""

    Public gsAreaLevel As String = ""

    Public gsTimePeriod As String = ""
    Public gsTimePeriods As String = ""
    ''' <summary>
    ''' Time-period id of the chosen first year; CreateArrayListForFirstYear stores it as the id of
    ''' the first entry of gALRangeYears without looking it up.
    ''' </summary>
    Public gsTimePeriodNid As String = ""
    Public gsOnlineConnectionName As String = ""
    Public gsTimeRangeYear As String
    ''' <summary>
    ''' Maps a first-year key to its search window as "from,to", for example "2000" to "1996,2004".
    ''' CreateArrayListForFirstYear and GenerateRanges split the value on the comma and read items 0
    ''' and 1, so a value without a comma fails there. ClearSelections empties this table.
    ''' </summary>
    Public gHTFirstYearRange As New Hashtable
    ''' <summary>
    ''' Holds the same kind of "from,to" window per year as gHTFirstYearRange, but for the last
    ''' years. GenerateRanges reads it when FillSourceDatatable calls it.
    ''' </summary>
    Public gHTLastYearRange As New Hashtable
    Public gsTimeRangeYearFrom As String
    Public gsTimeRangeYearTo As String

    Public gsCURFRM As String
    '***********************************
    Public goUserSelection As New Galtario.Userinterface.Queries.UserSelections
    Public mxlApp, mxlBook, mxlSheet As Object

    Public goRSourceColor As System.Drawing.Color

    ''' <summary>
    ''' Ordered time-period labels that GetTimeperiodsBetween addresses by position; it must be
    ''' created and filled before that call.
    ''' </summary>
    Public ALTimeperiods As ArrayList
    ''' <summary>
    ''' Recommended-source rows for the selected areas, loaded by FillSourceDatatable before any row
    ''' is added. GetRecommendedSource filters its underlying table, so AddToTable fails while this
    ''' is still Nothing.
    ''' </summary>
    Public DV_RSource As DataView

    ''' <summary>
    ''' Parallel lists of years and their ids built by CreateArrayListForFirstYear; item i of one
    ''' belongs to item i of the other. Both must be created by the caller. That method only
    ''' appends, so entries stay until someone clears them.
    ''' </summary>
    Public gALRangeYears As ArrayList
    Public gALRangeYearsNIDs As ArrayList
    ''' <summary>
    ''' Comma-joined forms of the two lists above, with the years quoted for SQL IN lists, e.g.
    ''' "'2000','2001'" and "7,8".
    ''' </summary>
    Public gsTPs As String = ""
    Public gsTPNids As String = ""

    ''' <summary>
    ''' Parallel lists filled by GetIUSAgainstIndicator: the IUS id, the display label and the
    ''' comma-joined GIDs of one row share an index. FillSourceDatatable clears all three and builds
    ''' gIUSNids from the first.
    ''' </summary>
    Public gALIUSNID As New ArrayList
    Public gALIUS As New ArrayList
    Public gALIndicatorGID As New ArrayList
    Public gIUSNids As String
    Public gDVForAllIUS As DataView
    Public gDVLatestDataForAllIUS As DataView
    ''' <summary>
    ''' Result table of FillSourceDatatable. InitializeDataTable replaces it with a fresh instance,
    ''' and AddToTable writes by column position, so the column order set there must match what
    ''' AddToTable writes.
    ''' </summary>
    Public SourceDataTable As New DataTable
    ''' <summary>
    ''' Holds the last two time-period views GenerateRanges computed; each year it processes
    ''' overwrites them.
    ''' </summary>
    Public dvUpperTimePeriods As DataView
    Public dvLowerTimePeriods As DataView
    ''' <summary>
    ''' Maps a year key (its first four characters) to the quoted, nearest-first list of periods in
    ''' its window, as built by GenerateRanges and read through GetRange.
    ''' </summary>
    Public ghtFirstYearWithRange As New Hashtable
    Public ghtLastYearWithRange As New Hashtable

    Public giUser_Nid As Integer
    Public geUserAccess As AccessTo

#End Region

    Public Const iMinYear As Integer = 1980
    Public Const iMaxYear As Integer = 2015

    ''' <summary>
    ''' Open data-entry database. DE_bCheckDatabase warns when it is Nothing, Init_DE_Objects
    ''' disposes it, and TruncateTransactionLog expects its connection to be an OleDbConnection.
    ''' </summary>
    Public goDE_DB As DI5_DB.DataBase
    Public gbde_Selectionchange As Boolean = False

    Public gsTblPrefix As String = ""
    Public gsDBLngCode As String = ""
    Public gsConnectionName As String = ""
    Public gsDBSource As String = ""
    Public gsOnlineDataPrefix As String = ""
    ''' <summary>
    ''' ExecuteMethod runs queries only when this is not online, and SavePrefrences forces the
    ''' server type to ACCESS when it is offline. Its default 0 matches neither member, so an unset
    ''' location counts as not online.
    ''' </summary>
    Public geDBLocation As DBLocation

    Public gsServerType As DI5_DB.DBServerType
    Public gsUserName As String
    Public gsPassword As String
    Public gbShowGlobalColor As Boolean

    Public goDE_Queries As DI5_DAQuery.Queries
    ''' <summary>
    ''' Query object used by GenerateRanges, CreateArrayListForFirstYear and GetIUSAgainstIndicator.
    ''' FillSourceDatatable creates a new one from goUserSelection before calling them; any other
    ''' caller must set it first.
    ''' </summary>
    Public goDE_Query As Galtario.Userinterface.Queries.QueryBase
    Public giWidth As Integer
    Public giHeight As Integer

    Public goDI5UIProc As Process
    Private oXMLReader As DI5_INIFile.DI5_IniFileReader

    Public goStatusBar As ProgressStatus = New ProgressStatus
    Public goDlgopen As New OpenFileDialog
    Public goDlgsave As New SaveFileDialog
    Public goDlgfld As New FolderBrowserDialog

    ''' <summary>
    ''' The two SendMessage declarations differ only in the last parameter. The Integer form passes
    ''' handles and plain values. The ByRef LVCOLUMN form lets the marshaller pass a pointer to the
    ''' structure, as LVM_SETCOLUMN requires. Overload resolution picks the form by argument type.
    ''' </summary>
    Public Declare Function SendMessage Lib "User32.dll" Alias "SendMessage" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As IntPtr

    Public Declare Auto Function SendMessage Lib "User32" Alias "SendMessage" _
 (ByVal hWnd As IntPtr, ByVal msg As Int32, ByVal wParam As Int32, ByRef lParam As LVCOLUMN) As IntPtr
    ''' <summary>
    ''' ShowWindowAsync posts the show command to the target window's own thread, so main does not
    ''' wait on the other instance.
    ''' </summary>
    Public Declare Function ShowWindowAsync Lib "User32.dll" (ByVal hWnd As IntPtr, ByVal swCommand As Integer) As Integer

    Public gsAppPath As String = System.Windows.Forms.Application.StartupPath
    Public gsDataFldrpath As String = ""
    ''' <summary>
    ''' Built once from the startup folder when the module initialises. main creates the folder if
    ''' it is missing, and ClearTempFolder empties it.
    ''' </summary>
    Public gsTempFldrPath As String = gsAppPath & "\bin\temp\"
    Public gsDBFilepath As String = ""
    Public gsDBOnlineFilepath As String = ""
    ''' <summary>
    ''' Evaluated once at module start while gsDBFilepath is still empty, so it starts equal to
    ''' gsTempFldrPath. Later changes to gsDBFilepath do not flow into it.
    ''' </summary>
    Public gsTempDBFilepath As String = gsTempFldrPath & gsDBFilepath
    ''' <summary>
    ''' Created lazily by ExecuteMethod and then reused. After each call its paging counters are
    ''' copied into gbPagingRequired, giRecordCount, giTotalPages and giTreeLevels.
    ''' </summary>
    Public goDBConnection As Galtario.Userinterface.Queries.QueryBase
    ''' <summary>
    ''' Empty until a database is chosen. While it is empty, checkFormToDisplay sends every request
    ''' back to frmSelectDatabase. SavePrefrences stores it as dbname.
    ''' </summary>
    Public gsLastSelectedFile As String = ""
    Public gbMainDBChanged As Boolean = True
    Public goFrmMain As frmMain
    Public gsDI5Path As String = ""
    Public gsFldrGall As String
    Public gbUseAutoselect As Boolean
    ''' <summary>
    ''' Two-element result of GetCommandLineArgs: the install folder, then the XML path. Either may
    ''' be "".
    ''' </summary>
    Public sarrCmdlnArgs As String()
    Public gsFldrReports As String
    Public gdtbTempTopic As DataTable
    Public gbPagingRequired As Boolean
    Public giRecordCount As Integer
    Public giTotalPages As Integer
    Public giTreeLevels As Integer
    Public mArrRange(,) As String


    Public gArrTrafficLights(,) As String
    Public ghtTrafficLights As New Hashtable
    Public gArrayTrafficLightsNumbers() As String
    Public gArrayTrafficLightsColorWithCaption(,) As String
    Public ghtTrafficLightsColor As New Hashtable
    ''' <summary>
    ''' True while a saved report is open. LoadToolbar then leaves Import disabled, and
    ''' ClearSelections resets it.
    ''' </summary>
    Public bIsSavedReport As Boolean = False
    Public gbDockHorizontally As Boolean
    Public moExcel As clsExcel = New clsExcel(True)

    Public gsIndicatorNidWithRoundOff As Hashtable
    Public gsFldrCommonImages As String = String.Empty
    Public ghtIndicatorGID As Hashtable
    ''' <summary>
    ''' While this is set, checkFormToDisplay redirects a request for frmSaveReport to frmMDGReport.
    ''' </summary>
    Public gbDataChanged As Boolean = False
    Public gALGIDsWithTimePeriodAndSource As New ArrayList

    Public gbDisplayNumbers As Boolean = True
    Public ghtIUSNidWithTimePeriodAndSource As New Hashtable

#End Region

#Region "toolbar"
    Public gsAppFontName As String            'Currently selected font
    Public giAppFontStyle As Integer      'Currently selected font style
    Public giAppFontSize As Integer           'Currently selected font size
    Public gsFldrLanguages As String          'Default path for language files
    Public gsAppLng As String                 'Currently selected language
    Public gsAppLngLocal As String            'Currently selected language as on system (En/Fr/ru etc)
    Public gsAppLngCode As String
    Public gbRTL As Boolean = False         'RTL boolean- to define reading direction
    Public sXMLFilePath As String = ""      ' XML path passed on the command line

    ''' <summary>
    ''' pref.xml is read by LoadPrefrences, GetOrSetDxLanguage and GetMRU, and written by
    ''' SavePrefrences and SetMRU. DI5UI.xml holds the folder locations that LoadSystemFile reads.
    ''' </summary>
    Public Const DA_APP_PREF_FILE As String = "pref.xml"
    Public Const DA_APP_SYS_FILE As String = "DI5UI.xml"
    Public Const DI5_TLB_POS_OPEN As Integer = 1
    Public Const DI5_TLB_POS_PRINT As Integer = 2
    Public Const DI5_TLB_POS_IMPORT As Integer = 9
    Public Const DI5_TLB_POS_INFO As Integer = 4
    Public Const DI5_TLB_POS_DOCK As Integer = 7
    Public Const DI5_TLB_POS_SORT As Integer = 6
    Public Const DI5_TLB_POS_FILTER As Integer = 7

    Public goGlobalColor As Color
#End Region

#Region "Forms enum etc"

#Region "Messages enum"
    ''' <summary>
    ''' Highest index, not a count. The arrays below are declared with this upper bound, so they
    ''' hold twelve forms (0 to 11), and frmSaveReport sits at index ITOTALFORMS.
    ''' </summary>
    Public Const ITOTALFORMS As Integer = 11

    ''' <summary>
    ''' Column 0 holds a form class name and column 1 its localised step caption. The row order is
    ''' the wizard order that GetNavigationForm walks.
    ''' </summary>
    Public gsFormsArray(ITOTALFORMS, 1) As String
    Public goFormsArray(ITOTALFORMS) As Form

    ''' <summary>
    ''' Index into goFormsArray of the form last shown by FindAndDisplayThisAppForm; an unknown form
    ''' name leaves it unchanged.
    ''' </summary>
    Public giCurrentFormIndex As Integer = 0


#End Region

#End Region

#Region "REGION: APPLICATION ENUM"

#Region "Enum : geMessageStrings"
    ''' <summary>
    ''' Every member except APPLICATION_ERROR names a language-file key: ShowMsg builds "MSG_" plus
    ''' the number, so SELECT_DATABASE looks up MSG_6. APPLICATION_ERROR shows exception details
    ''' instead. Renumbering a member therefore changes which text appears.
    ''' </summary>
    Enum geMessageStrings
        APPLICATION_ERROR = -1
        CONFIRM_TO_EXIT = 1
        CONFIRM_TO_DELETE = 2
        ENTRY_ALREADY_EXISTS = 3
        INVALID_FILE_FORMAT = 4
        NO_RECORDS_FOUND = 5
        SELECT_DATABASE = 6
        CONNECTION_FAILED = 7
        CONNECTION_SUCCESS = 8
        SELECT_ROWS = 9
        ENTER_FILENAME = 10
        RESTART_APPLICATION = 11
        ENTRY_CANNOT_BE_BLANK = 12
        INVALID_VALUE = 13
        OVERWRITE = 14
        SAVEFILE = 15
        SELECT_LANGUAGE = 16
        INVALID_FILE_SELECTION = 17
        INVALID_SELECTIONS = 18
        OVERWRITE_DESTINATION_FILE = 19
        DATABASE_TRANSFORMED_SUCESSFULLY = 20
        FILE_ALREADY_EXISTS_WANTTO_OVERWRITE = 21
        SELECT_WHERE_DATA_EXISTS = 22
        LANGUAGE_FILE_NOT_FOUND = 23
        INVALID_USER = 24
        REGISTRY_UPDATED = 25
        SELECT_INDICATOR = 26
        SELECT_TIME = 27
        SELECT_AREA = 28
        SELECT_SOURCE = 29
        PATH_NOT_FOUND = 30
    End Enum
#End Region

    Public Enum geQueryType
        INDICATOR
        UNIT
        SUBGROUP
    End Enum

    Public Enum AccessTo
        All = 0
        Time = 1
        Data = 3
    End Enum

#Region "Enum : Icon indexes (16x16 images)"
    Public Enum Icons_16x16
        IMG_IDX_INDICATOR = 0
        IMG_IDX_UNIT = 1
        IMG_IDX_SUBGROUP = 2
        IMG_IDX_SOURCE = 3
        IMG_IDX_SOURCE_REC = 4
        IMG_IDX_TIME = 5
        IMG_IDX_AREA_AVL = 6
        IMG_IDX_AREA_SEL = 7
        IMG_IDX_CALC = 8
        IMG_IDX_SORT_ASC = 9
        IMG_IDX_SORT_DESC = 10
        IMG_IDX_BUT_UP = 11
        IMG_IDX_BUT_DOWN = 12
        IMG_IDX_FOLDER_CLOSED = 15
        IMG_IDX_FOLDER_OPEN = 16
        IMG_IDX_COMMENTS = 17
        IMG_IDX_REC_SRC = 18

    End Enum
#End Region

#Region "Enum : geElementType"
    ''' <summary>
    ''' Enumeration of DataEntry Elements.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum geElementType
        NONE = -1
        AREA = 0
        INDICATOR = 1
        SOURCE = 2
        UNIT = 3
        SUBGROUP = 4
        TIMEPERIOD = 5
        SEX = 6
        LOCATION = 7
        AGE = 8
        OTHERS = 9

    End Enum

#End Region

#Region "Enum : geShowWindowConstants"
    ''' <summary>
    ''' Win32 show-window command numbers passed to ShowWindowAsync. Several names share a value;
    ''' for example, SW_NORMAL and SW_SHOWNORMAL are both 1.
    ''' </summary>
    Public Enum geShowWindowConstants
        SW_SHOWNORMAL = 1
        SW_NORMAL = 1
        SW_SHOWMINIMIZED = 2
        SW_SHOWMAXIMIZED = 3
        SW_MAXIMIZE = 3
        SW_SHOWNOACTIVATE = 4
        SW_SHOW = 5
        SW_MINIMIZE = 6
        SW_SHOWMINNOACTIVE = 7
        SW_SHOWNA = 8
        SW_RESTORE = 9
        SW_SHOWDEFAULT = 10
        SW_FORCEMINIMIZE = 11
        SW_MAX = 11
    End Enum
#End Region

#Region "Enum : geSubgroupType"
    Public Enum geSubgroupType
        SEX = 1
        LOCATION = 2
        AGE = 3
        OTHERS = 4
    End Enum
#End Region

#End Region

#Region "CONSTANTS"

    ''' <summary>
    ''' Win32 list-view and header message numbers and flags used by ApplyColumnSort.
    ''' HDM_SETIMAGELIST is written in decimal, the others in hex.
    ''' </summary>
    Public Const LVM_GETHEADER As Integer = &H101F
    Public Const HDM_SETIMAGELIST As Integer = 4616
    Public Const LVM_SETCOLUMN As Int32 = &H101A
    Public Const LVCF_FMT As Integer = &H1
    Public Const LVCF_IMAGE As Integer = &H10

    Public Const LVCFMT_IMAGE As Integer = &H800

#End Region

#Region "STRUCTURES"
    ''' <summary>
    ''' Mirrors the Win32 LVCOLUMN layout field by field, so the members must keep this order and
    ''' these types. CharSet Auto matches the Auto SendMessage declaration that takes this
    ''' structure.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto, Pack:=8)> _
 Structure LVCOLUMN
        Dim mask As Integer
        Dim fmt As Integer
        Dim cx As Integer
        Dim pszText As IntPtr
        Dim cchTextMax As Integer
        Dim iSubItem As Integer
        Dim iImage As Integer
        Dim iOrder As Integer
    End Structure
#End Region

#Region "Enum geMRU_KEY"
    ''' <summary>
    ''' Members number up from 0. DB_OPEN has the same value as MRU_DATABASES, so findMRUString,
    ''' which matches by value, sends it to the "mru_databases" section.
    ''' </summary>
    Public Enum MRU_KEY
        MRU_DATABASES = 0
        MRU_TEMPLATES
        MRU_SPREADSHEETS
        MRU_DI4_DATABASES
        MRU_LANGUAGE
        MRU_REPORTS
        MRU_SPS
        MRU_SPO
        MRU_DX_LANGUAGE
        ' The database step's folder list is the databases list.
        DB_OPEN = MRU_DATABASES
    End Enum
#End Region

#Region "Enum DBSERVER - database location"

    ''' <summary>
    ''' Numbered from 1, so the default 0 of an uninitialised variable is neither member.
    ''' </summary>
    Public Enum DBLocation
        online = 1
        offline = 2
    End Enum

#End Region

#Region "SUB MAIN"

    ''' <summary>
    ''' Entry point. WinForms needs a single-threaded apartment for its dialogs and clipboard. The
    ''' order of steps matters: the command line and language must be known before LoadForms reads
    ''' step captions, and goFrmMain must exist before LoadForms makes it the MDI parent.
    ''' </summary>
    <System.STAThreadAttribute()> _
    Public Sub main()
        Dim sArgs() As String = UtilityComp.GaltaRio.GetDACommandLineArgs(Environment.CommandLine)

        gsAppLng = ""
        gsAppLngCode = ""

        'Avoid multiple instances of the exe
        '_____________________
        '
        'Check whether no other instance of the application is running.
        ' Obtain  number of times  application is running
        If Diagnostics.Process.GetProcessesByName(Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1 Then
            ' Application already running.  
            Dim prc As System.Diagnostics.Process() = Diagnostics.Process.GetProcessesByName(Diagnostics.Process.GetCurrentProcess.ProcessName)
            ' Picks a process in the list whose Id is not this one; with several other instances,
            ' the last one in the list wins. Minimising and then restoring its main window brings
            ' it to the front.
            Dim iOther As Integer = 0
            For iIdx As Integer = 0 To prc.Length - 1
                If prc(iIdx).Id <> Diagnostics.Process.GetCurrentProcess.Id Then iOther = iIdx
            Next
            'minimize the running instance
            ShowWindowAsync(prc(iOther).MainWindowHandle, geShowWindowConstants.SW_SHOWMINIMIZED)
            ' restore it so the application pops up
            ShowWindowAsync(prc(iOther).MainWindowHandle, geShowWindowConstants.SW_RESTORE)
            'Exit current instance of application 
            System.Windows.Forms.Application.ExitThread()
            ' Exit Sub then leaves main before any form is created or Application.Run is reached,
            ' so this second instance ends.
            System.Windows.Forms.Application.Exit()
            Exit Sub
        End If

        '____________________________ Till here

        sarrCmdlnArgs = GetCommandLineArgs(Environment.CommandLine)
        ' Created before LoadForms because every step form becomes its MDI child. Its fore colour
        ' is the fallback global colour until LoadPrefrences overrides it.
        goFrmMain = New frmMain()

        goGlobalColor = goFrmMain.ForeColor

        If Not IsNothing(sarrCmdlnArgs) Then
            ' GetCommandLineArgs always returns two elements. Element 0 is "" when the command
            ' line had no "/a " marker, and then the helper lookup below is used.
            If sarrCmdlnArgs(0).Length > 0 Then
                gsDI5Path = sarrCmdlnArgs(0).TrimEnd()
            End If
        End If

        Try
            If gsDI5Path = "" Then
                gsDI5Path = UtilityComp.GaltaRio.GetGaltaRioUserInterfacePath()
                ' The helper's value may still carry a "/a" marker and leading blanks, which are
                ' stripped here.
                gsDI5Path = gsDI5Path.Replace("/a", "").TrimStart
            End If

            If gsDI5Path = "" Then
                ShowMsg(geMessageStrings.PATH_NOT_FOUND, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK)
                Exit Sub
            End If
            ' gsAppLng was cleared at the top of main, so this block always runs. It sets an
            ' English default, lets GetOrSetDxLanguage read the preferred name, then takes the
            ' text from "[" on and strips brackets and spaces: "DI_English [en]" gives "[en]" and
            ' then "en". A name without "[" makes Substring throw, and the Catch below then clears
            ' gsDI5Path.
            If gsAppLng.Length = 0 Then
                gsAppLngCode = "en"
                gsAppLng = "DI_English [en]"
                GetOrSetDxLanguage()
                If gsAppLng.Length > 0 Then

                    gsAppLngCode = gsAppLng.Substring(gsAppLng.IndexOf("["))
                    gsAppLngCode = gsAppLngCode.Replace("[", "")
                    gsAppLngCode = gsAppLngCode.Replace("]", "")
                    gsAppLngCode = gsAppLngCode.Replace(" ", "")
                End If
            End If
            ' Plain concatenation, so gsDI5Path must already end with a path separator for the
            ' language folder to resolve.
            gsFldrLanguages = gsDI5Path + "Language\"

            ' LoadSystemFile runs first and clears gsDI5Path when its file is missing.
            ' LoadPrefrences then re-reads fonts, language and colours, overwriting the language
            ' chosen above.
            If System.IO.Directory.Exists(gsDI5Path) Then
                LoadSystemFile()
                LoadPrefrences()
            Else
                gsDI5Path = ""
            End If
        Catch ex As Exception
            ' Any failure while resolving the install folder or reading its files leaves gsDI5Path
            ' empty rather than stopping start-up.
            gsDI5Path = ""
        End Try

        ' Builds all step forms now, so their captions come from whatever language file
        ' gsFldrLanguages and gsAppLng point at at this moment.
        LoadForms()

        ' Creates bin and the temp folder under the startup path on first run.
        If Not System.IO.Directory.Exists(gsAppPath + "\bin") Then
            Call System.IO.Directory.CreateDirectory(gsAppPath + "\bin")
            Call System.IO.Directory.CreateDirectory(gsTempFldrPath)
        End If

        'This is a fix for the case of run time deletion of temp folder by user
        If Not System.IO.Directory.Exists(gsTempFldrPath) Then
            ' Checked again on its own because the temp folder can be missing while bin exists.
            Call System.IO.Directory.CreateDirectory(gsTempFldrPath)
        End If
        ' Blocks until the main form closes; the process ends when main returns.
        System.Windows.Forms.Application.Run(goFrmMain)
    End Sub

    ''' <summary>
    ''' Releases the database objects and shows any failure through the standard error dialog
    ''' instead of throwing.
    ''' </summary>
    Sub CloseObjects()
        Try
            Init_DE_Objects()
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Touches only the form's direct children, so list views and panels nested in other containers
    ''' keep their direction. obj is typed Object, so Mirrored and RightToLeft are set through late
    ''' binding.
    ''' </summary>
    Public Sub SetRTL(ByVal oFrm As RTLForm, Optional ByVal bFormAlso As Boolean = True)
        Dim obj As Object
        If bFormAlso Then
            oFrm.Mirrored = gbRTL
        End If
        For Each obj In oFrm.Controls
            If TypeOf obj Is RTLListView Or TypeOf obj Is RTLPanel Then
                obj.Mirrored = gbRTL
                If gbRTL = True Then
                    obj.RightToLeft = System.Windows.Forms.RightToLeft.Yes
                Else
                    obj.RightToLeft = System.Windows.Forms.RightToLeft.No
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Late-bound: oCtrl must expose a RightToLeft property, or the call fails at run time.
    ''' </summary>
    Public Sub SetRightToLeft(ByVal oCtrl As Object)
        If gbRTL = True Then
            oCtrl.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Else
            oCtrl.RightToLeft = System.Windows.Forms.RightToLeft.No
        End If
    End Sub

    ''' <summary>
    ''' Guards against recursion. Reporting a load failure goes through ShowMsg, which calls
    ''' GetLanguageFile again; while the flag is set, a second failure is swallowed instead of
    ''' opening another error dialog.
    ''' </summary>
    Private mbShowingLngError As Boolean = False
    ''' <summary>
    ''' Returns an empty XmlDocument when loading fails, so later key lookups yield "". The file
    ''' name is the given code, or else the current gsAppLng, plus ".xml", e.g. "DI_English
    ''' [en].xml" in gsFldrLanguages. The file is read from disk on every call.
    ''' </summary>
    Friend Function GetLanguageFile(Optional ByVal sLngCode As String = "") As System.Xml.XmlDocument
        Dim oLngDoc As New System.Xml.XmlDocument
        Try
            If sLngCode.Length > 0 Then
                oLngDoc.Load(gsFldrLanguages + sLngCode + ".xml")
            Else
                oLngDoc.Load(gsFldrLanguages + gsAppLng + ".xml")
            End If

        Catch ex As Exception
            If Not mbShowingLngError Then
                mbShowingLngError = True
                Try
                    ShowErrorMessage(ex)
                Finally
                    mbShowingLngError = False
                End Try
            End If

        End Try
        Return oLngDoc
    End Function

    ''' <summary>
    ''' Keys are upper-cased before the lookup, so "Cancel" finds the element whose id is CANCEL.
    ''' XmlDocument.GetElementById only matches attributes declared as ID in the document's DTD. A
    ''' missing element gives ""; a Nothing document returns Nothing.
    ''' </summary>
    Friend Function GetLngStringValue(ByVal oxmlLngFile As System.Xml.XmlDocument, ByVal p_Key As String) As String
        Dim oElement As System.Xml.XmlElement
        Dim sValue As String = ""
        If oxmlLngFile Is Nothing Then
            Exit Function
        End If
        oElement = oxmlLngFile.GetElementById(p_Key.ToUpper())
        If Not oElement Is Nothing Then sValue = oElement.Attributes("value").Value
        Return sValue
    End Function

    ''' <summary>
    ''' Doubles each apostrophe so the text can sit inside a single-quoted SQL or DataTable.Select
    ''' literal: "Area's" becomes "Area''s". Callers add the surrounding quotes themselves.
    ''' </summary>
    Public Function RemoveQuotes(ByVal sItem As String) As String
        Return sItem.Replace("'", "''")
    End Function

    ' gets values from HKLM section of registry 
    Private Function getHKLMValue(ByVal sKeyName As String, ByVal sSubKeyRef As _
    String, ByRef sKeyVal As String) As Boolean

        Dim regKey As Microsoft.Win32.RegistryKey
        Dim regLM As Microsoft.Win32.RegistryKey

        'get reference to HKLM 
        regLM = Microsoft.Win32.Registry.LocalMachine
        ' OpenSubKey with only a name opens the key read-only. Lookup errors are only written to
        ' the console.
        Try
            'open requested key 
            regKey = regLM.OpenSubKey(sKeyName)

            'get key value 
            sKeyVal = regKey.GetValue(sSubKeyRef, Char.MinValue)

        Catch ex As Exception
            Console.WriteLine("GetKeyValue - Error: " & ex.Message.ToString)

        End Try 'return success if we have a value 
        If sKeyVal.Length > 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Reads fonts, language, colours and the last gallery folder from pref.xml in the install
    ''' folder. When the file is missing, only the global colour is set (to black), and the font
    ''' fields stay unset.
    ''' </summary>
    Sub LoadPrefrences()
        Dim sDlVal As Object

        If System.IO.File.Exists(gsDI5Path & "/" & DA_APP_PREF_FILE) = False Then
            goGlobalColor = Color.Black
            Exit Sub
        End If
        With New DI5_INIFile.DI5_IniFileReader(gsDI5Path & "/" & DA_APP_PREF_FILE)
            gsAppFontName = .GetIniValue("language", "fontname")
            giAppFontStyle = CInt(.GetIniValue("language", "fontstyle"))
            giAppFontSize = CInt(.GetIniValue("language", "fontsize"))

            gsAppLng = .GetIniValue("language", "languagename")
            gsAppLngLocal = .GetIniValue("language", "languagename")

            ' Keeps the part from "[" on and strips the brackets and ".xml": "DI_French [fr]"
            ' gives "fr". gsAppLng itself must be set before GetRTL, which opens the language file
            ' by that name.
            gsAppLngCode = Mid(gsAppLng, InStr(1, gsAppLng, "["))
            gsAppLngCode = gsAppLngCode.Replace("[", "")
            gsAppLngCode = gsAppLngCode.Replace("]", "")
            gsAppLngCode = gsAppLngCode.Replace(".xml", "")
            gsAppLngCode = gsAppLngCode
            Call GetRTL()

            gsAppFontName = .GetIniValue("language", "fontname")
            giAppFontStyle = CInt(.GetIniValue("language", "fontstyle"))
            giAppFontSize = CInt(.GetIniValue("language", "fontsize"))

            ' CBool and FromHtml throw on values they cannot parse. Nothing here catches that, so
            ' the exception reaches main, which then clears gsDI5Path.
            gbShowGlobalColor = CBool(.GetIniValue("general", "show_global_color"))
            goGlobalColor = System.Drawing.ColorTranslator.FromHtml(.GetIniValue("general", "global_color"))

            goRSourceColor = System.Drawing.ColorTranslator.FromHtml(.GetIniValue("general", "rec_source_color"))


            sDlVal = .GetIniValue("general", "gallery_last_location")

            ' The gallery folder is kept only when the stored path is non-empty and still exists;
            ' otherwise gsFldrGall keeps its previous value.
            If Not IsNothing(sDlVal) Then
                If Not sDlVal.ToString.Length = 0 Then
                    If System.IO.Directory.Exists(sDlVal) Then
                        gsFldrGall = sDlVal.ToString
                    End If
                End If
            End If


        End With

    End Sub
    ''' <summary>
    ''' Uses the data folder if it exists, then C:\GaltaRio if present, else sInitDir.
    ''' </summary>
    Public Function GetDefaultFolders(ByVal sInitDir As String)
        Dim sFldr As String

        sFldr = sInitDir
        ' gsDataFldrpath is set by LoadSystemFile. While it is "", Directory.Exists returns False,
        ' and the fixed folder on drive C or sInitDir is used instead. The result is returned as
        ' Object because the function declares no return type.
        If System.IO.Directory.Exists(gsDataFldrpath) Then
            sFldr = gsDataFldrpath
        Else
            If System.IO.Directory.Exists("C:\GaltaRio") Then
                sFldr = "C:\GaltaRio"
            End If

        End If
        Return sFldr
    End Function


    ''' <summary>
    ''' Sets gbRTL only when the current language file's PAGEDIRECTION value is "RTL" in any letter
    ''' case; a missing key or file leaves it False.
    ''' </summary>
    Public Sub GetRTL()
        Dim oXMLDoc As System.Xml.XmlDocument

        oXMLDoc = GetLanguageFile()

        gbRTL = False
        If GetLngStringValue(oXMLDoc, "PAGEDIRECTION").ToString.ToUpper = "RTL" Then
            gbRTL = True
        End If
        oXMLDoc = Nothing
    End Sub

    ''' <summary>
    ''' Splits the command line into the application path and the XML file path
    ''' </summary>
    Public Function GetCommandLineArgs(ByVal sCmdLnArg As String) As String()
        ' Turns each of the markers "/a ", "/t " and "/x " into "*" and splits on it. Example:
        ' "app.exe /a D:\Tools\ /x D:\in.xml" gives "app.exe ", "D:\Tools\ ", "D:\in.xml". Element
        ' 0 is then "D:\Tools\ " with its trailing blank, which main trims, and element 1 is the
        ' XML path, also stored in sXMLFilePath. With no marker there is no second part, the index
        ' fails, and both elements come back "".
        Dim sSeparator As String
        Dim sArgs(1) As String
        sSeparator = "*"
        Dim sPath As String
        sArgs(0) = ""
        sArgs(1) = ""
        If sCmdLnArg.Trim() <> "" Then
            Dim sParts() As String
            Try
                sCmdLnArg = sCmdLnArg.Replace("/a ", sSeparator.ToString())
                sCmdLnArg = sCmdLnArg.Replace("/t ", sSeparator.ToString())
                sCmdLnArg = sCmdLnArg.Replace("/x ", sSeparator.ToString())
                sParts = sCmdLnArg.Split(CChar(sSeparator))
                sPath = sParts(1)
                If sParts.Length > 2 Then
                    sXMLFilePath = sParts(2).Trim()
                End If
                sArgs(0) = sPath
                sArgs(1) = sXMLFilePath
            Catch ex As Exception
                sArgs(0) = ""
                sArgs(1) = ""
            End Try
        End If
        Return sArgs
    End Function

    ''' <summary>
    ''' Checks every item; the initial ListViewItem is replaced by the loop and never used.
    ''' </summary>
    Public Sub CtrlACheck(ByVal osender As ListView)
        Dim oItem As New ListViewItem
        For Each oItem In osender.Items
            oItem.Checked = True
        Next
    End Sub


    ''' <summary>
    ''' Applies sorting on listview based on column clicked
    ''' </summary>
    ''' <param name="lst"></param>
    ''' <param name="ColNum"></param>
    ''' <remarks></remarks>
    Public Sub ApplyColumnSort(ByVal lst As ListView, ByVal ColNum As Integer)

        ' Flips the list's sort order and sorts with a ColumnSorter on ColNum. It then shows image
        ' 3 (ascending) or 4 (descending) of goFrmMain.imgIUS in that column's header and clears
        ' the image from the others. The order toggles per list, not per column, so clicking a new
        ' column reverses whatever order the list had. Example: a first click on column 2 with no
        ' sort gives Ascending and image 3; a second click gives Descending and image 4.
        Dim colOrder As Integer
        With lst
            If (.Sorting = SortOrder.Ascending) Then
                .Sorting = SortOrder.Descending
                colOrder = 4
            Else
                .Sorting = SortOrder.Ascending
                colOrder = 3
            End If
            .ListViewItemSorter = New ColumnSorter(.Sorting, ColNum)
            .Sort()
        End With
        Dim hwndHeader As IntPtr
        Dim hwndOldImageList As IntPtr

        'retreives the header control hwnd
        hwndHeader = AppGeneral.SendMessage(lst.Handle, AppGeneral.LVM_GETHEADER, _
            0, 0)

        'assign the image list containing the images to be displayed in 
        ' the header 
        hwndOldImageList = AppGeneral.SendMessage(hwndHeader, AppGeneral.HDM_SETIMAGELIST, 0, _
            goFrmMain.imgIUS.Handle.ToInt32)


        'Generate a defined HDITEM structure for the column header image
        Dim target As New AppGeneral.LVCOLUMN

        Dim i As Integer
        For i = 0 To lst.Columns.Count - 1

            ' The mask limits the update to format and image. The control ignores the zeroed
            ' width, text and order fields below, and the column keeps its width and caption.
            target.mask = AppGeneral.LVCF_IMAGE Or LVCF_FMT
            target.fmt = LVCFMT_IMAGE

            ' Set the column with a valid icon
            If i = ColNum Then
                ' Only the clicked column gets a sort image; -1 removes any image a previous sort
                ' left on the other columns.
                target.iImage = colOrder
            Else
                target.iImage = -1
            End If

            target.cchTextMax = 0
            target.cx = 0
            target.iOrder = 0
            target.iSubItem = 0
            target.pszText = 0

            hwndOldImageList = AppGeneral.SendMessage(lst.Handle, LVM_SETCOLUMN, i, target)

        Next
    End Sub

#Region "Toolbar"

    ''' <summary>
    ''' Sets the toolbar to large buttons with tooltips, disables twelve buttons and gives four of
    ''' them localised captions. It then rebuilds the buttons so the changes show. Each caption
    ''' lookup reloads the language file.
    ''' </summary>
    Public Sub DisableAllToolBarButtons(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar)

        With oCtrl
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.ButtonToolbar
            .diprop_ShowToolTips = True

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ExportToExcel, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.BoxView, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Info, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Filter, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.SortCriteria, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Dockable, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Export, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DetailView, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.NewWindow, False)
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Import, GetLngStringValue(GetLanguageFile(), "IMPORT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Export, GetLngStringValue(GetLanguageFile(), "EXPORT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Delete, GetLngStringValue(GetLanguageFile(), "DELETE"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Info, GetLngStringValue(GetLanguageFile(), "INFORMATION"))
            .diMet_LoadToolBarButtons()
        End With

    End Sub

    ''' <summary>
    ''' Starts from the all-disabled state and then enables only Import, unless a saved report is
    ''' open. The second load applies that one change.
    ''' </summary>
    Public Sub LoadToolbar(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar, Optional ByVal bEnabled As Boolean = True)
        'INITIALIZE
        DisableAllToolBarButtons(oCtrl)
        If bIsSavedReport = False Then
            oCtrl.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import, bEnabled)
            oCtrl.diMet_LoadToolBarButtons()
        End If


    End Sub


#End Region

#Region "Navigation toolbar"

    ''' <summary>
    ''' Without a prompt, it releases the database, empties the temp folder, deletes
    ''' gsTempDBFilepath if a file exists there and returns True, leaving the wait cursor on. With a
    ''' prompt, the first button of the Yes/No/Cancel box releases the same objects, and then End
    ''' stops the whole process at once. Any other answer returns False and changes nothing.
    ''' </summary>
    Public Function ClearObjects(Optional ByVal bAskToSave As Boolean = True) As Boolean
        If Not bAskToSave Then
            'No message if asked not to.
            goFrmMain.Cursor = System.Windows.Forms.Cursors.WaitCursor
            CloseObjects()
            Call ClearTempFolder()
            If System.IO.File.Exists(gsTempDBFilepath) Then System.IO.File.Delete(gsTempDBFilepath)
            Return True
        End If

        If ShowMsg(geMessageStrings.CONFIRM_TO_EXIT, _
           DI5_MessageBox.frmMessage.Msg_IconType.Question, _
           DI5_MessageBox.frmMessage.Msg_ButtonType.MsgYesNoCancel _
           ) = DI5_MessageBox.frmMessage.Msg_Buttons.Button1 Then
            goFrmMain.Cursor = System.Windows.Forms.Cursors.WaitCursor
            CloseObjects()
            Call ClearTempFolder()

            'The temp file is not deleted when exiting.
            End
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Kills the process held in goDI5UIProc if one was stored; a failure is shown, not thrown.
    ''' </summary>
    Private Sub CloseDI5UI()
        If Not IsNothing(goDI5UIProc) Then
            Try
                goDI5UIProc.Kill()
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Calls the QueryBase method named psMethodName by reflection with poParams. It creates the
    ''' shared connection on first use and refreshes its UserSelections every time. The named method
    ''' must return a DataView; afterwards its paging figures are copied to the globals. For an
    ''' online location, or on any exception (shown to the user), the result is Nothing.
    ''' </summary>
    Public Function ExecuteMethod(ByVal psMethodName As String, ByVal ParamArray poParams() As Object) As DataView
        'Initialise
        Dim oView As DataView
        If geDBLocation <> DBLocation.online Then

            Try
                If IsNothing(goDBConnection) Then
                    goDBConnection = New Galtario.Userinterface.Queries.QueryBase(goUserSelection)
                End If
                goDBConnection.UserSelections = goUserSelection

                oView = goDBConnection.GetType().InvokeMember(psMethodName, Reflection.BindingFlags.InvokeMethod, Nothing, goDBConnection, poParams)
                With goDBConnection
                    gbPagingRequired = .PagingRequired
                    giRecordCount = .Records
                    giTotalPages = .Pages
                    giTreeLevels = .TreeLevels
                End With
            Catch ex As ApplicationException
                ShowErrorMessage(ex)
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
        End If
        Return oView

    End Function

    ''' <summary>
    ''' Removes characters not allowed in Windows file names, plus "[", "]", "." and "#": "Report
    ''' [2010/11].v2" becomes "Report 201011v2". Because dots are removed too, any extension must be
    ''' added after this call.
    ''' </summary>
    Public Function MakeValidFileName(ByVal sFileName As String) As String
        'to give valid file name. Here valid file name means the file name that will be made for saving report 

        sFileName = Replace(sFileName, "[", "")
        sFileName = Replace(sFileName, "]", "")
        sFileName = Replace(sFileName, ".", "")
        sFileName = Replace(sFileName, "\", "")
        sFileName = Replace(sFileName, "/", "")
        sFileName = Replace(sFileName, "*", "")
        sFileName = Replace(sFileName, """", "")
        sFileName = Replace(sFileName, "?", "")
        sFileName = Replace(sFileName, "|", "")
        sFileName = Replace(sFileName, "<", "")
        sFileName = Replace(sFileName, ">", "")
        sFileName = Replace(sFileName, ":", "")
        sFileName = Replace(sFileName, "#", "")

        MakeValidFileName = sFileName
    End Function

    ''' <summary>
    ''' Looks the key up, upper-cased, in the file named by gsAppLngLocal. It shows "caption
    ''' (extra)" when both exist, only the extra text when the caption is empty, and only the
    ''' caption when there is no extra text; with both empty the panel gets "". Font, style and
    ''' direction come from the globals.
    ''' </summary>
    Public Sub SetLabelPanel(ByVal oLblPanelCtrl As DI5_LabelPanel.DI5_LabelPanel, ByVal sText As String, Optional ByVal sExtraText As String = "")

        Dim imgWidth As Integer = 100
        Dim sCaption As String = ""

        If sText.Length > 0 Then
            sCaption = GetLngStringValue(GetLanguageFile(gsAppLngLocal), sText.ToUpper)
        End If
        If sExtraText.Length > 0 Then
            If sCaption.Length > 0 Then
                oLblPanelCtrl.dimet_SetText(sCaption + " (" + sExtraText + ")", gsAppFontName, giAppFontSize, giAppFontStyle, gbRTL, imgWidth)
            Else
                oLblPanelCtrl.dimet_SetText(sExtraText, gsAppFontName, giAppFontSize, giAppFontStyle, gbRTL, imgWidth)
            End If
        Else
            oLblPanelCtrl.dimet_SetText(sCaption, gsAppFontName, giAppFontSize, giAppFontStyle, gbRTL, imgWidth)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Writes the database section of sPath\pref.xml. An offline location always saves server type
    ''' ACCESS. selecteddbname holds just the file name offline and gsDBFilepath online. The user
    ''' name is saved but not the password.
    ''' </summary>
    Friend Sub SavePrefrences(ByVal sPath As String)
        Dim oPref As DI5_INIFile.DI5_IniFileReader
        oPref = New DI5_INIFile.DI5_IniFileReader(sPath & "\" & "pref.xml")

        With oPref
            Dim sDBSection As String = "database"
            If geDBLocation = DBLocation.offline Then
                gsServerType = DI5_DB.DBServerType.ACCESS
            End If
            .SetIniValue(sDBSection, "servertype", CInt(gsServerType).ToString)
            .SetIniValue(sDBSection, "location", CInt(geDBLocation).ToString)
            .SetIniValue(sDBSection, "dbsource", gsDBSource)
            .SetIniValue(sDBSection, "dbname", gsLastSelectedFile)
            If geDBLocation = DBLocation.offline Then
                .SetIniValue(sDBSection, "selecteddbname", System.IO.Path.GetFileName(gsLastSelectedFile))
            Else
                .SetIniValue(sDBSection, "selecteddbname", gsDBFilepath)
            End If
            .SetIniValue(sDBSection, "username", gsUserName)
            .SetIniValue(sDBSection, "dataprefix", gsOnlineDataPrefix)

            .OutputFilename = sPath & "\" & "pref.xml"
            .Save()
        End With
        oPref = Nothing

    End Sub

    ''' <summary>
    ''' Maps the type code to a server: 0 SQL Server, 2 MySQL, 3 DB2, 4 Oracle; any other code,
    ''' including 1, gives Nothing. oDb is cleared before returning so the Finally block does not
    ''' dispose the object handed to the caller, who then owns it. If construction throws, Finally
    ''' disposes whatever was built and Nothing is returned.
    ''' </summary>
    Public Function ConnectDB(ByVal iSelDBType As Integer, ByVal sServer As String,
                              ByVal sDBName As String,
                              ByVal sUID As String,
                              ByVal sPWD As String,
                              Optional ByVal sPort As String = "") As Object
        Dim oDb As DI5_DB.DataBase = Nothing

        Try
            Select Case iSelDBType
                Case 0
                    oDb = New DI5_DB.DataBase(DI5_DB.DBServerType.SQL_Server, sDBName, sPWD, sServer, sUID)
                Case 2
                    oDb = New DI5_DB.DataBase(DI5_DB.DBServerType.MYSQL, sDBName, sPWD, sServer, sUID)
                Case 3
                    oDb = New DI5_DB.DataBase(DI5_DB.DBServerType.IBMDB2, sDBName, sPWD, sServer, sUID)
                Case 4
                    oDb = New DI5_DB.DataBase(DI5_DB.DBServerType.ORACLE, sDBName, sPWD, sServer, sUID)

            End Select
            If oDb Is Nothing Then Return Nothing
            Dim oRet As DI5_DB.DataBase = oDb
            oDb = Nothing
            Return oRet
        Catch ex As Exception
            Return Nothing
        Finally
            If Not oDb Is Nothing Then oDb.Dispose()
            oDb = Nothing
        End Try

    End Function

    'Check whether the selected database is Galtario5 db
    Public Function IsGaltaRio5Database(ByVal sSrcFile As String) As Boolean
        ' Treats an Access file as valid when both the prefix query and a row count of
        ' DB_Available_Databases run. A missing table, a wrong password or an unreadable file all
        ' end in False. The database object is disposed on every path.
        Dim oODB As DI5_DB.DataBase
        Dim sTable As String = ""
        Dim bRet As Boolean = True
        Dim oObj As Object

        Try

            oODB = New DI5_DB.DataBase(DI5_DB.DBServerType.ACCESS, sSrcFile, gsMSACCESSPWD, "", "")

            ' The prefix result is not used; the call only has to succeed, since a failure jumps
            ' to the outer Catch and returns False.
            oObj = oODB.ExecuteScalar(New DI5_DAQuery.Queries().Import_Prefix()) & "_"

            'Available databases are listed in a table in the source database.
            sTable = "DB_Available_Databases"
            Dim sSQL As String = "SELECT count(*) FROM " & sTable & " WHERE 1=1"

            Try
                oObj = oODB.ExecuteScalar(sSQL)
                If oObj Is Nothing Then
                    bRet = False
                    oODB.Dispose()
                    Return bRet
                End If
            Catch
                bRet = False
                oODB.Dispose()
                Return bRet
            End Try

            oODB.Dispose()
            oODB = Nothing
            bRet = True
        Catch
            If Not oODB Is Nothing Then oODB.Dispose()
            bRet = False
        End Try

        Return bRet

    End Function

    ''' <summary>
    ''' Returns True when a database is open; otherwise shows the select-database message and
    ''' returns False.
    ''' </summary>
    Public Function DE_bCheckDatabase() As Boolean
        DE_bCheckDatabase = True
        If goDE_DB Is Nothing Then
            ShowMsg(geMessageStrings.SELECT_DATABASE, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK)
            Return False
        End If
    End Function


    'Releases the database and query objects
    Public Sub Init_DE_Objects()
        ' Disposes the database before dropping the reference, so its connection is closed. The
        ' queries object only loses its reference.
        If Not goDE_DB Is Nothing Then
            goDE_DB.Dispose()
            goDE_DB = Nothing
        End If
        If Not goDE_Queries Is Nothing Then
            goDE_Queries = Nothing
        End If
    End Sub

#Region "REGION : CALLED WHEN APPLICATION EXIT"
    'Truncates the transaction log.
    Public Sub TruncateTransactionLog()
        ' Only for online databases. It builds "backup log [name] with Truncate_Only", doubling
        ' any "]" so the name stays inside the brackets: "a]b" becomes "[a]]b]". The
        ' OleDbConnection cast sits outside the Try, so another connection type raises to the
        ' caller.
        Dim ssql As String
        'Modified TO reduce Log File Memory
        If geDBLocation = DBLocation.online Then

            ssql = " backup log [" + CType(goDE_DB.GetConnection, System.Data.OleDb.OleDbConnection).Database.Replace("]", "]]") + "] with Truncate_Only"
            Try
                goDE_DB.ExecuteNonQuery(ssql)
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try

        End If
    End Sub
#End Region

    ''' <summary>
    ''' Hands the shared table of form names and captions to the navigation bar, which then follows
    ''' the row order LoadForms sets.
    ''' </summary>
    Public Sub MakeNavigationCombo(ByRef obj As DI5_NavigationBar.DI5_NavigationBar)

        obj.diprop_SetForms = gsFormsArray
    End Sub

    ''' <summary>
    ''' Fills gsFormsArray and goFormsArray at the same indexes. This order is the wizard order for
    ''' GetNavigationForm and must match the Select Case in FindAndDisplayThisAppForm. The
    ''' first-year and last-year steps share the captions MDG_STEP_4 and MDG_STEP_5.
    ''' </summary>
    Private Sub LoadForms()
        Dim i As Integer
        Dim oXMLDoc As System.Xml.XmlDocument

        oXMLDoc = GetLanguageFile()

        gsFormsArray(0, 0) = "frmSelectDatabase"
        gsFormsArray(0, 1) = GetLngStringValue(oXMLDoc, "DE_STEP_1B")

        gsFormsArray(1, 0) = "FrmDE_Area"
        gsFormsArray(1, 1) = GetLngStringValue(oXMLDoc, "MDG_STEP_2")

        gsFormsArray(2, 0) = "frmIndicator"
        gsFormsArray(2, 1) = GetLngStringValue(oXMLDoc, "MDG_STEP_3")

        gsFormsArray(3, 0) = "frmFirstYear"
        gsFormsArray(3, 1) = GetLngStringValue(oXMLDoc, "MDG_STEP_4")

        gsFormsArray(4, 0) = "frmFirstYearRange"
        gsFormsArray(4, 1) = GetLngStringValue(oXMLDoc, "MDG_STEP_5")

        gsFormsArray(5, 0) = "frmLastYear"
        gsFormsArray(5, 1) = GetLngStringValue(oXMLDoc, "MDG_STEP_4")

        gsFormsArray(6, 0) = "frmLastYearRange"
        gsFormsArray(6, 1) = GetLngStringValue(oXMLDoc, "MDG_STEP_5")

        gsFormsArray(7, 0) = "frmUDFormula"
        gsFormsArray(7, 1) = GetLngStringValue(oXMLDoc, "MDG_STEP_6")

        gsFormsArray(8, 0) = "frmTrafficLights"
        gsFormsArray(8, 1) = GetLngStringValue(oXMLDoc, "MDG_STEP_7")

        gsFormsArray(9, 0) = "frmSource"
        gsFormsArray(9, 1) = GetLngStringValue(oXMLDoc, "MDG_STEP_8")

        gsFormsArray(10, 0) = "frmMDGReport"
        gsFormsArray(10, 1) = GetLngStringValue(oXMLDoc, "MDG_STEP_9")

        gsFormsArray(ITOTALFORMS, 0) = "frmSaveReport"
        gsFormsArray(ITOTALFORMS, 1) = GetLngStringValue(oXMLDoc, "MDG_STEP_10")


        goFormsArray(0) = New frmSelectDatabase
        goFormsArray(1) = New FrmDE_Area

        goFormsArray(2) = New frmIndicator

        goFormsArray(3) = New frmFirstYear
        goFormsArray(4) = New frmFirstYearRange
        goFormsArray(5) = New frmLastYear
        goFormsArray(6) = New frmLastYearRange

        goFormsArray(7) = New frmUDFormula
        goFormsArray(8) = New frmTrafficLights
        goFormsArray(9) = New frmSource
        goFormsArray(10) = New frmMDGReport

        goFormsArray(ITOTALFORMS) = New frmSaveReport

        ' Each form becomes a borderless MDI child docked to fill the main window, so showing one
        ' covers the previous step.
        For i = 0 To UBound(goFormsArray)
            goFormsArray(i).MdiParent = goFrmMain
            goFormsArray(i).Dock = DockStyle.Fill
            goFormsArray(i).FormBorderStyle = FormBorderStyle.None

        Next
    End Sub

    ''' <summary>
    ''' Walks the table in order. Names before the current form go into sPrev, and the loop stops
    ''' one row after the match, so sTmp holds the next name. Example with current "frmIndicator" at
    ''' row 2: NEXT gives "frmFirstYear", and anything else gives "FrmDE_Area". For the last row,
    ''' NEXT returns the current form itself; for the first row, the previous name is "". Form names
    ''' compare without case, but only exactly "NEXT" means forward.
    ''' </summary>
    Public Function GetNavigationForm(ByVal arrForms(,) As String, ByVal sCurtFrmName As String, Optional ByVal sOrder As String = "NEXT") As String
        Dim i As Integer
        Dim sTmp As String = ""
        Dim sPrev As String = ""
        Dim bFoundCurtForm As Boolean

        For i = 0 To UBound(arrForms)
            sTmp = arrForms(i, 0)
            If bFoundCurtForm Then
                Exit For
            End If
            If arrForms(i, 0).ToLower = sCurtFrmName.ToLower Then
                bFoundCurtForm = True
            Else
                sPrev = arrForms(i, 0)
            End If
        Next
        If sOrder = "NEXT" Then

            Return sTmp

        Else
            Return sPrev
        End If
    End Function

    ''' <summary>
    ''' Matching is case-sensitive. An unknown name keeps the previous index, so the form that is
    ''' already current is shown and activated again.
    ''' </summary>
    Public Sub FindAndDisplayThisAppForm(ByVal sFrmName As String)
        Select Case sFrmName
            Case "frmSelectDatabase"
                giCurrentFormIndex = 0

            Case "FrmDE_Area"
                giCurrentFormIndex = 1

            Case "frmIndicator"
                giCurrentFormIndex = 2

            Case "frmFirstYear"
                giCurrentFormIndex = 3


            Case "frmFirstYearRange"
                giCurrentFormIndex = 4


            Case "frmLastYear"
                giCurrentFormIndex = 5


            Case "frmLastYearRange"
                giCurrentFormIndex = 6


            Case "frmUDFormula"
                giCurrentFormIndex = 7


            Case "frmTrafficLights"
                giCurrentFormIndex = 8


            Case "frmSource"
                giCurrentFormIndex = 9


            Case "frmMDGReport"
                giCurrentFormIndex = 10


            Case "frmSaveReport"
                giCurrentFormIndex = ITOTALFORMS

            Case Else

        End Select
        goFormsArray(giCurrentFormIndex).Show()
        goFormsArray(giCurrentFormIndex).Activate()
    End Sub

#End Region 'SUB MAIN


#Region "INI FILE related"
    ''' <summary>
    ''' Clears gsDI5Path when DI5UI.xml is missing. The dbfolder and graphics_common values are
    ''' appended to gsDI5Path without a separator, so they must be relative paths that fit directly
    ''' after it.
    ''' </summary>
    Public Sub LoadSystemFile()

        If System.IO.File.Exists(gsDI5Path & "\" & DA_APP_SYS_FILE) = False Then
            gsDI5Path = ""
            Exit Sub
        End If
        With New DI5_INIFile.DI5_IniFileReader(gsDI5Path + "\" & DA_APP_SYS_FILE)
            Try
                gsDataFldrpath = gsDI5Path + .GetIniValue("locations", "dbfolder")
                gsFldrCommonImages = gsDI5Path + .GetIniValue("locations", "graphics_common")
            Catch ex As Exception
                ShowErrorMessage(ex)
                Exit Sub
            End Try
        End With

    End Sub
#End Region

#Region "Controls related functions"
#Region "Selection list related"
    ''' <summary>
    ''' Applies the app font and the localised captions for the lists and their buttons, then lays
    ''' the lists out again.
    ''' </summary>
    Public Sub SetSelectionList(ByRef oXML As System.Xml.XmlDocument, ByVal oUC_DI5SelectionList As DI5_SelectionList.DI5_SelectionList)
        With oUC_DI5SelectionList
            .diprop_Font = New System.Drawing.Font(gsAppFontName, giAppFontSize, CType(giAppFontStyle, System.Drawing.FontStyle))

            .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.AvailableItems, GetLngStringValue(oXML, "AVAILABLE"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.SelectedItems, GetLngStringValue(oXML, "SELECTED"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.Caption, GetLngStringValue(oXML, "FILES"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.btnRemoveAll, GetLngStringValue(oXML, "REMOVEALL"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.btnRemove, GetLngStringValue(oXML, "REMOVEHIGHLIGHTED"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.btnAddAll, GetLngStringValue(oXML, "SELECTALL"))
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.btnAdd, GetLngStringValue(oXML, "SELECTHIGHLIGHTED"))
            .SetListsLayout()

        End With
    End Sub

#End Region

#Region "Navigation bar related"
    ''' <summary>
    ''' The mixed-case keys still resolve because GetLngStringValue upper-cases them.
    ''' </summary>
    Public Sub SetNavigationBarText(ByRef oXML As System.Xml.XmlDocument, ByVal oUC_DI5NavigationBar As DI5_NavigationBar.DI5_NavigationBar)
        With oUC_DI5NavigationBar
            .diprop_ShowtoolTip = True
            .diprop_CancelText = GetLngStringValue(oXML, "Cancel")
            .diprop_BackText = GetLngStringValue(oXML, "Back")
            .diprop_NextText = GetLngStringValue(oXML, "Next")
            .diprop_FinishText = GetLngStringValue(oXML, "Finish")
        End With
    End Sub
#End Region

    ''' <summary>
    ''' Shows the shared progress bar with a new range. Value is not changed here, so callers must
    ''' set it.
    ''' </summary>
    Public Sub SetProgressbar(ByVal iMinVal As Integer, ByVal iMaxVal As Integer)
        With goStatusBar.progressBar
            .Visible = True
            .Minimum = iMinVal
            .Maximum = iMaxVal
        End With

    End Sub

#End Region

#Region "Error and Info messages"
    ' /******************************************************************************
    '*    
    '*     PROCEDURE :  ShowErrorMessage
    '*    DESCRIPTION: Shows the details of an exception in the message box
    '*    INPUTPARAMTERS: Exception
    '*
    '******************************************************************************/
    Public Sub ShowErrorMessage(ByVal ex As Exception)
        ' Passes the exception with bLngBased off, so ShowMsg builds the text from the exception's
        ' source, message and stack trace.
        ShowMsg(geMessageStrings.APPLICATION_ERROR, _
                DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, False, ex)
    End Sub

    ''' <summary>
    ''' Chooses the text in one of three ways. APPLICATION_ERROR shows the exception's source,
    ''' message and stack trace and enables the email button. With bLngBased False, the enum's
    ''' number is shown as text, e.g. "6". Otherwise the text for "MSG_" plus the number comes from
    ''' the language file. All button captions are localised. Returns the button pressed and
    ''' disposes the form. APPLICATION_ERROR needs a non-Nothing ex.
    ''' </summary>
    Public Function ShowMsg(ByVal eMessageString As geMessageStrings, _
                   Optional ByVal eIconType As DI5_MessageBox.frmMessage.Msg_IconType = DI5_MessageBox.frmMessage.Msg_IconType.Information, _
                   Optional ByVal eButtonType As DI5_MessageBox.frmMessage.Msg_ButtonType = DI5_MessageBox.frmMessage.Msg_ButtonType.MsgYesNoCancel, _
                   Optional ByVal bLngBased As Boolean = True, _
                   Optional ByVal ex As Exception = Nothing) As DI5_MessageBox.frmMessage.Msg_Buttons


        Dim bShowEmail As Boolean
        Dim sEmailText As String = ""
        Dim oFrmMsg As New DI5_MessageBox.frmMessage

        bShowEmail = False

        Dim sFinalMsg As String

        oFrmMsg.StartPosition = FormStartPosition.CenterScreen
        Dim oXMLDoc As System.Xml.XmlDocument = GetLanguageFile()
        oFrmMsg.Text = APP_NAME

        If Not bLngBased Or eMessageString = geMessageStrings.APPLICATION_ERROR Then
            If eMessageString = geMessageStrings.APPLICATION_ERROR Then
                sFinalMsg = ex.Source & vbCr & ex.Message & vbCr & ex.StackTrace
                bShowEmail = True
                sEmailText = "EMAIL"
            Else
                sFinalMsg = eMessageString
            End If
        Else
            sFinalMsg = GetLngStringValue(oXMLDoc, "MSG_" & eMessageString)
        End If
        ShowMsg = oFrmMsg.dimet_ShowMessageBox(sFinalMsg, eIconType, eButtonType, gsAppFontName, giAppFontSize, giAppFontStyle, bLngBased, GetLngStringValue(oXMLDoc, "OK"), GetLngStringValue(oXMLDoc, "CANCEL"), GetLngStringValue(oXMLDoc, "APPLY"), GetLngStringValue(oXMLDoc, "DONE"), GetLngStringValue(oXMLDoc, "YES"), GetLngStringValue(oXMLDoc, "NO"), GetLngStringValue(oXMLDoc, "RETRY"), sEmailText, GetLngStringValue(oXMLDoc, "YES_TO_ALL"), bShowEmail)
        oFrmMsg.Dispose()
        oFrmMsg = Nothing

    End Function
#End Region

    'find MRU index in ini file

    Private Function findMRUString(ByVal eMruKey As MRU_KEY) As String


        ' Maps an MRU kind to the section name used in the preference file; a value with no Case
        ' here yields "".
        Dim sKey As String = ""

        Select Case eMruKey
            Case MRU_KEY.MRU_DATABASES
                sKey = "mru_databases"
            Case MRU_KEY.MRU_DI4_DATABASES
                sKey = "mru_di4_databases"
            Case MRU_KEY.MRU_LANGUAGE
                sKey = "mru_language"
            Case MRU_KEY.MRU_REPORTS
                sKey = "mru_reports"
            Case MRU_KEY.MRU_SPREADSHEETS
                sKey = "mru_spreadsheets"
            Case MRU_KEY.MRU_TEMPLATES
                sKey = "mru_templates"
            Case MRU_KEY.MRU_SPS
                sKey = "mru_spss_sps"
            Case MRU_KEY.MRU_SPO
                sKey = "mru_spss_spo"
            Case MRU_KEY.MRU_DX_LANGUAGE
                sKey = "mru_dx_language"
        End Select
        Return sKey
    End Function

#Region "get - set dx language"


    ''' <summary>
    ''' Reads languagename from pref.xml into gsAppLng, replacing the default main set. Only when
    ''' that read throws does it write gsAppLng back as dx_language in the dx-language section. The
    ''' path joins gsDI5Path and the file name with no separator, so gsDI5Path must end with one. A
    ''' missing file leaves gsAppLng as it was.
    ''' </summary>
    Public Sub GetOrSetDxLanguage()
        Dim sKey As String = findMRUString(MRU_KEY.MRU_DX_LANGUAGE)

        Dim oPref As DI5_INIFile.DI5_IniFileReader
        Dim sIniFile As String = gsDI5Path & DA_APP_PREF_FILE
        Dim bFound As Boolean

        bFound = True
        If Not System.IO.File.Exists(sIniFile) Then Exit Sub

        oPref = New DI5_INIFile.DI5_IniFileReader(sIniFile)
        With oPref
            Try
                gsAppLng = .GetIniValue("language", "languagename")

            Catch ex As Exception
                bFound = False
            End Try
            Try
                If bFound = False Then
                    .SetIniValue(sKey, "dx_language", gsAppLng)
                    .OutputFilename = sIniFile
                    .Save()
                End If

            Catch ex As Exception

            End Try
        End With
        oPref = Nothing

    End Sub

    ''' <summary>
    ''' Gets Most recently used items file paths from the preferences file
    ''' </summary>
    ''' <param name="eMruKey">enumeration specifying data to be fetched</param>
    ''' <param name="oCtrl">control in which to fill the data. Only comboboxes implemented now</param>
    ''' <remarks></remarks>
    Public Sub GetMRU(ByVal eMruKey As MRU_KEY, ByRef oCtrl As System.Windows.Forms.ComboBox, Optional ByVal bUseExchangePrefFile As Boolean = False)

        ' Fills the combo box from keys mru1 to mru4 of the section, keeping only entries whose
        ' folder exists; the others are blanked and saved at once. The box is cleared only after
        ' the file is found, and its text is set to the first kept entry. The exchange flag
        ' switches to DX_Pref.xml under bin.
        Dim iVal As Integer
        Dim sKey As String = findMRUString(eMruKey)

        Dim oPref As DI5_INIFile.DI5_IniFileReader
        Dim sIniFile As String = ""

        If Not bUseExchangePrefFile Then
            sIniFile = gsDI5Path & "/" & DA_APP_PREF_FILE
        Else
            sIniFile = gsAppPath & "/bin/" & DX_APP_PREF_File
        End If
        If Not System.IO.File.Exists(sIniFile) Then Exit Sub

        oPref = New DI5_INIFile.DI5_IniFileReader(sIniFile)

        oCtrl.Items.Clear()

        With oPref
            Try
                For iVal = 1 To 4
                    If .GetIniValue(sKey, "mru" & iVal).Length > 0 Then
                        ' Directory.Exists is False for a file path, so a stored file path is
                        ' removed here just like a missing folder.
                        If System.IO.Directory.Exists(.GetIniValue(sKey, "mru" & iVal)) Then
                            oCtrl.Items.Add(.GetIniValue(sKey, "mru" & iVal))

                        Else
                            ' if folder or file doe not exists then remove from mru 
                            .SetIniValue(sKey, "mru" & iVal, "")
                            .OutputFilename = sIniFile
                            .Save()
                        End If
                    End If
                Next

            Catch ex As Exception

            End Try
        End With
        oPref = Nothing
        If oCtrl.Items.Count > 0 Then
            oCtrl.Text = oCtrl.Items(0).ToString
        End If

    End Sub


    ''' <summary>
    ''' Sets Most recently used items paths in the preferences file
    ''' </summary>
    ''' <param name="eMruKey"></param>
    ''' <param name="sPath">path of file/folder to be used</param>
    ''' <param name="oCtrl">control on which to set list.Only Combobox handeled so far</param>
    ''' <remarks></remarks>
    Public Sub SetMRU(ByVal eMruKey As MRU_KEY, ByVal sPath As String, ByRef oCtrl As System.Windows.Forms.ComboBox, Optional ByVal bSetvalue As Boolean = True, Optional ByVal bUseExchangePrefFile As Boolean = False)
        ' Keeps at most four entries, newest at mru1, comparing paths without case. A new path
        ' shifts mru1 to mru3 down and drops mru4: A,B,C,D plus E gives E,A,B,C. A path already
        ' listed swaps places with mru1: with A,B,C,D, choosing C gives C,B,A,D. The file is then
        ' saved, and when bSetvalue is set the combo is refilled through GetMRU.
        Dim iVal As Integer
        Dim sCurtVal As String
        Dim sKey As String = findMRUString(eMruKey)
        Dim bFound As Boolean = False

        Dim oPref As DI5_INIFile.DI5_IniFileReader
        Dim sIniFile As String = ""

        If Not bUseExchangePrefFile Then
            sIniFile = gsDI5Path & "/" & DA_APP_PREF_FILE
        Else
            sIniFile = gsAppPath & "/bin/" & DX_APP_PREF_File
        End If
        If Not System.IO.File.Exists(sIniFile) Then Exit Sub

        oPref = New DI5_INIFile.DI5_IniFileReader(sIniFile)
        With oPref
            Try
                ' check if sPath already in mru list
                For iVal = 1 To 4
                    If .GetIniValue(sKey, "mru" & iVal).Length > 0 Then
                        If .GetIniValue(sKey, "mru" & iVal).ToUpper = sPath.ToUpper Then
                            bFound = True
                            ' Jumps out of both the loop and the With block once a match is found.
                            GoTo CONT

                        End If
                    End If
                Next
            Catch ex As Exception

            End Try
CONT:
        End With

        With oPref
            Try
                If bFound = False Then
                    For iVal = 4 To 2 Step -1
                        .SetIniValue(sKey, "mru" & iVal, .GetIniValue(sKey, "mru" & iVal - 1))
                    Next
                    .SetIniValue(sKey, "mru1", sPath)
                Else
                    For iVal = 1 To 4
                        If .GetIniValue(sKey, "mru" & iVal).Length > 0 Then
                            If .GetIniValue(sKey, "mru" & iVal).ToUpper = sPath.ToUpper Then
                                sCurtVal = .GetIniValue(sKey, "mru1")
                                .SetIniValue(sKey, "mru1", sPath)
                                .SetIniValue(sKey, "mru" & iVal, sCurtVal)
                                Exit For
                            End If
                        End If
                    Next
                End If

                .OutputFilename = sIniFile
                .Save()
                If bSetvalue Then
                    GetMRU(eMruKey, oCtrl, bUseExchangePrefFile)
                End If

            Catch ex As Exception

            End Try
        End With
        oPref = Nothing
    End Sub
#End Region

    ''' <summary>
    ''' Opens a fresh database from goUserSelection on each call, runs the SQL and returns the
    ''' default view of a copy of the first table. The copy keeps the result usable after the
    ''' DataSet and database are disposed. A query with no result table fails at Tables(0).
    ''' </summary>
    Public Function ExtractDataView(ByVal p_SqlString As String) As DataView
        Dim oView As DataView
        Dim oDB As DI5_DB.DataBase
        Dim eServerType As DI5_DB.DBServerType
        eServerType = goUserSelection.ServerType
        If IsNothing(oDB) Then
            oDB = New DI5_DB.DataBase(eServerType, goUserSelection.DbName, goUserSelection.Password, goUserSelection.DBSource, goUserSelection.UserName)
        End If
        Dim oDs As DataSet = oDB.ExecuteDataSet(p_SqlString)
        oView = oDs.Tables(0).Copy.DefaultView
        oDs.Dispose()
        oDs = Nothing
        oDB.Dispose()
        oDB = Nothing

        Return oView


    End Function

    ''' <summary>
    ''' Builds a nearest-first list of years around sFirstYear from its "from,to" window in
    ''' gHTFirstYearRange: the year itself, then alternately the next later and the next earlier
    ''' period, skipping repeats. Example: year 2000, window "1998,2002", all years present: 2000,
    ''' 2001, 1999, 2002, 1998. The year is cut to four characters first. The window key must exist,
    ''' or Split fails on Nothing.
    ''' </summary>
    Public Sub CreateArrayListForFirstYear(ByVal sFirstYear As String)
        Dim DvLowerTPs As DataView
        Dim DvUpperTPs As DataView
        Dim i As Integer
        Dim iMaxCount As Integer
        Dim sRange As String = gHTFirstYearRange.Item(sFirstYear)
        Dim arrYrs() As String
        Dim sYear As String = sFirstYear
        If sYear.Length > 4 Then sYear = sYear.Substring(0, 4)

        arrYrs = sRange.Split(",")
        ' get the values in order from given range
        DvUpperTPs = goDE_Query.Time_Between(sYear, arrYrs(1), "ASC")
        ' The later half is requested in ascending order and the earlier half in descending order,
        ' so index i of each view is i steps from the year, which the interleaving loop below
        ' relies on.
        DvLowerTPs = goDE_Query.Time_Between(arrYrs(0), sYear, "DESC")


        iMaxCount = DvUpperTPs.Count
        If iMaxCount <= DvLowerTPs.Count Then
            iMaxCount = DvLowerTPs.Count
        End If

        gALRangeYears.Add(sYear)
        gALRangeYearsNIDs.Add(gsTimePeriodNid)
        For i = 0 To iMaxCount - 1
            If DvUpperTPs.Count > i Then
                If Not gALRangeYears.Contains(DvUpperTPs(i).Item("TimePeriod")) Then
                    gALRangeYears.Add(DvUpperTPs(i).Item("TimePeriod"))
                    gALRangeYearsNIDs.Add(DvUpperTPs(i).Item("TimePeriod_Nid"))
                End If
            End If
            If DvLowerTPs.Count > i Then
                If Not gALRangeYears.Contains(DvLowerTPs(i).Item("TimePeriod")) Then
                    gALRangeYears.Add(DvLowerTPs(i).Item("TimePeriod"))
                    gALRangeYearsNIDs.Add(DvLowerTPs(i).Item("TimePeriod_Nid"))
                End If
            End If
        Next
        ' Rebuilt from the whole list, including entries from earlier calls, because the lists are
        ' only ever appended to.
        gsTPs = ""
        gsTPNids = ""
        For i = 0 To gALRangeYears.Count - 1
            gsTPs += "'" & gALRangeYears.Item(i) & "',"
            gsTPNids += gALRangeYearsNIDs.Item(i) & ","
        Next
        gsTPs = gsTPs.TrimEnd(",")
        gsTPNids = gsTPNids.TrimEnd(",")

    End Sub

    ''' <summary>
    ''' Appends one entry per IUS row of the indicator to the three parallel IUS lists. With ShowIUS
    ''' on, the key is split on "|": "I || U || S" gives "I ", "", " U ", "", " S", so pieces 0, 2
    ''' and 4, trimmed, are the indicator, unit and subgroup GIDs. Labels read
    ''' "Indicator(Unit,Subgroup)".
    ''' </summary>
    Public Sub GetIUSAgainstIndicator(ByVal sIndicator_Gid As String)
        Dim oRow As DataRowView
        Dim DvIUSList As DataView
        If goUserSelection.ShowIUS = False Then
            DvIUSList = goDE_Query.MDG_Get_IUS_GIds(sIndicator_Gid, "", "", "")
        Else
            Dim sArr() As String = sIndicator_Gid.Split(CType("|", Char))
            DvIUSList = goDE_Query.MDG_Get_IUS_GIds(sArr(0).Trim, sArr(2).Trim, sArr(4).Trim, "")
        End If
        For Each oRow In DvIUSList
            gALIUSNID.Add(oRow.Item("IUSNID"))
            gALIUS.Add(oRow.Item("Indicator_Name") & "(" & oRow.Item("Unit_Name") & "," & oRow.Item("Subgroup_Val") & ")")
            gALIndicatorGID.Add(oRow.Item("Indicator_GID") & "," & oRow.Item("Unit_GID") & "," & oRow.Item("Subgroup_Val_GID"))
        Next

    End Sub

    ''' <summary>
    ''' Closes the shared Excel helper first so its files are not held open, then deletes each file
    ''' directly in the temp folder. Subfolders stay, and a file that cannot be deleted is skipped.
    ''' </summary>
    Public Sub ClearTempFolder()
        If moExcel IsNot Nothing Then
            Try
                moExcel.Close()
            Catch
            End Try
        End If

        If gsTempFldrPath.Length = 0 Then Exit Sub
        Dim oFile As New IO.DirectoryInfo(gsTempFldrPath)
        For Each oInfo As IO.FileInfo In oFile.GetFiles
            Try
                oInfo.Delete()
            Catch
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Returns the first wizard step, in order, that is still incomplete or is the one requested,
    ''' so a jump ahead lands on the earliest missing step. Example: asking for frmTrafficLights
    ''' with no indicators chosen returns frmIndicator. Only the area check ignores case.
    ''' frmUDFormula and frmSource are never redirected by content. frmSaveReport becomes
    ''' frmMDGReport while gbDataChanged is set. report must be assigned once a database is chosen.
    ''' </summary>
    Public Function checkFormToDisplay(ByVal sFrmName As String) As String
        If gsLastSelectedFile.Length = 0 Or sFrmName = "frmSelectDatabase" Then
            Return "frmSelectDatabase"
        End If

        If report.mdgreport.datahelper.userSelection.Areas.Length = 0 Or sFrmName.ToLower = "frmde_area" Then
            Return "FrmDE_Area"
        End If


        If report.mdgreport.datahelper.userSelection.Indicators.Length = 0 Or sFrmName = "frmIndicator" Then
            Return "frmIndicator"
        End If

        If report.mdgreport.FirstYear.Length = 0 Or sFrmName = "frmFirstYear" Then
            Return "frmFirstYear"
        End If

        If report.mdgreport.FirstYearStartDate.Length = 0 Or sFrmName = "frmFirstYearRange" Then
            Return "frmFirstYearRange"
        End If

        If report.mdgreport.LastYear.Length = 0 Or sFrmName = "frmLastYear" Then
            Return "frmLastYear"
        End If

        If report.mdgreport.LastYearStartDate.Length = 0 Or sFrmName = "frmLastYearRange" Then
            Return "frmLastYearRange"
        End If

        If report.mdgreport.TrafficLights.Count = 0 Or sFrmName = "frmTrafficLights" Then
            Return "frmTrafficLights"
        End If

        If sFrmName = "frmSaveReport" Then
            If gbDataChanged = False Then
                Return "frmSaveReport"
            Else
                Return "frmMDGReport"
            End If
        End If

        Return sFrmName
    End Function

#Region "Clear all MDG selections "

    ''' <summary>
    ''' Resets the area, period and indicator choices, the first-year ranges and the traffic-light
    ''' tables, and marks no saved report as open.
    ''' </summary>
    Public Function ClearSelections() As Boolean
        gsAreaNid = ""
        gsTimePeriodNid = ""
        gsIndicatorGID = ""
        gHTFirstYearRange.Clear()
        ghtTrafficLights.Clear()
        ghtTrafficLightsColor.Clear()
        bIsSavedReport = False
    End Function
    Public Sub CloseExcel()
        Dim oProcess As Process
        For Each oProcess In Process.GetProcessesByName("EXCEL")
            Try

            Catch ex As Exception

            End Try
        Next

    End Sub
#End Region

    ''' <summary>
    ''' Quotes positions From to too of ALTimeperiods, both inclusive, and leaves a trailing comma:
    ''' with "2000","2001","2002", From 1 and too 2 give "'2001','2002',". An index past the end
    ''' throws.
    ''' </summary>
    Public Function GetTimeperiodsBetween(ByVal From As Integer, ByVal too As Integer) As String
        Dim sTp As String = ""
        Dim i As Integer
        For i = From To too
            sTp += "'" & ALTimeperiods(i) & "',"
        Next

        Return sTp

    End Function


    'this function would handle the inittialization of the DataTable
    'this can be called every time in which case the existing columns will be deleted and built from scratch
    ' or called in the beginning to construct the datatable
    Public Sub InitializeDataTable(ByRef tbl As DataTable)
        ' Replaces tbl with a new empty table named SourceTable, so rows in the old instance are
        ' not carried over. The fourteen columns are created in the order AddToTable writes by
        ' position. Any failure while adding columns is swallowed and leaves a partial table.
        Dim oXL As System.Xml.XmlDocument
        oXL = GetLanguageFile()
        tbl = New DataTable("SourceTable")

        Try
            Dim _RecommendColumn As New DataColumn("checkboxvalue") 'This is the hidden column which would store the boolean value true and false. In code if it's true then dark background is given 
            _RecommendColumn.DataType = System.Type.GetType("System.Boolean")
            tbl.Columns.Add(_RecommendColumn)


            Dim _FieldNameColumn As New DataColumn("IC_Name")
            _FieldNameColumn.DataType = System.Type.GetType("System.String")
            tbl.Columns.Add(_FieldNameColumn)

            Dim _DataValueColumn As New DataColumn("DATA_VALUE")
            _DataValueColumn.DataType = System.Type.GetType("System.String")
            tbl.Columns.Add(_DataValueColumn)

            Dim _TimeColumn As New DataColumn("TimePeriod")
            _TimeColumn.DataType = System.Type.GetType("System.String")
            tbl.Columns.Add(_TimeColumn)

            Dim _AreaNames As New DataColumn("Area_Name")
            _AreaNames.DataType = System.Type.GetType("System.String")
            tbl.Columns.Add(_AreaNames)

            Dim _IndicatorColumn As New DataColumn("Indicator_Name")
            _IndicatorColumn.DataType = System.Type.GetType("System.String")
            tbl.Columns.Add(_IndicatorColumn)

            Dim _UnitColumn As New DataColumn("Unit_Name")
            _UnitColumn.DataType = System.Type.GetType("System.String")
            tbl.Columns.Add(_UnitColumn)

            Dim _SubgroupColumn As New DataColumn("Subgroup_Val")
            _SubgroupColumn.DataType = System.Type.GetType("System.String")
            tbl.Columns.Add(_SubgroupColumn)

            Dim _IUSGIDColumn As New DataColumn("IUSGID")
            _IUSGIDColumn.DataType = System.Type.GetType("System.String")
            tbl.Columns.Add(_IUSGIDColumn)

            Dim _AREAGIDColumn As New DataColumn("AREAGID")
            _AREAGIDColumn.DataType = System.Type.GetType("System.String")
            tbl.Columns.Add(_AREAGIDColumn)

            Dim _DataNidColumn As New DataColumn("DATANID")
            _DataNidColumn.DataType = System.Type.GetType("System.String")
            tbl.Columns.Add(_DataNidColumn)

            Dim _RecommendedSourceColumn As New DataColumn("RECOMMENDEDSOURCE")
            _RecommendedSourceColumn.DataType = System.Type.GetType("System.String")
            tbl.Columns.Add(_RecommendedSourceColumn)

            Dim _IUSNIDColumn As New DataColumn("IUSNID")
            _IUSNIDColumn.DataType = System.Type.GetType("System.String")
            tbl.Columns.Add(_IUSNIDColumn)

            Dim _FootnoteColumn As New DataColumn("FOOTNOTE")
            _FootnoteColumn.DataType = System.Type.GetType("System.String")
            tbl.Columns.Add(_FootnoteColumn)
        Catch Ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Writes values by column position, so the order must match InitializeDataTable; column 1
    ''' (IC_Name) receives Source. Column 11 is computed by GetRecommendedSource from IUSNID and
    ''' SourceNid rather than taken from RecommendedSource, and the Boolean is stored in a string
    ''' column. AcceptChanges after each row leaves every row Unchanged.
    ''' </summary>
    Public Sub AddToTable(ByVal Source As String, ByVal Timeperiod As String, ByVal Areaname As String,
                          ByVal DataValue As String, ByVal Indicator As String, ByVal Unit As String, ByVal Subgroup As String,
                          ByVal IUSGIDs As String, ByVal AreaGid As String, ByVal DataNid As String, ByVal RecommendedSource As String,
                          ByVal IUSNID As String, ByVal SourceNid As String, ByVal Footnote As String)


        ' This function handles adding rows to the datatable
        Dim _NewRow As DataRow

        _NewRow = SourceDataTable.NewRow()


        _NewRow.Item(0) = False
        _NewRow.Item(1) = Source
        _NewRow.Item(2) = DataValue
        _NewRow.Item(3) = Timeperiod
        _NewRow.Item(4) = Areaname
        _NewRow.Item(5) = Indicator
        _NewRow.Item(6) = Unit
        _NewRow.Item(7) = Subgroup
        _NewRow.Item(8) = IUSGIDs
        _NewRow.Item(9) = AreaGid
        _NewRow.Item(10) = DataNid
        _NewRow.Item(11) = GetRecommendedSource(IUSNID, SourceNid)
        _NewRow.Item(12) = IUSNID
        _NewRow.Item(13) = Footnote
        SourceDataTable.Rows.Add(_NewRow)
        SourceDataTable.AcceptChanges()

    End Sub

    ''' <summary>
    ''' Filters the table behind DV_RSource, not the view, so any view filter is ignored. The ids go
    ''' unquoted into the expression, e.g. "IUSNID=12 AND Source_NId=5", so both must be numeric
    ''' text. Returns True when at least one row matches.
    ''' </summary>
    Public Function GetRecommendedSource(ByVal sIUSNId As String, ByVal sSource_Nid As String) As Boolean

        Dim DRCapRecommendedSource As DataRow()
        DRCapRecommendedSource = DV_RSource.Table.Select("IUSNID=" & sIUSNId & " AND Source_NId=" & sSource_Nid)
        'If there is data against a GID and timeperiod then add the area name here
        If (DRCapRecommendedSource.Length > 0) Then
            Return True
        End If

        Return False

    End Function

    ''*************************************************************************************************************************
    '*    
    '*    PROCEDURE	    :	FillSourceTable
    '*    DESCRIPTION : 
    '*    INPUT	        :	_DV Dataview()
    '*    OUTPUT	    :	Return true if data exists else false
    '*
    '***************************************************************************************************************************/

    Public Function FillSourceTable(ByVal _DV As DataView, ByVal sTimePeriod As String, ByVal sIUSNid As String, ByVal sArea As String) As Boolean
        ' Finds rows of the view's underlying table with the given IUS, period and area, and
        ' copies each into SourceDataTable with IUSGID built as "indicator#unit#subgroup".
        ' sTimePeriod is inserted as is, so it must already be a literal; the quoted items from
        ' GenerateRanges, such as "'2001'", fit. Returns True when at least one row was added, and
        ' False on no match or any error, including a malformed filter.
        Dim DRFilled() As DataRow
        Try

            Dim RS As String = String.Empty
            Dim DT As DataTable = _DV.Table
            DRFilled = DT.Select("IUSNID=" & sIUSNid & " and TimePeriod =" & sTimePeriod & " and Area_Name ='" & RemoveQuotes(sArea) & "'")
            If (DRFilled.Length <> 0) Then
                Dim FillRecCtr As Integer
                For FillRecCtr = 0 To DRFilled.Length - 1
                    RS = DRFilled(FillRecCtr)("Indicator_Gid") & "#" & DRFilled(FillRecCtr)("Unit_Gid") & "#" & DRFilled(FillRecCtr)("Subgroup_Val_Gid")
                    AddToTable(DRFilled(FillRecCtr)("IC_Name"), DRFilled(FillRecCtr)("Timeperiod"), DRFilled(FillRecCtr)("Area_Name"), DRFilled(FillRecCtr)("Data_Value"), DRFilled(FillRecCtr)("Indicator_Name"), DRFilled(FillRecCtr)("Unit_Name"), DRFilled(FillRecCtr)("Subgroup_Val"), RS, DRFilled(FillRecCtr)("Area_Gid"), DRFilled(FillRecCtr)("Data_Nid"), DRFilled(FillRecCtr)("RecommendedSource"), DRFilled(FillRecCtr)("IUSNID"), DRFilled(FillRecCtr)("Source_Nid"), DRFilled(FillRecCtr)("Footnote"))

                Next
                Return True
            Else
                Return False
            End If

        Catch
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Rebuilds SourceDataTable for the current report. It turns the first and last years into
    ''' nearest-first ranges, expands the chosen indicators to IUS ids, and loads the recommended
    ''' sources and the data for all those years. Then, for each IUS and area, it adds the rows of
    ''' the first period with data, once for the first years and once for the last years. goDE_Query
    ''' is recreated so the helpers it calls use the current goUserSelection.
    ''' </summary>
    Public Sub FillSourceDatatable(ByVal _DV As DataView, ByRef form As Form, Optional ByVal showProgressBar As Boolean = False)
        gIUSNids = ""
        gALIUSNID.Clear()
        gALIUS.Clear()
        gALIndicatorGID.Clear()

        If (showProgressBar) Then
            SetProgressbar(1, 100)
            goStatusBar.progressBar.Value = 1
        End If

        goDE_Query = New Galtario.Userinterface.Queries.QueryBase(goUserSelection)

        Dim I As Integer
        Dim dRow As DictionaryEntry
        Dim sRangeYears As String

        If showProgressBar Then
            goStatusBar.progressBar.Value += 1
            form.Refresh()
        End If

        ' Cleared before GenerateRanges because that method adds keys with Hashtable.Add, which
        ' fails on a repeated year; that error is swallowed per year.
        ghtFirstYearWithRange.Clear()
        ghtLastYearWithRange.Clear()
        GenerateRanges(ghtFirstYearWithRange, report.mdgreport.FirstYear, gHTFirstYearRange)
        GenerateRanges(ghtLastYearWithRange, report.mdgreport.LastYear, gHTLastYearRange)

        sRangeYears = String.Empty
        ' Joins every quoted range list into one IN-style list such as
        ' "'2000','2001','1999','2005','2004'", so the data query below fetches all the years
        ' either pass may need.
        For Each dRow In ghtFirstYearWithRange
            sRangeYears &= dRow.Value & ","
        Next
        For Each dRow In ghtLastYearWithRange
            sRangeYears &= dRow.Value & ","
        Next

        For I = 0 To gsIndicatorOrIUSGID.Count - 1
            GetIUSAgainstIndicator(gsIndicatorOrIUSGID.Item(I))
        Next


        For I = 0 To gALIUSNID.Count - 1
            gIUSNids += gALIUSNID.Item(I) & ","
        Next

        If showProgressBar Then
            goStatusBar.progressBar.Value += 1
            form.Refresh()
        End If
        ' Must run before any AddToTable call, which reads DV_RSource through
        ' GetRecommendedSource.
        DV_RSource = goDE_Query.CAP_GetRecommendSource(gsAreaNid, "")

        If showProgressBar Then
            goStatusBar.progressBar.Value += 1
            form.Refresh()
        End If
        ' Replaces the caller's view only locally; the parameter is ByVal, so the caller's
        ' variable is unchanged.
        _DV = goDE_Query.MDG_GetDataForSelectedIUS(gsAreaNid, "", gIUSNids.TrimEnd(","), True, sRangeYears.TrimEnd(","))

        If showProgressBar Then
            goStatusBar.progressBar.Value += 1
            form.Refresh()
        End If
        goDE_Query = New Galtario.Userinterface.Queries.QueryBase(goUserSelection)

        If showProgressBar Then
            ' One step per data row plus headroom, since each filled IUS/area pair in the passes
            ' below adds one step.
            SetProgressbar(1, _DV.Count + 8)
        End If

        Dim HTTemp As New Hashtable
        HTTemp = gHTFirstYearRange
        For Each dRow In gHTLastYearRange
            If Not HTTemp.Contains(dRow.Key) Then
                HTTemp.Add(dRow.Key, dRow.Value)
            End If

        Next
        Dim sValue As String
        sValue = String.Empty

        InitializeDataTable(SourceDataTable)

        ' HTDataAlreadyFilled (IUS#area#period) survives both passes, while AllYears (IUS#area) is
        ' cleared between them. Each IUS and area pair is therefore filled at most once for the
        ' first years and once for the last years.
        Dim HTDataAlreadyFilled As New Hashtable
        Dim AllYears As New Hashtable


        'FY section start here


        Dim oRow As DataRowView
        Dim arrTp() As String
        arrTp = report.mdgreport.FirstYear.Split(",")


        ' For each data row, the first years are tried in order, and within a year the periods of
        ' its range in nearest-first order; the first period that yields rows ends the search.
        ' Example: IUS 12, area X, range "'2000','2001','1999'": no data for 2000 but data for
        ' 2001 adds the 2001 rows and marks the pair done.
        For Each oRow In _DV
            sValue = oRow.Item("IUSNID").ToString

            Dim sTimeperiod As String
            Dim conditionSatisfied As Boolean
            Dim oTimeAry() As String
            Dim sTp As String

            If arrTp.Length = 0 Then Continue For


            conditionSatisfied = False
            For Each sTimeperiod In arrTp
                Dim sOrigRange As String = HTTemp(sTimeperiod)
                Dim sRange As String
                ' Looks the range up by the year text, while ghtFirstYearWithRange keys are at
                ' most four characters. A missing key gives "", which splits into one empty item
                ' whose filter fails, so nothing is added for that year.
                sRange = GetRange(sTimeperiod, ghtFirstYearWithRange)
                oTimeAry = sRange.Split(",")


                For Each sTp In oTimeAry
                    If (AllYears.ContainsKey(sValue & "#" & oRow.Item("Area_Name")) = False And HTDataAlreadyFilled.Contains(sValue & "#" & oRow.Item("Area_Name") & "#" & oRow.Item("Timeperiod")) = False) Then
                        If FillSourceTable(_DV, sTp, sValue, oRow.Item("Area_Name")) = True Then
                            conditionSatisfied = True
                            AllYears.Add(sValue & "#" & oRow.Item("Area_Name"), sValue & "#" & oRow.Item("Area_Name"))
                            HTDataAlreadyFilled.Add(sValue & "#" & oRow.Item("Area_Name") & "#" & oRow.Item("Timeperiod"), sValue & "#" & oRow.Item("Area_Name") & "#" & oRow.Item("Timeperiod"))

                            ' Both branches leave the period loop; the progress bar advances only
                            ' when it is shown.
                            If showProgressBar = False Then
                                Exit For
                            End If
                            goStatusBar.progressBar.Value += 1
                            form.Refresh()
                            Exit For

                        End If
                    End If

                Next
                If conditionSatisfied Then
                    Exit For

                End If

            Next


        Next
        'FY section end here

        'LY Section start here

        arrTp = report.mdgreport.LastYear.Split(",")
        ' Reset so pairs filled for a first year can be filled again for a last year. Periods
        ' already copied stay blocked through HTDataAlreadyFilled.
        AllYears.Clear()
        For Each oRow In _DV

            sValue = oRow.Item("IUSNID").ToString
            Dim sTimeperiod As String
            If arrTp.Length = 0 Then Continue For

            Dim conditionSatisfied As Boolean
            conditionSatisfied = False
            Dim oTimeAry() As String
            Dim sTp As String
            For Each sTimeperiod In arrTp
                Dim sOrigRange As String = HTTemp(sTimeperiod)
                Dim sRange As String
                sRange = GetRange(sTimeperiod, ghtLastYearWithRange)
                oTimeAry = sRange.Split(",")
                For Each sTp In oTimeAry
                    If (AllYears.ContainsKey(sValue & "#" & oRow.Item("Area_Name")) = False And HTDataAlreadyFilled.Contains(sValue & "#" & oRow.Item("Area_Name") & "#" & oRow.Item("Timeperiod")) = False) Then
                        If FillSourceTable(_DV, sTp, sValue, oRow.Item("Area_Name")) = True Then
                            conditionSatisfied = True
                            AllYears.Add(sValue & "#" & oRow.Item("Area_Name"), sValue & "#" & oRow.Item("Area_Name"))
                            HTDataAlreadyFilled.Add(sValue & "#" & oRow.Item("Area_Name") & "#" & oRow.Item("Timeperiod"), sValue & "#" & oRow.Item("Area_Name") & "#" & oRow.Item("Timeperiod"))
                            If showProgressBar = False Then
                                Exit For
                            End If
                            goStatusBar.progressBar.Value += 1
                            form.Refresh()
                            Exit For
                        End If
                    End If

                Next
                If conditionSatisfied Then
                    Exit For

                End If

            Next


        Next
        ' Hidden even when it was never shown.
        goStatusBar.progressBar.Hide()


    End Sub

    ''' <summary>
    ''' For each non-empty year in the comma list, reads its "from,to" window from htRange, cuts all
    ''' values to four characters, and stores a nearest-first quoted period list under the
    ''' four-character year. A window after the year lists the year plus the window ascending. A
    ''' window before it lists the window descending. A window around it combines year-to-end
    ''' ascending with start-to-year descending. Any error for a year, such as a missing window or a
    ''' repeated key, skips only that year.
    ''' </summary>
    Public Sub GenerateRanges(ByVal htTobeFilledWithRanges As Hashtable, ByVal sYear As String, ByVal htRange As Hashtable)

        Dim sTpKey As String = ""
        Dim iYear As Integer
        Dim sTpValue As String = ""
        Dim sTimePeriods As String = ""
        Dim sRangeValue As String
        Dim arrTp() As String
        Dim arrYrs() As String = sYear.Split(",")
        ' check for empty value in the year list
        For iYear = 0 To arrYrs.Length - 1
            Try
                If arrYrs(iYear).Length <> 0 Then
                    sRangeValue = htRange.Item(arrYrs(iYear))
                    sTpKey = arrYrs(iYear)
                    If sTpKey.Length > 4 Then
                        sTpKey = sTpKey.Substring(0, 4)
                    End If

                    arrTp = sRangeValue.Split(",")
                    If arrTp(0).Length > 4 Then arrTp(0) = arrTp(0).Substring(0, 4)
                    If arrTp(1).Length > 4 Then arrTp(1) = arrTp(1).Substring(0, 4)

                    Dim AllTPsList As New ArrayList
                    Dim iMaxcount As Integer
                    ' Example around: year 2000 with window "1995,2003", all years present, gives
                    ' "'2000','2001','1999','2002','1998','2003','1997','1996','1995'". Example
                    ' after: year 2000 with window "2002,2004" gives
                    ' "'2000','2002','2003','2004'". A bound equal to the year falls into the
                    ' around case.
                    If CInt(arrTp(0)) > CInt(sTpKey) And CInt(arrTp(1)) > CInt(sTpKey) Then
                        dvUpperTimePeriods = goDE_Query.Time_Between(arrTp(0), arrTp(1), "ASC")
                        dvLowerTimePeriods = goDE_Query.Time_Between(sTpKey, sTpKey, "DESC")
                    ElseIf CInt(arrTp(0)) < CInt(sTpKey) And CInt(arrTp(1)) < CInt(sTpKey) Then
                        dvUpperTimePeriods = goDE_Query.Time_Between(sTpKey, sTpKey, "ASC")
                        dvLowerTimePeriods = goDE_Query.Time_Between(arrTp(0), arrTp(1), "DESC")
                    Else
                        dvUpperTimePeriods = goDE_Query.Time_Between(sTpKey, arrTp(1), "ASC")
                        dvLowerTimePeriods = goDE_Query.Time_Between(arrTp(0), sTpKey, "DESC")
                    End If
                    iMaxcount = dvUpperTimePeriods.Count
                    If iMaxcount <= dvLowerTimePeriods.Count Then
                        iMaxcount = dvLowerTimePeriods.Count
                    End If

                    sTpValue = sTpKey
                    AllTPsList.Add(sTpKey)

                    sTimePeriods = "'" & sTpKey & "',"
                    Dim iTimePeriod As Integer
                    ' Walks the two views side by side, taking the i-th later and i-th earlier
                    ' period in turn and skipping any already listed, which produces the
                    ' alternating order.
                    For iTimePeriod = 0 To iMaxcount - 1
                        If dvUpperTimePeriods.Count > iTimePeriod Then
                            If Not AllTPsList.Contains(dvUpperTimePeriods(iTimePeriod).Item("TimePeriod")) Then
                                AllTPsList.Add(dvUpperTimePeriods(iTimePeriod).Item("TimePeriod"))
                                sTimePeriods &= "'" & dvUpperTimePeriods(iTimePeriod).Item("TimePeriod") & "',"
                            End If
                        End If
                        If dvLowerTimePeriods.Count > iTimePeriod Then
                            If Not AllTPsList.Contains(dvLowerTimePeriods(iTimePeriod).Item("TimePeriod")) Then
                                AllTPsList.Add(dvLowerTimePeriods(iTimePeriod).Item("TimePeriod"))
                                sTimePeriods &= "'" & dvLowerTimePeriods(iTimePeriod).Item("TimePeriod") & "',"
                            End If
                        End If
                    Next
                    'Separator is comma
                    sTimePeriods = sTimePeriods.TrimEnd(",")
                    ' Add throws on a repeated year, and the Catch turns that into skipping the
                    ' year.
                    htTobeFilledWithRanges.Add(sTpValue, sTimePeriods)
                End If
            Catch
            End Try
        Next

    End Sub
    ''' <summary>
    ''' Returns the stored quoted list for the key, or "" when the key is absent.
    ''' </summary>
    Public Function GetRange(ByVal sTimePeriodKey As String, ByVal FromHashtable As Hashtable) As String

        If FromHashtable.ContainsKey(sTimePeriodKey) Then
            Return FromHashtable(sTimePeriodKey)
        Else
            Return ""
        End If


    End Function
End Module
