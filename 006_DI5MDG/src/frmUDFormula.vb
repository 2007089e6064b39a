' Shows the selected indicators in a list and lets a formula be typed or built for each of nine
' formula tabs, stored in an XML file under gsDI5Path. Selecting an indicator re-reads the file
' and fills the tab text boxes through the shared string fields, and double-clicking a field or
' operator inserts its token into the text box of the active tab. Save copies the text boxes into
' the same fields and writes one row per unit and subgroup of the selected indicator. The file is
' reread on every lookup and save, so nothing is kept between calls except what the file holds.
Imports System.IO
Imports System.Xml
Imports DI5_MessageBox.frmMessage.Msg_ButtonType
Imports DI5_MessageBox.frmMessage.Msg_IconType
''' <summary>
''' Wizard step where a formula is edited for each indicator. Formulas are kept in
''' Data\TALMENEX_MDG_FORMULAS.xml under gsDI5Path, with one row per indicator, unit and subgroup.
''' The Next button checks that every listed indicator has at least one row.
''' </summary>
Public Class frmUDFormula
    Private msLastFilePath As String = ""
    ''' <summary>
    ''' Header words for the indicator list. They are set in ApplyUserPreferences, and the column
    ''' built from msIndicator is renamed with language text once InsertIndicators has filled the
    ''' list.
    ''' </summary>
    Private msIndicator As String = ""
    Private msUnit As String = ""
    Private msSubgroup As String = ""
    ''' <summary>
    ''' Copied from the user selection in InsertIndicators. It chooses whether list rows are added
    ''' directly or through the duplicate check in AddToList.
    ''' </summary>
    Private mbShowIUS As Boolean = False
    Dim FV As String
    Dim FY As String
    Dim LV As String
    Dim LY As String
    ''' <summary>
    ''' One buffer per formula tab. GetFunctions fills them from the text boxes and GetFormula from
    ''' a file row. updateFormula writes them to the file and FillFormulaFields writes them back to
    ''' the boxes. TRGT2K pairs with txtTRGT2015 and the file column TRGT2015.
    ''' </summary>
    Dim AR As String
    Dim TRGT2K As String
    Dim HT As String
    Dim TR As String
    Dim HTR As String
    Dim CAT1 As String
    Dim CAT2 As String
    Dim CAT3 As String
    Dim CAT4 As String
    ''' <summary>
    ''' Rebuilt from the file in each method that reads or writes formulas, so a row edited in one
    ''' call is visible to the next only after WriteXml.
    ''' </summary>
    Dim mdts As DataSet
    Private moTP As New ToolTip

    ''' <summary>
    ''' Runs each time the form is activated, so unsaved text in the formula boxes is discarded. The
    ''' boxes are cleared before the list is rebuilt because InsertIndicators selects the first
    ''' item, and that selection reloads that item's formula from the file.
    ''' </summary>
    Private Sub Frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        goFrmMain.ResetMDIForm()
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        Me.Cursor = Cursors.Default
        If gsLastSelectedFile <> msLastFilePath Then
            msLastFilePath = gsLastSelectedFile
        End If
        ApplyUserPreferences()
        ClearFormulaFields()
        InsertIndicators()
        ApplyLanguageSettings()
    End Sub

    ''' <summary>
    ''' Runs once. The field and operator lists are built here, not on Activated, because each call
    ''' appends columns and items and a second call would duplicate them.
    ''' </summary>
    Private Sub Frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ApplyUserPreferences()
        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Finish) = False
        ApplyLanguageSettings()
        LoadToolbar(ucDI5ToolBar, False)
        InsertFunctionFields()
        InsertOperators()
        chkApplyToAll.Checked = False
    End Sub

