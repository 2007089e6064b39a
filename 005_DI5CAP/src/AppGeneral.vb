' Holds the shared state and helpers of a step-by-step report application. Its entry point allows
' one running instance, finds the install folder from the command line or a helper lookup, and
' loads folder locations, preferences and the language file. It then builds nine step forms as MDI
' children and runs the main form. Most behaviour flows through module-level globals:
' gsFldrLanguages and gsAppLng drive every GetLanguageFile and GetLngStringValue lookup,
' goUserSelection and goDBConnection drive queries, and gsFormsArray with goFormsArray hold the
' step order that the navigation helpers walk. Startup order matters, because the language name
' must be known before GetRTL or LoadForms reads the language file, and goFrmMain must exist
' before the step forms are parented to it.
Imports System
Imports System.Data
Imports System.Xml
Imports DI5_NavigationBar.DI5_NavigationBar
Imports DI5_DB
Imports DI5_DAQuery
Imports Microsoft.Win32
Imports DI5_MessageBox.frmMessage
Imports Galtario.Userinterface.Queries
Imports DI5_INIFile
Imports System.Diagnostics
Imports DI5_CustomReport
Imports System.IO
Imports UtilityComp
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Module AppGeneral
    ''' <summary>
    ''' Shared report object whose capreport selections are read by checkFormToDisplay and cleared
    ''' by ClearSelections. checkFormToDisplay dereferences it whenever a file is selected, so it
    ''' must be assigned before then.
    ''' </summary>
    Public report As ReportWrapper
    'Win API Constants  
#Region "Win API Constants"
    ''' <summary>
    ''' Window message numbers are offsets from the list-view message base (&amp;H1000) and the
    ''' header message base (&amp;H1200). The LVCF and LVCFMT flags select which LVCOLUMN fields a
    ''' column update applies.
    ''' </summary>
    Public Const LVM_GETHEADER As Integer = &H1000 + 31
    Public Const HDM_SETIMAGELIST As Integer = &H1200 + 8
    Public Const LVM_SETCOLUMN As Integer = &H1000 + 26
    Public Const LVCF_FMT = &H1
    Public Const LVCF_IMAGE = &H10
    Public Const LVCFMT_IMAGE = &H800
#End Region

