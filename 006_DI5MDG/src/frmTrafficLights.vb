' Implements a wizard step where the user sets up five traffic-light levels (Met, On Track, Off
' Track, Severely Off Track, No Data) in an Infragistics grid, plus a checkbox that controls
' whether numbers are displayed. When the form is activated and the globally selected file differs
' from the last one handled, the grid is rebuilt from a default DataTable and the checkbox is
' reset from gbDisplayNumbers. Every navigation handler first flattens the grid rows into a
' delimited string with getTrafficLights. saveSelectedValues then parses that string back into
' report.mdgreport.TrafficLights before the next form is shown. gbDataChanged is raised by any
' grid cell edit, or by a checkbox state that differs from the baseline captured at rebuild time.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Public Class frmTrafficLights
    Inherits System.Windows.Forms.Form

    Dim mbShowIUS As Boolean = False
    ''' <summary>
    ''' Holds the file path the grid was last built for. Each activation compares it with
    ''' gsLastSelectedFile and rebuilds the grid only when the two differ.
    ''' </summary>
    Private msLastFilePath As String = ""
    ''' <summary>
    ''' Holds the one table bound to the grid. createDataTable replaces the whole DataSet, so
    ''' Tables(0) is always the most recently built table.
    ''' </summary>
    Private mdts As New DataSet
    ''' <summary>
    ''' Checkbox state captured when the grid was last rebuilt. Navigation handlers compare the
    ''' current state against it to decide whether to set gbDataChanged.
    ''' </summary>
    Private mbTempDisplaynumbers As Boolean

