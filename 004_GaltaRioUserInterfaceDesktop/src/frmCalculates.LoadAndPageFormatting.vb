' Prepares the calculation wizard form when it opens, choosing one of six panel layouts from
' meWizardType and then setting up list views, button images, the status bar and a temporary log
' file path. The Load handler sets the step count, then calls InitializeStatusBar,
' ApplyLanguageSettings, LoadImages, PageFormatting, SetPanels and SetSplitters in that order.
' mbFormLoad is set only after all of them have run. PageFormatting docks the active wizard's
' panels and fills its available list through SetListView, which reads miWizardCurrentStep and
' mbShowSubgroup from fields rather than parameters. The user-defined formula wizard builds its
' own list and gives each row a letter label. Closing clears the selection fields and closes
' moExcel.
Imports System.Collections.Specialized
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.IO
Imports Infragistics.Win.UltraWinGrid
Imports System.Runtime.InteropServices
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.Connection.clsDBConnection
Imports System.Data.Common

Partial Public Class frmCalculates
    Inherits RTLForm

    '*************************************************************************************
    ' CALCULATES
    '*************************************************************************************

#Region "Page Events"

    Private Sub frmCalculates_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Send to back Panel Navbar
        DI5_NavBar.SendToBack()
        ' Percent, CompositeIndex and TransformUnit run through five steps; every other wizard
        ' type, including UserDefinedFormula, gets four.
        Select Case meWizardType
            Case WizardType.Percent, WizardType.CompositeIndex, WizardType.TransformUnit
                miWizardTotalStep = 5
            Case Else
                miWizardTotalStep = 4
        End Select
        ' Finish starts disabled, and nothing in this load path enables it again.
        DI5_NavBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Finish) = False

        ' Initial Page
        miWizardCurrentStep = 1
        ' The step must already be 1 here because PageFormatting calls SetListView, which depends
        ' on the current step. InitializeStatusBar also runs before PageFormatting resizes the
        ' form, so it reads the width the form had on entry.
        InitializeStatusBar()
        ApplyLanguageSettings()
        LoadImages()
        PageFormatting()
        SetPanels()
        SetSplitters(Me)
        'Finally call Form Load event over
        mbFormLoad = True
    End Sub

    ''' <summary>
    ''' One handler serves all six splitters, so any splitter added later must be listed here to get
    ''' the same gradient bar.
    ''' </summary>
    Private Sub SpltTree_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles _
    Splitter1.Paint, Splitter2.Paint, Splitter3.Paint, Splitter4.Paint, Splitter5.Paint, Splitter6.Paint
        SetControlGradientEffect(DirectCast(sender, Control), GRAD_EffectFor.BARS, e)
    End Sub

    ''' <summary>
    ''' Clears the selection and identifier fields and the status bar reference, then closes
    ''' moExcel; both happen on every close, whichever wizard type was open.
    ''' </summary>
    Private Sub frmCalculates_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        miSelNId = Nothing
        miSelNId2 = Nothing
        msIdentifierChar = Nothing
        moStatusBar = Nothing
        moExcel.Close()
    End Sub

#End Region

