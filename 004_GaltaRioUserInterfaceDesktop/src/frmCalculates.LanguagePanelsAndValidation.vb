' Localizes a multi-step calculation wizard, switches its visible panel as the user moves between
' steps, and checks each step's input before the user may leave it. ApplyLanguageSettings reads
' one language XML document and fills the shared msClassification and msLangugeString captions,
' the navigation bar, the step list and the controls of the active wizard type. SetPanels reads
' meWizardType and miWizardCurrentStep to bring the matching panel forward, rebuild the summary
' log or data sheet on the last two steps, and enable Back, Next and Finish. NavigationValidation
' checks the step being left, saves selections and GUIDs into moDESheetInfo, and closes moExcel
' after the summary and data steps. SetPanels builds the window title from strings that
' ApplyLanguageSettings sets, so the language pass is expected to run first.
#Region "Import Namespace"
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL.Connection
Imports GaltaRio.Lib.DI_LibBAL.UIUtility.Collections
Imports GaltaRio.Lib.DI_LibBAL.Classification.ClassificationBases
Imports GaltaRio.Lib.DI_LibBAL.UIUtility
Imports GaltaRio.Lib.DI_LibBAL.Classification
#End Region
Partial Class frmCalculates
    Inherits RTLForm

#Region "Private Functions ================================="
    ''' <summary>
    ''' Every lookup reads the same XmlDocument, so the file is loaded once. Only the branch for the
    ''' current meWizardType labels its controls; panels of other wizard types keep their designer
    ''' text.
    ''' </summary>
    Private Sub ApplyLanguageSettings()
        Dim xDoc As System.Xml.XmlDocument = GetLanguageFile()

        ' Classification captions go into fixed slots 0 to 6 in this order, so code that indexes
        ' msClassification by position depends on this order.
        msClassification(0) = [Global].GetLngStringValue(xDoc, "SECTOR")
        msClassification(1) = [Global].GetLngStringValue(xDoc, "GOAL")
        msClassification(2) = [Global].GetLngStringValue(xDoc, "CF")
        msClassification(3) = [Global].GetLngStringValue(xDoc, "THEME")
        msClassification(4) = [Global].GetLngStringValue(xDoc, "SOURCE")
        msClassification(5) = [Global].GetLngStringValue(xDoc, "INSTITUTION")
        msClassification(6) = [Global].GetLngStringValue(xDoc, "CONVENTION")


        msLangugeString.AREAID = [Global].GetLngStringValue(xDoc, "AREAID")
        msLangugeString.AREANAME = [Global].GetLngStringValue(xDoc, "AREANAME")
        msLangugeString.INDICATOR = [Global].GetLngStringValue(xDoc, "INDICATOR")
        msLangugeString.SUBGROUP = [Global].GetLngStringValue(xDoc, "SUBGROUP")
        msLangugeString.UNIT = [Global].GetLngStringValue(xDoc, "UNIT")
        msLangugeString.TIME = [Global].GetLngStringValue(xDoc, "TIME")
        ' The field is SOURCE but the key is SOURCECOMMON, because the SOURCE key already fills
        ' msClassification(4) with the classification caption.
        msLangugeString.SOURCE = [Global].GetLngStringValue(xDoc, "SOURCECOMMON")
        msLangugeString.DATAVALUE = [Global].GetLngStringValue(xDoc, "DATAVALUE")
        msLangugeString.DECIMALPLACES = [Global].GetLngStringValue(xDoc, "DECIMALPLACES")
        msLangugeString.TOTAL = [Global].GetLngStringValue(xDoc, "TOTAL")
        msLangugeString.PERCENT = [Global].GetLngStringValue(xDoc, "PERCENT")
        msLangugeString.INDEX = [Global].GetLngStringValue(xDoc, "INDEX")
        msLangugeString.NUMERATOR = [Global].GetLngStringValue(xDoc, "NUMERATOR")
        msLangugeString.DENOMINATOR = [Global].GetLngStringValue(xDoc, "DENOMINATOR")
        msLangugeString.FOOTNOTES = [Global].GetLngStringValue(xDoc, "FOOTNOTES")
        ' sMODULE is filled from the key MODULE.
        msLangugeString.sMODULE = [Global].GetLngStringValue(xDoc, "MODULE")
        msLangugeString.DATE_TIME = [Global].GetLngStringValue(xDoc, "DATE_TIME")
        msLangugeString.LOG_FILE_NAME = [Global].GetLngStringValue(xDoc, "LOG_FILE_NAME")


        msLangugeString.TARGET = [Global].GetLngStringValue(xDoc, "TARGET")
        msLangugeString.ELEMENT = [Global].GetLngStringValue(xDoc, "ELEMENT")

        msLangugeString.SCALE_MIN = [Global].GetLngStringValue(xDoc, "SCALE_MIN")
        msLangugeString.SCALE_MAX = [Global].GetLngStringValue(xDoc, "SCALE_MAX")
        msLangugeString.PERCENT_WEIGHT = [Global].GetLngStringValue(xDoc, "PERCENT_WEIGHT")
        msLangugeString.HIGHISGOOD = [Global].GetLngStringValue(xDoc, "HIGHISGOOD")
        msLangugeString.CONVERSION_FACTOR = [Global].GetLngStringValue(xDoc, "CONVERSION_FACTOR")
        msLangugeString.GALTARIO_DATA_ENTRY_SPREADSHEET = [Global].GetLngStringValue(xDoc, "GALTARIO_DATA_ENTRY_SPREADSHEET")
        'Excel sheetName should not be more than 31 characters
        msLangugeString.SUMMARY = [Global].GetLngStringValue(xDoc, "SUMMARY")
        ' LOG comes from the key DATABASE_LOG, not LOG, and like SUMMARY it is trimmed below.
        msLangugeString.LOG = [Global].GetLngStringValue(xDoc, "DATABASE_LOG")
        ' Example: a 40-character translation keeps only its first 31 characters; a 20-character
        ' one passes through unchanged.
        If msLangugeString.SUMMARY.Length > 31 Then
            msLangugeString.SUMMARY = msLangugeString.SUMMARY.Substring(0, 31)
        End If
        If msLangugeString.LOG.Length > 31 Then
            msLangugeString.LOG = msLangugeString.LOG.Substring(0, 31)
        End If
        msLangugeString.DATA = [Global].GetLngStringValue(xDoc, "DATA")
        ' IC_CLASS uses the key CLASS and STEP_ uses STEP; STEP_ and OF_ are used by SetPanels to
        ' build the window title.
        msLangugeString.IC_CLASS = [Global].GetLngStringValue(xDoc, "CLASS")
        msLangugeString.STEP_ = [Global].GetLngStringValue(xDoc, "STEP")
        msLangugeString.OF_ = [Global].GetLngStringValue(xDoc, "OF")

        ' Navigation bar captions are set here once; SetPanels only enables or disables these
        ' buttons and never renames them.
        DI5_NavBar.diprop_CancelText = [Global].GetLngStringValue(xDoc, "CANCEL")
        DI5_NavBar.diprop_NextText = [Global].GetLngStringValue(xDoc, "NEXT")
        DI5_NavBar.diprop_BackText = [Global].GetLngStringValue(xDoc, "BACK")
        DI5_NavBar.diprop_FinishText = [Global].GetLngStringValue(xDoc, "FINISH")
        ' The array has one row per wizard step. Column 0 holds the step number as text and column
        ' 1 its caption. Rows 0 to 3 are always written, so miWizardTotalStep must be at least 4;
        ' STEP5 is read only for a 5-step wizard. Example: a total of 4 gives a 4-by-2 array, and
        ' row 4 is never touched.
        Dim stepNames(miWizardTotalStep - 1, 1) As String
        stepNames(0, 0) = "1"
        stepNames(0, 1) = [Global].GetLngStringValue(xDoc, "STEP1")
        stepNames(1, 0) = "2"
        stepNames(1, 1) = [Global].GetLngStringValue(xDoc, "STEP2")
        stepNames(2, 0) = "3"
        stepNames(2, 1) = [Global].GetLngStringValue(xDoc, "STEP3")
        stepNames(3, 0) = "4"
        stepNames(3, 1) = [Global].GetLngStringValue(xDoc, "STEP4")
        If miWizardTotalStep = 5 Then
            stepNames(4, 0) = "5"
            stepNames(4, 1) = [Global].GetLngStringValue(xDoc, "STEP5")
        End If

        ' The nav bar gets the whole step table, and "1" selects the row whose column 0 is "1", so
        ' the wizard opens on its first step.
        DI5_NavBar.diprop_SetForms = stepNames
        DI5_NavBar.diprop_SelectedItem = "1"


        ' One local ToolTip serves every SetToolTip call in the With block, and only the active
        ' wizard's add/remove buttons receive tooltips.
        Dim tooltip As New ToolTip
        With tooltip
            Select Case meWizardType
                ' Percent: the unit box on step 3 defaults to the PERCENT caption. Both selection
                ' panels 1_1 and 1_2 get the same four tooltips; SetPanels labels them numerator
                ' and denominator.
                Case WizardType.Percent
                    msLangugeString.VAR_WIZARD_NAME = [Global].GetLngStringValue(xDoc, "PERCENT")
                    msLangugeString.VAR_LOG_NAME = [Global].GetLngStringValue(xDoc, "PERCENT_LOG")
                    lblWizardType.Text = [Global].GetLngStringValue(xDoc, "PERCENT_TITLE")
                    txt1_3_Unit.Text = [Global].GetLngStringValue(xDoc, "PERCENT")

                    .SetToolTip(btn1_1_RemoveHighlighted, [Global].GetLngStringValue(xDoc, "REMOVEHIGHLIGHTED"))
                    .SetToolTip(btn1_1_RemoveAll, [Global].GetLngStringValue(xDoc, "REMOVEALL"))
                    .SetToolTip(btn1_1_SelectHighlighted, [Global].GetLngStringValue(xDoc, "SELECTHIGHLIGHTED"))
                    .SetToolTip(btn1_1_SelectAll, [Global].GetLngStringValue(xDoc, "SELECTALL"))

                    .SetToolTip(btn1_2_RemoveHighlighted, [Global].GetLngStringValue(xDoc, "REMOVEHIGHLIGHTED"))
                    .SetToolTip(btn1_2_RemoveAll, [Global].GetLngStringValue(xDoc, "REMOVEALL"))
                    .SetToolTip(btn1_2_SelectHighlighted, [Global].GetLngStringValue(xDoc, "SELECTHIGHLIGHTED"))
                    .SetToolTip(btn1_2_SelectAll, [Global].GetLngStringValue(xDoc, "SELECTALL"))

                    lbl1_3_IC.Text = [Global].GetLngStringValue(xDoc, "CLASSIFICATION_INDICATOR")
                    lbl1_3_Indicator.Text = [Global].GetLngStringValue(xDoc, "INDICATOR")
                    lbl1_3_Unit.Text = [Global].GetLngStringValue(xDoc, "UNIT")
                    lbl1_3_Subgroup.Text = [Global].GetLngStringValue(xDoc, "SUBGROUP")
                    lbl1_3_Decimals.Text = [Global].GetLngStringValue(xDoc, "DECIMALPLACES")

                ' HundredMinus has a single selection panel and no subgroup; its default unit is
                ' also the PERCENT caption.
                Case WizardType.HundredMinus
                    msLangugeString.VAR_WIZARD_NAME = [Global].GetLngStringValue(xDoc, "HUNDREDMINUS")
                    msLangugeString.VAR_LOG_NAME = [Global].GetLngStringValue(xDoc, "HUNDRED_MINUS_LOG")
                    lblWizardType.Text = [Global].GetLngStringValue(xDoc, "HUNDREDMINUS_TITLE")
                    txt2_2_Unit.Text = [Global].GetLngStringValue(xDoc, "PERCENT")

                    .SetToolTip(btn2_1_RemoveHighlighted, [Global].GetLngStringValue(xDoc, "REMOVEHIGHLIGHTED"))
                    .SetToolTip(btn2_1_RemoveAll, [Global].GetLngStringValue(xDoc, "REMOVEALL"))
                    .SetToolTip(btn2_1_SelectHighlighted, [Global].GetLngStringValue(xDoc, "SELECTHIGHLIGHTED"))
                    .SetToolTip(btn2_1_SelectAll, [Global].GetLngStringValue(xDoc, "SELECTALL"))

                    lbl2_2_IC.Text = [Global].GetLngStringValue(xDoc, "CLASSIFICATION_INDICATOR")
                    lbl2_2_Indicator.Text = [Global].GetLngStringValue(xDoc, "INDICATOR")
                    lbl2_2_Unit.Text = [Global].GetLngStringValue(xDoc, "UNIT")
                    lbl2_2_Subgroup.Text = [Global].GetLngStringValue(xDoc, "SUBGROUP")
                    lbl2_2_Decimals.Text = [Global].GetLngStringValue(xDoc, "DECIMALPLACES")

                ' Only CompositeIndex copies its default indicator and unit into moDESheetInfo
                ' here. The data sheet info therefore holds them before the user reaches step 3,
                ' which can overwrite them there.
                Case WizardType.CompositeIndex
                    msLangugeString.VAR_WIZARD_NAME = [Global].GetLngStringValue(xDoc, "COMPOSITEINDEX")
                    msLangugeString.VAR_LOG_NAME = [Global].GetLngStringValue(xDoc, "COMPOSITE_INDEX_LOG")
                    lblWizardType.Text = [Global].GetLngStringValue(xDoc, "COMPOSITEINDEX")
                    cbo3_3_Indicator.Text = [Global].GetLngStringValue(xDoc, "COMPOSITEINDEX")
                    moDESheetInfo.Indicator = cbo3_3_Indicator.Text
                    txt3_3_Unit.Text = [Global].GetLngStringValue(xDoc, "INDEX")
                    moDESheetInfo.Unit = txt3_3_Unit.Text

                    .SetToolTip(btn3_1_RemoveHighlighted, [Global].GetLngStringValue(xDoc, "REMOVEHIGHLIGHTED"))
                    .SetToolTip(btn3_1_RemoveAll, [Global].GetLngStringValue(xDoc, "REMOVEALL"))
                    .SetToolTip(btn3_1_SelectHighlighted, [Global].GetLngStringValue(xDoc, "SELECTHIGHLIGHTED"))
                    .SetToolTip(btn3_1_SelectAll, [Global].GetLngStringValue(xDoc, "SELECTALL"))

                    ' chk3_1_SubGroup is the one selection-panel checkbox relabelled, and the
                    ' scale min/max labels exist only on the composite index output panel.
                    chk3_1_SubGroup.Text = [Global].GetLngStringValue(xDoc, "SUBGROUP")
                    lbl3_3_IC.Text = [Global].GetLngStringValue(xDoc, "CLASSIFICATION_INDICATOR")
                    lbl3_3_Indicator.Text = [Global].GetLngStringValue(xDoc, "INDICATOR")
                    lbl3_3_Unit.Text = [Global].GetLngStringValue(xDoc, "UNIT")
                    lbl3_3_Subgroup.Text = [Global].GetLngStringValue(xDoc, "SUBGROUP")
                    lbl3_3_Decimals.Text = [Global].GetLngStringValue(xDoc, "DECIMALPLACES")
                    lbl3_3_Max.Text = [Global].GetLngStringValue(xDoc, "SCALE_MAX")
                    lbl3_3_Min.Text = [Global].GetLngStringValue(xDoc, "SCALE_MIN")

                ' SubTotal labels no output IUS controls; its IUS GUID is set in
                ' NavigationValidation from moDESheetInfo.Indicator and Unit.
                Case WizardType.SubTotal
                    msLangugeString.VAR_WIZARD_NAME = [Global].GetLngStringValue(xDoc, "SUBTOTAL")
                    msLangugeString.VAR_LOG_NAME = [Global].GetLngStringValue(xDoc, "SUBTOTAL_LOG")
                    lblWizardType.Text = [Global].GetLngStringValue(xDoc, "SUBTOTAL")

                    .SetToolTip(btn4_1_RemoveHighlighted, [Global].GetLngStringValue(xDoc, "REMOVEHIGHLIGHTED"))
                    .SetToolTip(btn4_1_RemoveAll, [Global].GetLngStringValue(xDoc, "REMOVEALL"))
                    .SetToolTip(btn4_1_SelectHighlighted, [Global].GetLngStringValue(xDoc, "SELECTHIGHLIGHTED"))
                    .SetToolTip(btn4_1_SelectAll, [Global].GetLngStringValue(xDoc, "SELECTALL"))

                ' TransformUnit also captions the target unit label on step 2, whose value
                ' NavigationValidation copies to the step 3 unit box.
                Case WizardType.TransformUnit
                    msLangugeString.VAR_WIZARD_NAME = [Global].GetLngStringValue(xDoc, "TRANSFORMUNIT")
                    msLangugeString.VAR_LOG_NAME = [Global].GetLngStringValue(xDoc, "TRANSFORM_UNIT_LOG")
                    lbl5_2_TargetUnit.Text = [Global].GetLngStringValue(xDoc, "TARGET_UNIT")

                    lblWizardType.Text = [Global].GetLngStringValue(xDoc, "TRANSFORMUNIT")

                    .SetToolTip(btn5_1_RemoveHighlighted, [Global].GetLngStringValue(xDoc, "REMOVEHIGHLIGHTED"))
                    .SetToolTip(btn5_1_RemoveAll, [Global].GetLngStringValue(xDoc, "REMOVEALL"))
                    .SetToolTip(btn5_1_SelectHighlighted, [Global].GetLngStringValue(xDoc, "SELECTHIGHLIGHTED"))
                    .SetToolTip(btn5_1_SelectAll, [Global].GetLngStringValue(xDoc, "SELECTALL"))

                    lbl5_3_IC.Text = [Global].GetLngStringValue(xDoc, "CLASSIFICATION_INDICATOR")
                    lbl5_3_Indicator.Text = [Global].GetLngStringValue(xDoc, "INDICATOR")
                    lbl5_3_Unit.Text = [Global].GetLngStringValue(xDoc, "UNIT")
                    lbl5_3_Subgroup.Text = [Global].GetLngStringValue(xDoc, "SUBGROUP")
                    lbl5_3_Decimals.Text = [Global].GetLngStringValue(xDoc, "DECIMALPLACES")

                ' UserDefinedFormula has no add/remove buttons, so this branch sets no tooltips;
                ' the formula frame and the step 2 IUS labels are captioned instead.
                Case WizardType.UserDefinedFormula
                    msLangugeString.VAR_WIZARD_NAME = [Global].GetLngStringValue(xDoc, "USERDEFINEDFORMULA")
                    msLangugeString.VAR_LOG_NAME = [Global].GetLngStringValue(xDoc, "USER_DEFINED_FORMULA_LOG")

                    lblWizardType.Text = [Global].GetLngStringValue(xDoc, "USERDEFINEDFORMULA")
                    fra6_1_Formula.Text = [Global].GetLngStringValue(xDoc, "USERDEFINEDFORMULA")

                    lbl6_2_IC.Text = [Global].GetLngStringValue(xDoc, "CLASSIFICATION_INDICATOR")
                    lbl6_2_Indicator.Text = [Global].GetLngStringValue(xDoc, "INDICATOR")
                    lbl6_2_Unit.Text = [Global].GetLngStringValue(xDoc, "UNIT")
                    lbl6_2_Subgroup.Text = [Global].GetLngStringValue(xDoc, "SUBGROUP")
                    lbl6_2_Decimals.Text = [Global].GetLngStringValue(xDoc, "DECIMALPLACES")
            End Select
        End With
        ' Dropping the local references leaves the captions and tooltips already applied to the
        ' controls in place.
        tooltip = Nothing

        xDoc = Nothing
    End Sub
    ''' <summary>
    ''' Shows the panel for the current wizard type and step, refreshes derived output on entering
    ''' the summary and final steps, and sets the navigation buttons to match the position.
    ''' </summary>
    Private Sub SetPanels()
        ' Layout is suspended while panels are reordered and the title changes, and resumed at the
        ' end, so the form lays out once.
        Me.SuspendLayout()

        ' Example: with VAR_WIZARD_NAME "Percent", STEP_ "Step", OF_ "of", current step 2 and
        ' total 5, the title reads "Percent - Step 2 of 5".
        Me.Text = msLangugeString.VAR_WIZARD_NAME & " - " & msLangugeString.STEP_ & " " & miWizardCurrentStep & " " & msLangugeString.OF_ & " " & miWizardTotalStep

        'NumDen sheet overwrite by each wizard, so resetting the name here
        lblNumDen.Text = ""

        ' In every branch the second-to-last step fills the summary log and the last step fills
        ' the data sheet. Percent, CompositeIndex and TransformUnit handle five steps;
        ' HundredMinus, SubTotal and UserDefinedFormula handle four.
        Select Case meWizardType
            ' Only Percent steps 1 and 2 put text in lblNumDen; all other steps keep the blank set
            ' above.
            Case WizardType.Percent
                Select Case miWizardCurrentStep
                    Case 1
                        pnl1_1.BringToFront()
                        lblNumDen.Text = msLangugeString.NUMERATOR
                    Case 2
                        pnl1_2.BringToFront()
                        lblNumDen.Text = msLangugeString.DENOMINATOR
                    Case 3
                        pnl1_3.BringToFront()
                    Case 4
                        pnl1_4.BringToFront()
                        ' The summary log is rebuilt each time step 4 is shown, including when the
                        ' user comes back to it with Back.
                        FillPercentSummaryLog()
                    Case 5
                        pnl1_5.BringToFront()
                        ' The final step loads data sheet content that NavigationValidation read
                        ' from the summary sheet when it left the previous step.
                        FillDESheetData()
                End Select
            Case WizardType.HundredMinus
                Select Case miWizardCurrentStep
                    Case 1
                        pnl2_1.BringToFront()
                    Case 2
                        pnl2_2.BringToFront()
                    Case 3
                        pnl2_3.BringToFront()
                        Fill100MinusSummaryLog()
                    Case 4
                        pnl2_4.BringToFront()
                        FillDESheetData()
                End Select
            Case WizardType.CompositeIndex
                Select Case miWizardCurrentStep
                    Case 1
                        pnl3_1.BringToFront()
                    Case 2
                        pnl3_2.BringToFront()
                    Case 3
                        pnl3_3.BringToFront()
                    Case 4
                        pnl3_4.BringToFront()
                        FillCompositeIndexSummaryLog()
                    Case 5
                        pnl3_5.BringToFront()
                        FillDESheetData()
                End Select
            Case WizardType.SubTotal
                Select Case miWizardCurrentStep
                    Case 1
                        pnl4_1.BringToFront()
                    Case 2
                        pnl4_2.BringToFront()
                    Case 3
                        pnl4_3.BringToFront()
                        FillSubtotalSummaryLog()
                    Case 4
                        pnl4_4.BringToFront()
                        FillDESheetData()
                End Select
            Case WizardType.TransformUnit
                Select Case miWizardCurrentStep
                    Case 1
                        pnl5_1.BringToFront()
                    Case 2
                        pnl5_2.BringToFront()
                    Case 3
                        pnl5_3.BringToFront()
                    Case 4
                        pnl5_4.BringToFront()
                        FillTransformUnitSummaryLog()
                    Case 5
                        pnl5_5.BringToFront()
                        FillDESheetData()
                End Select
            Case WizardType.UserDefinedFormula
                Select Case miWizardCurrentStep
                    Case 1
                        pnl6_1.BringToFront()
                    Case 2
                        pnl6_2.BringToFront()
                    Case 3
                        pnl6_3.BringToFront()
                        FillUserDefinedFormulaSummaryLog()
                    Case 4
                        pnl6_4.BringToFront()
                        FillDESheetData()
                End Select
        End Select

        ' Back is off only on step 1, since no earlier step exists.
        If miWizardCurrentStep = 1 Then
            DI5_NavBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Back) = False
        Else
            DI5_NavBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Back) = True
        End If

        ' Example: in a 4-step wizard at step 4, Finish turns on and Next off; at steps 1 to 3 the
        ' reverse holds.
        If miWizardCurrentStep = miWizardTotalStep Then
            DI5_NavBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Finish) = True
            DI5_NavBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next) = False
        Else
            DI5_NavBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Finish) = False
            DI5_NavBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next) = True
        End If
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Validates the current step before navigation and returns False after showing an error and
    ''' focusing the offending control. Otherwise it saves that step's results into shared state and
    ''' returns True. iJumpStep is the step being jumped to, and it defaults to -1 for ordinary Next
    ''' or Back.
    ''' </summary>
    Private Function NavigationValidation(Optional ByVal iJumpStep As Integer = -1) As Boolean
        Dim bValidate As Boolean = True

        Select Case meWizardType
            Case WizardType.Percent
                Select Case miWizardCurrentStep
                    Case 1
                        ' An empty selected list blocks leaving step 1. Any non-empty list passes.
                        If lv1_1_Selected.Items.Count = 0 Then
                            ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                            lv1_1_Selected.Focus()
                            Return False
                        Else
                            ' Shared setup is rerun only when the selection id differs from
                            ' msPrevSelId, so returning to step 1 and leaving with the same
                            ' selection keeps settings made on later steps.
                            Dim sSelId As String = GetSelId()
                            If msPrevSelId <> sSelId Then
                                SetSectorClassIUS()
                                msPrevSelId = sSelId
                            End If
                        End If
                    Case 2
                        If lv1_2_Selected.Items.Count = 0 Then
                            ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                            lv1_2_Selected.Focus()
                            Return False
                        End If
                    Case 3
                        ' The chosen classification node and the indicator, unit and subgroup text
                        ' are recorded as GUIDs only after ValidateForIC_IUS accepts them.
                        If Not ValidateForIC_IUS(tv1_3_IC, cbo1_3_Indicator, txt1_3_Unit, cbo1_3_Subgroup) Then
                            Return False
                        Else
                            SetDESheetICGuid(tv1_3_IC)
                            SetDESheetIUSGuid(cbo1_3_Indicator.Text, txt1_3_Unit.Text, cbo1_3_Subgroup.Text)
                        End If
                    Case 4
                        ' Not binds tighter than And here, so the log is refilled only for a real
                        ' jump to a different step. Example: iJumpStep -1 or 4 while on step 4
                        ' skips the refill; iJumpStep 2 refills first.
                        If Not iJumpStep = -1 And Not iJumpStep = miWizardCurrentStep Then
                            FillPercentSummaryLog()
                        End If
                        ' User edits in the summary sheet are read into the data sheet info before
                        ' the workbook is closed, so this order matters.
                        GetDESheetDataFromSummarySheet()
                        moExcel.Close()
                    Case 5
                        ' Leaving the final data step only closes the workbook; nothing is read
                        ' back.
                        moExcel.Close()
                End Select
            Case WizardType.HundredMinus
                Select Case miWizardCurrentStep
                    Case 1
                        If lv2_1_Selected.Items.Count = 0 Then
                            ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                            lv2_1_Selected.Focus()
                            Return False
                        Else
                            Dim sSelId As String = GetSelId()
                            If msPrevSelId <> sSelId Then
                                SetSectorClassIUS()
                                msPrevSelId = sSelId
                            End If
                        End If
                    Case 2
                        ' HundredMinus has no subgroup control, so Nothing is passed to validation
                        ' and an empty subgroup string to the IUS GUID.
                        If Not ValidateForIC_IUS(tv2_2_IC, cbo2_2_Indicator, txt2_2_Unit, Nothing) Then
                            Return False
                        Else
                            SetDESheetICGuid(tv2_2_IC)
                            SetDESheetIUSGuid(cbo2_2_Indicator.Text, txt2_2_Unit.Text, "")
                        End If
                    Case 3
                        If Not iJumpStep = -1 And Not iJumpStep = miWizardCurrentStep Then
                            Fill100MinusSummaryLog()
                        End If
                        GetDESheetDataFromSummarySheet()
                        moExcel.Close()
                    Case 4
                        moExcel.Close()
                End Select
            Case WizardType.CompositeIndex
                Select Case miWizardCurrentStep
                    Case 1
                        If lv3_1_Selected.Items.Count = 0 Then
                            ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                            lv3_1_Selected.Focus()
                            Return False
                        Else
                            Dim sSelId As String = GetSelId()
                            If msPrevSelId <> sSelId Then
                                ' A changed composite index selection rebuilds the data grid
                                ' first, then the shared classification setup.
                                SetDataGrid()
                                SetSectorClassIUS()
                                msPrevSelId = sSelId
                            End If

                        End If
                    Case 2
                        ' The Weight column of the grid's DataView is summed as an Integer and
                        ' must total exactly 100. Example: 40, 35 and 25 pass; 40, 35 and 20 give
                        ' 95 and fail. An empty grid sums to 0 and fails.
                        Dim o1_3_Weight As System.Data.DataView = dg3_2_Weight.DataSource
                        Dim ro As Data.DataRowView
                        Dim iWeight As Integer
                        For Each ro In o1_3_Weight
                            iWeight += ro("Weight")
                        Next
                        ro = Nothing
                        o1_3_Weight = Nothing
                        If iWeight <> 100 Then
                            ShowMsg(MessageStrings.Sum_of_all_Weight, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)

                            Return False
                        End If
                    Case 3
                        If Not ValidateForIC_IUS(tv3_3_IC, cbo3_3_Indicator, txt3_3_Unit, cbo3_3_Subgroup) Then
                            Return False
                        Else
                            SetDESheetICGuid(tv3_3_IC)
                            SetDESheetIUSGuid(cbo3_3_Indicator.Text, txt3_3_Unit.Text, cbo3_3_Subgroup.Text)
                        End If
                    Case 4
                        If Not iJumpStep = -1 And Not iJumpStep = miWizardCurrentStep Then
                            FillCompositeIndexSummaryLog()
                        End If
                        GetDESheetDataFromSummarySheet()
                        moExcel.Close()
                    Case 5
                        moExcel.Close()
                End Select
            Case WizardType.SubTotal
                Select Case miWizardCurrentStep
                    Case 1
                        If lv4_1_Selected.Items.Count = 0 Then
                            ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                            lv4_1_Selected.Focus()
                            Return False
                        Else
                            Dim sSelId As String = GetSelId()
                            If msPrevSelId <> sSelId Then
                                SetSectorClassIUS()
                                ' On a new selection SubTotal sets its IUS GUID from the indicator
                                ' and unit held in moDESheetInfo with no subgroup, then SetLevels
                                ' fills the level list checked on step 2.
                                SetDESheetIUSGuid(moDESheetInfo.Indicator, moDESheetInfo.Unit, "")
                                SetLevels()
                                msPrevSelId = sSelId
                            End If
                        End If
                    Case 2
                        ' At least one level must be checked. The loop stops at the first checked
                        ' item. On failure the first item, if any, is selected so the focused list
                        ' shows a highlight.
                        Dim bContainsCheckedValue As Boolean = False
                        Dim i As Integer = 0
                        For i = 0 To lv4_2_Level.Items.Count - 1
                            If lv4_2_Level.Items(i).Checked Then
                                bContainsCheckedValue = True
                                Exit For
                            End If
                        Next

                        If bContainsCheckedValue = False Then
                            ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                            If lv4_2_Level.Items.Count > 0 Then
                                lv4_2_Level.Items(0).Selected = True
                            End If
                            lv4_2_Level.Focus()
                            Return False
                        End If
                    Case 3
                        If Not iJumpStep = -1 And Not iJumpStep = miWizardCurrentStep Then
                            FillSubtotalSummaryLog()
                        End If
                        GetDESheetDataFromSummarySheet()
                        moExcel.Close()
                    Case 4
                        moExcel.Close()
                End Select
            Case WizardType.TransformUnit
                Select Case miWizardCurrentStep
                    Case 1
                        If lv5_1_Selected.Items.Count = 0 Then
                            ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                            lv5_1_Selected.Focus()
                            Return False
                        Else
                            Dim sSelId As String = GetSelId()
                            If msPrevSelId <> sSelId Then
                                SetDataGrid()
                                SetSectorClassIUS()
                                msPrevSelId = sSelId
                            End If
                        End If
                    Case 2
                        ' The target unit must contain non-space text, and it is copied to the
                        ' step 3 unit box so the output IUS uses it.
                        If txt5_2_Unit.Text.Trim = "" Then
                            ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                            txt5_2_Unit.Focus()
                            Return False
                        End If
                        txt5_3_Unit.Text = txt5_2_Unit.Text
                    Case 3
                        If Not ValidateForIC_IUS(tv5_3_IC, cbo5_3_Indicator, txt5_3_Unit, Nothing) Then
                            Return False
                        Else
                            SetDESheetICGuid(tv5_3_IC)
                            SetDESheetIUSGuid(cbo5_3_Indicator.Text, txt5_3_Unit.Text, "")
                        End If

                        ' This check runs after the GUID calls, so a blank indicator is rejected
                        ' only after SetDESheetIUSGuid has already received its text.
                        If cbo5_3_Indicator.Text.Trim = "" Then
                            ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                            cbo5_3_Indicator.Focus()
                            Return False
                        End If
                    Case 4
                        If Not iJumpStep = -1 And Not iJumpStep = miWizardCurrentStep Then
                            FillTransformUnitSummaryLog()
                        End If
                        GetDESheetDataFromSummarySheet()
                        moExcel.Close()
                    Case 5
                        moExcel.Close()
                End Select
            Case WizardType.UserDefinedFormula
                Select Case miWizardCurrentStep
                    Case 1
                        ' UserDefinedFormula has no selection list; the formula text serves as the
                        ' selection id, so any edit to the formula reruns the shared setup.
                        If IsValidFormula() Then
                            Dim sSelId As String = txt6_1_Formula.Text
                            If msPrevSelId <> sSelId Then
                                SetSectorClassIUS()
                                msPrevSelId = sSelId
                            End If
                        Else
                            ShowMsg(MessageStrings.Invalid_Value, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                            txt6_1_Formula.Focus()
                            Return False
                        End If
                    Case 2
                        ' The output IUS for the formula includes a subgroup, unlike HundredMinus
                        ' and TransformUnit.
                        If Not ValidateForIC_IUS(tv6_2_IC, cbo6_2_Indicator, txt6_2_Unit, cbo6_2_Subgroup) Then
                            Return False
                        Else
                            SetDESheetICGuid(tv6_2_IC)
                            SetDESheetIUSGuid(cbo6_2_Indicator.Text, txt6_2_Unit.Text, cbo6_2_Subgroup.Text)
                        End If
                    Case 3
                        If Not iJumpStep = -1 And Not iJumpStep = miWizardCurrentStep Then
                            FillUserDefinedFormulaSummaryLog()
                        End If
                        GetDESheetDataFromSummarySheet()
                        moExcel.Close()
                    Case 4
                        moExcel.Close()
                End Select
        End Select
        ' bValidate is never set to False; every failure returns early, so reaching this line
        ' means the step passed.
        Return bValidate
    End Function

#End Region

End Class