#Region "Public Variables"
    Public Const APP_NAME As String = "CAP Report"
    Public Const GID_DELIMITER As String = " || "
    Public Const MS_ACCESS_MDB As String = "Microsoft Access(*.mdb)|*.mdb"
    Public Const DB_PASSWORD As String = "<DB_PASSWORD>"
    Public Const DX_APP_PREF_File As String = "DX_Pref.xml" 'This file is in galtario installation folder
    Public Const DX_TEMP_FILE As String = "DE_Temp.mdb"
    Public Const gsMSACCESSPWD As String = "<MS_ACCESS_PASSWORD>"
    Public Const gsReportFolderPath As String = "Reports\Custom Reports\"
    Public Const DI_APP_SYS_FILE As String = "DI5UI.xml"
    Public Const gsIndicatorFilePath As String = "Data\TALMENEX_CAP_IND_SELECTIONS.xml"
    'Image Names
    Public Const IMG_SELECT_ALL As String = "select_all.png"
    Public Const IMG_SELECT_HIGHLIGHTED As String = "select_highlighted.png"
    Public Const IMG_SELECT_AUTO As String = "AutoSelect.png"
    Public Const IMG_REMOVE_ALL As String = "clear_all.png"
    Public Const IMG_REMOVE_HIGHLIGHTED As String = "clear_highlighted.png"

    'Design View ToolBar Button Positions for MDB
    Public Const DI5_TLB_POS_OPEN As Integer = 1
    Public Const DI5_TLB_POS_PRINT As Integer = 2
    Public Const DI5_TLB_POS_IMPORT As Integer = 9
    Public Const DI5_TLB_POS_INFO As Integer = 4
    Public Const DI5_TLB_POS_DOCK As Integer = 7
    Public Const DI5_TLB_POS_SORT As Integer = 6
    Public Const DI5_TLB_POS_FILTER As Integer = 7
    ''' <summary>
    ''' Locations the tool bar reports for its buttons (the same numbers as above).
    ''' </summary>
    Public Enum ToolBarButtonLocation
        Import = DI5_TLB_POS_IMPORT
    End Enum

    'Trace messages: file name, message and category (trace level)
    Public Const FN_FILE_GRIDRANGE As String = "frmTimeRange"
    Public Const MN_LOAD_COMPLETED As String = "Load completed"
    Public Const TRACELEVEL2_LOW As String = "Level2 Low"

    Public goDE_DB As DataBase
    Public geDBLocation As DBLocation
    Public goDE_Queries As DI5_DAQuery.Queries
    Public goDE_Query As QueryBase
    Public Const iMinYear As Integer = 1980
    Public Const iMaxYear As Integer = 2015
    Public gsTopicName As String = ""
    Public ALTimeperiods As New ArrayList
    Public bIsSavedReport As Boolean = False
    Public gHTTimeRange As New Hashtable()
    ''' <summary>
    ''' Sequential layout mirrors the native list-view column record field by field, so the field
    ''' order must not change. ApplyColumnSort sets only mask, fmt and iImage meaningfully, and the
    ''' mask tells the control to read just fmt and iImage.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=8, CharSet:=CharSet.Auto)> _
    Public Structure LVCOLUMN
        Public mask As Integer
        Public fmt As Integer
        Public cx As Integer
        Public pszText As IntPtr
        Public cchTextMax As Integer
        Public iSubItem As Integer
        Public iImage As Integer
        Public iOrder As Integer
    End Structure
#End Region
#Region "Main Form - Global Variables"
    Public gsCURFRM As String 'Current form Name
    Public gbDockHorizontally As Boolean 'Dockstate

    Public goUserSelection As New UserSelections
    Public goRSourceColor As System.Drawing.Color

    Public giUser_Nid As Integer ' Logged in User Nid
    Public geUserAccess As AccessTo
    Public gbde_Selectionchange As Boolean = False
    ''' <summary>
    ''' Time has no explicit value, so it takes 1, one more than All, while Data is fixed at 3.
    ''' </summary>
    Public Enum AccessTo
        All = 0
        Time
        Data = 3
    End Enum

    Public gsTblPrefix As String = ""
    Public gsDBLngCode As String = ""
    Public gsConnectionName As String = ""
    Public gsOnlineConnectionName As String = ""
    Public gsDBSource As String = ""
    Public gsOnlineDataPrefix As String = ""
    Public gsServerType As DI5_DB.DBServerType
    Public gsPortNo As String = ""
    Public gsUserName, gsPassword As String
    Public gbShowGlobalColor As Boolean
    Public giWidth, giHeight As Integer ' Current width and height of mainform
    Public goDI5UIProc As Process
    Private oXMLReader As DI5_INIFile.DI5_IniFileReader
    Public goStatusBar As New ProgressStatus
    Public goDlgopen As New OpenFileDialog
    Public goDlgsave As New SaveFileDialog
    Public goDlgfld As New FolderBrowserDialog
    ''' <summary>
    ''' Module fields initialise in textual order, so gsAppPath is set before the temp folder path
    ''' below is built from it.
    ''' </summary>
    Public gsAppPath As String = Application.StartupPath
    Public gsTempFldrPath As String = gsAppPath & "\bin\temp\"
    Public gsDBFilepath As String = ""
    ''' <summary>
    ''' Built once at module initialisation from the value gsDBFilepath has at that moment, which is
    ''' empty here. Later assignments to either part do not update it unless this field is
    ''' reassigned.
    ''' </summary>
    Public gsTempDBFilepath As String = gsTempFldrPath & gsDBFilepath
    Public goDBConnection As Galtario.Userinterface.Queries.QueryBase
    Public gsLastSelectedFile As String = ""
    Public gbMainDBChanged As Boolean = True
    Public goFrmMain As frmMain
    Public gsDI5Path As String = ""
    Public gdtbTempTopic As DataTable
    Public gbPagingRequired As Boolean
    Public giRecordCount As Integer
    Public giTotalPages As Integer
    Public giTreeLevels As Integer
    Public mArrRange(,) As String
    Public sarrCmdlnArgs() As String
    Public gbUseAutoselect As Boolean
    Public sXMLFilePath As String = ""
    Public gbDataChanged As Boolean = False
#End Region

#Region "Application Preferences"
    Public Const DA_APP_PREF_FILE As String = "pref.xml"
    Public goGlobalColor As System.Drawing.Color
    Public gsAppFontName As String
    Public giAppFontStyle As Integer
    Public giAppFontSize As Integer
    Public gsFldrLanguages As String
    Public gsDataFldrpath As String = ""
    Public gsFldrCommonImages As String = String.Empty
    Public gsAppLng As String
    Public gsAppLngLocal As String
    Public gsAppLngCode As String  'ENGLISH [EN]
    Public gbRTL As Boolean = False
    Public gsFldrGall As String
    Public gsFldrReports As String
#End Region


    '--------------------------------------------------------------
    'Main Entry point of CAP report
    '--------------------------------------------------------------
    <STAThread()> _
    Sub main()
        ' Entry point: when another process with the same name exists, it brings that one forward
        ' and quits. Otherwise it resolves paths and language, creates the step forms and blocks
        ' in Application.Run until the main form closes.
        Dim sarrAppCmdLnArgs() As String = UtilityComp.GaltaRio.GetDACommandLineArgs(Environment.CommandLine)
        gsAppLng = ""
        gsAppLngCode = ""
        'Check if it is already running or not
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            'Activate the exisitng row and exit

            Dim oRunningDI5_UI() As Process
            ' Re-reads the process list to find the other instance's window. The loop below keeps
            ' the last index whose Id differs from this process; if none differs, the index stays
            ' 0.
            oRunningDI5_UI = Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName)
            Dim iOther As Integer = 0
            For iIdx As Integer = 0 To oRunningDI5_UI.Length - 1
                If oRunningDI5_UI(iIdx).Id <> Process.GetCurrentProcess.Id Then iOther = iIdx
            Next
            Const SW_RESTORE As Integer = 9
            Const SW_SHOWMINIMIZED As Integer = 2
            ' Minimising and then restoring the other window brings it to the foreground even if
            ' it was already visible. ShowWindowAsync posts the command without waiting for the
            ' other process.
            Call ShowWindowAsync(oRunningDI5_UI(iOther).MainWindowHandle, SW_SHOWMINIMIZED)
            Call ShowWindowAsync(oRunningDI5_UI(iOther).MainWindowHandle, SW_RESTORE)
            ' This instance ends without ever creating a form, so none of the setup below runs.
            System.Windows.Forms.Application.ExitThread()
            System.Windows.Forms.Application.Exit()
        Else
            ' Always returns two entries, the GaltaRio path and the selections XML path. Both are
            ' empty when the command line has no switches.
            sarrCmdlnArgs = GetCommandLineArgs(Environment.CommandLine)
            ' The main form must exist before LoadForms, which sets it as the MdiParent of every
            ' step form. Its ForeColor is the default colour until LoadPrefrences overrides it.
            goFrmMain = New frmMain()

            goGlobalColor = goFrmMain.ForeColor
            ' GetCommandLineArgs always returns two elements, so only the emptiness of the first
            ' one decides whether the helper lookup below is used.
            If IsNothing(sarrCmdlnArgs) = False Then
                If sarrCmdlnArgs(0).Length > 0 Then
                    gsDI5Path = sarrCmdlnArgs(0)
                End If
            End If

            Try
                ' With no path on the command line, the helper-supplied path is used after any
                ' "/a" text and leading blanks are removed from it.
                If gsDI5Path = "" Then
                    gsDI5Path = UtilityComp.GaltaRio.GetGaltaRioUserInterfacePath()
                    gsDI5Path = gsDI5Path.Replace("/a", "").TrimStart
                End If
                ' An empty path after both sources stops startup with a message, before any form
                ' is created.
                If gsDI5Path = "" Then
                    Call ShowMsg(geMessageStrings.PATH_NOT_FOUND, Msg_IconType.Information, Msg_ButtonType.OK, True)
                    Exit Sub
                Else
                    ' gsAppLng was cleared at the start of main, so this block always runs. It
                    ' sets the English defaults, then lets GetOrSetDxLanguage overwrite gsAppLng
                    ' from the pref file if it finds one.
                    If gsAppLng.Length = 0 Then
                        gsAppLngCode = "en"
                        gsAppLng = "DI_English [en]"
                        ' Get the user selected language by Data Explorer
                        Call GetOrSetDxLanguage()
                        If gsAppLng.Length > 0 Then
                            ' Takes the code from the bracketed part of the name: "DI_English
                            ' [en]" gives "[en]" from IndexOf("["), and the three Replace calls
                            ' reduce it to "en". A name without "[" makes IndexOf return -1, and
                            ' Substring then throws into the Catch below.
                            gsAppLngCode = gsAppLng.Substring(gsAppLng.IndexOf("["))
                            gsAppLngCode = gsAppLngCode.Replace("[", "")
                            gsAppLngCode = gsAppLngCode.Replace("]", "")
                            gsAppLngCode = gsAppLngCode.Replace(" ", "")
                        End If
                    End If

                    ' The system file is loaded before the preferences. LoadSystemFile blanks
                    ' gsDI5Path when its file is missing, and LoadPrefrences then replaces the
                    ' language, fonts and colours if pref.xml is found.
                    gsDI5Path = gsDI5Path.TrimEnd()
                    gsFldrLanguages = gsDI5Path & "\Language\"
                    If Directory.Exists(gsDI5Path) Then
                        LoadSystemFile()
                        LoadPrefrences()
                    Else
                        gsDI5Path = ""
                    End If
                End If
            Catch ex As Exception
                ' Any startup failure, such as an unparsable language name or font size, clears
                ' the install path, and startup still continues to LoadForms.
                gsDI5Path = ""
            End Try

            ' Fills the step list and creates the step forms using whatever language file
            ' gsFldrLanguages and gsAppLng now point to. The bin and temp folders are then created
            ' if absent, since the temp path is used later for work files.
            Call LoadForms()
            If Directory.Exists(gsAppPath & "\bin") = False Then
                Directory.CreateDirectory(gsAppPath & "\bin")
                Directory.CreateDirectory(gsTempFldrPath)
            End If
            If Directory.Exists(gsTempFldrPath) = False Then
                Directory.CreateDirectory(gsTempFldrPath)
            End If
            ' Blocks until the main form closes; the message loop for every step form runs here.
            System.Windows.Forms.Application.Run(goFrmMain)
        End If
    End Sub

    'Close DI4 Objects used
    Public Sub CloseObjects()
        Try
            ' Releases the shared database and query objects. Any failure is reported through the
            ' message box instead of being raised to the caller.
            Call Init_DE_Objects()
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    'To set the Form Layout setting as RTL
    'by default all forms inhrit from RTLForm
    Public Sub SetRTL(ByVal oFrm As RTLForm, Optional ByVal bFormAlso As Boolean = True)
        ' Mirrors the form when bFormAlso is set. It then applies gbRTL to direct child controls
        ' that are RTLListView or RTLPanel; controls nested inside panels are not visited.
        Dim oCtrl As Object
        If bFormAlso Then
            oFrm.Mirrored = gbRTL
        End If
        For Each oCtrl In oFrm.Controls
            ' oCtrl is typed Object, so Mirrored and RightToLeft are resolved at run time by late
            ' binding.
            If TypeOf oCtrl Is RTLListView Or TypeOf oCtrl Is RTLPanel Then
                oCtrl.Mirrored = gbRTL

                If gbRTL Then
                    oCtrl.RightToLeft = System.Windows.Forms.RightToLeft.Yes
                Else
                    oCtrl.RightToLeft = System.Windows.Forms.RightToLeft.No
                End If
            End If
        Next
    End Sub
    Public Sub SetRightToLeft(ByVal oCtrl As Object)
        If gbRTL Then
            oCtrl.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Else
            oCtrl.RightToLeft = System.Windows.Forms.RightToLeft.No
        End If
    End Sub
    ''' <summary>
    ''' Guards against re-entry. ShowErrorMessage calls ShowMsg, which calls GetLanguageFile again,
    ''' so a missing language file would otherwise keep raising errors inside its own error
    ''' handling.
    ''' </summary>
    Private mbShowingLngError As Boolean = False
    'Get Language XML
    Friend Function GetLanguageFile(Optional ByVal sLngCode As String = "") As XmlDocument
        ' Loads the language XML named by sLngCode, or by gsAppLng when sLngCode is empty. For
        ' example, with gsFldrLanguages "C:\App\Language\" and gsAppLng "DI_English [en]" it loads
        ' "C:\App\Language\DI_English [en].xml". On failure it still returns a new, empty
        ' document, so later lookups yield "".
        Dim xmlDoc As New XmlDocument
        Try
            If sLngCode.Length > 0 Then
                xmlDoc.Load(gsFldrLanguages & sLngCode & ".xml")
            Else
                xmlDoc.Load(gsFldrLanguages & gsAppLng & ".xml")
            End If
        Catch ex As Exception
            ' Only the outermost failure shows a message. The Finally block resets the flag even
            ' if showing the message throws.
            If Not mbShowingLngError Then
                mbShowingLngError = True
                Try
                    Call ShowErrorMessage(ex)
                Finally
                    mbShowingLngError = False
                End Try
            End If
        End Try
        Return xmlDoc
    End Function
    'To get String language value
    Friend Function GetLngStringValue(ByVal oxmlLngFile As XmlDocument, ByVal p_Key As String) As String
        ' Returns the "value" attribute of the element whose ID equals the upper-cased key, or ""
        ' when no element matches. XmlDocument.GetElementById finds only attributes that the
        ' document's DTD declares as ID type, so the language files must carry that declaration.
        Dim oNode As XmlElement
        Dim toReturn As String = ""

        ' Exit Function returns the function's implicit result, which is Nothing for a String, not
        ' the "" held in toReturn.
        If oxmlLngFile Is Nothing Then Exit Function
        oNode = oxmlLngFile.GetElementById(p_Key.ToUpper)
        If oNode Is Nothing = False Then
            toReturn = oNode.Attributes("value").Value
        End If
        Return toReturn
    End Function

    Public Function RemoveQuotes(ByVal sItem As String) As String
        ' Doubles each single quote so the text can sit inside a quoted SQL literal: "O'Neil"
        ' becomes "O''Neil".
        Return sItem.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Reads a value under HKEY_LOCAL_MACHINE into the ByRef sKeyVal with Chr(0) as the default.
    ''' Errors are only written to the console, and the result is True when sKeyVal is non-empty
    ''' afterwards.
    ''' </summary>
    Private Function getHKLMValue(ByVal sKeyName As String, ByVal sSubKeyRef As String, ByRef sKeyVal As String) As Boolean
        Dim oReg As Microsoft.Win32.RegistryKey
        oReg = Microsoft.Win32.Registry.LocalMachine
        Try
            Dim regKey As Microsoft.Win32.RegistryKey
            regKey = oReg.OpenSubKey(sKeyName)
            sKeyVal = regKey.GetValue(sSubKeyRef, Chr(0))
        Catch ex As Exception
            Console.WriteLine("GetKeyValue - Error: " & ex.Message.ToString)
        End Try
        If sKeyVal.Length > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Reads fonts, language, colours and the last gallery folder from pref.xml in the install
    ''' folder. When the file is absent, only the global colour is set, to black.
    ''' </summary>
    Public Sub LoadPrefrences()
        Dim oPrefIniFileReader As DI5_INIFileReader
        ' If the Data Analysis pref.xml file is exist then only get the language from it.
        If System.IO.File.Exists(gsDI5Path & "/pref.xml") = False Then
            ' Data Analysis pref.xml file is not exist then set th default color as Black
            goGlobalColor = Drawing.Color.Black
            Exit Sub
        Else
            ' The file name is joined with "/"; Windows file APIs accept it alongside "\".
            oPrefIniFileReader = New DI5_INIFileReader(gsDI5Path & "/" & DA_APP_PREF_FILE)
        End If
        With oPrefIniFileReader
            gsAppFontName = .GetIniValue("language", "fontname")
            giAppFontStyle = CInt(.GetIniValue("language", "fontstyle"))
            giAppFontSize = CInt(.GetIniValue("language", "fontsize"))
            gsAppLng = .GetIniValue("language", "languagename")
            gsAppLngLocal = .GetIniValue("language", "languagename")
            ' Mid is 1-based: "English [en]" has "[" at position 9, so Mid gives "[en]", and the
            ' Replace calls reduce it to "en", also removing any ".xml". A name without "[" gives
            ' InStr 0, and Mid with start 0 throws an ArgumentException.
            gsAppLngCode = Mid(gsAppLng, InStr(1, gsAppLng, "["))
            gsAppLngCode = gsAppLngCode.Replace("[", "")
            gsAppLngCode = gsAppLngCode.Replace("]", "")
            gsAppLngCode = gsAppLngCode.Replace(".xml", "")
            gsAppLngCode = gsAppLngCode
            ' Must run after gsAppLng is set, because GetRTL loads the language file named by
            ' gsAppLng to read its page direction.
            GetRTL()
            gsAppFontName = .GetIniValue("language", "fontname")
            giAppFontStyle = CInt(.GetIniValue("language", "fontstyle"))
            giAppFontSize = CInt(.GetIniValue("language", "fontsize"))
            gbShowGlobalColor = CBool(.GetIniValue("general", "show_global_color"))
            ' Colours are stored as HTML colour strings, such as "#FF0000" or a named colour, and
            ' ColorTranslator turns them into Color values. show_global_color must parse as a
            ' Boolean or CBool throws.
            goGlobalColor = System.Drawing.ColorTranslator.FromHtml(.GetIniValue("general", "global_color"))
            goRSourceColor = ColorTranslator.FromHtml(.GetIniValue("general", "rec_source_color"))
            ' The last gallery folder is taken only when it is non-empty and still exists on disk;
            ' otherwise gsFldrGall keeps its previous value.
            Dim objReportFolderName As Object = .GetIniValue("general", "gallery_last_location")
            If IsNothing(objReportFolderName) = False Then
                If objReportFolderName.ToString.Length > 0 Then
                    If System.IO.Directory.Exists(objReportFolderName) Then
                        gsFldrGall = objReportFolderName.ToString()
                    End If
                End If
            End If
        End With
        oPrefIniFileReader = Nothing
    End Sub
    'Par: sInitDir: This string contains the path that is default (user specific if user has preferred one)
    'Rets: Returns the path to use with . You can display this default path as default (INITIAL dir) to user when (s)he decides to use open or save as dialog
    Public Function GetDefaultFolders(ByVal sInitDir As String)
        ' Priority is the GaltaRio data folder when it exists, then C:\GaltaRio, else the folder
        ' passed in. The return type is Object because none is declared.
        Dim sDefdir As String = sInitDir
        If System.IO.Directory.Exists(gsDataFldrpath) Then
            sDefdir = gsDataFldrpath
        ElseIf IO.Directory.Exists("C:\GaltaRio") Then
            sDefdir = "C:\GaltaRio"
        End If

        Return sDefdir
    End Function
    'DESC: to get the direction of language
    Public Sub GetRTL()
        ' Sets gbRTL from the language file's PAGEDIRECTION entry. The value is upper-cased, so
        ' "rtl" and "RTL" both turn right-to-left on, and any other value turns it off.
        Dim xmlLng As XmlDocument
        xmlLng = GetLanguageFile()
        gbRTL = False
        If GetLngStringValue(xmlLng, "PAGEDIRECTION").ToString.ToUpper = "RTL" Then
            gbRTL = True
        End If
        xmlLng = Nothing
    End Sub

    'DESC:To Select all the list Items 
    'Parm: osender As ListView for which all items to be selected
    Public Sub CtrlACheck(ByVal osender As System.Windows.Forms.ListView)
        ' Sets the Checked state of every item, which affects check boxes, not selection
        ' highlighting.
        Dim oTmpItem As New ListViewItem
        For Each oTmpItem In osender.Items
            oTmpItem.Checked = True
        Next
    End Sub
    ''' <summary>
    ''' Toggles the sort order, re-sorts the list through ColumnSorter on ColNum, and puts the sort
    ''' image on that column's header while clearing the images on all others.
    ''' </summary>
    Public Sub ApplyColumnSort(ByVal lst As ListView, ByVal ColNum As Integer)
        Dim iImage As Integer
        Dim x As Integer
        Dim ret As IntPtr
        Dim hWnd As IntPtr
        With lst
            ' Any order other than Ascending, including None on the first click, becomes Ascending
            ' with image 3; Ascending becomes Descending with image 4. For example, clicking
            ' column 2 twice gives Ascending with image 3, then Descending with image 4.
            If .Sorting = SortOrder.Ascending Then
                .Sorting = SortOrder.Descending
                iImage = 2 + 2
            Else
                .Sorting = SortOrder.Ascending
                iImage = 1 + 2
            End If
            .ListViewItemSorter = New ColumnSorter(.Sorting, ColNum)
            .Sort()
        End With
        ' The header is a separate child window, so its handle is fetched first and the main
        ' form's imgIUS image list is attached to it before the column images are set.
        hWnd = SendMessage(lst.Handle, LVM_GETHEADER, 0, 0)
        ret = SendMessage(hWnd, HDM_SETIMAGELIST, 0, goFrmMain.imgIUS.Handle.ToInt32)
        For x = 0 To lst.Columns.Count - 1
            Dim hdrcol As LVCOLUMN
            ' Only fmt and iImage are applied, because the mask names just those two fields. The
            ' remaining fields are zeroed so the structure is fully initialised before it is
            ' passed by reference.
            hdrcol.mask = LVCF_IMAGE Or LVCF_FMT
            hdrcol.fmt = LVCFMT_IMAGE
            ' An image index of -1 removes a previous column's sort arrow, so only the sorted
            ' column shows an image.
            If x = ColNum Then
                hdrcol.iImage = iImage
            Else
                hdrcol.iImage = -1
            End If
            hdrcol.cchTextMax = 0
            hdrcol.cx = 0
            hdrcol.iOrder = 0
            hdrcol.iSubItem = 0
            ' Each header column is updated in its own message, using the LVCOLUMN overload of
            ' SendMessage, which passes the structure's address.
            hdrcol.pszText = IntPtr.Zero

            'Call the SendMessage method of the Win32 API
            ret = SendMessage(lst.Handle, LVM_SETCOLUMN, x, hdrcol)
        Next x
    End Sub
    ''' <summary>
    ''' Configures the toolbar as a large data-entry bar with tooltips and disables twelve buttons.
    ''' It then sets six captions from the language file and rebuilds the buttons so the changes
    ''' appear.
    ''' </summary>
    Public Sub DisableAllToolBarButtons(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar)
        With oCtrl
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DataEntry
            .diprop_ShowToolTips = True
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Open, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Undo, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.SaveSSXo, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.PrintPreview, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Sort, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DockUndockHorizontally, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Export, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.AddRow, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DeleteRow, False)
            ' Each caption reloads the language XML from disk through GetLanguageFile. The
            ' SaveSSXo button is captioned with the INFORMATION key.
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Import, GetLngStringValue(GetLanguageFile(), "IMPORT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Export, GetLngStringValue(GetLanguageFile(), "EXPORT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Delete, GetLngStringValue(GetLanguageFile(), "DELETE"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.SaveSSXo, GetLngStringValue(GetLanguageFile(), "INFORMATION"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.DockUndockHorizontally, GetLngStringValue(GetLanguageFile(), "DOCKHORIZONTALLY"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Sort, GetLngStringValue(GetLanguageFile(), "SORT"))
            .diMet_LoadToolBarButtons()
        End With
    End Sub
    ''' <summary>
    ''' Starts from the all-disabled state. Import is then enabled only while the current work is
    ''' not a saved report, docking follows bEnable, and the bar is rebuilt again to apply those two
    ''' changes.
    ''' </summary>
    Public Sub LoadToolbar(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar, Optional ByVal bEnable As Boolean = False)
        Call DisableAllToolBarButtons(oCtrl)
        If bIsSavedReport = False Then
            oCtrl.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import, True)
        End If
        oCtrl.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DockUndockHorizontally, bEnable)
        oCtrl.diMet_LoadToolBarButtons()
    End Sub
    ''' <summary>
    ''' Each switch "/a ", "/t " or "/x " becomes "*" and the line is split on "*". Example:
    ''' "CAP.exe" /a C:\GaltaRio /x C:\sel.xml gives ["\"CAP.exe\" ", "C:\GaltaRio ", "C:\sel.xml"],
    ''' so the result is "C:\GaltaRio " (main trims it) and "C:\sel.xml". A line with no switch has
    ''' no element 1; that exception is caught and both results stay empty. A switch is recognised
    ''' only when a space follows it.
    ''' </summary>
    Public Function GetCommandLineArgs(ByVal sCmdLnArg As String) As String()
        ' Declaring with upper bound 1 gives exactly two elements, and both start empty so callers
        ' can index them even when parsing fails.
        Dim darrArgs(1) As String
        Dim sInitialPath As String
        Dim sLocation As String
        Dim sArg() As String
        Dim EmtQuot As String = "*"
        darrArgs(0) = ""
        darrArgs(1) = ""
        If sCmdLnArg.Trim <> "" Then
            Try
                sCmdLnArg = sCmdLnArg.Replace("/a ", EmtQuot.ToString)
                sCmdLnArg = sCmdLnArg.Replace("/t ", EmtQuot.ToString)
                sCmdLnArg = sCmdLnArg.Replace("/x ", EmtQuot.ToString)
                sArg = sCmdLnArg.Split(EmtQuot)
                sInitialPath = sArg(1)

                ' sXMLFilePath is a module field, so a command line with only one switch leaves it
                ' at its earlier value, which is empty at startup.
                If sArg.Length > 2 Then
                    sXMLFilePath = sArg(2).Trim()
                End If
                darrArgs(0) = sInitialPath
                darrArgs(1) = sXMLFilePath

            Catch ex As Exception
                darrArgs(0) = ""
                darrArgs(1) = ""
            End Try
        End If
        Return darrArgs
    End Function

    ''' <summary>
    ''' Without a prompt, it closes the workbook helper, releases database objects, deletes the temp
    ''' database file and returns True. With a prompt, a Yes answer closes the same objects, empties
    ''' the temp folder and ends the process.
    ''' </summary>
    Public Function ClearObjects(Optional ByVal bAskToSave As Boolean = True) As Boolean
        If bAskToSave = False Then
            goFrmMain.Cursor = Cursors.WaitCursor
            ' The workbook helper is closed before the database objects are released.
            If moExcel IsNot Nothing Then
                moExcel.Close()
                mxlApp = Nothing
            End If
            Call CloseObjects()
            If IO.File.Exists(gsTempDBFilepath) = True Then
                IO.File.Delete(gsTempDBFilepath)
            End If
            Return True
        Else
            ' Button1 is the first button of the Yes/No box and is treated as Yes. Any other
            ' answer falls through and the function returns its default False.
            If ShowMsg(geMessageStrings.CONFIRM_TO_EXIT, Msg_IconType.Question, Msg_ButtonType.YesNo) = Msg_Buttons.Button1 Then
                goFrmMain.Cursor = Cursors.WaitCursor
                If moExcel IsNot Nothing Then
                    moExcel.Close()
                    mxlApp = Nothing
                End If
                Call CloseObjects()
                ' The End statement that follows stops the process at once, so the Return after it
                ' never executes and no further form events run.
                ClearTempFolder()
                End
                Return True
            End If
        End If
    End Function
    ''' <summary>
    ''' Closes the workbook helper first, ignoring errors, so files it may hold can be deleted. It
    ''' then deletes each file directly in the temp folder, skipping any that cannot be removed;
    ''' subfolders are not touched.
    ''' </summary>
    Sub ClearTempFolder()
        If moExcel IsNot Nothing Then
            Try
                moExcel.Close()
            Catch
            End Try
        End If
        ' An empty temp path is treated as nothing to clean, which keeps DirectoryInfo from being
        ' built on an empty string.
        If gsTempFldrPath.Length = 0 Then
            Exit Sub
        End If
        Dim oDirInfo As New DirectoryInfo(gsTempFldrPath)
        Dim fi As FileInfo
        For Each fi In oDirInfo.GetFiles()
            Try
                fi.Delete()
            Catch
            End Try
        Next
    End Sub
    ' Name    : CloseDI5UI
    ' Date    : 13th October 2003
    ' Purpose : To Close DI5UI and consequently close open Database
    Private Sub CloseDI5UI()
        ' Kills the process stored in goDI5UIProc if one was recorded; a failure to kill it is
        ' shown as an application error.
        If Not IsNothing(goDI5UIProc) = True Then
            Try
                goDI5UIProc.Kill()
            Catch ex As Exception
                Call ShowErrorMessage(ex)
            End Try
        End If
    End Sub


#Region "ExecuteMethod"
    ''' <summary>
    ''' Calls a QueryBase method by name through reflection with the given arguments and returns its
    ''' DataView. It then copies the paging, record-count and tree-level results into the module
    ''' globals for the calling form.
    ''' </summary>
    Public Function ExecuteMethod(ByVal psMethodName As String, _
                           ByVal ParamArray poParams() As Object) As DataView
        Dim oDataView As DataView

        Try
            ' The shared connection is created on first use, and its UserSelections is refreshed
            ' on every call so each query sees the current selections.
            If IsNothing(goDBConnection) = True Then
                goDBConnection = New QueryBase(goUserSelection)
            End If
            goDBConnection.UserSelections = goUserSelection
            ' InvokeMember wraps exceptions thrown inside the invoked method in
            ' TargetInvocationException, which derives from ApplicationException, so those reach
            ' the empty first handler with no message. A missing method name or a result that is
            ' not a DataView reaches ShowErrorMessage. In both cases the return value is Nothing.
            oDataView = goDBConnection.GetType.InvokeMember(psMethodName, Reflection.BindingFlags.InvokeMethod, Nothing, goDBConnection, poParams)
            With goDBConnection
                ' Reached only when the call succeeds, so after a failure the paging globals keep
                ' their previous values.
                gbPagingRequired = .PagingRequired
                giRecordCount = .Records
                giTotalPages = .Pages
                giTreeLevels = .TreeLevels
            End With

        Catch appExcp As ApplicationException
        Catch ex As Exception
            Call ShowErrorMessage(ex)
        End Try
        Return oDataView
    End Function
#End Region

    ' DESC : Function is being used to make suitable filename which contains no special characters
    ' PARAM: svalidfilename: String which is to be converted to valid filename
    ' RETURN: Valid file name

    Public Function MakeValidFileName(ByVal sFileName As String) As String
        ' Removes brackets, dots, slashes, quotes, wildcard and pipe characters, angle brackets,
        ' colons and "#", and keeps everything else, including spaces. For example, "Report
        ' [v1.2]: A/B" becomes "Report v12 AB". Dots are removed too, so an extension should be
        ' added after this call.
        sFileName = Replace(sFileName, "[", "")
        sFileName = Replace(sFileName, "]", "")
        sFileName = Replace(sFileName, ".", "")
        sFileName = Replace(sFileName, "\", "")
        sFileName = Replace(sFileName, "/", "")
        sFileName = Replace(sFileName, "*", "")
        sFileName = Replace(sFileName, Chr(34), "")
        sFileName = Replace(sFileName, "?", "")
        sFileName = Replace(sFileName, "|", "")
        sFileName = Replace(sFileName, "<", "")
        sFileName = Replace(sFileName, ">", "")
        sFileName = Replace(sFileName, ":", "")
        sFileName = Replace(sFileName, "#", "")
        Return sFileName
    End Function
    ''' <summary>
    ''' Builds a comma-terminated list of quoted ALTimeperiods entries for indices From to too
    ''' inclusive. With entries "2000", "2001", "2002", calling (0, 1) gives "'2000','2001',". When
    ''' too is less than From the result is "", and an index past the end of the list throws.
    ''' </summary>
    Public Function GetTimeperiodsBetween(ByVal From As Integer, ByVal too As Integer) As String
        Dim sTimeresultantStr As String = ""
        For index As Integer = From To too
            sTimeresultantStr += "'" & ALTimeperiods.Item(index) & "',"
        Next
        Return sTimeresultantStr
    End Function


    ''' <summary>
    ''' Sets a label panel's text from the language file using the application font, the RTL flag
    ''' and a fixed maximum width of 100.
    ''' </summary>
    Public Sub SetLabelPanel(ByVal oLblPanelCtrl As DI5_LabelPanel.DI5_LabelPanel, ByVal sText As String, Optional ByVal sExtraText As String = "")
        Dim iMaxWidth As Integer = 100
        Dim sFormatText As String = ""
        ' The lookup uses gsAppLngLocal, which only LoadPrefrences sets. When it is empty,
        ' GetLanguageFile falls back to gsAppLng.
        If sText.Length > 0 Then sFormatText = GetLngStringValue(GetLanguageFile(gsAppLngLocal), sText.ToUpper)

        ' Extra text is appended in parentheses, so a key translating to "Area" with extra "12"
        ' shows "Area (12)". Without a translation, the extra text is shown alone.
        If sExtraText.Length > 0 Then
            If sFormatText.Length > 0 Then
                oLblPanelCtrl.dimet_SetText(sFormatText & " (" & sExtraText & ")", gsAppFontName, giAppFontSize, giAppFontStyle, gbRTL, iMaxWidth)
            Else
                oLblPanelCtrl.dimet_SetText(sExtraText, gsAppFontName, giAppFontSize, giAppFontStyle, gbRTL, iMaxWidth)
            End If
        Else
            oLblPanelCtrl.dimet_SetText(sFormatText, gsAppFontName, giAppFontSize, giAppFontStyle, gbRTL, iMaxWidth)
        End If
    End Sub
    ''' <summary>
    ''' Writes the current connection settings into the database section of pref.xml under sPath and
    ''' saves it. The user name is written, but no password field is.
    ''' </summary>
    Friend Sub SavePrefrences(ByVal sPath As String)
        Dim oPrefIniFileReader As DI5_INIFileReader
        oPrefIniFileReader = New DI5_INIFileReader(sPath & "\pref.xml")
        Dim sSection As String = "database"
        ' An offline location is always recorded with the Access server type, whatever
        ' gsServerType held before.
        If geDBLocation = DBLocation.offline Then
            gsServerType = DI5_DB.DBServerType.ACCESS
        End If
        oPrefIniFileReader.SetIniValue(sSection, "servertype", CInt(gsServerType).ToString)
        oPrefIniFileReader.SetIniValue(sSection, "location", CInt(geDBLocation).ToString)
        oPrefIniFileReader.SetIniValue(sSection, "dbsource", gsDBSource)
        oPrefIniFileReader.SetIniValue(sSection, "dbname", gsLastSelectedFile)
        ' Offline stores only the file name of the last selected file, for example "data.mdb" from
        ' "C:\Data\data.mdb"; online stores gsDBFilepath as it is.
        If geDBLocation = DBLocation.offline Then
            oPrefIniFileReader.SetIniValue(sSection, "selecteddbname", System.IO.Path.GetFileName(gsLastSelectedFile))
        Else
            oPrefIniFileReader.SetIniValue(sSection, "selecteddbname", gsDBFilepath)
        End If
        oPrefIniFileReader.SetIniValue(sSection, "username", gsUserName)
        oPrefIniFileReader.SetIniValue(sSection, "dataprefix", gsOnlineDataPrefix)
        oPrefIniFileReader.OutputFilename = sPath & "\pref.xml"
        oPrefIniFileReader.Save()
        oPrefIniFileReader = Nothing
    End Sub
    ''' <summary>
    ''' Type codes are 0 SQL Server, 2 Oracle, 3 MySQL and 4 PostgreSQL. Any other code, including 1,
    ''' returns Nothing, as does a constructor failure.
    ''' </summary>
    Public Function ConnectDB(ByVal iSelDBType As Integer, ByVal sServer As String, ByVal sDBName As String, _
                               ByVal sUID As String, ByVal sPWD As String, Optional ByVal sPort As String = "") As Object
        Dim oDB As DataBase
        Try
            Select Case iSelDBType
                Case 0
                    oDB = New DataBase(DI5_DB.DBServerType.SQL_Server, sDBName, sPWD, sServer, sUID)
                Case 2
                    oDB = New DataBase(DI5_DB.DBServerType.ORACLE, sDBName, sPWD, sServer, sUID)
                Case 3
                    oDB = New DataBase(DI5_DB.DBServerType.MYSQL, sDBName, sPWD, sServer, sUID)
                Case 4
                    oDB = New DataBase(DI5_DB.DBServerType.POSTGRES, sDBName, sPWD, sServer, sUID)
            End Select
            If IsNothing(oDB) Then
                Return Nothing
            Else
                ' The result is moved to oRet and oDB is cleared, so the Finally block sees
                ' Nothing and does not dispose the connection being returned.
                Dim oRet As DataBase = oDB
                oDB = Nothing
                Return oRet
            End If
        Catch ex As Exception
            Return Nothing
        Finally
            ' Finally runs after the Return value is taken; a DataBase still held in oDB is
            ' disposed here.
            If Not oDB Is Nothing Then
                oDB.Dispose()
            End If
            oDB = Nothing
        End Try
    End Function

    'check whether database is galtario 5 database or not
    Public Function IsGaltaRio5Database(ByVal sSrcFile As String) As Boolean
        ' Opens the file as a password-protected Access database. It counts as GaltaRio 5 only if
        ' the DB_Available_Databases table can be queried. Any failure, including failing to open
        ' the file, gives False.
        Dim iCount As Integer
        ' Two nested handlers share one rule: the temporary database is disposed before each
        ' return, including returns from the handlers.
        Dim dbTempDes As DI5_DB.DataBase
        Dim sTablePrefix As String = ""
        Dim sTbl As String = ""
        Dim bValidDB As Boolean = True
        Try
            dbTempDes = New DataBase(DI5_DB.DBServerType.ACCESS, sSrcFile, gsMSACCESSPWD, "", "")
            ' The prefix query must also succeed; if it throws, the outer handler returns False.
            sTablePrefix = dbTempDes.ExecuteScalar(New DI5_DAQuery.Queries().Import_Prefix) & "_"


            sTbl = "DB_Available_Databases"
            Try
                ' A Nothing scalar from the count query is treated the same as a failed query.
                Dim obj As Object = dbTempDes.ExecuteScalar("SELECT count(*) FROM " & sTbl & " WHERE 1=1")
                If obj Is Nothing Then
                    bValidDB = False
                    dbTempDes.Dispose()
                    Return bValidDB
                End If
            Catch ex As Exception
                bValidDB = False
                dbTempDes.Dispose()
                Return bValidDB
            End Try
            dbTempDes.Dispose()
            dbTempDes = Nothing
            Return True
        Catch ex As Exception
            If Not dbTempDes Is Nothing Then dbTempDes.Dispose()
            Return False
        End Try
    End Function
    ' Name    : DE_bCheckDatabase
    ' Date    : 1st September 2003
    ' PURPOSE : Returns True if databases is initalized else 
    Public Function DE_bCheckDatabase() As Boolean
        ' Shows the "select database" message and returns False when no database object is open.
        ' Callers use it as a guard before database work.
        If goDE_DB Is Nothing Then
            Call ShowMsg(geMessageStrings.SELECT_DATABASE, Msg_IconType.Information, Msg_ButtonType.OK)
            Return False
        Else
            Return True
        End If
    End Function

    'Name: Init_DE_Objects
    'Date: 1st Octuber 2003
    'PURPOSE: Releases the database objects and sets to nothing
    Public Sub Init_DE_Objects()
        ' The database is disposed before its reference is cleared; the queries object only has
        ' its reference cleared.
        If goDE_DB Is Nothing = False Then
            goDE_DB.Dispose()
            goDE_DB = Nothing
        End If
        If goDE_Queries Is Nothing = False Then
            goDE_Queries = Nothing
        End If
    End Sub
    ''' <summary>
    ''' For an online location it runs a log truncation on the connection's current database. The
    ''' name is bracketed with "]" doubled, so "my]db" becomes "[my]]db]". The cast and name lookup
    ''' sit outside the Try, so a missing database or a connection of another type raises to the
    ''' caller.
    ''' </summary>
    Public Sub TruncateTransactionLog()
        If geDBLocation = DBLocation.online Then
            Dim sSQL As String = " backup log [" & CType(goDE_DB.GetConnection, System.Data.OleDb.OleDbConnection).Database.Replace("]", "]]") & "] with Truncate_Only"
            Try
                goDE_DB.ExecuteNonQuery(sSQL)
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
        End If
    End Sub
    'Desc: This function will set an array to the Navigation control 
    Public Sub MakeNavigationCombo(ByRef obj As DI5_NavigationBar.DI5_NavigationBar)
        ' Hands the shared step list to the navigation bar, so LoadForms must already have filled
        ' it.
        obj.diprop_SetForms = gsFormsArray
    End Sub
    'Desc: Fills the forms list with names and captions and creates the step forms
    Private Sub LoadForms()
        ' Row order in gsFormsArray defines the step order that GetNavigationForm walks. Each row
        ' index must match the goFormsArray slot below and the index chosen in
        ' FindAndDisplayThisAppForm.
        Dim l_xmlLng As XmlDocument = GetLanguageFile()
        gsFormsArray(0, 0) = "frmSelectDatabase"
        gsFormsArray(0, 1) = GetLngStringValue(l_xmlLng, "DE_STEP_1B")
        gsFormsArray(1, 0) = "frmIndicator"
        gsFormsArray(1, 1) = GetLngStringValue(l_xmlLng, "DE_STEP_2")
        gsFormsArray(2, 0) = "frmArea"
        gsFormsArray(2, 1) = GetLngStringValue(l_xmlLng, "CAP_STEP_3") 'CAP_STEP_3 {Area}
        gsFormsArray(3, 0) = "frmRegion"
        gsFormsArray(3, 1) = GetLngStringValue(l_xmlLng, "CAP_STEP_4") 'CAP_STEP_4 {Region}
        gsFormsArray(4, 0) = "frmTimePeriod"
        gsFormsArray(4, 1) = GetLngStringValue(l_xmlLng, "CAP_STEP_5") 'CAP_STEP_5 {Time Period}
        gsFormsArray(5, 0) = "frmTimeRange"
        gsFormsArray(5, 1) = GetLngStringValue(l_xmlLng, "CAP_STEP_6") 'CAP_STEP_6 { Time Range}
        gsFormsArray(6, 0) = "frmSource"
        gsFormsArray(6, 1) = GetLngStringValue(l_xmlLng, "CAP_STEP_7") 'CAP_STEP_7 {Source}
        gsFormsArray(7, 0) = "frmCAPReport"
        gsFormsArray(7, 1) = GetLngStringValue(l_xmlLng, "CAP_STEP_8") ' CAP_STEP_8 { CAP_Report}
        gsFormsArray(8, 0) = "frmSaveReport"
        gsFormsArray(8, 1) = GetLngStringValue(l_xmlLng, "CAP_STEP_9") ' CAP_STEP_9 {Save Report}

        ' All nine step forms are created at startup, so their constructors run before the main
        ' form is shown.
        goFormsArray(0) = New frmSelectDatabase
        goFormsArray(1) = New frmIndicator
        goFormsArray(2) = New frmArea
        goFormsArray(3) = New frmRegion
        goFormsArray(4) = New frmTimePeriod
        goFormsArray(5) = New frmTimeRange
        goFormsArray(6) = New frmSource
        goFormsArray(7) = New frmCAPReport
        goFormsArray(8) = New frmSaveReport

        Dim iIndex As Integer
        ' Every step form becomes a borderless MDI child that fills the main form. This requires
        ' goFrmMain to be created before LoadForms runs.
        For iIndex = 0 To UBound(goFormsArray)
            goFormsArray(iIndex).MdiParent = goFrmMain
            goFormsArray(iIndex).Dock = DockStyle.Fill
            goFormsArray(iIndex).FormBorderStyle = FormBorderStyle.None
        Next
    End Sub
    'Par: arrForms as DataTable containing forms list for Current Activity here (names-friendly names)
    'Current form name
    'sOrder (Optional): default is next. Set it to previous when you want to get Previous form for current activity, passed in arrForms
    'Return: Returns Name of the next form for current actuvity or if order is previous, then of previous form. As present in arrForms Table
    Public Function GetNavigationForm(ByVal arrForms(,) As String, ByVal sCurtFrmName As String, _
                                        Optional ByVal sOrder As String = "NEXT") As String
        ' Returns the name in the row after sCurtFrmName for "NEXT", or the last row before it for
        ' any other sOrder. With the step list, "frmArea" gives "frmRegion" for NEXT and
        ' "frmIndicator" otherwise. Names are compared case-insensitively, but sOrder must be
        ' exactly "NEXT".
        Dim bIsCurrFormName As Boolean
        Dim index As Integer
        Dim sReturnForm As String = ""
        Dim sPreviousForm As String = ""
        For index = 0 To UBound(arrForms)
            sReturnForm = arrForms(index, 0)
            ' The flag is set on the matching row and tested on the next pass, after sReturnForm
            ' already holds that next row's name. If the current form is the last row, the loop
            ' ends and NEXT returns the current form itself.
            If bIsCurrFormName Then
                Exit For
            End If
            If arrForms(index, 0).ToLower = sCurtFrmName.ToLower Then
                bIsCurrFormName = True
            Else
                sPreviousForm = arrForms(index, 0)
            End If
        Next
        ' If the current form is the first row, the previous name is "". If the name is not found,
        ' both results are the last row, because sReturnForm and sPreviousForm are both updated on
        ' every row.
        If sOrder = "NEXT" Then
            Return sReturnForm
        Else
            Return sPreviousForm
        End If
    End Function

    'This function takes a form name and shows the matching form on the top
    Public Sub FindAndDisplayThisAppForm(ByVal sFrmName As String)
        ' Maps a step name to its goFormsArray slot. An unknown name leaves giCurrentFormIndex
        ' unchanged, so the current form is shown again.
        Select Case sFrmName
            Case "frmSelectDatabase"
                giCurrentFormIndex = 0
            Case "frmIndicator"
                giCurrentFormIndex = 1
            Case "frmArea"
                giCurrentFormIndex = 2
            Case "frmRegion"
                giCurrentFormIndex = 3
            Case "frmTimePeriod"
                giCurrentFormIndex = 4
            Case "frmTimeRange"
                giCurrentFormIndex = 5
            Case "frmSource"
                giCurrentFormIndex = 6
            Case "frmCAPReport"
                giCurrentFormIndex = 7
            Case "frmSaveReport"
                giCurrentFormIndex = 8
        End Select
        'if intended form is already open, show it
        goFormsArray(giCurrentFormIndex).Show()
        ' Show then Activate brings the chosen MDI child to the front even if it was already open.
        goFormsArray(giCurrentFormIndex).Activate()
    End Sub

    ''' <summary>
    ''' Guards the step order: a request is redirected to the earliest step whose selection is still
    ''' missing, tested in order database, indicators, areas, regions and time periods. For example,
    ''' asking for "frmTimeRange" with indicators chosen but no areas returns "frmArea". Or does not
    ''' short-circuit, so report is read whenever a file is selected and the first test fails.
    ''' </summary>
    Public Function checkFormToDisplay(ByVal sFrmName As String) As String
        ' gsLastSelectedFile is nothing if no data is selected so we need select database on first time
        'or no file is selected from DI5 
        If gsLastSelectedFile.Length = 0 Or sFrmName = "frmSelectDatabase" Then
            checkFormToDisplay = "frmSelectDatabase"
            Exit Function
            ' COND1: Request indicator from either SelectCAP or the navigation combo and indicsel is 0 (user hasn’t selected any)
            'COND2: Request indicator from other menu items / forms if indisel is 0  (they have not selected any ids)
        ElseIf report.capreport.DataHelper.userSelection.Indicators.Length = 0 Or (sFrmName = "frmIndicator") Then
            ' Explicitly requesting a step returns it even when its earlier steps are complete, so
            ' users can go back to any of the first five steps.
            checkFormToDisplay = "frmIndicator"
            Exit Function
            ' COND1: User requests area from either SelectCAP or the navigation combo and areasel is 0 (user hasn’t selected any)
            'COND2: User requests area from other menu items / forms if arrSelAreas is 0  (they have not selected any area)
        ElseIf report.capreport.DataHelper.userSelection.Areas.Length = 0 Or sFrmName = "frmArea" Then
            checkFormToDisplay = "frmArea"
            Exit Function
            ' COND1: Request region from either SelectCAP or the navigation combo and areasel is 0 (user hasn’t selected any)
            'COND2: Request region from other menu items / forms if arrSelAreas is 0  (they have not selected any area)

        ElseIf report.capreport.Region.Count = 0 Or sFrmName = "frmRegion" Then
            checkFormToDisplay = "frmRegion"
            Exit Function
            ' COND1: User requests timeperiod from either SelectCAP or the navigation combo and timeperiods is nothing (user hasn’t selected any)
            'COND2: User requests timeperiod from other menu items / forms if arrSelAreas is nothing  (they have not selected any time)
        ElseIf report.capreport.Timeperiods.Count = 0 Or sFrmName = "frmTimePeriod" Then
            checkFormToDisplay = "frmTimePeriod"
            Exit Function
        ElseIf sFrmName = "frmTimeRange" Then
            checkFormToDisplay = "frmTimeRange"
            Exit Function
        ElseIf sFrmName = "frmSaveReport" Then
            ' The save step is allowed only when no data change is pending; otherwise the user is
            ' sent to the report step.
            If gbDataChanged = False Then
                checkFormToDisplay = "frmSaveReport"
            Else
                checkFormToDisplay = "frmCAPReport"
            End If
            Exit Function
        Else
            checkFormToDisplay = sFrmName
        End If
    End Function
    ''' <summary>
    ''' Empties the indicator, area and time selections when a report exists, clears the time-range
    ''' table and marks the work as not a saved report. The Boolean result is never assigned.
    ''' </summary>
    Public Function ClearSelections() As Boolean
        If Not report Is Nothing Then
            report.capreport.DataHelper.userSelection.Areas = ""
            report.capreport.DataHelper.userSelection.Indicators = ""
            report.capreport.DataHelper.userSelection.Time = ""
        End If
        gHTTimeRange.Clear()
        bIsSavedReport = False
    End Function

    Public Sub CloseExcel()
        Dim pExcelProcess As Process
        Dim p As Integer
        Dim oExcels() As Process = Process.GetProcessesByName("EXCEL")
        For Each pExcelProcess In oExcels
            Try
            Catch ex As Exception

            End Try
        Next

    End Sub
    ''' <summary>
    ''' Reads the data and common-graphics folder locations from DI5UI.xml in the install folder.
    ''' </summary>
    Sub LoadSystemFile()
        ' A missing system file blanks gsDI5Path, and that empty value is what later code tests
        ' for an unusable install folder.
        If (IO.File.Exists(gsDI5Path & "\" & DI_APP_SYS_FILE) = False) Then
            gsDI5Path = ""
            Exit Sub
        End If

        Dim oIniFileReader As New DI5_INIFileReader(gsDI5Path & "\" & DI_APP_SYS_FILE)

        Try
            With oIniFileReader
                ' Values are appended with no separator added, so they must begin with one:
                ' "C:\GaltaRio" and "\Data\" give "C:\GaltaRio\Data\".
                gsDataFldrpath = gsDI5Path.TrimEnd & .GetIniValue("locations", "dbfolder")
                gsFldrCommonImages = gsDI5Path.TrimEnd & .GetIniValue("locations", "graphics_common")
            End With
        Catch ex As Exception
            Call ShowErrorMessage(ex)
        Finally
            oIniFileReader = Nothing
        End Try
    End Sub
#Region "Set Controls Caption Text"
    ''' <summary>
    ''' Applies the preference font, then the seven captions, and calls SetListsLayout last so the
    ''' layout uses the new font and texts.
    ''' </summary>
    Public Sub SetSelectionList(ByRef oXML As XmlDocument, ByVal oUC_DI5SelectionList As DI5_SelectionList.DI5_SelectionList)
        With oUC_DI5SelectionList
            .diprop_Font = New Drawing.Font(gsAppFontName, giAppFontSize, CType(giAppFontStyle, Drawing.FontStyle))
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

#Region "Navigation bar text"
    Public Sub SetNavigationBarText(ByRef oXML As XmlDocument, ByVal oUC_DI5NavigationBar As DI5_NavigationBar.DI5_NavigationBar)
        With oUC_DI5NavigationBar
            .diprop_ShowtoolTip = True
            ' Keys are given in mixed case, but GetLngStringValue upper-cases them, so "Cancel" is
            ' looked up as "CANCEL".
            .diprop_CancelText = GetLngStringValue(oXML, "Cancel")
            .diprop_BackText = GetLngStringValue(oXML, "Back")
            .diprop_NextText = GetLngStringValue(oXML, "Next")
            .diprop_FinishText = GetLngStringValue(oXML, "Finish")
        End With
    End Sub
#End Region

    'PURPOSE : Sets visibility and range of progressbar
    Public Sub SetProgressbar(ByVal iMinVal As Integer, ByVal iMaxVal As Integer)
        ' Makes the shared status bar's progress bar visible and sets its range.
        With goStatusBar.progressBar
            .Visible = True
            .Minimum = iMinVal
            .Maximum = iMaxVal
        End With
    End Sub
    ''' <summary>
    ''' Passes bLngBased False with the error code, so ShowMsg shows the exception's source, message
    ''' and stack trace, with the email option.
    ''' </summary>
    Public Sub ShowErrorMessage(ByVal ex As Exception)
        Call ShowMsg(geMessageStrings.APPLICATION_ERROR, Msg_IconType.Error, Msg_ButtonType.OK, False, ex)
    End Sub
    ''' <summary>
    ''' Shows the message box and returns the button the user pressed. If anything throws, including
    ''' an APPLICATION_ERROR call with no exception, the error is swallowed and the default
    ''' Msg_Buttons value is returned.
    ''' </summary>
    Public Function ShowMsg(ByVal eMessageString As geMessageStrings, _
                             Optional ByVal eIconType As Msg_IconType = Msg_IconType.Information, _
                             Optional ByVal eButtonType As Msg_ButtonType = Msg_ButtonType.YesNo, _
                             Optional ByVal bLngBased As Boolean = True, Optional ByVal ex As Exception = Nothing) As Msg_Buttons
        Try
            Dim sMessageString As String
            Dim frmMsgBox As DI5_MessageBox.frmMessage = New DI5_MessageBox.frmMessage()
            Dim bEmail As Boolean = False
            Dim sEmailCaption As String = ""
            Dim sEmailValue As String = ""
            frmMsgBox.StartPosition = FormStartPosition.CenterScreen
            Dim xmlLng As XmlDocument = GetLanguageFile()
            frmMsgBox.Text = APP_NAME
            ' The error code always builds its text from the exception, whatever bLngBased says.
            ' The text is source, message and stack trace separated by carriage returns, and the
            ' email caption is added.
            If bLngBased = False Or eMessageString = geMessageStrings.APPLICATION_ERROR Then
                If eMessageString = geMessageStrings.APPLICATION_ERROR Then
                    sMessageString = ex.Source & Chr(13) & ex.Message & Chr(13) & ex.StackTrace
                    bEmail = True
                    sEmailCaption = "EMAIL"
                Else
                    ' Assigning the enum to a String gives its number, so a non-language message
                    ' shows "30" for PATH_NOT_FOUND.
                    sMessageString = eMessageString
                End If
            Else
                ' Language keys are "MSG_" followed by the enum's number, so SELECT_DATABASE is
                ' looked up as "MSG_6".
                sMessageString = GetLngStringValue(xmlLng, "MSG_" & eMessageString)
            End If

            ' All button captions come from the same language document, so one file load serves
            ' the message and every button.
            ShowMsg = frmMsgBox.dimet_ShowMessageBox(sMessageString, eIconType, eButtonType, gsAppFontName, _
                                                                                 giAppFontSize, giAppFontStyle, bLngBased, GetLngStringValue(xmlLng, "OK"), GetLngStringValue(xmlLng, "CANCEL"), _
                                                                                 GetLngStringValue(xmlLng, "APPLY"), GetLngStringValue(xmlLng, "DONE"), GetLngStringValue(xmlLng, "YES"), GetLngStringValue(xmlLng, "NO"), _
                                                                                 GetLngStringValue(xmlLng, "RETRY"), sEmailCaption, GetLngStringValue(xmlLng, "YES_TO_ALL"), bEmail)
            frmMsgBox.Dispose()
            frmMsgBox = Nothing
        Catch ex1 As Exception
        End Try
    End Function

#Region "Language and MRU Prefrence"

    ''' <summary>
    ''' Maps each MRU_KEY value to its section name in the pref file. All ten values are mapped, and
    ''' any other value gives "".
    ''' </summary>
    Private Function findMRUString(ByVal eMruKey As MRU_KEY) As String
        Dim sRet As String = ""
        Select Case eMruKey
            Case MRU_KEY.MRU_DATABASES
                sRet = "mru_databases"
            Case MRU_KEY.MRU_DI4_DATABASES
                sRet = "mru_di4_databases"
            Case MRU_KEY.MRU_LANGUAGE
                sRet = "mru_language"
            Case MRU_KEY.MRU_REPORTS
                sRet = "mru_reports"
            Case MRU_KEY.MRU_SPREADSHEETS
                sRet = "mru_spreadsheets"
            Case MRU_KEY.MRU_TEMPLATES
                sRet = "mru_templates"
            Case MRU_KEY.MRU_SPS
                sRet = "mru_spss_sps"
            Case MRU_KEY.MRU_SPO
                sRet = "mru_spss_spo"
            Case MRU_KEY.MRU_DX_LANGUAGE
                sRet = "mru_dx_language"
            Case MRU_KEY.INDICATOR_SELECTION
                sRet = "mru_indicator_selection"
        End Select
        Return sRet
    End Function
    'Get the user selecetd language from the Data Explorer
    Public Sub GetOrSetDxLanguage()
        ' Get last savedg language preference
        Dim sMRUKey As String = findMRUString(MRU_KEY.MRU_DX_LANGUAGE)
        ' No separator is inserted between gsDI5Path and the file name.
        Dim sPrefFileName As String = gsDI5Path & DA_APP_PREF_FILE
        Dim oPrefIniFileReader As DI5_INIFileReader
        ' bErr stays True unless reading the language name throws. The save branch below therefore
        ' runs only after a failed read and writes the unchanged gsAppLng under the dx_language
        ' key.
        Dim bErr As Boolean = True

        If (System.IO.File.Exists(sPrefFileName) = False) Then
            Return
        Else
            oPrefIniFileReader = New DI5_INIFileReader(sPrefFileName)
        End If

        With oPrefIniFileReader
            Try
                gsAppLng = .GetIniValue("language", "languagename")
            Catch exc1 As Exception
                bErr = False
            End Try
            Try
                If bErr = False Then
                    .SetIniValue(sMRUKey, "dx_language", gsAppLng)
                    .OutputFilename = sPrefFileName
                    .Save()
                End If
            Catch exc As Exception
            End Try
        End With
        oPrefIniFileReader = Nothing
    End Sub
    ''' <summary>
    ''' Fills the combo from entries mru1 to mru4 of the chosen section, so mru1 ends up as the
    ''' first item and is shown as the combo's text. The exchange pref file in bin is used instead
    ''' of the install folder's pref.xml when requested.
    ''' </summary>
    Public Sub GetMRU(ByVal eMruKey As MRU_KEY, ByRef oCtrl As ComboBox, Optional ByVal bUseExchangePrefFile As Boolean = False)
        Dim iCount As Integer
        Dim sMRUKey As String = findMRUString(eMruKey)
        Dim sPrefFileName As String = ""
        Dim oPrefIniFileReader As DI5_INIFileReader

        If bUseExchangePrefFile = False Then
            sPrefFileName = gsDI5Path & "/pref.xml"
        Else
            sPrefFileName = gsAppPath & "/bin/DX_Pref.xml"
        End If
        If (System.IO.File.Exists(sPrefFileName) = False) Then
            Exit Sub
        Else
            oPrefIniFileReader = New DI5_INIFileReader(sPrefFileName)
            ' The combo is cleared only when the pref file exists; otherwise its current items
            ' stay.
            oCtrl.Items.Clear()
        End If

        With oPrefIniFileReader
            ' display the list in reverse order (i.e. latest one is on top).
            Try
                For iCount = 1 To 4
                    If .GetIniValue(sMRUKey, "mru" & iCount).Length > 0 Then
                        ' An entry is kept only when it names an existing folder. Any other
                        ' non-empty entry is blanked and the file is saved at once, so it is gone
                        ' the next time the list is read.
                        If IO.Directory.Exists(.GetIniValue(sMRUKey, "mru" & iCount)) Then
                            oCtrl.Items.Add(.GetIniValue(sMRUKey, "mru" & iCount))
                        Else
                            .SetIniValue(sMRUKey, "mru" & iCount, "")
                            .OutputFilename = sPrefFileName
                            .Save()
                        End If
                    End If
                Next

            Catch exc As Exception
            End Try
        End With
        oPrefIniFileReader = Nothing
        If oCtrl.Items.Count > 0 Then oCtrl.Text = oCtrl.Items(0).ToString
    End Sub
    ''' <summary>
    ''' Makes sPath the first entry of the chosen section, saves the file and, when bSetvalue is
    ''' set, refills the combo through GetMRU.
    ''' </summary>
    Public Sub SetMRU(ByVal eMruKey As MRU_KEY, ByVal sPath As String, ByRef oCtrl As ComboBox, Optional ByVal bSetvalue As Boolean = True, Optional ByVal bUseExchangePrefFile As Boolean = False)
        Dim iCount As Integer
        Dim sMRUKey As String = findMRUString(eMruKey)
        Dim bIsExistingMRU As Boolean = False
        Dim sPrefFileName As String = ""
        If bUseExchangePrefFile = False Then
            sPrefFileName = gsDI5Path & "/pref.xml"
        Else
            sPrefFileName = gsAppPath & "/bin/DX_Pref.xml"
        End If
        If (System.IO.File.Exists(sPrefFileName) = False) Then
            Exit Sub
        Else
            Dim oPrefIniFileReader As DI5_INIFileReader = New DI5_INIFileReader(sPrefFileName)
            With oPrefIniFileReader
                Try
                    ' Matching is case-insensitive, and GoTo leaves the loop at the first match.
                    For iCount = 1 To 4
                        If .GetIniValue(sMRUKey, "mru" & iCount).Length > 0 Then
                            If .GetIniValue(sMRUKey, "mru" & iCount).ToUpper = sPath.ToUpper Then
                                bIsExistingMRU = True
                                GoTo FoundMRU
                            End If
                        End If
                    Next
                Catch exc As Exception
                End Try
FoundMRU:
                Try
                    ' A new path shifts the entries down and takes mru1, dropping the old mru4:
                    ' A,B,C,D plus E gives E,A,B,C.
                    If bIsExistingMRU = False Then
                        For iCount = 4 To 2 Step -1
                            .SetIniValue(sMRUKey, "mru" & iCount, .GetIniValue(sMRUKey, "mru" & iCount - 1))
                        Next
                        .SetIniValue(sMRUKey, "mru1", sPath)
                    Else
                        ' An existing path swaps places with mru1, so setting C in A,B,C,D gives
                        ' C,B,A,D.
                        For iCount = 1 To 4
                            If .GetIniValue(sMRUKey, "mru" & iCount).Length > 0 Then
                                If .GetIniValue(sMRUKey, "mru" & iCount).ToUpper = sPath.ToUpper Then
                                    Dim sTempFirstValue As String = .GetIniValue(sMRUKey, "mru1")
                                    .SetIniValue(sMRUKey, "mru1", sPath)
                                    .SetIniValue(sMRUKey, "mru" & iCount, sTempFirstValue)
                                    Exit For
                                End If
                            End If
                        Next
                    End If

                    .OutputFilename = sPrefFileName
                    .Save()
                    If bSetvalue Then GetMRU(eMruKey, oCtrl, bUseExchangePrefFile)

                Catch exc As Exception
                End Try
            End With
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Opens a new database connection from goUserSelection for each call, runs the SQL and returns
    ''' a view over a copy of the first table. Errors raise to the caller, since there is no
    ''' handler.
    ''' </summary>
    Public Function ExtractDataView(ByVal p_SqlString As String) As DataView
        Dim oDataView As DataView
        Dim oDB As DI5_DB.DataBase
        Dim eServerType As DI5_DB.DBServerType = goUserSelection.ServerType
        If IsNothing(oDB) Then
            oDB = New DataBase(eServerType, goUserSelection.DbName, goUserSelection.Password, goUserSelection.DBSource, goUserSelection.UserName)
        End If
        Dim oDataSet As DataSet = oDB.ExecuteDataset(p_SqlString)
        ' Copying the table lets the returned view outlive the DataSet and the connection disposed
        ' below.
        oDataView = oDataSet.Tables(0).Copy().DefaultView
        oDataSet.Dispose()
        oDataSet = Nothing
        oDB.Dispose()
        Return oDataView
    End Function

#Region "Excel Property(ies) and variables"
    Public oXL As Excel.Application
    Public oWB As Excel.Workbook
    Public oSheet As Excel.Worksheet
    Public oRng As Excel.Range
    Public mxlApp As Object
    Public mxlBook As Object
    Public mxlSheet As Object
    Public mExcelApp As Excel.Application
    ''' <summary>
    ''' Created when the module initialises. ClearObjects and ClearTempFolder close it before
    ''' releasing other resources or deleting temp files.
    ''' </summary>
    Public moExcel As New clsExcel(True)
#End Region
#Region "Forms Array Threaded Forms and current form index"
    Public Const ITOTALFORMS As Integer = 8
    ''' <summary>
    ''' ITOTALFORMS is an upper bound, not a count, so both arrays have nine entries, 0 to 8. Column
    ''' 0 holds the form name and column 1 its translated caption.
    ''' </summary>
    Public gsFormsArray(ITOTALFORMS, 1) As String 'First column-Forms Name, second Column- frms Text
    Public goFormsArray(ITOTALFORMS) As System.Windows.Forms.Form
    Public giCurrentFormIndex As Integer = 0
#End Region

    ''' <summary>
    ''' The numbers also form the language keys that ShowMsg builds, "MSG_" plus the number.
    ''' APPLICATION_ERROR is never looked up, because its text comes from the exception.
    ''' </summary>
    Public Enum geMessageStrings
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
    Public Enum geElementType
        NONE = -1
        AREA = 0
        INDICATOR
        SOURCE
        UNIT
        SUBGROUP
        TIMEPERIOD
        SEX
        LOCATION
        AGE
        OTHERS
    End Enum
    Public Enum Icons_16x16
        IMG_IDX_INDICATOR = 0
        IMG_IDX_UNIT
        IMG_IDX_SUBGROUP
        IMG_IDX_SOURCE
        IMG_IDX_SOURCE_REC
        IMG_IDX_TIME
        IMG_IDX_AREA_AVL
        IMG_IDX_AREA_SEL
        IMG_IDX_CALC
        IMG_IDX_SORT_ASC
        IMG_IDX_SORT_DESC
        IMG_IDX_BUT_UP
        IMG_IDX_BUT_DOWN
        ''' <summary>
        ''' The members before this one count up from 0 to 12, and the numbering then jumps to 15,
        ''' so 13 and 14 have no name.
        ''' </summary>
        IMG_IDX_FOLDER_CLOSED = 15
        IMG_IDX_FOLDER_OPEN = 16
        IMG_IDX_COMMENTS = 17
        IMG_IDX_REC_SRC = 18
    End Enum

    Public Enum MRU_KEY
        MRU_DATABASES = 0
        MRU_TEMPLATES = 1
        MRU_SPREADSHEETS = 2
        MRU_DI4_DATABASES = 3
        MRU_LANGUAGE = 4
        MRU_REPORTS = 5
        MRU_SPS = 6
        MRU_SPO = 7
        MRU_DX_LANGUAGE = 8
        INDICATOR_SELECTION = 9
    End Enum

    Public Enum geQueryType
        INDICATOR = 0
        UNIT = 1
        SUBGROUP = 2
    End Enum
    Public Enum geSubgroupType
        SEX = 1
        LOCATION = 2
        AGE = 3
        OTHERS = 4
    End Enum
    ''' <summary>
    ''' These are the window show commands. main uses its own local constants for the same two
    ''' values, 2 and 9.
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
#Region "Declare static color as global"
    ''' <summary>
    ''' This overload passes lParam as a plain integer; it is used for getting the header handle and
    ''' attaching the image list.
    ''' </summary>
    <DllImport("User32.dll", EntryPoint:="SendMessage")> _
    Public Function SendMessage(ByVal hWnd As IntPtr, _
              ByVal Msg As Integer, _
              ByVal wParam As Integer, _
              ByVal lParam As Integer) As IntPtr
    End Function

    ''' <summary>
    ''' This overload passes the LVCOLUMN structure by reference, so the control receives its
    ''' address as lParam.
    ''' </summary>
    <DllImport("User32", EntryPoint:="SendMessage", CharSet:=CharSet.Auto)> _
    Public Function SendMessage(ByVal hWnd As IntPtr, _
               ByVal msg As Integer, _
               ByVal wParam As Integer, _
               ByRef lParam As LVCOLUMN) As IntPtr
    End Function

    ''' <summary>
    ''' Posts the show command to the target window without waiting for its thread. This is what
    ''' main relies on to raise a window owned by another process.
    ''' </summary>
    <DllImport("User32.dll", EntryPoint:="ShowWindowAsync")> _
    Public Function ShowWindowAsync(ByVal hWnd As IntPtr, ByVal swCommand As Integer) As Integer
    End Function

#End Region


#Region "Online to Offline import and transformation"
    ''' <summary>
    ''' SavePrefrences stores these numbers as the location, offline selects the Access server type
    ''' when saving, and TruncateTransactionLog acts only for online.
    ''' </summary>
    Public Enum DBLocation
        online = 1
        offline = 2
    End Enum
#End Region
End Module
