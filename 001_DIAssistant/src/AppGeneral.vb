' Holds the application's shared state and its startup path. main reads a folder path from the
' command line, loads folder locations and then user preferences from two XML files in that
' folder, and runs the help form. The preferences fill global fields (colour, font, language,
' server type, credentials) and rebuild the shared goDE_DB and goDE_Queries pair, which
' Init_DE_Objects later releases. LoadUserPrefrences must run after LoadSystemSettings, because
' the language file path is built from gsFldrLng. Every message goes through ShowMsg, which loads
' the current language file on each call to get the text and button captions.
Imports DI5_DB
Imports System.Xml
Imports DI5_DAQuery
Imports System.Runtime.InteropServices
Imports DI5_MessageBox.frmMessage
Imports DI5_INIFile

Module AppGeneral

    ''' <summary>
    ''' NONE is -1, meaning no element kind; the real kinds run from 0 to 9 with no gaps.
    ''' </summary>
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

    ''' <summary>
    ''' The values fall in two numeric ranges, 42000–42008 and 41251–41265. GetTopicType maps each
    ''' of them to a short code except RESIZE, which gets an empty string.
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
    ''' Laid out sequentially so it can be passed by reference to the native SendMessage overload.
    ''' The field order must match the native column structure, so don't reorder, add or remove
    ''' fields.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=8, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> Public Structure LVCOLUMN

        Public mask As Integer

        Public fmt As Integer

        Public cx As Integer

        Public pszText As System.IntPtr

        Public cchTextMax As Integer

        Public iSubItem As Integer

        Public iImage As Integer

        Public iOrder As Integer

    End Structure

    ''' <summary>
    ''' There are two overloads: one passes lParam as a plain integer, the other passes an LVCOLUMN
    ''' by reference so the native side can read and fill the structure.
    ''' </summary>
    Public Declare Function SendMessage Lib "User32.dll" Alias _
                   "SendMessage" (ByVal hWnd As System.IntPtr, _
                    ByVal Msg As Integer, ByVal wParam As Integer, _
                    ByVal lParam As Integer) As IntPtr

    Public Declare Auto Function SendMessage Lib _
             "User32" (ByVal hWnd As IntPtr, ByVal msg As Integer, _
             ByVal wParam As Integer, ByRef lParam As LVCOLUMN) As IntPtr

    ''' <summary>
    ''' Win32 show-window commands. Some names share a value: 1, 3 and 11 each appear twice.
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
    ''' <summary>
    ''' Posts the show request to the target window's thread, so the caller does not wait for that
    ''' window to respond.
    ''' </summary>
    Public Declare Function ShowWindowAsync Lib "User32.dll" (ByVal hWnd As System.IntPtr, ByVal swCommand As Integer) As Integer

    ''' <summary>
    ''' ShowMsg looks up each positive value N as the key "MSG_N" in the language file; for example,
    ''' SELECT_DATABASE (6) reads "MSG_6". APPLICATION_ERROR is never looked up, because its text
    ''' comes from the exception.
    ''' </summary>
    Public Enum geMessageStrings
        APPLICATION_ERROR = -1
        CONFIRM_TO_EXIT = 1                     'MSG_1
        CONFIRM_TO_DELETE = 2                   'MSG_2
        ENTRY_ALREADY_EXISTS = 3                'MSG_3
        INVALID_FILE_FORMAT = 4                 'MSG_4
        NO_RECORDS_FOUND = 5                    'MSG_5
        SELECT_DATABASE = 6                     'MSG_6
        CONNECTION_FAILED = 7                   'MSG_7
        CONNECTION_SUCCESS = 8
        SELECT_ROWS = 9                         'MSG_9
        ENTER_FILENAME = 10                     'MSG_10
        RESTART_APPLICATION = 11                'MSG_11
        ENTRY_CANNOT_BE_BLANK = 12              'MSG_12
        INVALID_VALUE = 13                      'MSG_13
        OVERWRITE = 14                          'MSG_14
        SAVEFILE = 15                           'MSG_15
        SELECT_LANGUAGE = 16                    'MSG_16
        INVALID_FILE_SELECTION = 17             'MSG_17
        INVALID_SELECTIONS = 18                 'MSG_18
        OVERWRITE_DESTINATION_FILE = 19         'MSG_19
        DATABASE_TRANSFORMED_SUCESSFULLY = 20   'MSG_20
        FILE_ALREADY_EXISTS_WANTTO_OVERWRITE = 21  'MSG_21
        SELECT_WHERE_DATA_EXISTS = 22           'MSG_22
        LANGUAGE_FILE_NOT_FOUND = 23            'MSG_23
        INVALID_USER = 24                       'MSG_24
        REGISTRY_UPDATED = 25                   'MSG_25
        SELECT_INDICATOR = 26                   'MSg_26
        SELECT_TIME = 27                        'MSG_27
        SELECT_AREA = 28                        'MSG_28
        SELECT_SOURCE = 29                      'MSG_29
        PATH_NOT_FOUND = 30                     '"MSG_30"
    End Enum

    ''' <summary>
    ''' Created in main and run as the application's main form. ClearObjects sets its cursor while
    ''' shutting down.
    ''' </summary>
    Public gofrmHelp As frmHelp

    ''' <summary>
    ''' Starts as the help form's ForeColor and is then replaced by the "global_color" preference,
    ''' or by black when that key is missing.
    ''' </summary>
    Public goGlobalColor As Color
    Public goGradBackColor As Color = ColorTranslator.FromHtml("#f5f5f5")
    Public goGradColor_1 As Color = ColorTranslator.FromHtml("#DDDDDD")
    Public goGradColor_2 As Color = ColorTranslator.FromHtml("#FAFAFA")

    Public Const APP_NAME As String = "DI Assistant"

    Public gsAppPath As String = Application.StartupPath
    Public gsDataFldrpath As String = ""

    Public gsAppFontName As String
    Public giAppFontStyle As Integer
    Public giAppFontSize As Integer

    ''' <summary>
    ''' The folder given on the command line. It is left empty when no folder was given, when the
    ''' folder does not exist, or when loading the settings threw.
    ''' </summary>
    Public gsDI5Path As String = ""
    '-- Language & Data folder 
    Public gsFldrLng As String
    ''' <summary>
    ''' LoadSystemSettings builds this and gsFldrLng by prefixing gsDI5Path and a backslash.
    ''' GetLanguageFile adds gsAppLng to gsFldrLng with no separator, so the configured language
    ''' folder value must end with one.
    ''' </summary>
    Public gsFldrData As String
    ''' <summary>
    ''' Unlike the two folders above, this value is stored exactly as read, without gsDI5Path in
    ''' front.
    ''' </summary>
    Public gsFldrSpreadsheets As String
    Public gsFldrLanguages As String
    '-- User selected values from the DI_Selection module
    Public gsTopicName As String = ""
    Public gsIndicatorOrIUS As String = "" 'Indicator/INDDF/IUS
    Public gsIndicatorOrIUSGID As String = "" 'Indicator/INDDF/IUS
    Public gsDBFilepath As String

    Public gdtbTempTopic As DataTable

    Public gbde_Selectionchange As Boolean = False

    Public gsTblPrefix As String = ""
    ''' <summary>
    ''' LoadUserPrefrences sets this twice: first from "languagename", then from "dblanguagename",
    ''' which overwrites it. Language files loaded afterwards use the second value.
    ''' </summary>
    Public gsAppLng As String   ' name and code like DI_English (en) - from Pref.xml
    ''' <summary>
    ''' Despite its comment, the code stores this with a leading underscore, for example "_en".
    ''' </summary>
    Public gsAppLngCode As String   ' Two letter code like en from gsAppLng
    ''' <summary>
    ''' Set by isDatabaseAvailable, either from gsAppLngCode (with underscore) or from the
    ''' database's default Language_Code.
    ''' </summary>
    Public gsDBLngCode As String = ""   ' Prefix language code of the active database like _en, _fr
    Public goDE_Queries As Queries
    Public goDE_DB As DataBase
    Public gsConnectionName As String = ""

    ''' <summary>
    ''' When the "location" preference is missing this becomes 0, which is neither online nor
    ''' offline.
    ''' </summary>
    Public geDBLocation As DBLocation
    Public gsDBSource As String = ""

    ' for Other DB 
    Public gsOnlineDataPrefix As String = ""


    Public Const MS_ACCESS_MDB As String = "Microsoft Access(*.mdb)|*.mdb"
    ''' <summary>
    ''' Used as the password for every .mdb file opened in this module.
    ''' </summary>
    Public Const DB_PASSWORD As String = "<DB_PASSWORD>"
    Public Const DX_TEMP_FILE As String = "DE_Temp.mdb"

    ''' <summary>
    ''' Both settings files are read from the gsDI5Path folder.
    ''' </summary>
    Public Const DI_APP_SYS_FILE As String = "DI5UI.xml"
    Public Const DI_APP_PREF_FILE As String = "Pref.xml"

    Public Const INDICATOR_TYPE As String = "I"
    Public Const TIMEPERIOD_TYPE As String = "T"
    Public Const AREA_TYPE As String = "A"

    ' General Type values           
    Public Const DATA_VIEW_TYPE As String = "DV"
    Public Const DATA_VIEW_UNIT_TYPE As String = "DVU"
    Public Const DATA_VIEW_SOURCE_TYPE As String = "DVS"
    Public Const DATA_VIEW_SUBGROUP_TYPE As String = "DVG"

    Public Const TW1_TYPE As String = "TW1"
    Public Const TW2_TYPE As String = "TW2"
    Public Const TW3_TYPE As String = "TW3"
    Public Const TW4_TYPE As String = "TW4"
    Public Const TW5_TYPE As String = "TW5"
    Public Const TW6_TYPE As String = "TW6"
    Public Const TW7_TYPE As String = "TW7"
    Public Const GW1_TYPE As String = "GW1"
    Public Const GW2_TYPE As String = "GW2"
    Public Const GW3_TYPE As String = "GW3"
    Public Const GW4_TYPE As String = "GW4"
    Public Const MW1_TYPE As String = "MW1"
    Public Const MW2_TYPE As String = "MW2"
    Public Const MW3_TYPE As String = "MW3"
    Public Const MW4_TYPE As String = "MW4"
    Public Const MW5_TYPE As String = "MW5"
    Public Const GID_DELIMITER As String = " || "

    '//Subgroup VAL
    Public Enum meQueryType
        Indicator = 1
        Unit = 2
        Subgroup_val = 3
    End Enum
    ''' <summary>
    ''' When set, CloseDI5UI kills this process at shutdown.
    ''' </summary>
    Public goDI5UIProc As Process

    '--------CONNECTION VARS --------------------------------
    Public gbRTL As Boolean = False
    '-- Database type variable

    <Serializable()> _
    Public Enum DBServerType
        SQL_Server = 0
        MS_ACCESS = 1
        ORACLE = 2
        MY_SQL = 3
        SQL_Server_OLE = 4
    End Enum
    Public gsServerType As DI5_DB.DBServerType

    '-- Application level variables
    Public Enum geSubgroupType As Integer
        SEX = 1
        LOCATION = 2
        AGE = 3
        OTHERS = 4
    End Enum

    Public Enum geQueryType As Integer
        INDICATOR = 0
        UNIT = 1
        SUBGROUP = 2
    End Enum
    Public gsCURFRM As String
    Public giCurPgNo As Integer      ' Tab number of connection form
    Public gsUserName As String
    Public gsPassword As String

    Public giUser_Nid As Integer    ' Registration USER_NID from USER_DETAILS
    Public geUserAccess As AccessTo      ' User access to Time/Data/All of DB

    ' User avalaible Database details
    Public Enum DBLocation
        online = 1
        offline = 2
    End Enum

    Public giWidth As Integer
    Public giHeight As Integer

    Public Enum AccessTo
        All = 0
        Time = 1
        Data = 3
    End Enum

    ''' <summary>
    ''' Shared by the two Load methods and FindinINI. It is set at the start of each Load and
    ''' cleared at the end, so FindinINI returns Nothing outside LoadUserPrefrences.
    ''' </summary>
    Private oXMLReader As DI5_IniFileReader

    <STAThread()> _
    Public Sub main()
        ' Parses the whole raw command line; see GetCommandLineArgs for the expected "/a" form.
        gsDI5Path = GetCommandLineArgs(System.Environment.CommandLine)
        gsAppLng = ""
        gsAppLngCode = ""
        ' A second copy only brings forward the window of another listed process with the same
        ' name and then exits without showing a form. Minimizing before restoring makes the
        ' restore take effect.
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            Dim procList() As Process = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
            Dim oOther As Process = procList(0)
            ' Both copies show up in the list, so if the first entry is the current process, the
            ' other one is taken.
            If oOther.Id = Process.GetCurrentProcess.Id Then oOther = procList(1)
            ShowWindowAsync(oOther.MainWindowHandle, geShowWindowConstants.SW_SHOWMINIMIZED)
            ShowWindowAsync(oOther.MainWindowHandle, geShowWindowConstants.SW_RESTORE)
            ' Returns without calling Application.Run, so this copy shows no form.
            Application.ExitThread()
            Application.Exit()
        Else
            ' The form is created before the settings are read so that its ForeColor can serve as
            ' the colour default.
            gofrmHelp = New frmHelp
            goGlobalColor = gofrmHelp.ForeColor

            Try
                ' LoadUserPrefrences catches its own errors, but LoadSystemSettings does not. If
                ' LoadSystemSettings throws, preferences are skipped and the path is cleared here.
                If IO.Directory.Exists(gsDI5Path) Then
                    LoadSystemSettings()
                    LoadUserPrefrences()
                Else
                    gsDI5Path = ""
                End If
            Catch ex As Exception
                gsDI5Path = ""
            End Try
            Application.Run(gofrmHelp)
        End If
    End Sub

    ''' <summary>
    ''' Replaces "/a " with "*", splits on "*", takes the second piece and strips one trailing
    ''' slash, backslash or space. For example, `prog.exe /a D:\Data\` gives "D:\Data". With no "/a
    ''' ", reading sInput(1) throws and the result is "".
    ''' </summary>
    Public Function GetCommandLineArgs(ByVal sCmdLnArg As String) As String
        Dim sInput() As String
        Dim sDI5Path As String = ""
        Dim sSeperator As String
        sSeperator = "*"

        If sCmdLnArg.Trim = "" Then
            Return String.Empty
        End If
        Try
            sCmdLnArg = sCmdLnArg.Replace("/a ", sSeperator.ToString)
            sInput = sCmdLnArg.Split(sSeperator)
            sDI5Path = sInput(1)

            If sDI5Path.EndsWith("\") Or _
                sDI5Path.EndsWith("/") Or _
                sDI5Path.EndsWith(" ") Then
                ' Only one character is removed: "D:\Data\ " loses the space but keeps the
                ' backslash.
                sDI5Path = sDI5Path.Substring(0, sDI5Path.Length - 1)
            End If
        Catch ex As Exception
            sDI5Path = ""
        End Try
        Return sDI5Path
    End Function

    ''' <summary>
    ''' Releases the shared database objects and shows any error in the message box instead of
    ''' throwing.
    ''' </summary>
    Public Sub CloseObjects()
        Try
            Init_DE_Objects()
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Only the form's direct Controls of type RTLListView or RTLPanel are changed; controls nested
    ''' deeper are not reached. The properties are set late-bound through Object. gbRTL must be set
    ''' beforehand.
    ''' </summary>
    Public Sub SetRTL(ByVal oFrm As RTLForm, Optional ByVal bFormAlso As Boolean = True)

        If bFormAlso Then oFrm.Mirrored = gbRTL
        For Each e As Object In oFrm.Controls
            If TypeOf e Is RTLListView Or TypeOf e Is RTLPanel Then
                e.Mirrored = gbRTL
                If gbRTL Then
                    e.RightToLeft = RightToLeft.Yes
                Else
                    e.RightToLeft = RightToLeft.No
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Late-bound, so the object needs a RightToLeft property or the call throws at run time.
    ''' </summary>
    Public Sub SetRightToLeft(ByVal oCtrl As Object)
        If gbRTL Then
            oCtrl.RightToLeft = RightToLeft.Yes
        Else
            oCtrl.RightToLeft = RightToLeft.No
        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing for an empty value and for any failure, including a call made while
    ''' oXMLReader is Nothing. Callers test IsNothing to apply their defaults.
    ''' </summary>
    Private Function FindinINI(ByVal sSectionName As String, ByVal sKeyName As String)
        Dim oValueNid As Object
        Try
            oValueNid = oXMLReader.GetIniValue(sSectionName, sKeyName)
            If oValueNid.ToString.Length > 0 Then
                Return oValueNid
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Errors here propagate to the caller. main catches them and clears gsDI5Path.
    ''' </summary>
    Public Sub LoadSystemSettings()
        oXMLReader = New DI5_IniFileReader(gsDI5Path & "\" & DI_APP_SYS_FILE)
        With oXMLReader
            gsFldrLng = gsDI5Path & "\" & .GetIniValue("locations", "lngfolder")
            gsFldrData = gsDI5Path & "\" & .GetIniValue("locations", "dbfolder")
            gsFldrSpreadsheets = .GetIniValue("locations", "spreadsheetsfolder")
        End With
        oXMLReader = Nothing
    End Sub

    ''' <summary>
    ''' Reads the general, language and database sections into globals, replaces goDE_DB, builds a
    ''' new Queries, sets its table prefix from the first database row, then lets
    ''' isDatabaseAvailable choose the query language. Errors are shown, not thrown.
    ''' </summary>
    Friend Sub LoadUserPrefrences(Optional ByVal bChangeData As Boolean = True)
        oXMLReader = New DI5_IniFileReader(gsDI5Path & "\" & DI_APP_PREF_FILE)
        Dim oTemp As Object
        Dim sSectionName As String
        Dim Dro As DataRow
        Dim Dv As DataView
        Try
            '-- Global color
            sSectionName = "general"
            oTemp = FindinINI(sSectionName, "global_color")
            goGlobalColor = ColorTranslator.FromHtml(IIf(Not IsNothing(oTemp), oTemp, "#000000").ToString)

            sSectionName = "language"
            oTemp = FindinINI(sSectionName, "languagename")
            gsAppLng = IIf(Not IsNothing(oTemp), oTemp, "DI_English [en]").ToString
            ' This reads the file named by "languagename", because gsAppLng is overwritten by
            ' "dblanguagename" only further down.
            gbRTL = (GetLngStringValue(GetLanguageFile(), "PAGEDIRECTION").ToLower = "rtl") ' false

            '-- Font
            oTemp = FindinINI(sSectionName, "fontname")
            gsAppFontName = IIf(Not IsNothing(oTemp), oTemp, "Microsoft sans Serif").ToString

            oTemp = FindinINI(sSectionName, "fontstyle")
            ' IIf returns Object, which is converted to Integer implicitly. A non-numeric value
            ' throws here and jumps to the outer Catch, which skips every setting read after this
            ' point.
            giAppFontStyle = IIf(Not IsNothing(oTemp), oTemp, 0)

            oTemp = FindinINI(sSectionName, "fontsize")
            giAppFontSize = IIf(Not IsNothing(oTemp), oTemp, 7)

            oTemp = FindinINI(sSectionName, "dblanguagename")
            gsAppLng = IIf(Not IsNothing(oTemp), oTemp, "DI_English [en]").ToString

            ' Takes the two characters before the last one. For example, "DI_English [en]" gives
            ' "en]", then "en", then "_en". The name must end in a two-letter code plus one
            ' closing character.
            gsAppLngCode = "_" & Left(Right(gsAppLng, 3), 2)

            '-- Database
            sSectionName = "database"
            oTemp = FindinINI(sSectionName, "default_database")
            oTemp = FindinINI(sSectionName, "servertype")
            gsServerType = IIf(Not IsNothing(oTemp), oTemp, DBServerType.MS_ACCESS)

            oTemp = FindinINI(sSectionName, "location")
            ' A missing key gives 0. At the prefix step below, 0 falls into the Else branch and
            ' uses the online data prefix.
            geDBLocation = IIf(Not IsNothing(oTemp), oTemp, 0)

            oTemp = FindinINI(sSectionName, "dbsource")
            gsDBSource = IIf(Not IsNothing(oTemp), oTemp, "").ToString

            oTemp = FindinINI(sSectionName, "dbname")
            Dim sDBName As String = IIf(Not IsNothing(oTemp), oTemp, "").ToString
            ' Only online locations set gsConnectionName; otherwise it keeps its earlier value,
            ' which starts as "".
            If geDBLocation = DBLocation.online Then
                gsConnectionName = sDBName
            End If

            oTemp = FindinINI(sSectionName, "selecteddbname")
            Dim sSelectedDBName As String = IIf(Not IsNothing(oTemp), oTemp, "").ToString

            oTemp = FindinINI(sSectionName, "username")
            gsUserName = IIf(Not IsNothing(oTemp), oTemp, "").ToString

            oTemp = FindinINI(sSectionName, "dataprefix")
            ' Defaults to "UT_". The online prefix step removes the underscores, giving "UT".
            gsOnlineDataPrefix = IIf(Not IsNothing(oTemp), oTemp, "UT_").ToString

            oTemp = FindinINI(sSectionName, "pwd")
            gsPassword = IIf(Not IsNothing(oTemp), oTemp, "").ToString

            ' The old database is disposed before the new one is created, so only one is held at a
            ' time.
            If Not IsNothing(goDE_DB) Then
                goDE_DB.Dispose()
                goDE_DB = Nothing
            End If

            ' An .mdb uses sDBName as the file together with the module's fixed password, and
            ' ignores the stored user and password.
            If gsServerType = DBServerType.MS_ACCESS Then
                goDE_DB = New DataBase(DBServerType.MS_ACCESS, sDBName, DB_PASSWORD, "", "")
            Else
                goDE_DB = New DataBase(gsServerType, gsConnectionName, gsPassword, gsDBSource, gsUserName)
            End If

            Try
                If Not IsNothing(goDE_Queries) Then
                    goDE_Queries = Nothing
                End If
                goDE_Queries = New Queries
                Dv = goDE_DB.ExecuteDataset(goDE_Queries.DE_GetDatabase()).Tables(0).DefaultView
                ' If the table has no rows, this throws into the inner Catch before
                ' isDatabaseAvailable runs. goDE_DB stays open and the query language stays unset.
                Dro = Dv.Table.Rows(0)

                If geDBLocation = DBLocation.offline Then
                    goDE_Queries.TablePrefix = Dro.Item("AvlDB_Prefix").ToString
                Else
                    goDE_Queries.TablePrefix = gsOnlineDataPrefix.Replace("_", "")
                End If
                ' Must come after TablePrefix is set, because isDatabaseAvailable copies that
                ' prefix into gsTblPrefix.
                If Not isDatabaseAvailable() Then
                    goDE_DB.Dispose()
                    goDE_DB = Nothing
                End If
                ' Two leading underscores are dropped together ("__en" becomes "en"); a single
                ' leading underscore is kept.
                If goDE_Queries.Language.StartsWith("__") Then
                    goDE_Queries.Language = goDE_Queries.Language.Substring(2)
                End If
            Catch ex As Exception
                ShowErrorMessage(ex)
            Finally
                ' Dv may still be Nothing if the query failed, which is why it is checked before
                ' disposing.
                If Dv IsNot Nothing Then Dv.Dispose()
                Dv = Nothing
            End Try
        Catch exp As Exception
            ShowErrorMessage(exp)
        Finally
            oXMLReader = Nothing
            sSectionName = Nothing
            oTemp = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Loads a fresh document on every call and does not catch errors. A missing file throws into
    ''' the caller.
    ''' </summary>
    Friend Function GetLanguageFile() As XmlDocument
        Dim oxmlDoc As New XmlDocument
        oxmlDoc.Load(gsFldrLng & gsAppLng & ".xml")
        GetLanguageFile = oxmlDoc
        oxmlDoc = Nothing
    End Function

    ''' <summary>
    ''' GetElementById finds only attributes that a DTD declares as IDs, so a language file without
    ''' such declarations returns "" for every key. Keys are upper-cased before the lookup.
    ''' </summary>
    Friend Function GetLngStringValue(ByVal p_FileName As XmlDocument, ByVal p_Key As String) As String
        If Not p_FileName.GetElementById(p_Key.ToUpper) Is Nothing Then
            Return p_FileName.GetElementById(p_Key.ToUpper).Attributes("value").Value
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Doubles single quotes for use inside SQL string literals; for example, "Cote d'Ivoire"
    ''' becomes "Cote d''Ivoire".
    ''' </summary>
    Public Function RemoveQuotes(ByVal sItem As String) As String
        Return sItem.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Resets gbRTL and sets it again from the PAGEDIRECTION entry of the current language file,
    ''' comparing without regard to case.
    ''' </summary>
    Public Sub GetRTL()

        Dim oDocTemp As XmlDocument = GetLanguageFile()
        gbRTL = False
        If GetLngStringValue(oDocTemp, "PAGEDIRECTION").ToString.ToUpper = "RTL" Then
            gbRTL = True
        End If
        oDocTemp = Nothing
    End Sub


    ''' <summary>
    ''' Shows the wait cursor, releases the database (which includes a one-second pause), kills the
    ''' external process and exits. Always returns True.
    ''' </summary>
    Public Function ClearObjects() As Boolean
        gofrmHelp.Cursor = Cursors.WaitCursor
        CloseObjects()
        CloseDI5UI()
        Application.Exit()

        Return True

    End Function

    ''' <summary>
    ''' Kill throws if the process has already ended; that error is shown rather than thrown.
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
    ''' Returns True whenever goDE_DB exists and the language query succeeds. It returns False when
    ''' there is no database or on any exception. It also sets the query language as a side effect.
    ''' </summary>
    Private Function isDatabaseAvailable() As Boolean
        Dim dv As DataView
        Try
            gsTblPrefix = goDE_Queries.TablePrefix
            If goDE_DB IsNot Nothing Then
                dv = goDE_DB.ExtractDataView(goDE_Queries.GetDefaultLanguages(gsTblPrefix, False))

                ' Matches the full name, such as "DI_English [en]", not the code.
                If dv.Table.Select("Language_Name = '" & gsAppLng & "'").Length = 0 Then
                    '-- If Language is not available in database, Pick default language in this case English
                    Dim dr() As DataRow
                    dr = dv.Table.Select("Language_Default = true")
                    ' If no row is marked default, the query language is left unchanged.
                    If dr.Length > 0 Then
                        goDE_Queries.Language = dr(0).Item("Language_Code")
                        gsDBLngCode = goDE_Queries.Language
                    End If
                Else
                    ' Drops the leading underscore, so "_en" gives "en" for queries while
                    ' gsDBLngCode keeps "_en".
                    goDE_Queries.Language = gsAppLngCode.Substring(1)
                    gsDBLngCode = gsAppLngCode
                End If

                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        Finally
            If dv IsNot Nothing Then dv.Dispose()
            dv = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Any value without a Case, such as RESIZE, returns "".
    ''' </summary>
    Function GetTopicType(ByVal eType As ASSISTANT_TYPE) As String
        Dim sType As String = ""
        Select Case eType
            Case ASSISTANT_TYPE.INDICATOR
                sType = INDICATOR_TYPE
            Case ASSISTANT_TYPE.AREA
                sType = AREA_TYPE
            Case ASSISTANT_TYPE.TIMEPERIOD
                sType = TIMEPERIOD_TYPE
            Case ASSISTANT_TYPE.DATA_VIEW
                sType = DATA_VIEW_TYPE
            Case ASSISTANT_TYPE.DATA_VIEW_SOURCE
                sType = DATA_VIEW_SOURCE_TYPE
            Case ASSISTANT_TYPE.DATA_VIEW_SUBGROUP
                sType = DATA_VIEW_SUBGROUP_TYPE
            Case ASSISTANT_TYPE.DATA_VIEW_UNIT
                sType = DATA_VIEW_UNIT_TYPE
            Case ASSISTANT_TYPE.GW1
                sType = GW1_TYPE
            Case ASSISTANT_TYPE.GW2
                sType = GW2_TYPE
            Case ASSISTANT_TYPE.GW3
                sType = GW3_TYPE
            Case ASSISTANT_TYPE.GW4
                sType = GW4_TYPE
            Case ASSISTANT_TYPE.MW1
                sType = MW1_TYPE
            Case ASSISTANT_TYPE.MW2
                sType = MW2_TYPE
            Case ASSISTANT_TYPE.MW3
                sType = MW3_TYPE
            Case ASSISTANT_TYPE.MW4
                sType = MW4_TYPE
            Case ASSISTANT_TYPE.MW5
                sType = MW5_TYPE
            Case ASSISTANT_TYPE.TW1
                sType = TW1_TYPE
            Case ASSISTANT_TYPE.TW2
                sType = TW2_TYPE
            Case ASSISTANT_TYPE.TW3
                sType = TW3_TYPE
            Case ASSISTANT_TYPE.TW4
                sType = TW4_TYPE
            Case ASSISTANT_TYPE.TW5
                sType = TW5_TYPE
            Case ASSISTANT_TYPE.TW6
                sType = TW6_TYPE
            Case ASSISTANT_TYPE.TW7
                sType = TW7_TYPE
        End Select
        Return sType
    End Function

    ''' <summary>
    ''' Removes characters rather than replacing them. Dots are removed too, so any extension must
    ''' be added afterwards; for example, "Data [2010].v1" becomes "Data 2010v1".
    ''' </summary>
    Function MakeValidFileName(ByVal sFileName As String) As String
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

        Return sFileName
    End Function

    ''' <summary>
    ''' iSelDBType uses the DBServerType numbers. 1 and any value without a Case leave oDB as
    ''' Nothing, so the result is Nothing. A constructor failure also returns Nothing.
    ''' </summary>
    Public Function ConnectDB(ByVal iSelDBType As Integer, ByVal sServer As String, _
                            ByVal sDBName As String, ByVal sUID As String, _
                            ByVal sPWD As String, Optional ByVal sPort As String = "") As Object
        Dim oDB As DataBase
        Try
            Select Case iSelDBType
                Case 0      ' SQL SERVER
                    oDB = New DataBase(DBServerType.SQL_Server, sDBName, sPWD, sServer, sUID)

                Case 2      ' ORACLE
                    oDB = New DataBase(DBServerType.ORACLE, sDBName, sPWD, sServer, sUID)

                Case 3      ' MY SQL
                    oDB = New DataBase(DBServerType.MY_SQL, sDBName, sPWD, sServer, sUID)

                Case 4      '- SQL SERVER OLE
                    oDB = New DataBase(DBServerType.SQL_Server_OLE, sDBName, sPWD, sServer, sUID)

            End Select
            If oDB Is Nothing Then
                Return Nothing
            Else
                Return oDB
            End If
        Catch ex As Exception
            If Not IsNothing(oDB) Then oDB.Dispose()
            Return Nothing
        Finally
            ' The return value has already been taken, so clearing the local here does not affect
            ' what the caller receives.
            oDB = Nothing
        End Try
    End Function
  
    ''' <summary>
    ''' Returns True only if the .mdb file opens, the prefix query runs and a count query on
    ''' DB_Available_Databases returns a value. Any exception gives False.
    ''' </summary>
    Public Function IsGaltaRio5Database(ByVal sSrcFile As String) As Boolean
        Dim odb As DataBase
        Dim sPrefix As Object
        Dim sTable As String = ""

        IsGaltaRio5Database = True
        Try
            odb = New DataBase(DBServerType.MS_ACCESS, sSrcFile, AppGeneral.DB_PASSWORD, "", "")
            sPrefix = odb.ExecuteScalar(New Queries().Import_Prefix()) & "_"

            sTable = "DB_Available_Databases"

            Try
                ' A count returns a value even for an empty table, so this passes whenever the
                ' table exists, whatever its row count.
                If odb.ExecuteScalar("SELECT count(*) FROM " & sTable & " WHERE 1=1") Is Nothing Then
                    Return False
                End If
            Catch ex As Exception
                Return False
            End Try

            ' Disposed and set to Nothing here so that the Finally block does not dispose it a
            ' second time. Early returns are still disposed by Finally.
            odb.Dispose()
            odb = Nothing
            Return True
        Catch ex As Exception
            Return False
        Finally
            If Not IsNothing(odb) Then odb.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' A guard for callers: it shows message 6 and returns False when no database is open.
    ''' </summary>
    Public Function DE_bCheckDatabase() As Boolean

        If goDE_DB Is Nothing Then
            ShowMsg(geMessageStrings.SELECT_DATABASE, Msg_IconType.Information, Msg_ButtonType.OK)
            Return False
        End If
        Return True
    End Function

    Public Sub Init_DE_Objects()

        If Not IsNothing(goDE_DB) Then
            goDE_DB.Dispose()
            goDE_DB = Nothing
        End If
        If Not IsNothing(goDE_Queries) Then
            goDE_Queries = Nothing
        End If
        ' Blocks the calling thread for one second after the objects are released; during shutdown
        ' this is the UI thread.
        System.Threading.Thread.Sleep(1000)
    End Sub

    Public Sub TruncateTransactionLog()
        If geDBLocation = DBLocation.online Then
            ' The OleDbConnection cast happens outside the Try, so a connection of another type
            ' throws to the caller. A "]" in the name is doubled: "my]db" becomes "[my]]db]".
            Dim sSQL As String = " backup log [" & CType(goDE_DB.GetConnection, System.Data.OleDb.OleDbConnection).Database.Replace("]", "]]") & "] " & _
            "with Truncate_Only"
            Try
                goDE_DB.ExecuteNonQuery(sSQL)
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Passes bLngBased as False, so the text comes from the exception and not from the language
    ''' file.
    ''' </summary>
    Public Sub ShowErrorMessage(ByVal ex As Exception)
        ShowMsg(geMessageStrings.APPLICATION_ERROR, Msg_IconType.Error, Msg_ButtonType.OK, False, ex)
    End Sub
    ''' <summary>
    ''' APPLICATION_ERROR needs ex to be non-null and shows its source, message and stack trace with
    ''' an "EMAIL" button. Otherwise, with bLngBased False the text is the enum's number, for
    ''' example "6". With bLngBased True, the text is entry "MSG_N" from the language file. Button
    ''' captions always come from the language file.
    ''' </summary>
    Public Function ShowMsg(ByVal eMessageString As geMessageStrings, Optional ByVal eIconType As Msg_IconType = Msg_IconType.Information, _
                            Optional ByVal eButtonType As Msg_ButtonType = Msg_ButtonType.OKCancel, _
                            Optional ByVal bLngBased As Boolean = True, Optional ByVal ex As Exception = Nothing) As Msg_Buttons
        Dim obj As New DI5_MessageBox.frmMessage
        Dim bSendMail As Boolean = False
        Dim oDocTemp As XmlDocument
        Dim sBtnOk As String = ""
        Dim eRet As Msg_Buttons
        Dim sText As String = ""
        obj.StartPosition = FormStartPosition.CenterScreen
        oDocTemp = GetLanguageFile()
        obj.Text = APP_NAME
        If bLngBased = False Or eMessageString = geMessageStrings.APPLICATION_ERROR Then
            If eMessageString = geMessageStrings.APPLICATION_ERROR Then
                sText = ex.Source & vbCr & ex.Message & vbCr & ex.StackTrace
                bSendMail = True
                sBtnOk = "EMAIL"
            Else
                sText = eMessageString
            End If
        Else
            sText = GetLngStringValue(oDocTemp, "MSG_" & eMessageString)
        End If

        eRet = obj.dimet_ShowMessageBox(sText, eIconType, eButtonType, gsAppFontName, giAppFontSize, giAppFontStyle, bLngBased, _
            GetLngStringValue(oDocTemp, "OK"), GetLngStringValue(oDocTemp, "CANCEL"), _
            GetLngStringValue(oDocTemp, "APPLY"), GetLngStringValue(oDocTemp, "DONE"), _
            GetLngStringValue(oDocTemp, "YES"), GetLngStringValue(oDocTemp, "NO"), _
            GetLngStringValue(oDocTemp, "RETRY"), sBtnOk, _
            GetLngStringValue(oDocTemp, "YES_TO_ALL"), bSendMail)
        ' The dialog's result is read before the form is disposed, so disposing here is safe for
        ' the returned value.
        obj.Dispose()
        obj = Nothing
        Return eRet
    End Function

End Module
