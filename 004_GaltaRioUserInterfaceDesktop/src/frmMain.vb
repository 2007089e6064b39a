' Serves as the main MDI window. It hosts the indicator, time period, area, data and home child
' screens and opens the gallery and reports, switching among them through a row of navigation
' buttons whose captions and layout come from a language XML file. ShowRequiredPage is the central
' path: navigation clicks, the home picture and ShowOpenDatabase all end there, and it restyles
' the bar, reuses or creates the child form, and tells any companion assistant or notes process
' which screen is showing. State is shared through globals such as goUserSelection, gsDX_Type,
' goDXA_Process and giDX_FrmWidth. When gsDX_Type is "DXA" or "DXN", the form docks beside a
' companion process, most File actions are blocked, and window messages handled in WndProc let
' that process drive data screens or close the application. Closing saves the current selections
' to Pref.xml through ExitApplication.
Imports System.ComponentModel

Imports System.Drawing.Color

Imports System.Xml

Imports System.Runtime.InteropServices

Imports DI5_MessageBox

Imports GaltaRio.Lib.DI_LibBAL

Imports GaltaRio.Lib.DI_LibBAL.UDE

Imports GaltaRio.Lib.DI_LibBAL.Utility

Imports System.IO


Public Class frmMain

    Private tblData As DataTable = New DataTable
    Private bProcessing As Boolean
    ''' <summary>
    ''' Localized caption for the offline connection panel. ApplyLanguageSettings fills it and
    ''' InitializeStatusBar reads it, so it is unset until the language step has run.
    ''' </summary>
    Private msOfflineCap As String
    ''' <summary>
    ''' Localized caption for the online connection panel, filled and read in the same order as
    ''' msOfflineCap.
    ''' </summary>
    Private msOnlineCap As String

    ''' <summary>
    ''' Declared WithEvents so the report component's DI_ProcessAt events reach
    ''' DI5_SummaryReport_ProcessAt. It refers to a live object only while mnuDbSummaryreport_Click
    ''' is running.
    ''' </summary>
    Private WithEvents oDI5_Report As DI5_DB_SummaryReport.DI5_DB_SummaryReport

    Private WM_GETMINMAXINFO As Integer = 36

    'Constants
    Public Const GID_DELIMITER As String = " || "   'Used to separate IDs
    'Dx IDs
    Public Const INDICATOR_TYPE As String = "I"
    Public Const TIMEPERIOD_TYPE As String = "T"
    Public Const AREA_TYPE As String = "A"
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

    'Global Workspace
    Public Const GW1_TYPE As String = "GW1"
    Public Const GW2_TYPE As String = "GW2"
    Public Const GW3_TYPE As String = "GW3"
    Public Const GW4_TYPE As String = "GW4"

    'Map Workspace types
    Public Const MW1_TYPE As String = "MW1"  'Menu/sub menu config file id
    Public Const MW2_TYPE As String = "MW2"  'Menu/Sub menu layout file id
    Public Const MW3_TYPE As String = "MW3"  'Theme config file id
    Public Const MW4_TYPE As String = "MW4"  'default theme id
    Public Const MW5_TYPE As String = "MW5"  'System config file id

    ''' <summary>
    ''' Win32 SendMessage, used by the SendMessageTo* methods to deliver a message number to another
    ''' process's main window. SendMessage waits until the receiving window has processed the
    ''' message, so a target that does not respond holds up this UI thread.
    ''' </summary>
    <DllImport("User32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, <MarshalAs(UnmanagedType.U4)> ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As IntPtr
    End Function

    Enum meQueryType
        Indicator = 1
        Unit = 2
        Subgroup_val = 3
    End Enum

#Region "Main Form Events"

    ''' <summary>
    ''' resetForm runs first so the docked size and fixed frame are applied before any menu state is
    ''' set. gbSP2 decides whether the e-book, general-topics and MenuItem5 entries are visible at
    ''' all.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call resetForm()

        mnuGenTopics.Visible = gbSP2
        mnuReadEBook.Visible = gbSP2
        MenuItem5.Visible = gbSP2

        mnuDbSummaryreport.Enabled = False
        ' The summary report needs a database, so its menu item is enabled only when DbName is set
        ' and non-empty. ShowOpenDatabase repeats this check each time the database changes.
        If Not IsNothing(goUserSelection.DbName) AndAlso goUserSelection.DbName.ToString.Length > 0 Then mnuDbSummaryreport.Enabled = True

        'show last selected database in DA when user uncheck "Update Default DB" in properties 
        If Not IsNothing(goUserSelection.DbName) Then gsDXA_LastSelectedDB = goUserSelection.DbName

        'Disabelling menus when ran through Assistant
        If gsDX_Type = "DXA" Or gsDX_Type = "DXN" Then
            pnlNavGalleryCenter.Enabled = False : pnlNavGallery.Enabled = False
            pnlNavReports.Enabled = False
            pnlNavReportsCenter.Enabled = False
            ' Each item is disabled one by one and the File menu header stays enabled. In DXN mode
            ' the Help header also stays openable with every item inside greyed out, while DXA
            ' mode additionally disables the Help header itself below.
            For ct As Integer = 0 To mnuFile.MenuItems.Count - 1
                mnuFile.MenuItems(ct).Enabled = False
            Next
            For ct As Integer = 0 To mnuHelp.MenuItems.Count - 1
                mnuHelp.MenuItems(ct).Enabled = False
            Next
            picUserPref.Enabled = False : picHome.Enabled = False
        End If

        If gsDX_Type = "DXA" Then mnuHelp.Enabled = False

    End Sub

    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Application.Exit in ExitApplication closes this window again: that close is not asked twice.
        If mbExiting Then Exit Sub
        ' Button1 is the Yes answer of the YesNo prompt. Any other answer sets e.Cancel and the
        ' window stays open.
        If ShowMsg(MessageStrings.Confirm_to_exit, frmMessage.Msg_IconType.Information, _
        frmMessage.Msg_ButtonType.YesNo) = frmMessage.Msg_Buttons.Button1 Then
            ' Spatial map files are cleared and a still-running assistant process is killed before
            ' preferences are written and the application exits.
            ClearMapFolder()
            If Not IsNothing(goDXA_Process) Then
                If Not goDXA_Process.HasExited Then goDXA_Process.Kill()
            End If
            ' ExitApplication sets mbExiting before calling Application.Exit, so the second
            ' Closing raised by that exit returns at the guard above instead of prompting again.
            ExitApplication()
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Deletes every file directly inside the SpatialMaps folder under gsFldrStock; subfolders are
    ''' not touched. Any exception, such as a missing folder or a locked file, ends the loop and is
    ''' ignored, so files after the failing one remain.
    ''' </summary>
    Private Sub ClearMapFolder()
        Try
            ' Plain string concatenation, so gsFldrStock must already end with a path separator
            ' for this path to point inside it.
            Dim oFile() As String = IO.Directory.GetFiles(gsFldrStock & "Map\SpatialMaps")
            For ct As Integer = 0 To oFile.Length - 1
                IO.File.Delete(oFile(ct))
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Keeps the active MDI child filling the client area on every resize, then mirrors minimize
    ''' and restore onto the assistant window while that process is alive.
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        Dim oActiveForm As System.Windows.Forms.Form = Me.ActiveMdiChild

        If Not oActiveForm Is Nothing Then
            oActiveForm.SuspendLayout()

            ' Re-docking inside Suspend/ResumeLayout lets the child recompute its layout once for
            ' the new size.
            oActiveForm.Dock = DockStyle.Fill

            oActiveForm.ResumeLayout()
        End If

        ' Adjust DA when minimized or restored in size
        If Not IsNothing(goDXA_Process) Then
            If Not goDXA_Process.HasExited Then
                If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                    ' Changes the assistant window's show state while this form is minimized.
                    ' mbMinimized records that this form did so, which lets the restore branch run
                    ' once per minimize rather than on every resize.
                    Win32Functions.ShowWindow(goDXA_Process.MainWindowHandle, 2)
                    mbMinimized = True
                Else    'Restored
                    If mbMinimized Then
                        mbMinimized = False
                        Win32Functions.ShowWindow(goDXA_Process.MainWindowHandle, 1)
                        ' On restore, this form returns to its left-hand docked width, and
                        ' frmMain_ResizeEnd is called directly (with Nothing as event args) to fit
                        ' the assistant into the space on the right.
                        SetToLeftForAssistant()
                        frmMain_ResizeEnd(Me, Nothing)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' True only between a minimize that changed the assistant's show state and the next restore.
    ''' </summary>
    Private mbMinimized As Boolean = False
    ''' <summary>
    ''' Set only by ExitApplication. Once true, the Closing handler no longer asks for confirmation.
    ''' </summary>
    Private mbExiting As Boolean = False

    ''' <summary>
    ''' Records goFrmMain's size on the first activation as the reference width and height that
    ''' every docking calculation uses. A nonzero width, whether stored here or earlier, is never
    ''' overwritten, so later activations keep the first value.
    ''' </summary>
    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If giDX_FrmWidth = 0 Then
            giDX_FrmWidth = goFrmMain.Width
            giDX_FrmHeight = goFrmMain.Height
        End If

    End Sub

#End Region

#Region " Navigation Bar Events "

    ''' <summary>
    ''' Maps the clicked centre panel's Name to a child form name and passes it to ShowRequiredPage.
    ''' Only the six panels in the Handles clause raise this, so sSelectedForm is always assigned.
    ''' </summary>
    Private Sub NavigationButtons_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlNavIndCenter.Click, pnlNavTimeCenter.Click, pnlNavAreaCenter.Click, pnlNavDataCenter.Click, pnlNavGalleryCenter.Click, pnlNavReportsCenter.Click
        Dim sSelectedForm As String
        Select Case CType(sender, DI5_XPControls.Forms.Controls.DI5_HoverGradientButton).Name
            Case "pnlNavIndCenter"
                sSelectedForm = "frmIndicator"
            Case "pnlNavTimeCenter"
                sSelectedForm = "frmTime"
            Case "pnlNavAreaCenter"
                sSelectedForm = "frmArea"
            Case "pnlNavDataCenter"
                ' The empty-selection warning appears only when leaving another screen for the
                ' data screen. Answering Button2 (No) abandons the navigation. If any of
                ' indicators, time or areas is empty, the user may still continue.
                If goFrmMain.ActiveMdiChild.Name.ToLower <> "frmdata" Then
                    If goUserSelection.Indicators.Length = 0 OrElse goUserSelection.Time.Length = 0 OrElse goUserSelection.Areas.Length = 0 Then
                        If ShowMsg(MessageStrings.Select_Where_data_exists, frmMessage.Msg_IconType.Information, _
                            frmMessage.Msg_ButtonType.YesNo) = frmMessage.Msg_Buttons.Button2 Then
                            Exit Sub
                        End If
                    End If
                End If

                ' After the data view selection has changed, the filter objects, the filter string
                ' and the notes filter from the previous view are cleared so they do not carry
                ' over to the new data.
                If gbChangeDataview Then
                    goIUSFilters = Nothing
                    gsDataFilter = ""
                    goUserSelection.Filters = ""
                    goUserSelection.NotesFilter = False
                End If

                sSelectedForm = "frmData"
            Case "pnlNavGalleryCenter"
                sSelectedForm = "frmGallery"
            Case "pnlNavReportsCenter"
                sSelectedForm = "frmReports"
        End Select
        ' Clicking the active screen's button does nothing, except when an assistant Process
        ' object exists. In that case the page is shown again so the assistant is re-sent the
        ' current screen type.
        If goFrmMain.ActiveMdiChild.Name.ToLower = sSelectedForm.ToLower And IsNothing(goDXA_Process) Then
            'DO Nothing
        Else
            ShowRequiredPage(sSelectedForm)
        End If
    End Sub
#End Region

#Region " Menu Item Events "

    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        ' The same mode check guards each File action even though Load disables these items,
        ' because the handlers can also be reached from elsewhere, for example picUserPref_Click
        ' calls mnuProperties_Click directly.
        If gsDX_Type = "DXA" Or gsDX_Type = "DXN" Then Exit Sub
        ShowOpenDatabase()
    End Sub

    Private Sub mnuProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProperties.Click
        If gsDX_Type = "DXA" Or gsDX_Type = "DXN" Then Exit Sub
        Dim oFrm As System.Windows.Forms.Form = New frmProperties
        oFrm.ShowDialog()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        If gsDX_Type = "DXA" Or gsDX_Type = "DXN" Then Exit Sub
        Me.Close()
    End Sub

    ''' <summary>
    ''' Produces an Excel summary report of the open database through the report component. Its
    ''' connection properties come from goUserSelection, and its text comes from the current
    ''' language file and application font.
    ''' </summary>
    Private Sub mnuDbSummaryreport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDbSummaryreport.Click
        Dim oCurrentThread As System.Threading.Thread

        If gsDX_Type = "DXA" Or gsDX_Type = "DXN" Then Exit Sub
        ' No report is attempted without a database name. This matches the menu being disabled in
        ' that state.
        If goUserSelection.DbName.Length = 0 Then Exit Sub

        Dim oInitialCulture As System.Globalization.CultureInfo
        oCurrentThread = System.Threading.Thread.CurrentThread
        oInitialCulture = oCurrentThread.CurrentCulture
        Try
            ' The thread culture is switched to en-US only for the duration of the report call.
            ' Numbers and dates inside the report follow US conventions whatever the user's
            ' regional settings, and Finally restores the original culture even if the report
            ' throws.
            oCurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            oDI5_Report = New DI5_DB_SummaryReport.DI5_DB_SummaryReport

            With oDI5_Report
                .diprop_Database_type = goUserSelection.ServerType
                .diprop_DatabaseSource = goUserSelection.DBSource
                .diprop_Database_Name = goUserSelection.DbName
                .diprop_Database_User = goUserSelection.UserName
                .diprop_Database_Password = goUserSelection.Password
                .diprop_Database_Language_code = goUserSelection.DefaultLanguage
                .diprop_Database_Prefix = goUserSelection.DataPrefix
                .diprop_LanguageFile = gsFldrLng & gsLngName & ".xml"
                .diprop_FontName = gsAppFontName
                .diprop_FontSize = giAppFontSize
                ' The output file is named after the selected database, e.g. SelectedDbName
                ' "Survey" gives DB_Summary_Report_Survey.xls in the reports folder.
                .diprop_FileDestination = gsFldrReports & "DB_Summary_Report_" & goUserSelection.SelectedDbName & ".xls"

                Me.Cursor = Cursors.WaitCursor
                ' The progress bar is prepared with 0 and 100 before the report starts, and
                ' DI_ProcessAt events then move it through DI5_SummaryReport_ProcessAt while
                ' dimet_GetSummaryReport runs.
                Call SetProgressbar(0, 100)

                .dimet_GetSummaryReport(True)
                goStatusBar.progressBar.Visible = False

                Me.Cursor = Cursors.Default
            End With
            oDI5_Report = Nothing

        Finally
            'finally restore the designtime culture for this thread
            oCurrentThread.CurrentCulture = oInitialCulture
            ' Blocks until the finalizers already queued have run, after the report reference was
            ' dropped. It does not start a garbage collection by itself.
            System.GC.WaitForPendingFinalizers()
        End Try

    End Sub

#End Region

#Region "Menu Edit"
    ''' <summary>
    ''' Routes Print to the active selection or data screen through a late-bound call. Because oFile
    ''' is an Object, DI5_ToolBar1_DI_ToolBar_Button_Clicked is resolved on the child at run time,
    ''' and 2 is the button index this menu passes. Other screens ignore the command.
    ''' </summary>
    Private Sub mnuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrint.Click
        If gsDX_Type = "DXA" Or gsDX_Type = "DXN" Then Exit Sub
        Dim oFile As Object
        Select Case goFrmMain.ActiveMdiChild.Name.ToLower
            Case "frmIndicator".ToLower, "frmArea".ToLower, "frmTime".ToLower, "frmData".ToLower
                oFile = goFrmMain.ActiveMdiChild
                oFile.DI5_ToolBar1_DI_ToolBar_Button_Clicked(2)
        End Select
    End Sub
#End Region


#Region "Menu Tools"
    ''' <summary>
    ''' Same late-bound routing as mnuPrint_Click, passing toolbar index 4 to the four selection and
    ''' data screens.
    ''' </summary>
    Private Sub mnuImpExp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim oFile As Object
        Select Case goFrmMain.ActiveMdiChild.Name.ToLower
            Case "frmIndicator".ToLower, "frmArea".ToLower, "frmTime".ToLower, "frmData".ToLower
                oFile = goFrmMain.ActiveMdiChild
                oFile.DI5_ToolBar1_DI_ToolBar_Button_Clicked(4)
        End Select
    End Sub
#End Region

#Region "Menu Help"

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim oFrm As New frmAbout
        oFrm.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
        ' explicitly here.
        oFrm.Dispose()
        oFrm = Nothing
    End Sub

#End Region

#Region "Context Menu"

    ''' <summary>
    ''' Runs as the available-list context menu opens. Every item is enabled when the list has
    ''' entries and disabled when it is empty. DisableMenuOptions runs after that loop so its
    ''' per-screen disabling wins over the blanket enable.
    ''' </summary>
    Private Sub mnu_CtxAvl_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_CtxAvl.Popup
        Dim oControl As Object

        oControl = CType(sender, ContextMenu).SourceControl

        If TypeOf oControl Is ListView Then
            Dim oListView As ListView = CType(oControl, ListView)
            Dim mnuMenuItem As MenuItem

            If oListView.Items.Count = 0 Then
                For Each mnuMenuItem In mnu_CtxAvl.MenuItems
                    mnuMenuItem.Enabled = False
                Next
            Else
                For Each mnuMenuItem In mnu_CtxAvl.MenuItems
                    mnuMenuItem.Enabled = True
                Next
            End If
            DisableMenuOptions(sender)

            ' Select recommended is shown only for the list named lstSourceAvl (compared in lower
            ' case) and hidden for all other lists.
            If CType(sender, ContextMenu).SourceControl.Name.ToLower = "lstsourceavl" Then
                mnuSelectRecommended.Visible = True
            Else
                mnuSelectRecommended.Visible = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' Chooses the action by the clicked item's Index within its context menu, so reordering the
    ''' menu's items changes which action runs. Index 2 has an empty case because
    ''' mnuSelectRecommended_Click handles that item, and index 3 has no case.
    ''' </summary>
    Private Sub ContextMenu_AvlList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_CtxSelectAll.Click, mnu_CtxSelHighlighted.Click, mnu_CtxAvlInfo.Click
        Dim oControl As Object
        oControl = CType(CType(sender, MenuItem).Parent, ContextMenu).SourceControl
        If TypeOf oControl Is ListView Then
            Dim oListView As ListView = CType(oControl, ListView)
            Dim oFrm As Object
            oFrm = goFrmMain.ActiveMdiChild
            Select Case CType(sender, MenuItem).Index
                Case 0  'Select All
                    ' All calls on oFrm are late bound on the active MDI child. That child must
                    ' expose Add_All, Add_Highlighted, ShowInformation and ShowCount, or the call
                    ' fails at run time with a MissingMemberException.
                    oFrm.Add_All(Nothing, Nothing)

                Case 1  'Select Highlighted
                    oFrm.Add_Highlighted(Nothing, Nothing)
                Case 2  'Select recommended
                Case 4  'Information
                    oFrm.ShowInformation()
                Case 5  'Show Count
                    ShowMsg(oFrm.ShowCount(True), frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, False)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Applies the same empty/non-empty enable rule to the selected-list menu. Unlike the
    ''' available-list popup, DisableMenuOptions runs here even when the source control is not a
    ''' ListView.
    ''' </summary>
    Private Sub mnu_CtxSel_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_CtxSel.Popup
        Dim oControl As Object
        oControl = CType(sender, ContextMenu).SourceControl
        If TypeOf oControl Is ListView Then
            Dim oListView As ListView = CType(oControl, ListView)
            Dim mnuMenuItem As MenuItem

            If oListView.Items.Count = 0 Then
                For Each mnuMenuItem In mnu_CtxSel.MenuItems
                    mnuMenuItem.Enabled = False
                Next
            Else
                For Each mnuMenuItem In mnu_CtxSel.MenuItems
                    mnuMenuItem.Enabled = True
                Next
            End If
        End If
        DisableMenuOptions(sender)
    End Sub


    ''' <summary>
    ''' Index 2 has no case. RemoveFromSelected(False) clears every selected entry, and True clears
    ''' only the highlighted ones.
    ''' </summary>
    Private Sub ContextMenu_SelList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_CtxClearAll.Click, mnu_CtxClearHighlighted.Click, mnu_CtxSelInfo.Click
        Dim oControl As Object
        oControl = CType(CType(sender, MenuItem).Parent, ContextMenu).SourceControl
        If TypeOf oControl Is ListView Then

            Dim oListView As ListView = CType(oControl, ListView)
            Dim oFrm As Object
            oFrm = goFrmMain.ActiveMdiChild

            Select Case CType(sender, MenuItem).Index
                Case 0  'Clear All
                    oFrm.RemoveFromSelected(False)
                Case 1  'Clear Highlighted
                    oFrm.RemoveFromSelected(True)

                Case 3  'Information
                    oFrm.ShowInformation()
                Case 4  'Show Count
                    ' The count comes from the selected ListView itself rather than from the child
                    ' form.
                    ShowMsg(oListView.Items.Count, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, False)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Late-bound call on the active child. This item is visible only while the menu was opened
    ''' over lstSourceAvl, as set in mnu_CtxAvl_Popup.
    ''' </summary>
    Private Sub mnuSelectRecommended_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectRecommended.Click
        Dim oFrm As Object
        oFrm = goFrmMain.ActiveMdiChild
        oFrm.SelectRecommendedSources()
        oFrm = Nothing
    End Sub

#End Region

    Private Sub DI5_SummaryReport_ProcessAt(ByVal iProcessAt As Integer) Handles oDI5_Report.DI_ProcessAt
        ' The value from the report component goes straight into the progress bar, so it must fall
        ' within the 0 to 100 range prepared before the report call.
        goStatusBar.progressBar.Value = iProcessAt
    End Sub

    ''' <summary>
    ''' Runs every second (the interval is set in InitializeStatusBar) and rewrites the date and
    ''' time panels by index. Indexes 2 and 3 match the Add order there: progress, connection, date,
    ''' time, sound.
    ''' </summary>
    Private Sub tmrStatusBar_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrStatusBar.Tick
        goStatusBar.Panels(2).Text = CStr(Format(Now, "yyyy.MM.dd"))
        goStatusBar.Panels(3).Text = CStr(Now.Hour()) + ":"
        ' Only the minutes are zero-padded, e.g. 9 hours and 5 minutes shows as 9:05, and 14:30
        ' stays 14:30.
        goStatusBar.Panels(3).Text = goStatusBar.Panels(3).Text + IIf(CStr(Now.Minute()).Length = 1, "0" + CStr(Now.Minute()), CStr(Now.Minute())).ToString
    End Sub

    Private Sub picUserPref_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picUserPref.Click
        ' Reuses the Properties menu handler, so the DXA/DXN block applies to this picture as
        ' well.
        mnuProperties_Click(Nothing, Nothing)
    End Sub

    Private Sub picHome_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picHome.Click
        ShowRequiredPage("frmHome")
    End Sub

    ''' <summary>
    ''' Setup sequence for the form. ApplyLanguageSettings must come before InitializeStatusBar
    ''' because it fills msOfflineCap and msOnlineCap, which the connection panel displays.
    ''' </summary>
    Public Sub ActivateForm()
        CustomizeScreen()
        ApplyLanguageSettings()
        DatabaseAvailable()
        InitializeStatusBar()
    End Sub

#Region " Toolbar Button Events "

    ''' <summary>
    ''' Saves preferences and the current indicator, time and area selections to Pref.xml in the
    ''' application folder, then exits. WndProc also calls it when a companion process sends its
    ''' exit message, which bypasses the close confirmation.
    ''' </summary>
    Private Sub ExitApplication()
        ' Set first so the Closing event raised by Application.Exit below skips its prompt.
        mbExiting = True
        SavePrefrences()
        Dim oXmlVW As DI5_INIFile.DI5_IniFileReader = _
        New DI5_INIFile.DI5_IniFileReader(gsAppPath & "\Pref.xml")

        oXmlVW.SetIniValue("selections", "indicator", goUserSelection.Indicators)
        oXmlVW.SetIniValue("selections", "time", goUserSelection.Time)
        oXmlVW.SetIniValue("selections", "area", goUserSelection.Areas)
        ' The output path is the same file that was read, so Save rewrites Pref.xml in place.
        oXmlVW.OutputFilename = gsAppPath & "\Pref.xml"
        oXmlVW.Save()

        oXmlVW = Nothing

        Try
            Application.Exit()
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the banner and navigation bar images from the adaptation image folder. Image.FromFile
    ''' throws if a file is missing and keeps each file locked while its image is in use. All six
    ''' navigation buttons start in the normal look, mode 2.
    ''' </summary>
    Private Sub CustomizeScreen()
        picBanner.Image = System.Drawing.Image.FromFile(gsFldrAdaptaionImages & "logos/Product_banner.png")
        pnlNavLeftBottom.BackgroundImage = System.Drawing.Image.FromFile(gsFldrAdaptaionImages & "NavigationBar/bottom_bar.gif")
        pnlNavRightBottom.BackgroundImage = System.Drawing.Image.FromFile(gsFldrAdaptaionImages & "NavigationBar/bottom_bar.gif")
        pnlNavCenterBottom.BackgroundImage = System.Drawing.Image.FromFile(gsFldrAdaptaionImages & "NavigationBar/bottom_bar.gif")

        SetNavigationBarImages(2, picNavIndLeft, pnlNavIndCenter, picNavIndRight)
        SetNavigationBarImages(2, picNavTimeLeft, pnlNavTimeCenter, picNavTimeRight)
        SetNavigationBarImages(2, picNavAreaLeft, pnlNavAreaCenter, picNavAreaRight)
        SetNavigationBarImages(2, picNavDataLeft, pnlNavDataCenter, picNavDataRight)
        SetNavigationBarImages(2, picNavGalleryLeft, pnlNavGalleryCenter, picNavGalleryRight)
        SetNavigationBarImages(2, picNavReportsLeft, pnlNavReportsCenter, picNavReportsRight)

        pnlNavButtons.BackColor = goTopBannerBgColor
        pnlNavLeft.BackColor = goTopBannerBgColor
        pnlNavButtonsTop.BackColor = goTopBannerBgColor
        pnlNavButtonsParent.BackColor = goTopBannerBgColor
        pnlNavRight.BackColor = goTopBannerBgColor
    End Sub

    ''' <summary>
    ''' Reads every caption from the language XML returned by GetLanguageFile and sets right-to-left
    ''' mirroring from PAGEDIRECTION. It then sizes each navigation button to its translated text
    ''' and lays the buttons out side by side, so captions and widths change together when the
    ''' language changes.
    ''' </summary>
    Public Sub ApplyLanguageSettings()

        Dim oDxLng As XmlDocument = GetLanguageFile()
        Dim oToolTip As ToolTip

        Dim iOpposite As Integer


        'Set font and getting page direction in form_load

        ApplyFontChild(pnlNavigation)

        ' Any PAGEDIRECTION value other than "rtl", compared case-insensitively, gives
        ' left-to-right.
        gbRTL = CBool(GetLngStringValue(oDxLng, "PAGEDIRECTION").ToLower = "rtl")

        iOpposite = Math.Abs(-CBool(gbRTL)) ' 0 - LTR ; 1 - RTL

        'set return false for application load 
        If gbLoadingApp = False AndAlso gbRTL = True Then
            ' The form itself is mirrored only once startup is over (gbLoadingApp False) and the
            ' language is right-to-left. The navigation panels below follow gbRTL on every call.
            Mirrored = gbRTL
        End If

        pnlNavButtons.Mirrored = gbRTL
        pnlNavButtonsParent.Mirrored = gbRTL
        pnlNavButtonsTop.Mirrored = gbRTL
        pnlNavButtonsTop.Mirrored = gbRTL
        pnlNavCenterBottom.Mirrored = gbRTL
        pnlNavLeft.Mirrored = gbRTL
        pnlNavLeftBottom.Mirrored = gbRTL
        pnlNavRight.Mirrored = gbRTL
        pnlNavRightBottom.Mirrored = gbRTL
        pnlNavigation.Mirrored = gbRTL

        oToolTip = New ToolTip()
        oToolTip.SetToolTip(picUserPref, GetLngStringValue(oDxLng, "USERPREFRENCES"))
        oToolTip.SetToolTip(picHome, GetLngStringValue(oDxLng, "HOME"))

        oToolTip = Nothing

        'Menu Items
        mnuAbout.Text = GetLngStringValue(oDxLng, "ABOUT")
        mnuContent.Text = GetLngStringValue(oDxLng, "CONTENT")
        mnuCopy.Text = GetLngStringValue(oDxLng, "COPY")
        mnuCut.Text = GetLngStringValue(oDxLng, "CUT")
        mnuDbSummaryreport.Text = GetLngStringValue(oDxLng, "DATABASESUMMARYREPORT")
        mnuEdit.Text = GetLngStringValue(oDxLng, "EDIT")
        mnuExit.Text = GetLngStringValue(oDxLng, "EXIT")
        mnuFile.Text = GetLngStringValue(oDxLng, "FILE")
        mnuFind.Text = GetLngStringValue(oDxLng, "FIND")
        mnuHelp.Text = GetLngStringValue(oDxLng, "HELP")
        mnuHelpDesk.Text = GetLngStringValue(oDxLng, "HELPDESK")
        mnuNew.Text = GetLngStringValue(oDxLng, "NEW")
        mnuOpen.Text = GetLngStringValue(oDxLng, "OPEN")
        mnuPaste.Text = GetLngStringValue(oDxLng, "PASTE")
        mnuPrint.Text = GetLngStringValue(oDxLng, "PRINT")
        mnuProperties.Text = GetLngStringValue(oDxLng, "USERPREFRENCES")
        mnuSave.Text = GetLngStringValue(oDxLng, "SAVE")
        mnuSelectAll.Text = GetLngStringValue(oDxLng, "SELECTALL")
        mnuTour.Text = GetLngStringValue(oDxLng, "TOUR")
        mnuSelectRecommended.Text = GetLngStringValue(oDxLng, "SELECTRECOMMENDED")

        'Bottom buttons
        pnlNavIndCenter.Text = GetLngStringValue(oDxLng, "INDICATOR")
        pnlNavTimeCenter.Text = GetLngStringValue(oDxLng, "TIMEPERIOD")
        pnlNavAreaCenter.Text = GetLngStringValue(oDxLng, "AREA")
        pnlNavDataCenter.Text = GetLngStringValue(oDxLng, "DATA")
        pnlNavGalleryCenter.Text = GetLngStringValue(oDxLng, "GALLERY")
        pnlNavReportsCenter.Text = GetLngStringValue(oDxLng, "REPORT")

        ' Stored for InitializeStatusBar, which shows one of these in the connection panel
        ' depending on geDBLocation.
        msOfflineCap = GetLngStringValue(oDxLng, "OFFLINE")
        msOnlineCap = GetLngStringValue(oDxLng, "ONLINE")


        'Adjust width of pnlNavButtons according to modified width of each button's text
        Dim lmaxTw As Integer = 0
        Dim ltw As Integer = 0
        Dim ltemp As Integer = 0

        ' Get the max width
        ltw = GetTextWidth(pnlNavIndCenter.Text)
        If lmaxTw < ltw Then
            lmaxTw = ltw
        End If

        ltw = GetTextWidth(pnlNavTimeCenter.Text)
        If lmaxTw < ltw Then
            lmaxTw = ltw
        End If

        ltw = GetTextWidth(pnlNavAreaCenter.Text)
        If lmaxTw < ltw Then
            lmaxTw = ltw
        End If

        ltw = GetTextWidth(pnlNavDataCenter.Text)
        If lmaxTw < ltw Then
            lmaxTw = ltw
        End If

        ltw = GetTextWidth(pnlNavGalleryCenter.Text)
        If lmaxTw < ltw Then
            lmaxTw = ltw
        End If

        ltw = GetTextWidth(pnlNavReportsCenter.Text)
        If lmaxTw < ltw Then
            lmaxTw = ltw
        End If

        ' Add the left right padding for the image
        ' (Images = 4, 0, 4 = 8 (Right))
        ' (Padding of the button = (0, 0, 4, 0) the right side + 4)
        lmaxTw = 8 + 24 + lmaxTw + 1 + 8
        lmaxTw = 8 + 24 + GetTextWidth(pnlNavIndCenter.Text) + 1 + 8


        ' Adjust the Indicator
        pnlNavIndicator.Width = lmaxTw
        pnlNavIndicator.Left = 0 ' Always

        ' For tracking
        ' Start with the width particular button
        ' Always add the current left which is the width of the last one
        Dim currentLeft As Integer
        ' currentLeft carries the previous button's width forward to the next Left calculation,
        ' and ltemp accumulates the total of all six widths.
        currentLeft = lmaxTw
        ltemp = lmaxTw

        ' Adjust the Time
        lmaxTw = 8 + 24 + GetTextWidth(pnlNavTimeCenter.Text) + 1 + 8
        pnlNavTime.Width = lmaxTw
        ' Each button starts 2 pixels after the previous one's right edge, e.g. Indicator at 0
        ' with width 101 puts Time at 103.
        pnlNavTime.Left = pnlNavIndicator.Left + currentLeft + 2

        currentLeft = lmaxTw
        ltemp += lmaxTw

        ' Adjust the Area
        lmaxTw = 8 + 24 + GetTextWidth(pnlNavAreaCenter.Text) + 1 + 8
        pnlNavArea.Width = lmaxTw
        pnlNavArea.Left = pnlNavTime.Left + currentLeft + 2

        currentLeft = lmaxTw
        ltemp += lmaxTw

        ' Adjust the Data
        lmaxTw = 8 + 24 + GetTextWidth(pnlNavDataCenter.Text) + 1 + 8
        pnlNavData.Width = lmaxTw
        pnlNavData.Left = pnlNavArea.Left + currentLeft + 2

        currentLeft = lmaxTw
        ltemp += lmaxTw

        ' Adjust the Gallery
        lmaxTw = 8 + 24 + GetTextWidth(pnlNavGalleryCenter.Text) + 1 + 8
        pnlNavGallery.Width = lmaxTw
        pnlNavGallery.Left = pnlNavData.Left + currentLeft + 2

        currentLeft = lmaxTw
        ltemp += lmaxTw

        ' Adjust the Reports
        lmaxTw = 8 + 24 + GetTextWidth(pnlNavReportsCenter.Text) + 1 + 8
        pnlNavReports.Width = lmaxTw
        pnlNavReports.Left = pnlNavGallery.Left + currentLeft + 2

        currentLeft = lmaxTw
        ltemp += lmaxTw

        ' Adjust the overall buttons on the left
        pnlNavButtons.Width = ltemp + 10 ' For buffer
        pnlNavButtonsParent.Width = pnlNavButtons.Width


        mnu_CtxAvlInfo.Text = GetLngStringValue(oDxLng, "INFORMATION")
        mnu_CtxSelInfo.Text = GetLngStringValue(oDxLng, "INFORMATION")
        mnu_CtxClearAll.Text = GetLngStringValue(oDxLng, "REMOVEALL")
        mnu_CtxSelectAll.Text = GetLngStringValue(oDxLng, "SELECTALL")
        mnu_CtxClearHighlighted.Text = GetLngStringValue(oDxLng, "REMOVEHIGHLIGHTED")
        mnu_CtxSelHighlighted.Text = GetLngStringValue(oDxLng, "SELECTHIGHLIGHTED")

        mnuReadEBook.Text = GetLngStringValue(oDxLng, "DXA_READ_EBOOK")
        mnuGenTopics.Text = GetLngStringValue(oDxLng, "DXA_GENERAL_TOPICS")

        oDxLng = Nothing

    End Sub

#End Region


#Region " Public Methods "


    ''' <summary>
    ''' Gallery and Reports are handed to their own routines and return before the cursor or
    ''' navigation bar change. For other names, the active selection screen's button is reset, the
    ''' requested button is drawn selected and its panel brought to front, and the form is reused if
    ''' IsFormLoaded finds it or created and added otherwise. A name matching no case only resets
    ''' the bar and cursor.
    ''' </summary>
    Friend Sub ShowRequiredPage(ByVal sPageName As String)

        ' Both sides are lower-cased, so callers may pass any capitalization of the form name.
        If sPageName.ToLower = "frmgallery".ToLower Then
            ShowGallery()
            Exit Sub
        ElseIf sPageName.ToLower = "frmReports".ToLower Then
            '18Feb2009 - On clicking report button in navigation bar getting menu second time
            UpdateMetaDataInfo()
            UpdateICInfo()
            ShowReports()
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Me.Refresh()

        Dim oSelectedForm As System.Windows.Forms.Form

        Dim sActiveFormName As String

        If Not goFrmMain.ActiveMdiChild Is Nothing Then
            sActiveFormName = goFrmMain.ActiveMdiChild.Name.ToLower

            ' Only the four selection screens have a selected-state image to undo. From home or
            ' another screen, the buttons just get the hand cursor back.
            If sActiveFormName = "frmIndicator".ToLower Then
                SetNavigationBarImages(2, picNavIndLeft, pnlNavIndCenter, picNavIndRight)
            ElseIf sActiveFormName = "frmTime".ToLower Then
                SetNavigationBarImages(2, picNavTimeLeft, pnlNavTimeCenter, picNavTimeRight)
            ElseIf sActiveFormName = "frmArea".ToLower Then
                SetNavigationBarImages(2, picNavAreaLeft, pnlNavAreaCenter, picNavAreaRight)
            ElseIf sActiveFormName = "frmData".ToLower Then
                SetNavigationBarImages(2, picNavDataLeft, pnlNavDataCenter, picNavDataRight)
            Else
                picNavIndLeft.Cursor = Cursors.Hand
                pnlNavIndCenter.Cursor = Cursors.Hand
                picNavTimeLeft.Cursor = Cursors.Hand
                pnlNavTimeCenter.Cursor = Cursors.Hand
                picNavAreaLeft.Cursor = Cursors.Hand
                pnlNavAreaCenter.Cursor = Cursors.Hand
                picNavDataLeft.Cursor = Cursors.Hand
                pnlNavDataCenter.Cursor = Cursors.Hand
                picNavGalleryLeft.Cursor = Cursors.Hand
                pnlNavGalleryCenter.Cursor = Cursors.Hand
                picNavReportsLeft.Cursor = Cursors.Hand
                pnlNavReportsCenter.Cursor = Cursors.Hand
            End If
        End If

        Call Threading.Thread.Sleep(2)

        Select Case sPageName.ToLower

            Case "frmIndicator".ToLower
                pnlNavigation.Visible = True
                Me.Refresh()
                ' Mode 1 is the selected look with the default cursor, which marks the current
                ' screen and makes its button appear non-clickable.
                SetNavigationBarImages(1, picNavIndLeft, pnlNavIndCenter, picNavIndRight)
                Call pnlNavIndicator.BringToFront()

                oSelectedForm = IsFormLoaded("frmIndicator")
                If oSelectedForm Is Nothing Then
                    oSelectedForm = New frmIndicator
                    AddThisChildForm(oSelectedForm, True)
                Else
                    ShowThisChildForm("frmIndicator")
                End If

                If gsDX_Type.ToUpper = "DXA" Then SendMessageToDX(ASSISTANT_TYPE.INDICATOR)
                ' Remembered so mnuGenTopics_Click can tell a newly started assistant which screen
                ' is active. SendMessageToDIAssistant itself does nothing when no live assistant
                ' exists.
                geDXA_AssistantType = ASSISTANT_TYPE.INDICATOR
                SendMessageToDIAssistant(ASSISTANT_TYPE.INDICATOR)
                If gsDX_Type.ToUpper = "DXN" Then SendMessageToDXNotes(NOTES_TYPE.NOTDATA_VIEW)

            Case "frmTime".ToLower
                pnlNavigation.Visible = True
                Me.Refresh()
                SetNavigationBarImages(1, picNavTimeLeft, pnlNavTimeCenter, picNavTimeRight)
                pnlNavTime.BringToFront()
                pnlNavigation.Visible = True

                oSelectedForm = IsFormLoaded("frmTime")
                If oSelectedForm Is Nothing Then
                    oSelectedForm = New frmTime
                    AddThisChildForm(oSelectedForm, True)
                Else
                    ShowThisChildForm("frmTime")
                End If

                If gsDX_Type.ToUpper = "DXA" Then SendMessageToDX(ASSISTANT_TYPE.TIMEPERIOD)
                geDXA_AssistantType = ASSISTANT_TYPE.TIMEPERIOD
                SendMessageToDIAssistant(ASSISTANT_TYPE.TIMEPERIOD)
                If gsDX_Type.ToUpper = "DXN" Then SendMessageToDXNotes(NOTES_TYPE.NOTDATA_VIEW)

            Case "frmArea".ToLower
                pnlNavigation.Visible = True
                Me.Refresh()
                SetNavigationBarImages(1, picNavAreaLeft, pnlNavAreaCenter, picNavAreaRight)
                pnlNavArea.BringToFront()
                pnlNavigation.Visible = True

                oSelectedForm = IsFormLoaded("frmArea")
                If oSelectedForm Is Nothing Then
                    oSelectedForm = New frmArea
                    AddThisChildForm(oSelectedForm, True)
                Else
                    ShowThisChildForm("frmArea")
                End If

                If gsDX_Type.ToUpper = "DXA" Then SendMessageToDX(ASSISTANT_TYPE.AREA)
                geDXA_AssistantType = ASSISTANT_TYPE.AREA
                SendMessageToDIAssistant(ASSISTANT_TYPE.AREA)
                If gsDX_Type.ToUpper = "DXN" Then SendMessageToDXNotes(NOTES_TYPE.NOTDATA_VIEW)

            Case "frmData".ToLower
                ' The data screen is the only one that notifies the notes process both before the
                ' form is shown (DATA_VIEWSTART) and after (DATA_VIEW). The other screens send
                ' NOTDATA_VIEW afterwards.
                If gsDX_Type.ToUpper = "DXN" Then SendMessageToDXNotes(NOTES_TYPE.DATA_VIEWSTART)
                pnlNavigation.Visible = True
                Me.Refresh()
                SetNavigationBarImages(1, picNavDataLeft, pnlNavDataCenter, picNavDataRight)
                pnlNavData.BringToFront()

                oSelectedForm = IsFormLoaded("frmData")
                If oSelectedForm Is Nothing Then
                    oSelectedForm = New frmData
                    AddThisChildForm(oSelectedForm, True)
                Else
                    ShowThisChildForm("frmData")
                End If

                If gsDX_Type.ToUpper = "DXA" Then SendMessageToDX(ASSISTANT_TYPE.DATA_VIEW)
                SendMessageToDIAssistant(ASSISTANT_TYPE.DATA_VIEW)
                geDXA_AssistantType = ASSISTANT_TYPE.DATA_VIEW
                If gsDX_Type.ToUpper = "DXN" Then SendMessageToDXNotes(NOTES_TYPE.DATA_VIEW)

            ' Home hides the navigation bar and sends nothing to the assistant.
            ' geDXA_AssistantType keeps the previous screen's type.
            Case "frmHome".ToLower
                pnlNavigation.Visible = False
                Me.Refresh()
                oSelectedForm = IsFormLoaded("frmHome")
                If oSelectedForm Is Nothing Then
                    oSelectedForm = New frmHome
                    AddThisChildForm(oSelectedForm, True)
                Else
                    ShowThisChildForm("frmHome")
                End If
                If gsDX_Type.ToUpper = "DXN" Then SendMessageToDXNotes(NOTES_TYPE.NOTDATA_VIEW)

        End Select
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' iMode 2 draws the normal, clickable look with a hand cursor, and iMode 1 the selected look
    ''' with the default cursor. Any other value changes no images but still resumes layout and
    ''' repaints. Images are reloaded from the NavigationBar folder on every call.
    ''' </summary>
    Public Sub SetNavigationBarImages(ByVal iMode As Integer, ByVal oLeftPic As System.Windows.Forms.PictureBox, _
    ByVal oCenterPnl As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton, ByVal oRightPic As System.Windows.Forms.PictureBox)
        ' Images = 4, 0, 4, Padding = 0, 0, 4, 0

        Dim sFolderPath As String
        sFolderPath = gsFldrAdaptaionImages + "NavigationBar"

        oLeftPic.SuspendLayout()
        oCenterPnl.SuspendLayout()
        oRightPic.SuspendLayout()

        If iMode = 2 Then
            oLeftPic.Image = System.Drawing.Image.FromFile(sFolderPath + "/Button_Normal_Item_Left_Bar.gif")
            oLeftPic.Cursor = Cursors.Hand

            oCenterPnl.BackgroundImage = System.Drawing.Image.FromFile(sFolderPath + "/Button_Normal_Item_BG_Bar.gif")
            oCenterPnl.Cursor = Cursors.Hand

            oRightPic.Image = System.Drawing.Image.FromFile(sFolderPath + "/Button_Normal_Item_Right_Bar.gif")
        ElseIf iMode = 1 Then
            oLeftPic.Image = System.Drawing.Image.FromFile(sFolderPath + "/Button_Sel_Item_Left_Bar.gif")
            oLeftPic.Cursor = Cursors.Default

            oCenterPnl.BackgroundImage = System.Drawing.Image.FromFile(sFolderPath + "/Button_Sel_Item_BG_Bar.gif")
            oCenterPnl.Cursor = Cursors.Default

            oRightPic.Image = System.Drawing.Image.FromFile(sFolderPath + "/Button_Sel_Item_Right_Bar.gif")

            oLeftPic.ResumeLayout()
            oCenterPnl.ResumeLayout()
            oRightPic.ResumeLayout()

            oLeftPic.Refresh()
            oCenterPnl.Refresh()
            oRightPic.Refresh()
        End If

        oLeftPic.ResumeLayout()
        oCenterPnl.ResumeLayout()
        oRightPic.ResumeLayout()

        oLeftPic.Refresh()
        oCenterPnl.Refresh()
        oRightPic.Refresh()
    End Sub

    ''' <summary>
    ''' Shows the open-database dialog. If it was confirmed with a non-empty database name and
    ''' goDBConnection is Nothing, the screens are rebuilt: all children but home are disposed,
    ''' preferences saved, forms preloaded through PreloadForms with 1, 2, 3 and 5, and a screen
    ''' reopened. Progress steps through 5, 30, 40, 55, 70 and 85 between these stages.
    ''' </summary>
    Public Sub ShowOpenDatabase()
        Dim oFrmOpenDB As New frmOpenDB

        oFrmOpenDB.ShowDialog()
        ' A cancelled dialog, or one that left DbName empty, returns without touching the cursor,
        ' progress bar or open screens.
        If oFrmOpenDB.mbCanceled = False Then
            If goUserSelection.DbName.Length = 0 Then
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor
            Me.Refresh()

            Call SetProgressbar(0, 100)
            goStatusBar.progressBar.Value = 5

            'Set dbsummaryreport menu enable when switching between different db
            mnuDbSummaryreport.Enabled = False
            If goUserSelection.DbName.Length > 0 Then
                mnuDbSummaryreport.Enabled = True
            End If

            'If DB changes, then we need to repopulate
            If IsNothing(goDBConnection) Then
                Dim oControl As System.Windows.Forms.Form
                ' Captured before the children are disposed so the same screen can be chosen again
                ' afterwards.
                Dim sChildName As String = Me.ActiveMdiChild.Name
                Try
                    Dim iCount As Integer = 0
                    ' MdiChildren returns an array, so disposing children inside this loop does
                    ' not disturb the iteration. Each disposed child adds 5 to progress, e.g.
                    ' three children bring it to 15 before it is set to 30.
                    For Each oControl In Me.MdiChildren
                        If oControl.Name.ToLower <> "frmHome".ToLower Then
                            oControl.Dispose()
                            goStatusBar.progressBar.Value = (iCount + 1) * 5
                            iCount = iCount + 1
                        End If
                    Next
                    goStatusBar.progressBar.Value = 30 '30
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try

                SavePrefrences()

                goStatusBar.progressBar.Value = 40

                PreloadForms(1)
                goStatusBar.progressBar.Value = 55
                PreloadForms(2)
                goStatusBar.progressBar.Value = 70
                PreloadForms(3)
                goStatusBar.progressBar.Value = 85
                PreloadForms(5)

                'show frmIndicator when changing database from frmHome
                'reinitialising SearchPendingFlag to false
                If gbHomeSearchPending Then
                    gbHomeSearchPending = False
                    ' The cast expects the first MDI child to be the home form, the only one kept
                    ' by the disposal loop. Any other form in that position raises an
                    ' InvalidCastException.
                    Dim mfrmHome As frmHome = CType(Me.MdiChildren(0), frmHome)
                    Dim sSearchText As String = ""
                    If gbClassicView Then
                        sSearchText = _
                            mfrmHome.txtSearch_ClassicView.Text.Trim()
                    Else
                        sSearchText = _
                            mfrmHome.txtSearch.Text.Trim()
                    End If
                    ' An empty search goes to the indicator screen. A search that FreeTextSearch
                    ' reports as successful opens the data screen, and otherwise home stays
                    ' showing.
                    If sSearchText = "" Then
                        sChildName = "frmIndicator"
                    Else
                        'call free text search from frmHome
                        If (mfrmHome.FreeTextSearch(sSearchText)) Then
                            sChildName = "frmData" 'show dataview screen if datareport found
                        Else
                            sChildName = "frmHome"
                        End If
                    End If
                ElseIf (sChildName.ToLower = "frmHome".ToLower Or sChildName.ToLower = "frmData".ToLower) Then    'If active window is frmHome load the inicator page
                    sChildName = "frmIndicator"
                End If

                ' All four selection buttons are reset to the normal look so that only the one
                ' ShowRequiredPage selects next appears selected.
                SetNavigationBarImages(2, picNavIndLeft, pnlNavIndCenter, picNavIndRight)
                SetNavigationBarImages(2, picNavTimeLeft, pnlNavTimeCenter, picNavTimeRight)
                SetNavigationBarImages(2, picNavAreaLeft, pnlNavAreaCenter, picNavAreaRight)
                SetNavigationBarImages(2, picNavDataLeft, pnlNavDataCenter, picNavDataRight)

                ShowRequiredPage(sChildName)
            End If

            goStatusBar.progressBar.Visible = False
            Me.Cursor = Cursors.Default
            oFrmOpenDB = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Only the time screen disables the Information item in both context menus. Other screens keep
    ''' the enable state set by the popup handler. The sender must be a ContextMenu whose source
    ''' control sits on a form.
    ''' </summary>
    Private Sub DisableMenuOptions(ByVal sender As Object)
        Dim frmSource As Form = CType(sender, ContextMenu).SourceControl.FindForm

        Select Case frmSource.Name
            Case "frmTime"
                mnu_CtxAvlInfo.Enabled = False
                mnu_CtxSelInfo.Enabled = False
        End Select

    End Sub

    ''' <summary>
    ''' Rebuilds goStatusBar with five panels in a fixed order: progress, connection, date, time,
    ''' sound. tmrStatusBar_Tick writes panels 2 and 3 by index, so this order must be kept. The
    ''' timer starts here at one second, and the first tick overwrites the unpadded initial time,
    ''' e.g. 9:5 becomes 9:05.
    ''' </summary>
    Private Sub InitializeStatusBar()
        Dim oBitmap As System.Drawing.Bitmap

        Dim pnlProgress As New StatusBarPanel()
        pnlProgress.AutoSize = StatusBarPanelAutoSize.Spring

        Dim pnlDate As New StatusBarPanel()
        pnlDate.Text = CStr(Format(Now, "yyyy.MM.dd"))
        pnlDate.Alignment = HorizontalAlignment.Center
        pnlDate.Width = 80

        Dim pnlTime As New StatusBarPanel()
        pnlTime.Text = CStr(Now.Hour()) + ":" + (CStr(Now.Minute()))
        pnlTime.Alignment = HorizontalAlignment.Center
        pnlTime.Width = 80

        Dim pnlConnectionStatus As New StatusBarPanel()
        pnlConnectionStatus.Text = ""
        pnlConnectionStatus.Alignment = HorizontalAlignment.Center
        pnlConnectionStatus.AutoSize = StatusBarPanelAutoSize.Contents

        ' The connection icon and caption follow geDBLocation. The caption is one of the two
        ' localized strings from ApplyLanguageSettings.
        If geDBLocation = DBLocation.offline Then
            oBitmap = System.Drawing.Image.FromFile(gsFldrCommonImages & "offline.png")
            pnlConnectionStatus.Text = msOfflineCap
        Else
            oBitmap = System.Drawing.Image.FromFile(gsFldrCommonImages & "online.png")
            pnlConnectionStatus.Text = msOnlineCap
        End If

        pnlConnectionStatus.Icon = System.Drawing.Icon.FromHandle(oBitmap.GetHicon)

        Dim pnlSoundIcon As New StatusBarPanel()


        pnlSoundIcon.Text = ""
        pnlSoundIcon.Alignment = HorizontalAlignment.Center
        pnlSoundIcon.AutoSize = StatusBarPanelAutoSize.Contents
        ' The sound icon is taken from the hidden picture boxes picMuteSound and picPlaySound
        ' according to gbSoundMute.
        If gbSoundMute = True Then
            oBitmap = picMuteSound.Image
        Else
            oBitmap = picPlaySound.Image
        End If


        pnlSoundIcon.Icon = System.Drawing.Icon.FromHandle(oBitmap.GetHicon)

        tmrStatusBar.Interval = 1000
        tmrStatusBar.Start()

        With goStatusBar
            .Panels.Clear()
            .Panels.Add(pnlProgress)
            .Panels.Add(pnlConnectionStatus)
            .Panels.Add(pnlDate)
            .Panels.Add(pnlTime)
            .Panels.Add(pnlSoundIcon)

            .ShowPanels = True
            .setProgressBar = 0

            .progressBar.Visible = False
        End With

        ' The shared status bar is added to this form only after its panels are built.
        Me.Controls.Add(goStatusBar)

    End Sub

    ''' <summary>
    ''' GetFileName builds the help file path from the Help folder and the two keys. An empty result
    ''' means no file, and nothing happens. A failed launch shows the invalid-format message.
    ''' </summary>
    Private Sub mnuContent_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles mnuContent.Click

        Dim sFilePath As String
        sFilePath = GetFileName(gsFldrContent + "Help\", "help_file_name", _
                                         "help_file_ext")

        If sFilePath.Length > 0 Then
            Dim oStart As New System.Diagnostics.ProcessStartInfo(sFilePath)
            oStart.WindowStyle = ProcessWindowStyle.Normal
            Try
                Dim oProcess As Process = UtilityComp.GaltaRio.StartShell(oStart)
            Catch ex As Exception
                ShowMsg(MessageStrings.Invalid_file_format, frmMessage.Msg_IconType.Error, _
                        frmMessage.Msg_ButtonType.OK)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Same lookup as the help menu using the Tour folder and tour keys. Unlike mnuContent_Click,
    ''' errors from the launch are not caught here.
    ''' </summary>
    Private Sub mnuTour_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles mnuTour.Click

        Dim sFilePath As String
        sFilePath = GetFileName(gsFldrContent + "Tour\", "tour_file_name", _
                                         "tour_file_ext")

        If sFilePath.Length > 0 Then
            Dim oStart As New System.Diagnostics.ProcessStartInfo(sFilePath)
            oStart.WindowStyle = ProcessWindowStyle.Normal
            Dim oProcess As Process = UtilityComp.GaltaRio.StartShell(oStart)
            Return
        End If
    End Sub

    Private Sub mnuHelpDesk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpDesk.Click
        ShowSupport()
    End Sub

    ''' <summary>
    ''' Splits giDX_FrmWidth between this form and the assistant. The assistant gets 40% on primary
    ''' screens wider than 1024 pixels and 30% otherwise, e.g. 1280 gives 512 to the assistant and
    ''' 768 here. Nothing happens unless gbDX_DockWindow is set and the reference width is known.
    ''' Both modes fix the frame and remove the control box.
    ''' </summary>
    Private Sub resetForm()
        Dim iFrmWidth As Integer
        Dim iMinHandlerWidth As Integer

        If SystemInformation.PrimaryMonitorSize.Width > 1024 Then
            iMinHandlerWidth = giDX_FrmWidth * 4 / 10
        Else
            iMinHandlerWidth = giDX_FrmWidth * 3 / 10
        End If

        iFrmWidth = giDX_FrmWidth - iMinHandlerWidth

        If gbDX_DockWindow = True Then
            If gsDX_Type = "DXA" Then
                If giDX_FrmWidth > 0 Then
                    Dim pro() As Process
                    ' The window to size is found through a process lookup by this executable's
                    ' name, and the first match is used.
                    pro = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
                    Win32Functions.SetWindowPos(pro(0).MainWindowHandle, Me.Handle, 0, 0, iFrmWidth, giDX_FrmHeight, 36)
                    Me.FormBorderStyle = FormBorderStyle.FixedSingle
                    Me.MinimizeBox = False
                    Me.MaximizeBox = False
                    Me.ControlBox = False
                End If
            ElseIf gsDX_Type = "DXN" Then
                If giDX_FrmWidth > 0 Then
                    Dim pro() As Process
                    pro = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
                    ' In DXN mode the window is sized to twice the reference width and half its
                    ' height, instead of the left-hand share used for DXA.
                    Win32Functions.SetWindowPos(pro(0).MainWindowHandle, Me.Handle, 0, 0, giDX_FrmWidth * 2, giDX_FrmHeight / 2, 36)
                    Me.FormBorderStyle = FormBorderStyle.FixedSingle
                    Me.MinimizeBox = False
                    Me.MaximizeBox = False
                    Me.ControlBox = False
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Places this form at the top-left with the non-assistant share of the reference width and its
    ''' full height, e.g. 768 of 1280 on a wide screen. mnuGenTopics_Click and the restore path of
    ''' frmMain_Resize call it so the assistant has room on the right.
    ''' </summary>
    Public Sub SetToLeftForAssistant()
        Dim iFrmWidth As Integer
        Dim iMinHandlerWidth As Integer

        If SystemInformation.PrimaryMonitorSize.Width > 1024 Then
            iMinHandlerWidth = giDX_FrmWidth * 4 / 10
        Else
            iMinHandlerWidth = giDX_FrmWidth * 3 / 10
        End If

        iFrmWidth = giDX_FrmWidth - iMinHandlerWidth

        ' The window state is set to Normal before positioning so the form is not left maximized
        ' over the assistant's space.
        Me.WindowState = FormWindowState.Normal
        Win32Functions.SetWindowPos(Me.Handle, Me.Handle, 0, 0, iFrmWidth, giDX_FrmHeight, 36)

    End Sub

    ''' <summary>
    ''' Sends the enum value as the message number to every process that shares goDXA_Process's
    ''' name, the assistant included. RESIZE carries this form's width and height as wParam and
    ''' lParam, and every other type sends zeros. Nothing is sent when no assistant object exists or
    ''' it has exited.
    ''' </summary>
    Public Sub SendMessageToDIAssistant(ByVal eMsgType As ASSISTANT_TYPE)

        Dim iMsgType As Integer
        iMsgType = eMsgType

        If Not IsNothing(goDXA_Process) Then
            If Not goDXA_Process.HasExited Then
                Dim oProc As System.Diagnostics.Process = goDXA_Process
                Dim oProcesses As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcessesByName(oProc.ProcessName)
                System.Threading.Thread.Sleep(100)
                ' no assistant running
                If oProcesses.Length >= 1 Then
                    ' send notification to all other processes
                    For Each pro As System.Diagnostics.Process In oProcesses
                        If eMsgType = ASSISTANT_TYPE.RESIZE Then
                            SendMessage(pro.MainWindowHandle, iMsgType, Me.Width, Me.Height)
                        Else
                            SendMessage(pro.MainWindowHandle, iMsgType, IntPtr.Zero, IntPtr.Zero)
                        End If
                    Next
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Public entry points so other screens can notify the notes process about the selected data or
    ''' a cleared filter.
    ''' </summary>
    Public Sub SendDataNidMessage()
        SendMessageToDXNotes(NOTES_TYPE.DATA_NID)
    End Sub

    Public Sub SendClearFilterMessage()
        SendMessageToDXNotes(NOTES_TYPE.CLEAR_FILTER)
    End Sub

    ''' <summary>
    ''' Looks up processes by a fixed name, skips the current process, and sends the message number
    ''' to each main window. ShowRequiredPage calls this on every screen change in DXN mode, so the
    ''' message box below appears each time no such process is found.
    ''' </summary>
    Private Sub SendMessageToDXNotes(ByVal eMsgType As NOTES_TYPE)
        Dim iMsgType As Integer
        iMsgType = eMsgType

        Dim oCurrentProc As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess()

        Dim oProcesses As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcessesByName("DX Comments")
        ' no assistant running
        If oProcesses.Length >= 1 Then
            '' send notification to all other processes
            For Each pro As System.Diagnostics.Process In oProcesses
                If pro.Id <> oCurrentProc.Id Then
                    SendMessage(pro.MainWindowHandle, iMsgType, IntPtr.Zero, IntPtr.Zero)
                End If
            Next
        Else
            MessageBox.Show("No other running applications found.")
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as SendMessageToDXNotes for the assistant process name, reached from
    ''' ShowRequiredPage only in DXA mode.
    ''' </summary>
    Public Sub SendMessageToDX(ByVal eMsgType As ASSISTANT_TYPE)

        Dim iMsgType As Integer
        iMsgType = eMsgType

        Dim oCurrentProc As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess

        Dim oProcesses As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcessesByName("DX Assistant")
        ' no assistant running
        If oProcesses.Length >= 1 Then
            '' send notification to all other processes
            For Each pro As System.Diagnostics.Process In oProcesses
                If pro.Id <> oCurrentProc.Id Then
                    SendMessage(pro.MainWindowHandle, iMsgType, IntPtr.Zero, IntPtr.Zero)
                End If
            Next
        Else
            MessageBox.Show("No other running applications found.")
        End If

    End Sub

    ''' <summary>
    ''' In DXN mode, message numbers 41251 to 41261 are checked. 41253 clears gbNotesInserted and
    ''' reapplies notes on the data screens, 41260 sets it and rereads filter conditions, 41261
    ''' resets the original data view, and 41256 exits. In DXA mode, 41266 exits. Every message
    ''' still reaches the base WndProc afterwards, so normal window processing continues.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef message As System.Windows.Forms.Message)
        If gsDX_Type = "DXN" Then
            If (message.Msg >= 41251 And message.Msg <= 41261) Then
                If message.Msg = 41253 Then
                    gbNotesInserted = False
                    ' Every MDI child whose Name is exactly "frmData" receives the call. The
                    ' comparison is case-sensitive, unlike the lower-cased checks elsewhere.
                    For ct As Integer = 0 To goFrmMain.MdiChildren.Length - 1
                        If goFrmMain.MdiChildren(ct).Name = "frmData" Then CType(goFrmMain.MdiChildren(ct), frmData).ApplyNotes()
                    Next
                ElseIf message.Msg = 41260 Then
                    gbNotesInserted = True
                    For ct As Integer = 0 To goFrmMain.MdiChildren.Length - 1
                        If goFrmMain.MdiChildren(ct).Name = "frmData" Then CType(goFrmMain.MdiChildren(ct), frmData).ReadFilerConditions()
                    Next
                ElseIf message.Msg = 41261 Then
                    For ct As Integer = 0 To goFrmMain.MdiChildren.Length - 1
                        If goFrmMain.MdiChildren(ct).Name = "frmData" Then CType(goFrmMain.MdiChildren(ct), frmData).ResetOriginalDataView()
                    Next
                ElseIf message.Msg = 41256 Then
                    ExitApplication()
                End If
            End If
        ElseIf gsDX_Type = "DXA" Then
            If message.Msg = 41266 Then
                ExitApplication()
            End If
        End If
        MyBase.WndProc(message)
    End Sub

    ''' <summary>
    ''' Fetches the e-book through ExecuteMethod("GetEBook") and writes the first row's EBook bytes
    ''' to EBook.pdf in the Temp folder under gsFldrStock. It then opens that file through the shell
    ''' with its associated viewer. An empty result shows the no-records message, and any exception
    ''' goes to ShowErrorMessage.
    ''' </summary>
    Private Sub mnuReadEBook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReadEBook.Click
        Dim oDV As DataView = Nothing
        Dim sPdfFile As String = gsFldrStock + "\Temp\EBook.pdf"

        Try
            oDV = ExecuteMethod("GetEBook", Nothing)

            If oDV.Count > 0 Then
                Dim bArrBytes() As Byte

                bArrBytes = CType(oDV(0)("EBook"), Byte())
                ' FileMode.Create truncates an existing file, so each run replaces the previous
                ' copy.
                Dim fs As New System.IO.FileStream(sPdfFile, IO.FileMode.Create)
                Dim br As New System.IO.BinaryWriter(fs)

                br.Write(bArrBytes)
                br.Flush()
                ' Writer and stream are closed before the viewer is launched so the complete file
                ' is on disk and not held open by this process.
                br.Close()
                fs.Close()
                Dim oProcess As New Process

                oProcess.StartInfo.FileName = sPdfFile
                oProcess.StartInfo.WindowStyle = ProcessWindowStyle.Maximized
                UtilityComp.GaltaRio.StartShell(oProcess.StartInfo)
            Else
                ShowMsg(MessageStrings.No_records_found, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.YesNo)
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            ' The DataView is disposed whether the write succeeded, found no rows or threw.
            If Not IsNothing(oDV) Then
                oDV.Dispose()
                oDV = Nothing
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Starts the assistant executable from the startup folder only when no assistant is running,
    ''' either never started or already exited. An existing Process object is disposed first. After
    ''' launch this form moves to the left, the assistant is told the current screen type, and its
    ''' window is placed on the right, e.g. at x 768 with width 512 for a 1280 reference width.
    ''' </summary>
    Private Sub mnuGenTopics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGenTopics.Click
        Dim fIsDxAssistantClosed As Boolean = False
        Dim iAssistantWidth As Integer

        If IsNothing(goDXA_Process) Then fIsDxAssistantClosed = True
        If Not IsNothing(goDXA_Process) Then
            If goDXA_Process.HasExited Then fIsDxAssistantClosed = True
        End If
        If fIsDxAssistantClosed Then
            If SystemInformation.PrimaryMonitorSize.Width > 1024 Then
                iAssistantWidth = giDX_FrmWidth * 4 / 10
            Else
                iAssistantWidth = giDX_FrmWidth * 3 / 10
            End If

            Dim sDirectory As String = System.Windows.Forms.Application.StartupPath
            sDirectory = IO.Path.Combine(sDirectory, "DI Assistant.exe")

            If Not IsNothing(goDXA_Process) Then
                goDXA_Process.Dispose()
                goDXA_Process = Nothing
            End If

            goDXA_Process = New Process()
            goDXA_Process.StartInfo.FileName = sDirectory
            ' The assistant receives "/a" followed by the application path as its arguments.
            goDXA_Process.StartInfo.Arguments = "/a " + gsAppPath
            goDXA_Process.StartInfo.UseShellExecute = False

            goDXA_Process.Start()
            goDXA_Process.EnableRaisingEvents = True

            ' A newly started process has a zero MainWindowHandle until its main window exists.
            ' Both the message and the placement below depend on that handle, so the two
            ' one-second pauses give the assistant time to create its window.
            Call Threading.Thread.Sleep(1000)
            SetToLeftForAssistant()
            Call Threading.Thread.Sleep(1000)

            SendMessageToDIAssistant(geDXA_AssistantType)

            If Not IsNothing(goDXA_Process) Then
                If Not goDXA_Process.HasExited Then
                    Win32Functions.SetWindowPos(goDXA_Process.MainWindowHandle, Me.Handle, giDX_FrmWidth - iAssistantWidth, 0, iAssistantWidth, giDX_FrmHeight, 36)
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' After the user finishes resizing, the assistant is fitted to the right of this form and
    ''' takes whatever remains of giDX_FrmWidth. For example, with reference 1280, a form 800 wide
    ''' and a BorderSize width of 1, the assistant lands at x 798 with width 482.
    ''' </summary>
    Private Sub frmMain_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
        If Not IsNothing(goDXA_Process) Then
            If Not goDXA_Process.HasExited Then
                Dim iHandlerWidth As Integer
                Dim iMinHandlerWidth As Integer
                Dim iFrmWidth As Integer
                Dim iFrmHeight As Integer

                iFrmWidth = Me.Width - (SystemInformation.BorderSize.Width * 2)
                iFrmHeight = Me.Height
                iMinHandlerWidth = giDX_FrmWidth - iFrmWidth
                ' iHandlerWidth holds the form's height, which the assistant window takes as its
                ' own height.
                iHandlerWidth = Me.Height
                ' This form is set again to its current size and to the top-left corner before the
                ' assistant is moved beside it.
                Win32Functions.SetWindowPos(Me.Handle, Me.Handle, 0, 0, Me.Width, Me.Height, 36)
                Win32Functions.SetWindowPos(goDXA_Process.MainWindowHandle, Me.Handle, iFrmWidth, 0, iMinHandlerWidth, iHandlerWidth, 36)
            End If
        End If
    End Sub

#End Region

End Class