#Region "Page Formatting"

    ''' <summary>
    ''' Shows only the panel set for meWizardType, with sub-panels numbered by wizard and step
    ''' (pnl1_* for Percent up to pnl6_* for UserDefinedFormula), then fills the first step's lists.
    ''' </summary>
    Private Sub PageFormatting()
        ' Fixed width for each "available" panel; the matching "selected" panel is docked Fill and
        ' takes whatever width remains.
        Dim miListViewWidth As Integer = 346

        'Size of the form the load
        Me.Width = 700
        ' The form is resized to 700 by 560 here, after the status bar has already been sized from
        ' the earlier width.
        Me.Height = 560

        Me.WindowState = FormWindowState.Normal
        Me.StartPosition = FormStartPosition.CenterScreen

        Select Case meWizardType
            Case WizardType.Percent
                ' Each wizard type writes to its own log path, made of gsFldrStock, a Temp
                ' subfolder, the wizard name and msTimeStamp; a stamp of T1 gives
                ' "...Temp\Log_Percent (T1).xls".
                msTempLogFile = gsFldrStock & "Temp\Log_Percent (" & msTimeStamp & ").xls"
                pnl1.Dock = DockStyle.Fill

                ' Indicator
                pnl1_1.Dock = DockStyle.Fill
                pnl1_1_Available.Width = miListViewWidth
                pnl1_1_Selected.Dock = DockStyle.Fill

                ' Sector
                pnl1_2.Dock = DockStyle.Fill
                pnl1_2_Available.Width = miListViewWidth
                pnl1_2_Selected.Dock = DockStyle.Fill

                pnl1_3.Dock = DockStyle.Fill
                pnl1_4.Dock = DockStyle.Fill
                pnl1_5.Dock = DockStyle.Fill

                pnl1.Visible = True
                pnl1.BringToFront()
                pnl1_1.BringToFront()
                lv1_1_Available.SmallImageList = goFrmMain.imgLst_16x16
                lv1_1_Selected.SmallImageList = goFrmMain.imgLst_16x16
                lv1_2_Available.SmallImageList = goFrmMain.imgLst_16x16
                lv1_2_Selected.SmallImageList = goFrmMain.imgLst_16x16
                ' Processes pending window messages so the docking and z-order changes above take
                ' effect before the lists are filled.
                Application.DoEvents()
                mbShowSubgroup = True
                ' Percent has two list steps, indicator and sector, so SetListView is called once
                ' with the step at 1 and once at 2. The step is then put back to 1 because the
                ' wizard opens on step 1; leaving it at 2 would start on the wrong page.
                SetListView()
                miWizardCurrentStep = 2
                SetListView()
                miWizardCurrentStep = 1

                ' Every wizard type except SubTotal calls this after its lists are set up.
                InitializeSectorClassIUS()

            Case WizardType.HundredMinus
                msTempLogFile = gsFldrStock & "Temp\Log_100 Minus (" & msTimeStamp & ").xls"
                pnl2.Dock = DockStyle.Fill

                ' Indicator
                pnl2_1.Dock = DockStyle.Fill
                pnl2_1_Available.Width = miListViewWidth
                pnl2_1_Selected.Dock = DockStyle.Fill

                pnl2_2.Dock = DockStyle.Fill
                pnl2_3.Dock = DockStyle.Fill
                pnl2_4.Dock = DockStyle.Fill

                pnl2.Visible = True
                pnl2.BringToFront()
                pnl2_1.BringToFront()
                ' HundredMinus, SubTotal and TransformUnit disable Select All on their first step,
                ' so items can only be moved by highlighting them.
                btn2_1_SelectAll.Enabled = False
                cbo2_2_Subgroup.Enabled = False
                lv2_1_Available.SmallImageList = goFrmMain.imgLst_16x16
                lv2_1_Selected.SmallImageList = goFrmMain.imgLst_16x16
                Application.DoEvents()
                ' Subgroups are hidden in this wizard's list, and its subgroup combo stays
                ' disabled at load.
                mbShowSubgroup = False
                SetListView()

                InitializeSectorClassIUS()

            Case WizardType.CompositeIndex
                msTempLogFile = gsFldrStock & "Temp\Log_Composite Index (" & msTimeStamp & ").xls"
                pnl3.Dock = DockStyle.Fill
                pnl3_1.Dock = DockStyle.Fill
                pnl3_1_Available.Width = miListViewWidth
                pnl3_1_Selected.Dock = DockStyle.Fill
                pnl3_2.Dock = DockStyle.Fill
                dg3_2_Weight.Dock = DockStyle.Fill
                pnl3_3.Dock = DockStyle.Fill
                pnl3_4.Dock = DockStyle.Fill
                pnl3_5.Dock = DockStyle.Fill

                pnl3.Visible = True
                pnl3.BringToFront()
                pnl3_1.BringToFront()
                lv3_1_Available.SmallImageList = goFrmMain.imgLst_16x16
                lv3_1_Selected.SmallImageList = goFrmMain.imgLst_16x16
                Application.DoEvents()
                ' CompositeIndex starts with the subgroup box ticked and subgroups shown, and it
                ' formats the weight grid through SetTableStyle.
                chk3_1_SubGroup.Checked = True
                mbShowSubgroup = True
                SetListView()
                SetTableStyle()

                InitializeSectorClassIUS()

            Case WizardType.SubTotal
                msTempLogFile = gsFldrStock & "Temp\Log_SubTotal (" & msTimeStamp & ").xls"
                pnl4.Dock = DockStyle.Fill
                pnl4_1.Dock = DockStyle.Fill
                pnl4_1_Available.Width = miListViewWidth
                pnl4_1_Selected.Dock = DockStyle.Fill
                pnl4_2.Dock = DockStyle.Fill
                pnl4_3.Dock = DockStyle.Fill
                pnl4_4.Dock = DockStyle.Fill

                pnl4.Visible = True
                pnl4.BringToFront()
                pnl4_1.BringToFront()

                ' Like HundredMinus, SubTotal disables Select All at load; it does not call
                ' SetTableStyle or InitializeSectorClassIUS.
                btn4_1_SelectAll.Enabled = False

                lv4_1_Available.SmallImageList = goFrmMain.imgLst_16x16
                lv4_1_Selected.SmallImageList = goFrmMain.imgLst_16x16
                Application.DoEvents()
                mbShowSubgroup = False
                SetListView()


            Case WizardType.TransformUnit
                msTempLogFile = gsFldrStock & "Temp\Log_Transform Unit (" & msTimeStamp & ").xls"
                pnl5.Dock = DockStyle.Fill
                pnl5_1.Dock = DockStyle.Fill
                pnl5_1_Available.Width = miListViewWidth
                pnl5_1_Selected.Dock = DockStyle.Fill
                pnl5_2.Dock = DockStyle.Fill
                pnl5_3.Dock = DockStyle.Fill
                pnl5_4.Dock = DockStyle.Fill
                pnl5_5.Dock = DockStyle.Fill

                pnl5.Visible = True
                pnl5.BringToFront()
                pnl5_1.BringToFront()
                btn5_1_SelectAll.Enabled = False
                ' The unit text box and the subgroup combo for the unit step start disabled.
                txt5_3_Unit.Enabled = False
                cbo5_3_Subgroup.Enabled = False
                lv5_1_Available.SmallImageList = goFrmMain.imgLst_16x16
                lv5_1_Selected.SmallImageList = goFrmMain.imgLst_16x16
                Application.DoEvents()
                mbShowSubgroup = False
                SetListView()
                SetTableStyle()

                InitializeSectorClassIUS()

            ' This wizard does not use SetListView. It fills lv6_1_Available directly and labels
            ' each row with a letter, so the rows can be referred to by that letter.
            Case WizardType.UserDefinedFormula
                msTempLogFile = gsFldrStock & "Temp\Log_User Defined Formula (" & msTimeStamp & ").xls"
                pnl6.Dock = DockStyle.Fill
                pnl6_1.Dock = DockStyle.Fill
                pnl6_2.Dock = DockStyle.Fill
                pnl6_3.Dock = DockStyle.Fill
                pnl6_4.Dock = DockStyle.Fill

                pnl6.Visible = True
                pnl6.BringToFront()
                pnl6_1.BringToFront()

                Application.DoEvents()

                mbShowSubgroup = True
                Dim oDataView As DataView
                Dim oRowView As DataRowView
                Dim oItem As ListViewItem
                Dim oDoc As Xml.XmlDocument
                oDoc = GetLanguageFile()

                lv6_1_Available.SmallImageList = goFrmMain.imgLst_16x16
                lv6_1_Available.View = View.Details
                lv6_1_Available.FullRowSelect = True
                lv6_1_Available.Columns.Clear()
                ' Column widths are 50%, 40% and 10% minus 25 of the list width; at 300 pixels
                ' they come to 150, 120 and 5.
                lv6_1_Available.Columns.Add(GetLngStringValue(oDoc, "INDICATOR"), CInt(lv6_1_Available.Width * 0.5), HorizontalAlignment.Left)
                lv6_1_Available.Columns.Add(GetLngStringValue(oDoc, "SUBGROUP"), CInt(lv6_1_Available.Width * 0.4), HorizontalAlignment.Left)
                lv6_1_Available.Columns.Add(GetLngStringValue(oDoc, "LABEL"), CInt(lv6_1_Available.Width * 0.1 - 25), HorizontalAlignment.Left)
                oDoc = Nothing

                ' Loads indicator/subgroup pairs with subgroups included, since mbShowSubgroup was
                ' set to True just above.
                oDataView = ExecuteMethod("Indicator_Subgroup_Selected", mbShowSubgroup)
                ' Counter runs over character codes 65 to 90, which is A to Z, so at most 26 rows
                ' are listed. With 30 rows, the first 26 get A through Z and the last 4 are left
                ' out of the list.
                Dim iCounter As Integer = 65
                If Not IsNothing(oDataView) Then
                    For Each oRowView In oDataView
                        If iCounter > 90 Then
                            Exit For
                        End If
                        oItem = New ListViewItem(oRowView("Indicator_Name").ToString)
                        oItem.ImageIndex = Icons_16x16.IMG_IDX_INDICATOR
                        ' Rows flagged as global are coloured only when gbShowGlobalColor is on,
                        ' and the indicator and subgroup cells are checked separately.
                        If CBool(oRowView("Indicator_Global")) = True AndAlso gbShowGlobalColor Then
                            oItem.SubItems(0).ForeColor = goGlobalColor
                        End If
                        ' The tag joins both ids with an underscore, so indicator 12 with subgroup
                        ' value 7 becomes "12_7".
                        oItem.Tag = oRowView("Indicator_NId").ToString & "_" & oRowView("Subgroup_Val_NId").ToString
                        oItem.SubItems.Add(oRowView("Subgroup_Val").ToString)
                        If CBool(oRowView("Subgroup_Val_Global")) = True AndAlso gbShowGlobalColor Then
                            oItem.SubItems(1).ForeColor = goGlobalColor
                        End If
                        ' The same letter is shown in the third column and appended to
                        ' msIdentifierChar, so the nth entry of msIdentifierChar is the label of
                        ' the nth list row.
                        oItem.SubItems.Add(CStr(Chr(iCounter)))
                        msIdentifierChar.Add(CStr(Chr(iCounter)))
                        iCounter = iCounter + 1
                        lv6_1_Available.Items.Add(oItem)
                        oItem = Nothing
                    Next
                End If
                oDataView = Nothing
                ' An empty list shows a blank count instead of "0".
                If lv6_1_Available.Items.Count > 0 Then
                    SetLabelPanel(lbl6_1_AvailableCount, "AVAILABLE", CStr(lv6_1_Available.Items.Count))
                Else
                    SetLabelPanel(lbl6_1_AvailableCount, "AVAILABLE", "")
                End If

                InitializeSectorClassIUS()
        End Select
    End Sub

    ''' <summary>
    ''' Loads the same four move-button images for whichever wizard is active; UserDefinedFormula
    ''' has no case, so its buttons keep whatever images they already had.
    ''' </summary>
    Private Sub LoadImages()
        Select Case meWizardType
            Case WizardType.Percent
                ' Indicator
                btn1_1_RemoveHighlighted.Image = Image.FromFile(gsFldrCommonImages & "clear_highlighted.png")
                btn1_1_RemoveAll.Image = Image.FromFile(gsFldrCommonImages & "clear_all.png")
                btn1_1_SelectHighlighted.Image = Image.FromFile(gsFldrCommonImages & "select_highlighted.png")
                btn1_1_SelectAll.Image = Image.FromFile(gsFldrCommonImages & "select_all.png")

                ' Sector
                btn1_2_RemoveHighlighted.Image = Image.FromFile(gsFldrCommonImages & "clear_highlighted.png")
                btn1_2_RemoveAll.Image = Image.FromFile(gsFldrCommonImages & "clear_all.png")
                btn1_2_SelectHighlighted.Image = Image.FromFile(gsFldrCommonImages & "select_highlighted.png")
                btn1_2_SelectAll.Image = Image.FromFile(gsFldrCommonImages & "select_all.png")

            Case WizardType.HundredMinus
                btn2_1_RemoveHighlighted.Image = Image.FromFile(gsFldrCommonImages & "clear_highlighted.png")
                btn2_1_RemoveAll.Image = Image.FromFile(gsFldrCommonImages & "clear_all.png")
                btn2_1_SelectHighlighted.Image = Image.FromFile(gsFldrCommonImages & "select_highlighted.png")
                btn2_1_SelectAll.Image = Image.FromFile(gsFldrCommonImages & "select_all.png")

            Case WizardType.CompositeIndex
                btn3_1_RemoveHighlighted.Image = Image.FromFile(gsFldrCommonImages & "clear_highlighted.png")
                btn3_1_RemoveAll.Image = Image.FromFile(gsFldrCommonImages & "clear_all.png")
                btn3_1_SelectHighlighted.Image = Image.FromFile(gsFldrCommonImages & "select_highlighted.png")
                btn3_1_SelectAll.Image = Image.FromFile(gsFldrCommonImages & "select_all.png")

            Case WizardType.SubTotal
                btn4_1_RemoveHighlighted.Image = Image.FromFile(gsFldrCommonImages & "clear_highlighted.png")
                btn4_1_RemoveAll.Image = Image.FromFile(gsFldrCommonImages & "clear_all.png")
                btn4_1_SelectHighlighted.Image = Image.FromFile(gsFldrCommonImages & "select_highlighted.png")
                btn4_1_SelectAll.Image = Image.FromFile(gsFldrCommonImages & "select_all.png")

            Case WizardType.TransformUnit
                btn5_1_RemoveHighlighted.Image = Image.FromFile(gsFldrCommonImages & "clear_highlighted.png")
                btn5_1_RemoveAll.Image = Image.FromFile(gsFldrCommonImages & "clear_all.png")
                btn5_1_SelectHighlighted.Image = Image.FromFile(gsFldrCommonImages & "select_highlighted.png")
                btn5_1_SelectAll.Image = Image.FromFile(gsFldrCommonImages & "select_all.png")

        End Select

        ' In right-to-left mode each image is turned 180 degrees so the select and remove arrows
        ' point the other way. This must follow the loads above, because it acts on the Image
        ' objects just assigned.
        If gbRTL Then
            Select Case meWizardType
                Case WizardType.Percent
                    btn1_1_RemoveHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    btn1_1_RemoveAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    btn1_1_SelectHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    btn1_1_SelectAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    btn1_2_RemoveHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    btn1_2_RemoveAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    btn1_2_SelectHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    btn1_2_SelectAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                Case WizardType.HundredMinus
                    btn2_1_RemoveHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    btn2_1_RemoveAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    btn2_1_SelectHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    btn2_1_SelectAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                Case WizardType.CompositeIndex
                    btn3_1_RemoveHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    btn3_1_RemoveAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    btn3_1_SelectHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    btn3_1_SelectAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                Case WizardType.SubTotal
                    btn4_1_RemoveHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    btn4_1_RemoveAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    btn4_1_SelectHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    btn4_1_SelectAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                Case WizardType.TransformUnit
                    btn5_1_RemoveHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    btn5_1_RemoveAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    btn5_1_SelectHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    btn5_1_SelectAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Builds a two-panel status bar: a spring panel that takes up the spare width, and a centred
    ''' text panel.
    ''' </summary>
    Private Sub InitializeStatusBar()
        Dim oSP1 As StatusBarPanel 'Panel1 for Blank space
        Dim oSP2 As StatusBarPanel 'Panel2 for Status text
        oSP1 = New StatusBarPanel
        oSP1.AutoSize = StatusBarPanelAutoSize.Spring ' Wide blank panel

        oSP2 = New StatusBarPanel
        oSP2.Alignment = HorizontalAlignment.Center
        ' The text panel is 60% of the form's width at the time of this call; a 700-pixel form
        ' would give 420. Because Load calls this before PageFormatting, the width used is the one
        ' the form had on entry.
        oSP2.Width = CInt(Width * 0.6)

        'Add Panels to the Status Bars
        With moStatusBar
            .Panels.Clear()
            .Panels.Add(oSP1)
            .Panels.Add(oSP2)
            .ShowPanels = True
            .setProgressBar = 0
            .setProgressBar2 = 1
            ' The progress bar is hidden at start.
            .progressBar.Visible = False
        End With

        ' The status bar becomes visible only once it is added to the form's controls, after its
        ' panels are set.
        Me.Controls.Add(moStatusBar)
    End Sub

#End Region


End Class