#Region "*** Navigation Bar ***"

    ''' <summary>
    ''' Only Next checks that formulas exist. Previous and the form selector move on without that
    ''' check.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
        If Not CheckFormulaAvailable() Then Exit Sub
        SaveSelectedValue()
        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        SaveSelectedValue()
        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        If sFormName <> Me.Name Then
            SaveSelectedValue()

            sFormName = checkFormToDisplay(sFormName)
            FindAndDisplayThisAppForm(sFormName)
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Apply User Preferences
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ApplyUserPreferences()
        ' The caption comes from the shared forms array, and the navigation combo is rebuilt
        ' before this form is marked as selected in it.
        ucDI5CaptionBar.diprop_CaptionLeft = gsFormsArray(4, 1)
        MakeNavigationCombo(ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        ' These are fixed words. Only msIndicator is used, as the first column name, and
        ' InsertIndicators then replaces that header with the language string INDICATOR.
        msIndicator = "Indicator"
        msUnit = "Unit"
        msSubgroup = "Subgroup"
    End Sub

    ''' <summary>
    ''' Apply Language Setting
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ApplyLanguageSettings()
        Dim iTemp As Integer
        Dim xmlLanguageDoc As XmlDocument
        xmlLanguageDoc = GetLanguageFile("")
        ' Sets the shared right-to-left flag from the language file, comparing PAGEDIRECTION
        ' case-insensitively with rtl.
        gbRTL = (GetLngStringValue(xmlLanguageDoc, "PAGEDIRECTION").ToLower = "rtl")
        Me.Text = GetLngStringValue(xmlLanguageDoc, "USERPREFRENCES")

        iTemp = Math.Abs(CInt(gbRTL))

        ucDI5NavigationBar.diprop_RTL = gbRTL
        ucDI5NavigationBar.diprop_CancelText = GetLngStringValue(xmlLanguageDoc, "CANCEL")
        ucDI5NavigationBar.diprop_NextText = GetLngStringValue(xmlLanguageDoc, "NEXT")
        ucDI5NavigationBar.diprop_BackText = GetLngStringValue(xmlLanguageDoc, "BACK")
        ucDI5NavigationBar.diprop_FinishText = GetLngStringValue(xmlLanguageDoc, "FINISH")

        With moTP
            .SetToolTip(btnSave, GetLngStringValue(xmlLanguageDoc, "SAVE"))
        End With

        SetNavigationBarText(xmlLanguageDoc, ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_CancelText = GetLngStringValue(xmlLanguageDoc, "CANCEL")
        ucDI5NavigationBar.diprop_NextText = GetLngStringValue(xmlLanguageDoc, "NEXT")
        ucDI5NavigationBar.diprop_BackText = GetLngStringValue(xmlLanguageDoc, "BACK")
        ucDI5NavigationBar.diprop_FinishText = GetLngStringValue(xmlLanguageDoc, "FINISH")
        ' Tab order must stay aligned with the Select Case in both double-click handlers: index 0
        ' targets txtAR, 1 txtTRGT2015, 2 txtHT, 3 txtTR, 4 txtHTR and 5 to 8 the four CAT boxes.
        RtlTCFormulas.TabPages(0).Text = GetLngStringValue(xmlLanguageDoc, "ACTUALRATE")
        RtlTCFormulas.TabPages(1).Text = GetLngStringValue(xmlLanguageDoc, "2015TARGET")
        RtlTCFormulas.TabPages(2).Text = GetLngStringValue(xmlLanguageDoc, "HALFTARGET")
        RtlTCFormulas.TabPages(3).Text = GetLngStringValue(xmlLanguageDoc, "TARGETRATE")
        RtlTCFormulas.TabPages(4).Text = GetLngStringValue(xmlLanguageDoc, "HALFTARGETRATE")
        RtlTCFormulas.TabPages(5).Text = GetLngStringValue(xmlLanguageDoc, "CAT1")
        RtlTCFormulas.TabPages(6).Text = GetLngStringValue(xmlLanguageDoc, "CAT2")
        RtlTCFormulas.TabPages(7).Text = GetLngStringValue(xmlLanguageDoc, "CAT3")
        RtlTCFormulas.TabPages(8).Text = GetLngStringValue(xmlLanguageDoc, "CAT4")
        btnSave.Text = GetLngStringValue(xmlLanguageDoc, "SAVE")
        chkApplyToAll.Text = GetLngStringValue(xmlLanguageDoc, "APPLYTOALLIUSOFSELECETEDINDICATOR")
        xmlLanguageDoc = Nothing
    End Sub

    ''' <summary>
    ''' dummy Save function called by 3 btns
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveSelectedValue()

    End Sub

#Region "   Indicator IUS   "

    ''' <summary>
    ''' Insert Indicators into list view
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InsertIndicators()
        ' Errors are swallowed by the empty Catch. With no selected indicators, Items(0) throws,
        ' so the list stays empty and its header keeps the untranslated word.
        Dim intChk As Integer = 0
        Dim oCurDataView As DataView
        Try
            ' A saved report makes the formula editors read-only, but the list stays usable for
            ' viewing formulas.
            If AppGeneral.bIsSavedReport Then DisableControls()

            lvwIndicatorsOrIUS.SuspendLayout()
            lvwIndicatorsOrIUS.Columns.Clear()
            lvwIndicatorsOrIUS.Items.Clear()
            lvwIndicatorsOrIUS.FullRowSelect = True
            lvwIndicatorsOrIUS.HideSelection = False
            lvwIndicatorsOrIUS.MultiSelect = False

            AppGeneral.report.mdgreport.datahelper.setQueryBase()
            mbShowIUS = AppGeneral.report.mdgreport.datahelper.userSelection.ShowIUS

            oCurDataView = AppGeneral.report.mdgreport.datahelper.getSelectedIndicator(True)

            ' Without IUS, every row becomes an item, duplicates included. With IUS, each row goes
            ' through AddToList, which drops repeated Gids. For example, rows (A, g1), (A, g1),
            ' (B, g2) give two items.
            If Not mbShowIUS Then
                Dim lvItem As ListViewItem
                lvwIndicatorsOrIUS.Columns.Add(msIndicator, lvwIndicatorsOrIUS.Width - 3, HorizontalAlignment.Left)
                For Each dr As DataRowView In oCurDataView
                    lvItem = New ListViewItem
                    lvItem.Text = dr("Indicator_Name")
                    lvItem.Tag = dr("Indicator_Gid")
                    lvwIndicatorsOrIUS.Items.Add(lvItem)
                    lvItem = Nothing
                Next

                ' Selecting the first item raises SelectedIndexChanged, which loads that
                ' indicator's formula into the boxes.
                lvwIndicatorsOrIUS.Items(0).Selected = True


            Else
                Dim lvItem As ListViewItem
                lvwIndicatorsOrIUS.Columns.Add(msIndicator, lvwIndicatorsOrIUS.Width - 3, HorizontalAlignment.Left)
                For Each Row As DataRowView In oCurDataView
                    lvItem = New ListViewItem
                    lvItem.Text = Row("Indicator_Name")
                    lvItem.Tag = Row("Indicator_Gid")
                    AddToList(lvItem.Text, lvItem.Tag)
                    lvItem = Nothing
                Next
                lvwIndicatorsOrIUS.Items(0).Selected = True

            End If
            Dim xmlDoc As XmlDocument
            xmlDoc = GetLanguageFile("")
            lvwIndicatorsOrIUS.Columns(0).Text = GetLngStringValue(xmlDoc, "INDICATOR")

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Add item to list view if its tag is not present yet
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddToList(ByVal sText As String, ByVal sTag As String)
        ' An empty list takes the item directly. Otherwise the inner scan compares every item's
        ' Tag with sTag. Once the item is added, later passes of the outer loop find it, so a call
        ' adds at most one item.
        Dim bFound As Boolean
        Dim lvItem As ListViewItem
        Dim lvNewItem As ListViewItem
        Dim iCurPos As Integer
        Dim sCurListTag As String

        If lvwIndicatorsOrIUS.Items.Count <> 0 Then
            For Each lvItem In lvwIndicatorsOrIUS.Items
                sCurListTag = lvItem.Tag
                bFound = False
                With lvwIndicatorsOrIUS
                    For iCurPos = 0 To .Items.Count - 1
                        If .Items(iCurPos).Tag = sTag Then
                            bFound = True
                            Exit For
                        End If
                    Next
                End With
                If bFound = False Then
                    lvwIndicatorsOrIUS.SuspendLayout()
                    lvNewItem = New ListViewItem
                    lvNewItem.Text = sText
                    lvNewItem.Tag = sTag
                    lvwIndicatorsOrIUS.Items.Add(lvNewItem)
                    lvNewItem = Nothing
                End If
            Next
        Else
            lvNewItem = New ListViewItem
            lvNewItem.Text = sText
            lvNewItem.Tag = sTag
            lvwIndicatorsOrIUS.Items.Add(lvNewItem)
            lvNewItem = Nothing
        End If

    End Sub

#End Region

#Region "   XML FOrmula Code"

    ''' <summary>
    ''' Check XML File
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsXMLAvailable() As Boolean
        ' Returns True when the formula file exists or has just been written. When the Data folder
        ' is missing, it creates the folder and returns False without writing the file. After an
        ' exception it shows the message and returns the default False. gsDI5Path must end with a
        ' path separator for the concatenated paths to land inside it.
        Dim doc As XmlDocument
        Dim writer As XmlTextWriter

        Try
            doc = New XmlDocument()
            If Directory.Exists(gsDI5Path & "Data") = False Then
                Directory.CreateDirectory(gsDI5Path & "Data")
                IsXMLAvailable = False
                Exit Function
            End If
            If File.Exists(gsDI5Path & "Data\TALMENEX_MDG_FORMULAS.xml") = False Then
                ' A Nothing encoding makes XmlTextWriter write UTF-8.
                writer = New XmlTextWriter(gsDI5Path & "Data\TALMENEX_MDG_FORMULAS.xml", Nothing)
                With writer
                    .WriteStartDocument()
                    ' The skeleton has one empty child per column, with names matching those that
                    ' updateFormula, GetFormula and CheckFormulaAvailable read. This lets
                    ' DataSet.ReadXml infer the first table with those columns even before any
                    ' formula is saved.
                    .WriteStartElement("Indicators") 'Write the root element.
                    .WriteStartElement("Indicator_Gid")
                    .WriteEndElement()
                    .WriteStartElement("Unit_Gid")
                    .WriteEndElement()
                    .WriteStartElement("Subgroup_Gid")
                    .WriteEndElement()
                    .WriteStartElement("AR")
                    .WriteEndElement()
                    .WriteStartElement("TRGT2015")
                    .WriteEndElement()
                    .WriteStartElement("HT")
                    .WriteEndElement()
                    .WriteStartElement("TR")
                    .WriteEndElement()
                    .WriteStartElement("HTR")
                    .WriteEndElement()
                    .WriteStartElement("CAT1")
                    .WriteEndElement()
                    .WriteStartElement("CAT2")
                    .WriteEndElement()
                    .WriteStartElement("CAT3")
                    .WriteEndElement()
                    .WriteStartElement("CAT4")
                    .WriteEndElement()
                    .WriteEndElement() 'Closes root.
                    .WriteEndDocument() 'Ends the document.
                End With
                writer.Flush() 'Writes data to the file.
                writer.Close() 'Closes the writer.
                IsXMLAvailable = True
            Else
                IsXMLAvailable = True
            End If

        Catch ex As Exception
            MessageBox.Show("Error in IsXMLAvailable().." & ex.ToString, "MDG Progress Report")


        End Try


    End Function

    ''' <summary>
    ''' Update Formula Tab
    ''' </summary>
    ''' <param name="sIndicator_Gid"></param>
    ''' <param name="sUnit_Gid"></param>
    ''' <param name="sSubgroup_Gid"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function updateFormula(ByVal sIndicator_Gid As String, ByVal sUnit_Gid As String, _
                               ByVal sSubgroup_Gid As String) As Boolean
        ' Always returns True; a read, filter or write error propagates to the caller. The three
        ' Gids are placed inside single quotes in a DataTable filter expression, so a Gid must not
        ' itself contain a quote.
        Dim oCurRow As DataRow
        Dim aryCurRows() As DataRow

        ' Text boxes are captured here, so every row written during one save gets the same nine
        ' formulas. For example, saving an indicator with three unit and subgroup pairs writes
        ' three rows with identical text.
        GetFunctions()
        mdts = New DataSet
        mdts.ReadXml(gsDI5Path & "Data\TALMENEX_MDG_FORMULAS.xml")

        aryCurRows = mdts.Tables(0).Select("Indicator_Gid='" & sIndicator_Gid & "' and Unit_Gid='" & _
            sUnit_Gid & "' and Subgroup_Gid='" & sSubgroup_Gid & "'")

        ' With no row for this exact indicator, unit and subgroup, a new row is appended.
        ' Otherwise only the first match is overwritten, and any further duplicates keep their old
        ' text.
        If aryCurRows.Length = 0 Then
            oCurRow = mdts.Tables(0).NewRow
            oCurRow.Item("Indicator_Gid") = sIndicator_Gid
            oCurRow.Item("Unit_Gid") = sUnit_Gid
            oCurRow.Item("Subgroup_Gid") = sSubgroup_Gid
            oCurRow.Item("AR") = AR
            oCurRow.Item("TRGT2015") = TRGT2K
            oCurRow.Item("HT") = HT
            oCurRow.Item("TR") = TR
            oCurRow.Item("HTR") = HTR
            oCurRow.Item("CAT1") = CAT1
            oCurRow.Item("CAT2") = CAT2
            oCurRow.Item("CAT3") = CAT3
            oCurRow.Item("CAT4") = CAT4
            mdts.Tables(0).Rows.Add(oCurRow)
            mdts.Tables(0).AcceptChanges()
        Else
            aryCurRows(0).Item("AR") = AR
            aryCurRows(0).Item("TRGT2015") = TRGT2K
            aryCurRows(0).Item("HT") = HT
            aryCurRows(0).Item("TR") = TR
            aryCurRows(0).Item("HTR") = HTR
            aryCurRows(0).Item("CAT1") = CAT1
            aryCurRows(0).Item("CAT2") = CAT2
            aryCurRows(0).Item("CAT3") = CAT3
            aryCurRows(0).Item("CAT4") = CAT4
            mdts.Tables(0).AcceptChanges()
        End If
        ' The whole data set replaces the file. WriteXml writes the current values, so the
        ' AcceptChanges calls do not change what is saved.
        mdts.WriteXml(gsDI5Path & "Data\TALMENEX_MDG_FORMULAS.xml")
        Return True
    End Function

    ''' <summary>
    ''' Get Fuctional Variale
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetFunctions()
        ' Reads all nine boxes, whichever tab is active, so a save always stores every tab at
        ' once.
        AR = txtAR.Text
        TRGT2K = txtTRGT2015.Text
        HT = txtHT.Text
        TR = txtTR.Text
        HTR = txtHTR.Text
        CAT1 = txtCAT1.Text
        CAT2 = txtCAT2.Text
        CAT3 = txtCAT3.Text
        CAT4 = txtCAT4.Text

    End Sub

    ''' <summary>
    ''' Fill Formula Tab
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FillFormulaFields()
        ' The inverse of GetFunctions; it is only meaningful after GetFormula has returned True.
        txtAR.Text = AR
        txtTRGT2015.Text = TRGT2K
        txtHT.Text = HT
        txtTR.Text = TR
        txtHTR.Text = HTR
        txtCAT1.Text = CAT1
        txtCAT2.Text = CAT2
        txtCAT3.Text = CAT3
        txtCAT4.Text = CAT4
    End Sub

    ''' <summary>
    ''' Clear Formula
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ClearFormulaFields()
        txtAR.Text = ""
        txtTRGT2015.Text = ""
        txtHT.Text = ""
        txtTR.Text = ""
        txtHTR.Text = ""
        txtCAT1.Text = ""
        txtCAT2.Text = ""
        txtCAT3.Text = ""
        txtCAT4.Text = ""
    End Sub

    ''' <summary>
    ''' Insert Formula Fields
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InsertFunctionFields()
        ' Each item's Tag is the exact token inserted into a formula, and the second column shows
        ' that token. Both columns take half the list width. The last two tokens, including their
        ' year values, are inserted verbatim.
        Dim newitem3
        Dim xmlLanguageDoc As XmlDocument
        xmlLanguageDoc = GetLanguageFile("")
        lvwFormulaFields.Columns.Add(GetLngStringValue(xmlLanguageDoc, "FORMULAFIELD"), CInt((lvwFormulaFields.Width) / 2), HorizontalAlignment.Left)
        lvwFormulaFields.Columns.Add(GetLngStringValue(xmlLanguageDoc, "ABBREVIATION"), CInt((lvwFormulaFields.Width) / 2), HorizontalAlignment.Left)

        newitem3 = New ListViewItem
        newitem3.Text = "First Value"
        newitem3.Tag = "MDG_FV"
        newitem3.SubItems.Add("MDG_FV")
        lvwFormulaFields.Items.Add(newitem3)

        newitem3 = New ListViewItem
        newitem3.Text = "First Year"
        newitem3.Tag = "MDG_FY"
        newitem3.SubItems.Add("MDG_FY")
        lvwFormulaFields.Items.Add(newitem3)

        newitem3 = New ListViewItem
        newitem3.Text = "Last Value"
        newitem3.Tag = "MDG_LV"
        newitem3.SubItems.Add("MDG_LV")
        lvwFormulaFields.Items.Add(newitem3)

        newitem3 = New ListViewItem
        newitem3.Text = "Last Year"
        newitem3.Tag = "MDG_LY"
        newitem3.SubItems.Add("MDG_LY")
        lvwFormulaFields.Items.Add(newitem3)

        newitem3 = New ListViewItem
        newitem3.Text = "Actual Rate"
        newitem3.Tag = "MDG_AR"
        newitem3.SubItems.Add("MDG_AR")
        lvwFormulaFields.Items.Add(newitem3)

        newitem3 = New ListViewItem
        newitem3.Text = "2015 Target"
        newitem3.Tag = "MDG_TRGT2K15"
        newitem3.SubItems.Add("MDG_TRGT2K15")
        lvwFormulaFields.Items.Add(newitem3)

        newitem3 = New ListViewItem
        newitem3.Text = "Half Target"
        newitem3.Tag = "MDG_HT"
        newitem3.SubItems.Add("MDG_HT")
        lvwFormulaFields.Items.Add(newitem3)

        newitem3 = New ListViewItem
        newitem3.Text = "Target Rate"
        newitem3.Tag = "MDG_TR"
        newitem3.SubItems.Add("MDG_TR")
        lvwFormulaFields.Items.Add(newitem3)

        newitem3 = New ListViewItem
        newitem3.Text = "Half Target Rate"
        newitem3.Tag = "MDG_HTR"
        newitem3.SubItems.Add("MDG_HTR")
        lvwFormulaFields.Items.Add(newitem3)

        newitem3 = New ListViewItem
        newitem3.Text = "CAT2B: Max. of Y1 and Y2"
        newitem3.Tag = "(MAXOF|1996|2005)"
        newitem3.SubItems.Add("(MAXOF|1996|2005)")
        lvwFormulaFields.Items.Add(newitem3)

        newitem3 = New ListViewItem
        newitem3.Text = "CAT2B: Min. of Y1 and Y2"
        newitem3.Tag = "(MINOF|1996|2005)"
        newitem3.SubItems.Add("(MINOF|1996|2005)")
        lvwFormulaFields.Items.Add(newitem3)
    End Sub

    ''' <summary>
    ''' Insert Mathematical Functions
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InsertOperators()
        ' The LN and EXP items show the bare name but insert the name with empty parentheses, for
        ' example LN().
        Dim newitem3
        Dim xmlLanguageDoc As XmlDocument
        xmlLanguageDoc = GetLanguageFile("")

        lvwFormulaFunctions.Columns.Add(GetLngStringValue(xmlLanguageDoc, "OPERATORS"), lvwFormulaFunctions.Width, HorizontalAlignment.Left)

        newitem3 = New ListViewItem
        newitem3.Text = "+"
        newitem3.Tag = "+"
        lvwFormulaFunctions.Items.Add(newitem3)

        newitem3 = New ListViewItem
        newitem3.Text = "-"
        newitem3.Tag = "-"
        lvwFormulaFunctions.Items.Add(newitem3)

        newitem3 = New ListViewItem
        newitem3.Text = "*"
        newitem3.Tag = "*"
        lvwFormulaFunctions.Items.Add(newitem3)

        newitem3 = New ListViewItem
        newitem3.Text = "/"
        newitem3.Tag = "/"
        lvwFormulaFunctions.Items.Add(newitem3)

        newitem3 = New ListViewItem
        newitem3.Text = "LN"
        newitem3.Tag = "LN()"
        lvwFormulaFunctions.Items.Add(newitem3)

        newitem3 = New ListViewItem
        newitem3.Text = "EXP"
        newitem3.Tag = "EXP()"
        lvwFormulaFunctions.Items.Add(newitem3)
    End Sub

    ''' <summary>
    ''' Get Formula
    ''' </summary>
    ''' <param name="sIndicator_Gid"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFormula(ByVal sIndicator_Gid As String) As Boolean
        ' Looks up by indicator only, not by unit or subgroup, and takes the first matching row in
        ' file order. When several IUS rows exist for one indicator, only that first row's
        ' formulas are shown. On False the fields are left unchanged, and the caller clears the
        ' boxes.
        Dim aryCurRows() As DataRow
        Dim sCurVal As String
        sCurVal = ""
        mdts = New DataSet
        mdts.ReadXml(gsDI5Path & "Data\TALMENEX_MDG_FORMULAS.xml")
        aryCurRows = mdts.Tables(0).Select("Indicator_GId='" & sIndicator_Gid & "'")
        If aryCurRows.Length <> 0 Then
            AR = aryCurRows(0).Item("AR")
            TRGT2K = aryCurRows(0).Item("TRGT2015")
            HT = aryCurRows(0).Item("HT")
            TR = aryCurRows(0).Item("TR")
            HTR = aryCurRows(0).Item("HTR")
            CAT1 = aryCurRows(0).Item("CAT1")
            CAT2 = aryCurRows(0).Item("CAT2")
            CAT3 = aryCurRows(0).Item("CAT3")
            CAT4 = aryCurRows(0).Item("CAT4")
            Return True
        Else
            Return False
        End If

    End Function


    ''' <summary>
    ''' Save Formula button click function
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' MultiSelect is off, so at most one item is saved. Its Gid is wrapped in quotes because
        ' GetIUS receives it inside a quoted list. If this click had to create the Data folder,
        ' IsXMLAvailable returns False and nothing is saved or flagged until the next click, which
        ' writes the file.
        Me.Cursor = Cursors.WaitCursor
        Try
            If IsXMLAvailable() Then
                If chkApplyToAll.Checked Then
                    For Each lvwitem As ListViewItem In lvwIndicatorsOrIUS.SelectedItems
                        If AppGeneral.report.mdgreport.datahelper.userSelection.ShowIUS Then
                            SaveFormulas("'" & lvwitem.Tag & "'")
                        Else
                            SaveFormulas("'" & lvwitem.Tag & "'")
                        End If
                    Next
                Else
                    For Each lvwitem As ListViewItem In lvwIndicatorsOrIUS.SelectedItems
                        If AppGeneral.report.mdgreport.datahelper.userSelection.ShowIUS Then
                            Dim sItemTag As String = lvwitem.Tag.ToString
                            Dim aryParts() As String = sItemTag.Split("|"c)
                            SaveFormulas("'" & lvwitem.Tag & "'")
                        Else
                            SaveFormulas("'" & lvwitem.Tag & "'")
                        End If
                    Next
                End If
                gbDataChanged = True
            End If
        Catch ex As Exception
            MessageBox.Show("Error in btnSave_Click().." & ex.ToString, "MDG Progress Report")
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Save Formula
    ''' </summary>
    ''' <param name="sGid"></param>
    ''' <remarks></remarks>
    Private Sub SaveFormulas(ByVal sGid As String)
        ' GetIUS returns every unit and subgroup row for the quoted indicator, and each row gets
        ' its own updateFormula call. For example, three rows mean the file is read and rewritten
        ' three times. The view's Subgroup_Val_Gid is stored in the file's Subgroup_Gid column.
        Dim oCurDataView As DataView
        oCurDataView = report.mdgreport.datahelper.GetIUS(sGid, "", "", "")
        For Each drv As DataRowView In oCurDataView
            updateFormula(drv("Indicator_Gid"), drv("Unit_Gid"), drv("Subgroup_Val_Gid"))
        Next
    End Sub

    ''' <summary>
    ''' Insert text into the formula text box
    ''' </summary>
    ''' <param name="txtbox"></param>
    ''' <param name="stext"></param>
    ''' <remarks></remarks>
    Private Sub InsertTextIntoTextBox(ByVal txtbox As TextBox, ByVal stext As String)
        ' CLEAR empties the box instead of inserting text. With the caret at the end, the token is
        ' appended with no spacing. Otherwise it is inserted at the caret with a space on each
        ' side: for "AB" with the caret at 1, inserting + gives "A + B". The caret is then moved
        ' to the end either way.
        Dim curPos As Integer
        If stext = "CLEAR" Then
            txtbox.Text = ""
            txtbox.SelectionStart = txtbox.Text.Length
            txtbox.Focus()
            Exit Sub
        End If
        If txtbox.SelectionStart = txtbox.Text.Length Then
            curPos = -1
        Else
            curPos = txtbox.SelectionStart
        End If
        If curPos = -1 Then
            txtbox.Text &= "" & stext & ""
        Else
            txtbox.Text = txtbox.Text.Substring(0, curPos) & " " & stext & " " & txtbox.Text.Substring(curPos)
        End If
        txtbox.Focus()
        txtbox.SelectionStart = txtbox.Text.Length
    End Sub

    ''' <summary>
    ''' List View Mouse CLick functrion
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lvwIndicatorsOrIUS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwIndicatorsOrIUS.Click, lvwIndicatorsOrIUS.SelectedIndexChanged
        ' Handles both Click and SelectedIndexChanged, so one click can load the same formula
        ' twice. A deselection leaves SelectedItems empty, and the boxes keep the previous
        ' formula.
        For Each lvwitem As ListViewItem In lvwIndicatorsOrIUS.SelectedItems
            If IsXMLAvailable() Then
                If GetFormula(lvwitem.Tag) Then
                    FillFormulaFields()
                Else
                    ClearFormulaFields()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Double Click Even on LIst View 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lvwFormulaFields_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwFormulaFields.DoubleClick
        ' The active tab index picks the target box; any tab index outside 0 to 8 inserts nothing.
        For Each lvwitem As ListViewItem In lvwFormulaFields.SelectedItems
            Select Case RtlTCFormulas.SelectedIndex
                Case 0
                    InsertTextIntoTextBox(txtAR, lvwitem.Tag)
                Case 1
                    InsertTextIntoTextBox(txtTRGT2015, lvwitem.Tag)
                Case 2
                    InsertTextIntoTextBox(txtHT, lvwitem.Tag)
                Case 3
                    InsertTextIntoTextBox(txtTR, lvwitem.Tag)
                Case 4
                    InsertTextIntoTextBox(txtHTR, lvwitem.Tag)
                Case 5
                    InsertTextIntoTextBox(txtCAT1, lvwitem.Tag)
                Case 6
                    InsertTextIntoTextBox(txtCAT2, lvwitem.Tag)
                Case 7
                    InsertTextIntoTextBox(txtCAT3, lvwitem.Tag)
                Case 8
                    InsertTextIntoTextBox(txtCAT4, lvwitem.Tag)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Double Click Even on list View 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lvwFormulaFunctions_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwFormulaFunctions.DoubleClick
        ' Uses the same tab-to-box mapping as lvwFormulaFields_DoubleClick, so both must change
        ' together.
        For Each lvwitem As ListViewItem In lvwFormulaFunctions.SelectedItems
            Select Case RtlTCFormulas.SelectedIndex
                Case 0
                    InsertTextIntoTextBox(txtAR, lvwitem.Tag)
                Case 1
                    InsertTextIntoTextBox(txtTRGT2015, lvwitem.Tag)
                Case 2
                    InsertTextIntoTextBox(txtHT, lvwitem.Tag)
                Case 3
                    InsertTextIntoTextBox(txtTR, lvwitem.Tag)
                Case 4
                    InsertTextIntoTextBox(txtHTR, lvwitem.Tag)
                Case 5
                    InsertTextIntoTextBox(txtCAT1, lvwitem.Tag)
                Case 6
                    InsertTextIntoTextBox(txtCAT2, lvwitem.Tag)
                Case 7
                    InsertTextIntoTextBox(txtCAT3, lvwitem.Tag)
                Case 8
                    InsertTextIntoTextBox(txtCAT4, lvwitem.Tag)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Check Formula avaliable
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckFormulaAvailable()
        ' The formula file is made through IsXMLAvailable before it is read. A first call may
        ' only create the Data folder, so a second call creates the file.
        If Not IsXMLAvailable() AndAlso Not IsXMLAvailable() Then Return False
        ' Every listed item is checked by Indicator_Gid alone, and all items are first reset to
        ' white. Each item without a row turns red, and any red item shows the warning and returns
        ' False. For example, with three indicators and one unsaved, that one turns red and Next
        ' does not move.
        Dim bSucess As Boolean = True
        lvwIndicatorsOrIUS.BackColor = Color.White
        Dim aryCurRows() As DataRow
        Dim sCurVal As String
        sCurVal = ""
        mdts = New DataSet
        mdts.ReadXml(gsDI5Path & "Data\TALMENEX_MDG_FORMULAS.xml")
        For Each lvItem As ListViewItem In lvwIndicatorsOrIUS.Items
            aryCurRows = mdts.Tables(0).Select("Indicator_GId='" & lvItem.Tag & "'")
            If aryCurRows.Length = 0 Then
                lvItem.BackColor = Color.Red
                bSucess = False
            Else
                lvItem.BackColor = Color.White
            End If
        Next
        If bSucess = False Then
            ShowMsg(geMessageStrings.INVALID_VALUE, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        End If
        Return bSucess
    End Function

    ''' <summary>
    ''' Builds a comma list of quoted Gids from the IUS table of the saved report file. A value
    ''' containing "||" keeps only the part before its first pipe, so "g1||u1" becomes 'g1'.
    ''' Duplicates are not removed, and the trailing comma is trimmed. Rows that fail are skipped,
    ''' as are errors in the whole method.
    ''' </summary>
    Private Sub LoadSelectionsFromSavedReport()
        Try
            Dim dsSaved As New DataSet
            dsSaved.ReadXml(sXMLFilePath)
            Dim sSavedGids As String = ""
            For Each row As DataRow In dsSaved.Tables("IUS").Rows
                Try
                    If row("IndicatorGid").ToString.Contains("||") Then
                        sSavedGids &= "'" & row("IndicatorGid").ToString.Split("|"c)(0) & "',"
                    Else
                        sSavedGids &= "'" & row("IndicatorGid").ToString & "',"
                    End If
                Catch
                End Try
            Next
            sSavedGids = sSavedGids.TrimEnd(","c)

            Dim oCurDataView As DataView

            oCurDataView = report.mdgreport.datahelper.GetIndicatorByGid(sSavedGids)


            lvwIndicatorsOrIUS.SuspendLayout()
            lvwIndicatorsOrIUS.Columns.Clear()
            lvwIndicatorsOrIUS.Items.Clear()
            lvwIndicatorsOrIUS.FullRowSelect = True
            lvwIndicatorsOrIUS.HideSelection = False
            lvwIndicatorsOrIUS.MultiSelect = False

            ' The list is filled only when IUS mode is off; otherwise it is left cleared. Rows
            ' flagged Indicator_Global are drawn in the shared global color.
            If Not mbShowIUS Then
                Dim lvItem As ListViewItem

                lvwIndicatorsOrIUS.Columns.Add(msIndicator, lvwIndicatorsOrIUS.Width - 3, HorizontalAlignment.Left)

                For Each dr As DataRowView In oCurDataView
                    lvItem = New ListViewItem
                    lvItem.Text = dr("Indicator_Name").ToString
                    lvItem.Tag = dr("Indicator_GId").ToString
                    If dr("Indicator_Global") = True Then
                        lvItem.ForeColor = goGlobalColor
                    End If
                    lvwIndicatorsOrIUS.Items.Add(lvItem)
                    lvItem = Nothing
                Next

            End If

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Locks everything that edits or saves formulas but not the indicator list, so formulas can
    ''' still be viewed when a saved report is loaded.
    ''' </summary>
    Private Sub DisableControls()
        btnSave.Enabled = False
        txtAR.Enabled = False
        txtTRGT2015.Enabled = False
        txtHT.Enabled = False
        txtTR.Enabled = False
        txtHTR.Enabled = False
        txtCAT1.Enabled = False
        txtCAT2.Enabled = False
        txtCAT3.Enabled = False
        txtCAT4.Enabled = False
        lvwFormulaFields.Enabled = False
        lvwFormulaFunctions.Enabled = False
        chkApplyToAll.Enabled = False
    End Sub

#End Region

End Class