#Region " Form Activate "

    ''' <summary>
    ''' Runs each time the form gains focus, including the first show after Load. The form reloads
    ''' its defaults only for a newly selected file, so edits made earlier for the same file survive
    ''' leaving and returning to this step.
    ''' </summary>
    Private Sub Frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        AppGeneral.goFrmMain.ResetMDIForm()

        ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        Me.Cursor = Cursors.Default

        ' A rebuild discards every grid edit and restores the default rows, colours and numbers,
        ' then re-reads the global display-numbers setting.
        If gsLastSelectedFile <> msLastFilePath Then
            msLastFilePath = gsLastSelectedFile
            Customizegrid()
            chkDisplayNumbers.Checked = gbDisplayNumbers

            ' Taken after the checkbox has been set, so a rebuild on its own never counts as a
            ' user change.
            mbTempDisplaynumbers = (chkDisplayNumbers.Checked)
        End If

        ' Runs on every activation, not only on rebuild, so the caption and navigation combo
        ' always reflect the current global form list.
        ApplyUserPreferences()

    End Sub

#End Region

    ''' <summary>
    ''' Load runs before the first Activated event, so ApplyUserPreferences executes twice when the
    ''' form is first shown.
    ''' </summary>
    Private Sub Frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ApplyUserPreferences()
        ' The Next button starts disabled, while the Next click handler below still performs a
        ' full save when it fires.
        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next) = False
        ApplyLanguageSettings()
        LoadToolbar(ucDI5ToolBar, False)

    End Sub

#Region " Navigation Bar Events "

    ''' <summary>
    ''' Saves the grid and checkbox into the report, then moves to the following form in
    ''' gsFormsArray. If an exception escapes the save, a warning is shown and the form stays put.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked

        Try
            ' CStr on a Boolean yields "True" or "False", which saveSelectedValues compares
            ' upper-cased against "TRUE".
            saveSelectedValues(getTrafficLights, CStr(chkDisplayNumbers.Checked))
        Catch ex As Exception
            ShowMsg(geMessageStrings.INVALID_VALUE, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End Try

        ' Only the checkbox is checked here; grid edits have already set gbDataChanged through
        ' AfterCellUpdate.
        If mbTempDisplaynumbers <> chkDisplayNumbers.Checked Then
            gbDataChanged = True
        End If

        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "NEXT"))
    End Sub

    ''' <summary>
    ''' Cancel saves nothing and hands clean-up to ClearObjects.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked

        ClearObjects(True)

    End Sub

    ''' <summary>
    ''' Follows the same save and change-detection sequence as Next, then looks up the preceding
    ''' form with the "PREV" direction.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked

        saveSelectedValues(getTrafficLights, CStr(chkDisplayNumbers.Checked))
        If mbTempDisplaynumbers <> chkDisplayNumbers.Checked Then
            gbDataChanged = True
        End If

        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "PREV"))

    End Sub

    ''' <summary>
    ''' Fires when the user picks a form from the navigation combo. Choosing this same form does
    ''' nothing. Otherwise the values are saved first, and checkFormToDisplay may substitute a
    ''' different target name before it is shown.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed

        If sFormName <> Me.Name Then
            saveSelectedValues(getTrafficLights, CStr(chkDisplayNumbers.Checked))
            sFormName = checkFormToDisplay(sFormName)
            If mbTempDisplaynumbers <> chkDisplayNumbers.Checked Then
                gbDataChanged = True
            End If

            FindAndDisplayThisAppForm(sFormName)
        End If

    End Sub

#End Region

#Region "User Methods"

    Public Sub ApplyUserPreferences()

        ' The caption comes from a fixed cell of the shared forms array. The combo is then rebuilt
        ' and this form re-selected, so the combo shows the current step.
        ucDI5CaptionBar.diprop_CaptionLeft = gsFormsArray(4, 1)
        MakeNavigationCombo(ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name

    End Sub

    Private Sub ApplyLanguageSettings()
        Dim oXMLDoc As Xml.XmlDocument
        ' Each visible label is read from the language file by key, and right-to-left layout
        ' follows the global gbRTL flag.
        oXMLDoc = GetLanguageFile("")
        ucDI5NavigationBar.diprop_CancelText = GetLngStringValue(oXMLDoc, "CANCEL")
        ucDI5NavigationBar.diprop_NextText = GetLngStringValue(oXMLDoc, "NEXT")
        ucDI5NavigationBar.diprop_BackText = GetLngStringValue(oXMLDoc, "BACK")
        ucDI5NavigationBar.diprop_FinishText = GetLngStringValue(oXMLDoc, "FINISH")
        ucDI5NavigationBar.diprop_RTL = gbRTL   'Set the Right To left Variable
        SetNavigationBarText(oXMLDoc, ucDI5NavigationBar)
        Me.chkDisplayNumbers.Text = GetLngStringValue(oXMLDoc, "DISPLAYNUMBER")
        oXMLDoc = Nothing

    End Sub

    'Generates string with trafficlights
    Private Function getTrafficLights() As String
        ' Builds one record per grid row in the form "Cat1,Cat2,Cat3,Cat4,Color,number(~)". The
        ' default first row gives "True,False,False,False,Green,1(~)". The Caption column is left
        ' out, because saveSelectedValues assigns captions by row position. Any exception is
        ' swallowed, and the partly built string is returned.
        Dim rValue As String = ""
        Dim i As Integer
        ' Must match the separator saveSelectedValues splits on. A comma inside a field, such as
        ' in a colour value, would shift the field positions that saveSelectedValues reads.
        Dim itemSeperator As String = "(~)"
        Try

            For i = 0 To UltraGrid1.Rows.Count - 1
                rValue &= UltraGrid1.Rows(i).Cells("Cat1").Text() & "," & UltraGrid1.Rows(i).Cells("Cat2").Text() & "," & UltraGrid1.Rows(i).Cells("Cat3").Text & "," & UltraGrid1.Rows(i).Cells("Cat4").Text & "," & UltraGrid1.Rows(i).Cells("Color").Text() & "," & UltraGrid1.Rows(i).Cells("number").Text & itemSeperator
            Next

        Catch ex As Exception
        End Try

        Return rValue
    End Function

    ''' <summary>
    ''' Rebuilds report.mdgreport.TrafficLights from the string made by getTrafficLights. Record 0
    ''' becomes key 1 (Met) and so on through record 4, which becomes key 5 (No Data). Within a
    ''' record, fields 0 to 3 go through CBool, field 4 through ColorTranslator.FromHtml, and field
    ''' 5 is the number text. Any parse failure, such as fewer than five records or a non-Boolean
    ''' flag, is swallowed, leaving whatever entries were added before it.
    ''' </summary>
    Private Sub saveSelectedValues(ByVal value As String, ByVal displayNumber As String)
        Dim itemSeperator As String = "(~)"
        Dim CaptionMet, CaptionOnTrack, CaptionOffTrack, CaptionSeverelyOffTrack, CaptionNoData As String
        CaptionMet = String.Empty
        CaptionOnTrack = String.Empty
        CaptionOffTrack = String.Empty
        CaptionSeverelyOffTrack = String.Empty
        CaptionNoData = String.Empty
        Try

            ' The captions are fixed English strings. They do not come from the language file or
            ' from edits to the grid's Caption column.
            CaptionMet = "Met"
            CaptionOnTrack = "On Track"
            CaptionOffTrack = "Off Track"
            CaptionSeverelyOffTrack = "Severely Off Track"
            CaptionNoData = "No Data"

            ' Any text other than "true" in any letter case, including an empty string, turns the
            ' display-numbers option off.
            If displayNumber.ToUpper = "TRUE" Then
                report.mdgreport.DisplayNumbers = True
            Else
                report.mdgreport.DisplayNumbers = False
            End If
            'split on item seperator
            If value.Length > 0 Then
                ' The trailing separator on every record means five rows split into six elements,
                ' the last one empty. Only elements 0 to 4 are read.
                Dim arr As String() = Split(value, itemSeperator)
                If arr.Length > 0 Then
                    ' Cleared first because this runs on every navigation, and adding keys 1 to 5
                    ' again on top of the old entries would duplicate them.
                    report.mdgreport.TrafficLights.Clear()
                    'Split on sub item separator
                    Dim TrafficLightValues As String() = Split(arr(0).ToString(), ",")
                    'Create a new instance of traffic light and assign the string value to it
                    report.mdgreport.TrafficLights.Add(1, New DI5_CustomReport.TrafficLight(CaptionMet, TrafficLightValues(5), System.Drawing.ColorTranslator.FromHtml(TrafficLightValues(4).ToString), CBool(TrafficLightValues(0)), CBool(TrafficLightValues(1)), CBool(TrafficLightValues(2)), CBool(TrafficLightValues(3))))

                    ' Same field layout as the first record. "#86C018" and named colours such as
                    ' "Orange" are both accepted by FromHtml.
                    TrafficLightValues = Split(arr(1).ToString(), ",")
                    report.mdgreport.TrafficLights.Add(2, New DI5_CustomReport.TrafficLight(CaptionOnTrack, TrafficLightValues(5), System.Drawing.ColorTranslator.FromHtml(TrafficLightValues(4).ToString), CBool(TrafficLightValues(0)), CBool(TrafficLightValues(1)), CBool(TrafficLightValues(2)), CBool(TrafficLightValues(3))))

                    TrafficLightValues = Split(arr(2).ToString(), ",")
                    report.mdgreport.TrafficLights.Add(3, New DI5_CustomReport.TrafficLight(CaptionOffTrack, TrafficLightValues(5), System.Drawing.ColorTranslator.FromHtml(TrafficLightValues(4).ToString), CBool(TrafficLightValues(0)), CBool(TrafficLightValues(1)), CBool(TrafficLightValues(2)), CBool(TrafficLightValues(3))))

                    TrafficLightValues = Split(arr(3).ToString(), ",")
                    report.mdgreport.TrafficLights.Add(4, New DI5_CustomReport.TrafficLight(CaptionSeverelyOffTrack, TrafficLightValues(5), System.Drawing.ColorTranslator.FromHtml(TrafficLightValues(4).ToString), CBool(TrafficLightValues(0)), CBool(TrafficLightValues(1)), CBool(TrafficLightValues(2)), CBool(TrafficLightValues(3))))

                    TrafficLightValues = Split(arr(4).ToString(), ",")
                    report.mdgreport.TrafficLights.Add(5, New DI5_CustomReport.TrafficLight(CaptionNoData, TrafficLightValues(5), System.Drawing.ColorTranslator.FromHtml(TrafficLightValues(4).ToString), CBool(TrafficLightValues(0)), CBool(TrafficLightValues(1)), CBool(TrafficLightValues(2)), CBool(TrafficLightValues(3))))
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Grid Events and Methods"

    'UGPT Default customization
    Private Sub Customizegrid()
        ' Rebuilds the grid from scratch. The table is created and bound before any column is
        ' configured. PopulateCategory must run before the Cat columns reference the "Category"
        ' value list, and ApplyColorsToButtons needs the five bound rows to exist.
        Dim oXMLDoc As Xml.XmlDocument
        oXMLDoc = GetLanguageFile("")

        With UltraGrid1
            ' Rows size themselves, the last column stretches to fill the width, and the active
            ' row keeps the normal white and black colours so selection does not hide the colour
            ' buttons.
            .DisplayLayout.Override.RowSizing = RowSizing.AutoFree
            .DisplayLayout.AutoFitStyle = AutoFitStyle.ExtendLastColumn
            .DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.White
            .DisplayLayout.Override.ActiveRowAppearance.ForeColor = Color.Black
            .DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
            .DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
            .DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
            .DisplayLayout.Appearance.BackColor = Color.White
        End With
        'UGPT Default customization

        createDataTable()
        ' Binding a fresh table discards any edits held by the previous data source.
        UltraGrid1.DataSource = mdts.Tables(0)       'assign datatable to grid
        UltraGrid1.DataBind()

        PopulateCategory()

        ' The caption stays editable, although getTrafficLights never reads it back.
        UltraGrid1.DisplayLayout.Bands(0).Columns("Caption").CellActivation = Activation.AllowEdit
        UltraGrid1.DisplayLayout.Bands(0).Columns("Caption").Width = 200

        ' The four category columns share one True/False list, which matches the CBool parsing in
        ' saveSelectedValues.
        UltraGrid1.DisplayLayout.Bands(0).Columns("Cat1").ValueList = UltraGrid1.DisplayLayout.ValueLists("Category")        'bind column with value list
        UltraGrid1.DisplayLayout.Bands(0).Columns("Cat1").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList    'set value list style to drop down list
        ' With ActivateOnly, the cell can be focused but not put into edit mode.
        UltraGrid1.DisplayLayout.Bands(0).Columns("Cat1").CellActivation = Activation.ActivateOnly

        UltraGrid1.DisplayLayout.Bands(0).Columns("Cat2").ValueList = UltraGrid1.DisplayLayout.ValueLists("Category")        'bind column with value list
        UltraGrid1.DisplayLayout.Bands(0).Columns("Cat2").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList    'set value list style to drop down list
        UltraGrid1.DisplayLayout.Bands(0).Columns("Cat2").CellActivation = Activation.ActivateOnly

        UltraGrid1.DisplayLayout.Bands(0).Columns("Cat3").ValueList = UltraGrid1.DisplayLayout.ValueLists("Category")        'bind column with value list
        UltraGrid1.DisplayLayout.Bands(0).Columns("Cat3").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList    'set value list style to drop down list
        UltraGrid1.DisplayLayout.Bands(0).Columns("Cat3").CellActivation = Activation.ActivateOnly

        UltraGrid1.DisplayLayout.Bands(0).Columns("Cat4").ValueList = UltraGrid1.DisplayLayout.ValueLists("Category")        'bind column with value list
        UltraGrid1.DisplayLayout.Bands(0).Columns("Cat4").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList    'set value list style to drop down list
        UltraGrid1.DisplayLayout.Bands(0).Columns("Cat4").CellActivation = Activation.ActivateOnly

        ' Shows the colour as an always-visible button. Clicking it raises ClickCellButton, which
        ' opens the colour dialog.
        UltraGrid1.DisplayLayout.Bands(0).Columns("Color").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Button
        UltraGrid1.DisplayLayout.Bands(0).Columns("Color").CellButtonAppearance.BackColor = Color.White
        UltraGrid1.DisplayLayout.Bands(0).Columns("Color").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
        UltraGrid1.DisplayLayout.Bands(0).Columns("Color").CellButtonAppearance.BackColorAlpha = Alpha.Opaque
        UltraGrid1.DisplayLayout.Bands(0).Columns("Color").CellButtonAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.None

        UltraGrid1.DisplayLayout.GroupByBox.Hidden = True

        With UltraGrid1

            ' Header texts are looked up by key in the language file opened at the top of this
            ' method.
            .DisplayLayout.Bands(0).Columns("Caption").Header.Caption = GetLngStringValue(oXMLDoc, "CAPTION")
            .DisplayLayout.Bands(0).Columns("Number").Header.Caption = GetLngStringValue(oXMLDoc, "NUMBER")
            .DisplayLayout.Bands(0).Columns("Cat1").Header.Caption = GetLngStringValue(oXMLDoc, "CAT1")
            .DisplayLayout.Bands(0).Columns("Cat2").Header.Caption = GetLngStringValue(oXMLDoc, "CAT2")
            .DisplayLayout.Bands(0).Columns("Cat3").Header.Caption = GetLngStringValue(oXMLDoc, "CAT3")
            .DisplayLayout.Bands(0).Columns("Cat4").Header.Caption = GetLngStringValue(oXMLDoc, "CAT4")
            .DisplayLayout.Bands(0).Columns("Color").Header.Caption = GetLngStringValue(oXMLDoc, "Color")

        End With
        ' Needed because the cell value alone does not colour the button face. The defaults must
        ' be painted after binding.
        ApplyColorsToButtons()
        oXMLDoc = Nothing

    End Sub

    'create Datatable
    Sub createDataTable()
        ' Creates seven string columns and one row per level, in the fixed order Met, On Track,
        ' Off Track, Severely Off Track, No Data. Each of the first four levels has exactly one
        ' True flag, in the Cat column matching its position. No Data has all four flags False.
        ' Errors are swallowed, and mdts is still replaced with whatever table was built.
        Dim oDataRow As DataRow
        Dim otestnumbers As New DataTable("Formula Builder")
        Try
            Dim oDataCatagory1 As DataColumn

            Dim oDataClm1 As New DataColumn("Caption")
            oDataClm1.DataType = System.Type.GetType("System.String")
            otestnumbers.Columns.Add(oDataClm1)
            Dim oDataClmnumbers As New DataColumn("Number")

            oDataClmnumbers.DataType = System.Type.GetType("System.String")
            otestnumbers.Columns.Add(oDataClmnumbers)


            oDataCatagory1 = New DataColumn("Cat1")
            oDataCatagory1.DataType = System.Type.GetType("System.String")
            otestnumbers.Columns.Add(oDataCatagory1)

            Dim ooDataCatagory2 As DataColumn
            ooDataCatagory2 = New DataColumn("Cat2")
            ooDataCatagory2.DataType = System.Type.GetType("System.String")
            otestnumbers.Columns.Add(ooDataCatagory2)


            Dim ooDataCatagory3 As DataColumn
            ooDataCatagory3 = New DataColumn("Cat3")
            ooDataCatagory3.DataType = System.Type.GetType("System.String")
            otestnumbers.Columns.Add(ooDataCatagory3)

            Dim ooDataCatagory4 As DataColumn
            ooDataCatagory4 = New DataColumn("Cat4")
            ooDataCatagory4.DataType = System.Type.GetType("System.String")
            otestnumbers.Columns.Add(ooDataCatagory4)

            Dim oDataClm As New DataColumn("Color")
            oDataClm.DataType = System.Type.GetType("System.String")
            otestnumbers.Columns.Add(oDataClm)

            Dim counter As Integer
            Dim avalues As String()

            Dim teststring As String = ""
            teststring = "Met,On Track,Off Track,Severely Off Track,No Data"
            avalues = teststring.Split(",")
            counter = 0
            For counter = 0 To avalues.Length - 1
                ' The field assignments apply only to non-empty entries of the caption list.
                If avalues(counter).Length <> 0 Then
                    oDataRow = otestnumbers.NewRow
                    oDataRow("Caption") = avalues(counter)
                    ' Each caption is matched to its default flags and colour. The colours here
                    ' must stay in step with ApplyColorsToButtons.
                    If oDataRow("Caption") = "Met" Then
                        oDataRow("Cat1") = "True"
                        oDataRow("Cat2") = "False"
                        oDataRow("Cat3") = "False"
                        oDataRow("Cat4") = "False"
                        oDataRow("Color") = "Green"
                    End If
                    If oDataRow("Caption") = "On Track" Then
                        oDataRow("Cat1") = "False"
                        oDataRow("Cat2") = "True"
                        oDataRow("Cat3") = "False"
                        oDataRow("Cat4") = "False"
                        oDataRow("Color") = "#86C018"
                    End If
                    If oDataRow("Caption") = "Off Track" Then
                        oDataRow("Cat1") = "False"
                        oDataRow("Cat2") = "False"
                        oDataRow("Cat3") = "True"
                        oDataRow("Cat4") = "False"
                        oDataRow("Color") = "Orange"
                    End If
                    If oDataRow("Caption") = "Severely Off Track" Then
                        oDataRow("Cat1") = "False"
                        oDataRow("Cat2") = "False"
                        oDataRow("Cat3") = "False"
                        oDataRow("Cat4") = "True"
                        oDataRow("Color") = "Red"
                    End If
                    If oDataRow("Caption") = "No Data" Then
                        oDataRow("Cat1") = "False"
                        oDataRow("Cat2") = "False"
                        oDataRow("Cat3") = "False"
                        oDataRow("Cat4") = "False"
                        oDataRow("Color") = "Gray"
                    End If
                    ' The counter starts at 0, so the rows are numbered 1 to 5. The integer is
                    ' stored as text in the string column.
                    oDataRow("Number") = counter + 1
                End If
                otestnumbers.Rows.Add(oDataRow)
            Next


        Catch ex As Exception

        End Try
        ' A new DataSet each time keeps Tables(0) pointing at this table rather than at one left
        ' over from a previous rebuild.
        mdts = New DataSet
        mdts.Tables.Add(otestnumbers)

    End Sub
    ''' <summary>
    ''' Adds the "Operator" value list of arithmetic signs. The Exists check lets it be called
    ''' repeatedly without adding duplicate lists.
    ''' </summary>
    Private Sub PopulateOperators()

        'If value list exists do not add values to the value list
        If UltraGrid1.DisplayLayout.ValueLists.Exists("Operator") Then
            Exit Sub
        End If

        'Add values to value list
        Dim vl As ValueList

        vl = UltraGrid1.DisplayLayout.ValueLists.Add("Operator")
        vl.ValueListItems.Add("+")
        vl.ValueListItems.Add("-")
        vl.ValueListItems.Add("*")
        vl.ValueListItems.Add("/")

    End Sub

    ''' <summary>
    ''' Builds the True/False list shared by Cat1 to Cat4. The Exists check matters because
    ''' Customizegrid runs again for every newly selected file on the same grid.
    ''' </summary>
    Private Sub PopulateCategory()

        'If value list exists do not add values to the value list
        If UltraGrid1.DisplayLayout.ValueLists.Exists("Category") Then
            Exit Sub
        End If

        'Add values to value list
        Dim vl As ValueList

        vl = UltraGrid1.DisplayLayout.ValueLists.Add("Category")
        vl.ValueListItems.Add("True")
        vl.ValueListItems.Add("False")

    End Sub

    ''' <summary>
    ''' Adds the "Condition" comparison list once, guarded the same way as the other value lists.
    ''' </summary>
    Private Sub PopulateConditions()

        'If value list exists do not add values to the value list
        If UltraGrid1.DisplayLayout.ValueLists.Exists("Condition") Then
            Exit Sub
        End If

        'Add values to value list
        Dim vl As ValueList

        vl = UltraGrid1.DisplayLayout.ValueLists.Add("Condition")
        vl.ValueListItems.Add(">")
        vl.ValueListItems.Add(">=")
        vl.ValueListItems.Add("<")
        vl.ValueListItems.Add("<=")
        vl.ValueListItems.Add("=")
        vl.ValueListItems.Add("Between")
    End Sub

    ''' <summary>
    ''' Opens the colour dialog for the clicked cell. If the user cancels, nothing changes. On OK,
    ''' the button is painted in the chosen colour and the cell stores ColorTranslator.ToHtml of it:
    ''' a name for known colours, otherwise "#RRGGBB". That text is what FromHtml reads back in
    ''' saveSelectedValues.
    ''' </summary>
    Private Sub Browse_Apply_Color(ByVal oCell As Infragistics.Win.UltraWinGrid.UltraGridCell)
        With ColorDialog1
            If .ShowDialog() = DialogResult.OK Then
                'apply forecolor and backcolor to cell
                oCell.ButtonAppearance.BackColor = .Color
                oCell.ButtonAppearance.ForeColor = .Color
                oCell.Value = ColorTranslator.ToHtml(.Color)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Any committed cell edit, including a colour picked through the button, marks the data as
    ''' changed for the rest of the wizard.
    ''' </summary>
    Private Sub UltraGrid1_AfterCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles UltraGrid1.AfterCellUpdate
        gbDataChanged = True

    End Sub

    Private Sub UltraGrid1_CellChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles UltraGrid1.CellChange

    End Sub

    Private Sub ApplyColorsToButtons()
        ' Row indexes 0 to 4 rely on createDataTable's fixed row order. Fore colour is set equal
        ' to back colour so the button reads as a solid swatch.
        UltraGrid1.Rows(0).Cells("Color").ButtonAppearance.BackColor = Color.Green
        UltraGrid1.Rows(0).Cells("Color").ButtonAppearance.ForeColor = Color.Green

        UltraGrid1.Rows(1).Cells("Color").ButtonAppearance.BackColor = ColorTranslator.FromHtml("#86C018")
        UltraGrid1.Rows(1).Cells("Color").ButtonAppearance.ForeColor = ColorTranslator.FromHtml("#86C018")


        UltraGrid1.Rows(2).Cells("Color").ButtonAppearance.BackColor = Color.Orange
        UltraGrid1.Rows(2).Cells("Color").ButtonAppearance.ForeColor = Color.Orange

        UltraGrid1.Rows(3).Cells("Color").ButtonAppearance.BackColor = Color.Red
        UltraGrid1.Rows(3).Cells("Color").ButtonAppearance.ForeColor = Color.Red

        UltraGrid1.Rows(4).Cells("Color").ButtonAppearance.BackColor = System.Drawing.Color.Gray
        UltraGrid1.Rows(4).Cells("Color").ButtonAppearance.ForeColor = System.Drawing.Color.Gray


    End Sub

    ' Allows the user to select a color from the "Color" Cell Button
    Private Sub UltraGrid1_ClickCellButton(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles UltraGrid1.ClickCellButton

        ' Every button cell in the grid routes here. In this layout only the Color column uses the
        ' button style.
        Browse_Apply_Color(e.Cell)

    End Sub

    'Purpose of this function is to display the Formula in the formula cell
    Private Sub DisplayFormula(ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs)
        ' Builds a text formula from the clicked row's Condition, Input, Operator and Computed
        ' Value cells. For ">" with Input "5", Operator "+" and Computed Value "2", the result is
        ' "M > 5 + 2 ". "AND" requires a preceding row, and "Between" requires a following row,
        ' because each reads a neighbouring row.
        Dim MySQL, ConditionText As String

        'save formula text
        ConditionText = UltraGrid1.DisplayLayout.Rows(e.Cell.Row.Index).Cells("Condition").Text
        MySQL = ""
        If ConditionText <> "Between" And ConditionText <> "AND" Then

            'Generate formula
            MySQL += "M "
            MySQL += UltraGrid1.DisplayLayout.Rows(e.Cell.Row.Index).Cells("Condition").Text & " "
            MySQL += UltraGrid1.DisplayLayout.Rows(e.Cell.Row.Index).Cells("Input").Text & " "
            MySQL += UltraGrid1.DisplayLayout.Rows(e.Cell.Row.Index).Cells("Operator").Text & " "
            MySQL += UltraGrid1.DisplayLayout.Rows(e.Cell.Row.Index).Cells("Computed Value").Text & " "
            UltraGrid1.DisplayLayout.Rows(e.Cell.Row.Index).Cells("Formula").Value = MySQL

        ElseIf ConditionText = "AND" Then

            ' For "AND", the previous row supplies the lower bound and this row the upper bound.
            ' The combined text goes into the previous row's Formula cell.
            MySQL += "M >"
            MySQL += UltraGrid1.DisplayLayout.Rows(e.Cell.Row.Index - 1).Cells("Input").Text & " "
            MySQL += UltraGrid1.DisplayLayout.Rows(e.Cell.Row.Index - 1).Cells("Operator").Text & " "
            MySQL += UltraGrid1.DisplayLayout.Rows(e.Cell.Row.Index - 1).Cells("Computed Value").Text + " AND "

            MySQL += "M < "
            MySQL += UltraGrid1.DisplayLayout.Rows(e.Cell.Row.Index).Cells("Input").Text & " "
            MySQL += UltraGrid1.DisplayLayout.Rows(e.Cell.Row.Index).Cells("Operator").Text & " "
            MySQL += UltraGrid1.DisplayLayout.Rows(e.Cell.Row.Index).Cells("Computed Value").Text & " "

            UltraGrid1.DisplayLayout.Rows(e.Cell.Row.Index - 1).Cells("Formula").Value = MySQL

        ElseIf ConditionText = "Between" Then

            ' For "Between", this row supplies the lower bound and the next row the upper bound.
            ' The combined text is written into this row's Formula cell.
            MySQL += "M > "
            MySQL += UltraGrid1.DisplayLayout.Rows(e.Cell.Row.Index).Cells("Input").Text & " "
            MySQL += UltraGrid1.DisplayLayout.Rows(e.Cell.Row.Index).Cells("Operator").Text & " "
            MySQL += UltraGrid1.DisplayLayout.Rows(e.Cell.Row.Index).Cells("Computed Value").Text + " AND "

            MySQL += "M < "
            MySQL += UltraGrid1.DisplayLayout.Rows(e.Cell.Row.Index + 1).Cells("Input").Text & " "
            MySQL += UltraGrid1.DisplayLayout.Rows(e.Cell.Row.Index + 1).Cells("Operator").Text & " "
            MySQL += UltraGrid1.DisplayLayout.Rows(e.Cell.Row.Index + 1).Cells("Computed Value").Text & " "

            UltraGrid1.DisplayLayout.Rows(e.Cell.Row.Index).Cells("Formula").Value = MySQL

        End If

    End Sub

#End Region

    Private Sub chkDisplayNumbers_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDisplayNumbers.CheckedChanged


    End Sub

    Private Sub chkDisplayNumbers_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDisplayNumbers.CheckStateChanged


    End Sub
End Class
