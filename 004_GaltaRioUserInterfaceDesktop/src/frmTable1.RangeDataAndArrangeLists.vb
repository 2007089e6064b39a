' Prepares two steps of the table form: range breaks with their colours and indicator list, and
' the arrangement lists that set how classifications, rows and row values are placed.
' InitializeRangeData fills the range controls and sets mbProcessedRange. InitiateStep3 builds the
' arrangement list views through SetArrangementListViews, which calls FillSelListViews and then
' GetColumnsHeader, and then sets mbProcessedStep3. UpdateRowValList writes into dtRowValArrang,
' so SetArrangementListViews must have created that table first; each new call replaces it with an
' empty one.
Imports System.Xml.XPath
Imports System.Windows.Forms
Imports System.Drawing

Partial Public Class frmTable1
    Inherits RTLForm

#Region "Form Designer Variables...."

#End Region

#Region "Variable Declaration"

#End Region

    ''' <summary>
    ''' Reads the colour text held in item 4 of the bound row and compares it with the back colour
    ''' of cell 4. If they differ, the DisplayColor cell gets that colour as both back and fore
    ''' colour, so its text blends into the swatch. Any failure, such as colour text that cannot be
    ''' parsed, is swallowed and leaves the row as it is.
    ''' </summary>
    Private Sub dgRange_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles dgrange.InitializeRow
        Try
            Dim sColorCode As String = CType(e.Row.ListObject, DataRowView).Row.Item(4).ToString()
            If System.Drawing.ColorTranslator.ToHtml(e.Row.Cells(4).Appearance.BackColor) <> sColorCode Then
                e.Row.Cells("DisplayColor").Appearance.BackColor = System.Drawing.ColorTranslator.FromHtml(sColorCode)
                e.Row.Cells("DisplayColor").Appearance.ForeColor = System.Drawing.ColorTranslator.FromHtml(sColorCode)
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Only column 5 is affected: it is made read-only and its background is applied. When no
    ''' background is passed in, the colour comes from the column just before it in the bound
    ''' DataTable, so row 2 uses Rows(2).Item(4).
    ''' </summary>
    Private Sub SetColorColumn(ByVal sender As System.Object, ByVal e As DataGridEnableEventArgs)
        '*** Disable "Display Color" Column of Range DG ***
        If e.Column = 5 Then
            e.EnableValue = False
            e.ApplyBGClr = True
            If e.BackClr = Nothing Then
                e.BackClr = CType(dgrange.DataSource, DataTable).Rows(e.Row).Item(e.Column - 1).ToString()
            End If
        End If

    End Sub

    Private Sub InitializeRangeData()
        Dim oLangDoc As Xml.XmlDocument = [Global].GetLanguageFile
        Me.nudBreaks.Value = 4
        Me.nudDecimal.Value = "0"
        If IsNothing(goDataView) Then goDataView = tables.GetData()
        If mbReportApplyColor = False Then
            ' With four breaks the array holds indices 0 to 3, matching the four default map
            ' colours written next. Preserve keeps any entries already in the array, but these
            ' four are overwritten here.
            ReDim Preserve arrRangeColor(CInt(nudBreaks.Value) - 1)
            arrRangeColor(0) = ColorTranslator.ToHtml(goMapColor1)
            arrRangeColor(1) = ColorTranslator.ToHtml(goMapColor2)
            arrRangeColor(2) = ColorTranslator.ToHtml(goMapColor3)
            arrRangeColor(3) = ColorTranslator.ToHtml(goMapColor4)
        End If
        'changer for drop down

        Dim loDT As New Data.DataTable
        ' Caption and value pairs for the break-method combo. The numbers 0 to 3 are the values
        ' the combo returns, while the captions come from the language file.
        With loDT
            .Columns.Add("Caption")
            .Columns.Add("Value")
            .Rows.Add([Global].GetLngStringValue(oLangDoc, "EQUALCOUNT"), 0)
            .Rows.Add([Global].GetLngStringValue(oLangDoc, "EQUALSIZE"), 1)
            .Rows.Add([Global].GetLngStringValue(oLangDoc, "CONTINUOUS"), 2)
            .Rows.Add([Global].GetLngStringValue(oLangDoc, "DISCONTINUOUS"), 3)
        End With

        With Me.cmbBreaks
            .DataSource = loDT
            .DisplayMember = "Caption"
            .ValueMember = "Value"
            ' Index 2 is the row with value 2, the CONTINUOUS caption.
            .SelectedIndex = 2 'set default as continues
        End With

        ' mbProcessing stays True while both combos are refilled and is set back to False before
        ' the selection loop below, so that loop's selection changes happen with it False.
        mbProcessing = True
        With cmbHighGood.Items
            .Clear()
            .Add([Global].GetLngStringValue(oLangDoc, "YES"))
            .Add([Global].GetLngStringValue(oLangDoc, "NO"))
        End With
        cmbHighGood.SelectedIndex = 0

        Me.cmbIndicator.Items.Clear()
        Me.cmbIndicator.DataSource = moTable.GetDistinctIndicatorList()
        Me.cmbIndicator.DisplayMember = "IndicatorName"
        Me.cmbIndicator.ValueMember = "ID"
        mbProcessing = False
        'This code is just a workaround to load the breaks and statistics, at least once
        If CType(Me.cmbIndicator.DataSource, DataTable).Rows.Count > 1 Then
            Dim i As Integer
            ' Selecting each indicator in turn raises a selection change for every row, and the
            ' loop then returns to index 0. With a single row the index is already 0, so setting
            ' it again would raise no event; that is why the handler is called directly instead.
            For i = 0 To CType(Me.cmbIndicator.DataSource, DataTable).Rows.Count - 1
                Me.cmbIndicator.SelectedIndex = i
                Me.nudDecimal.Value = 0
            Next i
            Me.cmbIndicator.SelectedIndex = 0
        Else
            ' Call the event manually in case tehre is only one row which is all and selection index is 0 while the tables end has already been shown
            cmbIndicator_SelectedIndexChanged(Nothing, Nothing)
        End If

        oLangDoc = Nothing
        loDT = Nothing
        mbProcessedRange = True
    End Sub

    Private Sub InitiateStep3()
        SetArrangementListViews()
        ChecklstCheckbox()
        PageFormatting()
        chkICArrang.Enabled = True
        chkRowArrang.Enabled = True
        chkColArrang.Enabled = True
        mbProcessedStep3 = True
    End Sub

    ''' <summary>
    ''' Adds seven fixed classification entries with captions from the language file. Each Tag holds
    ''' a fixed key that does not change with the language, for example caption key CF with Tag
    ''' "Conceptual Framework". The text and tag of each lstRows item are then copied into lstRowSel
    ''' before the column headers are filled.
    ''' </summary>
    Private Sub FillSelListViews()
        Dim oAvlItm As System.Windows.Forms.ListViewItem
        Dim i As Integer
        Dim oLangDoc As Xml.XmlDocument = [Global].GetLanguageFile
        lstClassi.Items.Clear()
        oAvlItm = lstClassi.Items.Add([Global].GetLngStringValue(oLangDoc, "Sector".ToUpper()))
        oAvlItm.Tag = "Sector"
        oAvlItm = lstClassi.Items.Add([Global].GetLngStringValue(oLangDoc, "Goal".ToUpper()))
        oAvlItm.Tag = "Goal"
        oAvlItm = lstClassi.Items.Add([Global].GetLngStringValue(oLangDoc, "CF".ToUpper()))
        oAvlItm.Tag = "Conceptual Framework"
        oAvlItm = lstClassi.Items.Add([Global].GetLngStringValue(oLangDoc, "Theme".ToUpper()))
        oAvlItm.Tag = "Theme"
        oAvlItm = lstClassi.Items.Add([Global].GetLngStringValue(oLangDoc, "SOURCECOMMON".ToUpper()))
        oAvlItm.Tag = "Source"
        oAvlItm = lstClassi.Items.Add([Global].GetLngStringValue(oLangDoc, "Institution".ToUpper()))
        oAvlItm.Tag = "Institution"
        oAvlItm = lstClassi.Items.Add([Global].GetLngStringValue(oLangDoc, "Convention".ToUpper()))
        oAvlItm.Tag = "Convention"
        lstRowSel.Items.Clear()
        For i = 0 To lstRows.Items.Count - 1
            oAvlItm = lstRowSel.Items.Add(lstRows.Items(i).Text)
            oAvlItm.Tag = lstRows.Items(i).Tag
        Next i
        GetColumnsHeader()
    End Sub

    Private Sub SetArrangementListViews()
        Try
            Dim oLangDoc As Xml.XmlDocument = [Global].GetLanguageFile
            Me.lstClassi.Columns.Clear()
            ' Each list view has a single column sized to 95% of the control width, so it fits
            ' without horizontal scrolling.
            Me.lstClassi.Columns.Add([Global].GetLngStringValue(oLangDoc, "CLASSIFICATION_INDICATOR"), CInt(Me.lstClassi.Width * 0.95), HorizontalAlignment.Left)
            Me.lstClassiVal.Columns.Clear()
            Me.lstClassiVal.Columns.Add([Global].GetLngStringValue(oLangDoc, "CLASSIFICATION_SELECT"), CInt(Me.lstClassiVal.Width * 0.95), HorizontalAlignment.Left)
            Me.lstRowSel.Columns.Clear()
            Me.lstRowSel.Columns.Add([Global].GetLngStringValue(oLangDoc, "ROWS"), CInt(Me.lstRowSel.Width * 0.95), HorizontalAlignment.Left)
            Me.lstRowVal.Columns.Clear()
            Me.lstRowVal.Columns.Add([Global].GetLngStringValue(oLangDoc, "ROW_SELECT"), CInt(Me.lstRowVal.Width * 0.95), HorizontalAlignment.Left)

            ' RowN holds a row name and RowField holds one of its value texts, giving one table
            ' row per value.
            Me.dtRowValArrang = New Data.DataTable
            Dim loCol As New Data.DataColumn("RowN")
            Me.dtRowValArrang.Columns.Add(loCol)
            Dim loCol2 As New Data.DataColumn("RowField")
            Me.dtRowValArrang.Columns.Add(loCol2)
            FillSelListViews()
        Catch ex As Exception
            ' An error here is shown to the user, and InitiateStep3 still goes on to enable the
            ' checkboxes and set mbProcessedStep3.
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces every entry stored for sRowName with the current lstRowVal texts, in list order.
    ''' Single quotes are doubled for the Select filter, so O'Neil becomes 'O''Neil'. Left out, the
    ''' name is empty, and "" is used as a key like any other. If dtRowValArrang is Nothing, the
    ''' error is passed to ShowErrorMessage.
    ''' </summary>
    Public Sub UpdateRowValList(Optional ByVal sRowName As String = "")
        Dim i As Integer
        Dim oRow, oItem, oRow2 As DataRow
        Try
            If Me.dtRowValArrang.Select("RowN = '" & Replace(sRowName, "'", "''") & "'").Length <= 0 Then
                For i = 0 To lstRowVal.Items.Count - 1
                    oRow = Me.dtRowValArrang.NewRow
                    oRow(0) = sRowName
                    oRow(1) = lstRowVal.Items(i).Text
                    Me.dtRowValArrang.Rows.Add(oRow)
                Next
            Else
                ' Select returns an array, so removing rows from the table while looping over that
                ' array does not disturb the loop.
                For Each oItem In Me.dtRowValArrang.Select("RowN = '" & Replace(sRowName, "'", "''") & "'")
                    Me.dtRowValArrang.Rows.Remove(oItem)
                Next
                For i = 0 To lstRowVal.Items.Count - 1
                    oRow2 = Me.dtRowValArrang.NewRow
                    oRow2(0) = sRowName
                    oRow2(1) = lstRowVal.Items(i).Text
                    Me.dtRowValArrang.Rows.Add(oRow2)
                Next
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    Public Sub ChecklstCheckbox()
        Try

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

End Class
