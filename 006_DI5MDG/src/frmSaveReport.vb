' Saves the already open workbook into a chosen gallery folder under a user-chosen name, with a
' fixed report suffix and the .xls extension. Each activation resets the main window layout,
' rebuilds navigation, proposes a name from the report's selected area names, creates the gallery
' folder if needed and lists its files. Finish validates the folder and name and refuses a name
' already on disk. It then saves and closes the workbook under en-US culture, clears temporary
' files and closes the main window. Navigation events move between wizard forms through the shared
' gsFormsArray list.
Imports DI5_Query
Imports System.Threading
Imports System.Globalization
Imports DI5_MessageBox.frmMessage.Msg_ButtonType
Imports DI5_MessageBox.frmMessage.Msg_IconType
Imports System.Windows.Forms.Application
Imports System.IO

Public Class frmSaveReport
    Private msTimePeriod As String = ""
    Private mbShowIUS As Boolean = False
    Private msLastFilePath As String = ""
    'to save data for export
    Private mdts As DataSet = New DataSet

    ''' <summary>
    ''' Runs each time the form gains focus, so a name the user typed is replaced by the area names
    ''' whenever they switch away and come back.
    ''' </summary>
    Private Sub Frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        'reset MDI FORM menus
        goFrmMain.ResetMDIForm()
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        'apply user preferences
        Call ApplyUserPreferences()
        txtGalleryLocation.Text = gsFldrGall
        txtFileName.Text = report.mdgreport.getSelectedAreaNames()
        msLastFilePath = gsLastSelectedFile
        InitiateStep7()

    End Sub

    Private Sub Frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'User Preferences
        Call ApplyUserPreferences()
        'enabling buttons
        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Finish) = True
        'applying language settings
        Call ApplyLanguageSettings()
        'disables all the toolbars on that form
        AppGeneral.DisableAllToolBarButtons(ucDI5ToolBar)
        'disable specific button
        ucDI5ToolBar.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save, False)
        ucDI5ToolBar.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Refresh, False)
        'to draw on the panel
        ucDI5ToolBar.diMet_LoadToolBarButtons()

    End Sub

    'next button event
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
        Me.SaveSelectedValue()
        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "NEXT"))
    End Sub

    'cancel button event
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub

    'previous button event
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.gsFormsArray, Me.Name, "PREV"))
    End Sub

    'combo box
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        ' checkFormToDisplay may swap the requested form for another one before it is shown.
        If sFormName <> Me.Name Then
            SaveSelectedValue()
            'Check if this form can be shown the user
            sFormName = checkFormToDisplay(sFormName)
            FindAndDisplayThisAppForm(sFormName)
        End If

    End Sub

    'finish button event
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles ucDI5NavigationBar.DINav_Finish_Clicked
        ' Validation runs in this order: folder text present, folder exists, name present, target
        ' file not already on disk. Each failure warns, focuses the offending control and leaves
        ' the form open.
        Dim bToFinish As Boolean
        Dim sGallLocation As String
        Dim Ci As CultureInfo
        Dim Th As Thread
        Try
            If txtGalleryLocation.Text.Trim.Length <= 0 Then
                ShowMsg(geMessageStrings.INVALID_VALUE, Warning, OK, True, Nothing)
                txtGalleryLocation.Focus()
                Exit Sub
            End If
            If Directory.Exists(txtGalleryLocation.Text.Trim) = False Then
                ShowMsg(geMessageStrings.INVALID_VALUE, Warning, OK, True, Nothing)
                txtGalleryLocation.Focus()
                txtGalleryLocation.SelectAll()
                Exit Sub
            End If
            If Me.txtFileName.Text.Trim.Length <= 0 Then
                ShowMsg(geMessageStrings.ENTRY_CANNOT_BE_BLANK, Warning, OK, True, Nothing)
                Me.txtFileName.Focus()
                Exit Sub
            End If
            'after validation 12/07/2010
            sGallLocation = txtGalleryLocation.Text
            ' Removes one trailing separator, so C:\Gallery\ becomes C:\Gallery and joining with
            ' "\" doesn't double it.
            If sGallLocation.Substring(sGallLocation.Length - 1, 1) = "\" Or sGallLocation.Substring(sGallLocation.Length - 1, 1) = "/" Then
                sGallLocation = Mid(sGallLocation, 1, sGallLocation.Length - 1)
            End If
            ' The checked path must be built exactly like the SaveAs path below (trailing
            ' separator stripped, MakeValidFileName, " - MDG Report.xls"), or a duplicate name
            ' slips through and the save overwrites or fails.
            If File.Exists(sGallLocation & "\" & MakeValidFileName(txtFileName.Text.Trim) & " - MDG Report.xls") Then
                ' List items carry names without extension, so this finds the clashing entry. If
                ' it isn't listed, IndexOf returns -1 and the selection is cleared.
                lstfiles.SelectedIndex = lstfiles.Items.IndexOf(MakeValidFileName(txtFileName.Text.Trim) & " - MDG Report")
                ShowMsg(geMessageStrings.ENTRY_ALREADY_EXISTS, Warning, OK, True, Nothing)
                lstfiles.Focus()
                Exit Sub
            End If

            'End 12/07/2010

            If IsNothing(mxlApp) = False Then
                Th = System.Threading.Thread.CurrentThread
                Ci = Th.CurrentCulture
                Try
                    ' The save runs under en-US culture, and the Finally puts the user's culture
                    ' back even when saving throws.
                    Th.CurrentCulture = New CultureInfo("en-US")
                    ' save the file 
                    If Directory.Exists(sGallLocation) = False Then
                        Directory.CreateDirectory(sGallLocation)
                    End If

                    'After All Cheks and create new folder

                    Try
                        mxlApp.ActiveWorkbook.SaveAs(sGallLocation & "\" & MakeValidFileName(Me.txtFileName.Text.Trim) & " - MDG Report.xls")
                        mxlApp.ActiveWorkbook.Close(True)
                        ' Once mxlApp is released, a later Finish skips this whole save block.
                        mxlApp = Nothing

                        bToFinish = True
                        'delete the temp files
                        ClearTempFolder()
                    Catch ex As Exception
                        ' A failed save or close leaves the form open and selects the name so
                        ' another one can be tried.
                        ShowMsg(geMessageStrings.INVALID_VALUE, Warning, OK, True, Nothing)
                        Me.txtFileName.SelectAll()
                        Me.txtFileName.Focus()
                    End Try

                Finally
                    Th.CurrentCulture = Ci
                End Try
            End If
            'end excel
            Try
            Catch ex As Exception

            End Try

            If bToFinish = True Then
                ' Closing the main window asks to exit and ends the program there; Mono's
                ' Application.Exit holds its open-forms lock while that runs, so End deadlocked.
                goFrmMain.Close()
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    Sub ApplyUserPreferences()
        ' The caption comes from column 1 of the gsFormsArray row at index ITOTALFORMS.
        ucDI5CaptionBar.diprop_CaptionLeft = gsFormsArray(ITOTALFORMS, 1)
        MakeNavigationCombo(ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        msTimePeriod = "Time Period"
    End Sub

    Private Sub ApplyLanguageSettings()
        Dim xmlDoc As Xml.XmlDocument
        Dim i As Integer
        xmlDoc = GetLanguageFile("")
        Dim toolTip1 As New ToolTip
        With toolTip1
            .SetToolTip(Me.btnBrowse, GetLngStringValue(xmlDoc, "BROWSE"))
        End With
        ' CInt(True) is -1, so i is 1 (RightToLeft.Yes) when gbRTL is set and 0 otherwise.
        i = Math.Abs(CInt(gbRTL))
        PnlSelectPath.Mirrored = gbRTL
        pnlFileTop.Mirrored = gbRTL
        pnlFileBottom.Mirrored = gbRTL

        ucDI5NavigationBar.diprop_RTL = gbRTL
        'fill each combobox with RTL 
        txtFileName.RightToLeft = CType(i, RightToLeft)
        txtGalleryLocation.RightToLeft = CType(i, RightToLeft)
        lstfiles.RightToLeft = CType(i, RightToLeft)

        lblGalleryLocation.Text = GetLngStringValue(xmlDoc, "GALLERYLOCATION")
        lblPresentationName.Text = GetLngStringValue(xmlDoc, "PRESENTATIONNAME")

        ucDI5NavigationBar.diprop_CancelText = GetLngStringValue(xmlDoc, "CANCEL")
        ucDI5NavigationBar.diprop_NextText = GetLngStringValue(xmlDoc, "NEXT")
        ucDI5NavigationBar.diprop_BackText = GetLngStringValue(xmlDoc, "BACK")
        ucDI5NavigationBar.diprop_FinishText = GetLngStringValue(xmlDoc, "FINISH")
        ucDI5NavigationBar.diprop_RTL = gbRTL
        SetNavigationBarText(xmlDoc, ucDI5NavigationBar)

        xmlDoc = Nothing
    End Sub

    ''' <summary>
    ''' Whichever button closes the dialog, the box takes SelectedPath, which after Cancel still
    ''' holds gsFldrGall.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim fbDialog As New FolderBrowserDialog

        fbDialog.ShowNewFolderButton = True
        fbDialog.SelectedPath = gsFldrGall
        fbDialog.ShowDialog()

        txtGalleryLocation.Text = fbDialog.SelectedPath

        fbDialog = Nothing
    End Sub

    ''' <summary>
    ''' Creates the gallery folder first so that LoadGalleryFiles has a directory to read.
    ''' </summary>
    Private Sub InitiateStep7()

        If Directory.Exists(gsFldrGall) = False Then
            Directory.CreateDirectory(gsFldrGall)
        End If

        txtGalleryLocation.Text = gsFldrGall
        Call LoadGalleryFiles()

        txtFileName.Focus()

    End Sub

    Private Sub LoadGalleryFiles()
        Dim diReference As DirectoryInfo
        Dim fileName As String
        Dim sPath As String
        Dim foundFile As FileInfo
        sPath = gsFldrGall
        fileName = ""
        diReference = New DirectoryInfo(sPath)
        lstfiles.Items.Clear()
        ' Every file is listed with its extension removed, so "X - MDG Report.xls" shows as "X -
        ' MDG Report", matching the lookup in Finish.
        For Each foundFile In diReference.GetFiles("*.*")
            fileName = Path.GetFileNameWithoutExtension(foundFile.Name)
            lstfiles.Items.Add(fileName)
        Next

    End Sub

    Private Sub txtFileName_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFileName.KeyUp
        ' Pressing Enter in the name box runs the same checks and save as the Finish button.
        If e.KeyData = Keys.Enter Then
            uc_DI5_NavigationBar1_DINav_Finish_Clicked()
        End If
    End Sub

    Private Sub SaveSelectedValue()

    End Sub

    Private Sub ucDI5NavigationBar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ucDI5NavigationBar.Load

    End Sub
End Class
