' Prepares the reports form when it opens. It configures the reports toolbar so that only import,
' export, delete and information are shown, in that order, with captions from the language file.
' It then applies language strings and page layout and fills the report list, whose item count
' decides which buttons are enabled. Afterwards it fills the level combo from the database's
' maximum area level and selects the data view report type. It shows or removes the standard
' reports tab, and in import mode it hides the report type and level controls.
Imports GaltaRio.Lib.DI_LibBAL
Imports System.Data.OleDb
Imports System.Data.Common
Imports System.Drawing.Printing
Imports DI5_DB
Imports DI5_SelectionList.DI5_SelectionList
Imports INIFile.DI5_INIFile
Imports Generation.GenerateReports.ParseDocument
Imports DI5_ToolBar
Imports DI5_DBConnectOnline
Imports GaltaRio.Lib.DI_LibBAL.DI_Common

Partial Public Class frmReports
    Inherits RTLForm

#Region "Form Events"

    ''' <summary>
    ''' Step order matters here: FillReportsList runs before the enable block reads
    ''' lstReports.Items.Count. The level combo is filled before the radio buttons are set, and
    ''' rbDataView is checked before the combo's Enabled state is read.
    ''' </summary>
    Private Sub frmReports_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lnMaxLevel As Integer
        Dim lnCounter As Integer

        With Me.TLBRReports
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.diToolBarReports
            .diprop_BigToolBar = gbBigToolBar
            .diprop_BackColor = goToolBarBgColor
            .diprop_ShowToolTips = True

            ' Display buttons
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diImportButton, True)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diExportButton, True)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diDeleteButton, True)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diInformationButton, True)

            ' Hide buttons
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diDisaggregation, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diAdjust, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diDupEntry, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diIUSCitations, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diIUSPublications, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diIUSObservations, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diChangeNamesAbbr, False)

            ' Hide - View buttons
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diGIS, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diSortAscending, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diSortDescending, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diFreqDist, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diCustomize, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diSaveToExcel, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diFilter, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diFind, False)

            ' Hide - Presentation
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diSave, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diEdit, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diOpen, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diNew, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diExportPresToWeb, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diPresentation, False)

            ' Hide - User Managment
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diSecurity, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diUserGroups, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diCreateUsers, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diEditUsersGroup, False)

            ' Setup
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diAppPath, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diLanguage, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diComponentSetup, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diCustomSetup, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diWorkingLanguage, False)

            ' Tools
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diBackup, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.diRestore, False)

            'Buttons display location
            .diMet_ButtonsLocation(DI5_ToolBar.clsButton.ButtonTypes.diImportButton, 1)
            .diMet_ButtonsLocation(DI5_ToolBar.clsButton.ButtonTypes.diExportButton, 2)
            .diMet_ButtonsLocation(DI5_ToolBar.clsButton.ButtonTypes.diDeleteButton, 3)
            .diMet_ButtonsLocation(DI5_ToolBar.clsButton.ButtonTypes.diInformationButton, 4)

            ' Labels
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.diImportButton, GetLngStringValue(GetLanguageFile(), "IMPORT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.diExportButton, GetLngStringValue(GetLanguageFile(), "EXPORT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.diDeleteButton, GetLngStringValue(GetLanguageFile(), "DELETE"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.diInformationButton, GetLngStringValue(GetLanguageFile(), "INFORMATION"))

            ApplyLanguageStrings()

            SetPageLayout()

            ' Moving this call below the enable block would leave export, delete and information
            ' disabled even when reports exist.
            FillReportsList()

            ' enable buttons there is at least one report.
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.diImportButton, True)
            If lstReports.Items.Count > 0 Then
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.diExportButton, True)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.diDeleteButton, True)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.diInformationButton, True)
            Else
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.diExportButton, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.diDeleteButton, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.diInformationButton, False)
            End If

            ' Called after all the show, location, text and enable settings on this toolbar have
            ' been made.
            .diMet_LoadToolBarButtons()
        End With

        ' Init cmbReportsLevel
        cmbReportsLevel.Items.Add("-")
        ' The value is read from the first cell of the first returned row and converted to Integer
        ' through its string form. A result of 0 makes the loop add nothing, leaving only "-".
        lnMaxLevel = CInt(ExecuteMethod("Area_GetMaxLevel")(0).Row.ItemArray(0).ToString)
        For lnCounter = 1 To lnMaxLevel
            Me.cmbReportsLevel.Items.Add(lnCounter)
        Next
        ' Starts on "-" rather than on any particular level.
        cmbReportsLevel.SelectedIndex = 0

        ' Selected Data View as default report type
        rbDataView.Checked = True

        ' The combo is usable only while rbDatabase is checked. Here that state is read after
        ' rbDataView has just been checked.
        cmbReportsLevel.Enabled = rbDatabase.Checked

        Me.Icon = goFrmMain.Icon
        ' The standard reports tab is present only when IsReportAvailable returns True; otherwise
        ' it is taken off the form.
        If IsReportAvailable() Then
            addTabStandardReports()
        Else
            removeTabStandardReports()
        End If

        ' In import mode the bottom panel shrinks to 35 and the report type radios, the generate
        ' link and the level controls are hidden. This leaves the list and toolbar as the working
        ' parts of the form.
        If mbImportMode Then
            pnlReportsBottom.Height = 35
            rbDatabase.Visible = False
            rbDataView.Visible = False
            rbReport.Visible = False
            lnkGenerateDataView.Visible = False
            lblLevels.Visible = False
            cmbReportsLevel.Visible = False
        End If

    End Sub

#End Region

End Class
