' Builds the editable grids for two modes of the calculation wizard: a percentage-weight grid for
' composite indexes and a conversion-factor grid for unit transformation. SetTableStyle defines
' each grid's columns under the mapping names "tblWeight" and "tblConversion". SetDataGrid fills
' DataTables carrying those same names, so the styles bind to them. The subgroup check box sets
' mbShowSubgroup, which SetDataGrid reads when it builds indicator labels. meWizardType picks the
' branch in both methods, and any other value leaves both grids unchanged.
#Region " Imports "

Imports System.Windows.Forms
Imports System.ComponentModel

Imports Microsoft.Office.Interop

Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL.UI.UIUtility
Imports Infragistics.Win.UltraWinGrid
Imports GaltaRio.Lib.DI_LibBAL.UI
Imports GaltaRio.Lib.DI_LibBAL.UI.FlexGrid

#End Region

Partial Public Class frmCalculates
    Inherits RTLForm

    Private Sub chk3_1_SubGroup_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk3_1_SubGroup.CheckedChanged
        ' When mbFormLoad is False, the checked state is neither stored nor used to refresh the
        ' list view.
        If mbFormLoad Then
            mbShowSubgroup = chk3_1_SubGroup.Checked
            SetListView()
        End If
    End Sub

    ''' <summary>
    ''' Each style's MappingName must equal the name of the DataTable built in SetDataGrid;
    ''' otherwise the grid ignores the style and shows default columns.
    ''' </summary>
    Private Sub SetTableStyle()
        Dim dgTableStyle As New System.Windows.Forms.DataGridTableStyle
        dgTableStyle.AllowSorting = False
        dgTableStyle.RowHeadersVisible = False
        If meWizardType = WizardType.CompositeIndex Then
            dgTableStyle.MappingName = "tblWeight"
            Dim dgBoolColumn As System.Windows.Forms.DataGridBoolColumn
            Dim dgIndicatorColumn As New System.Windows.Forms.DataGridTextBoxColumn
            dgIndicatorColumn.MappingName = "Indicator"
            dgIndicatorColumn.HeaderText = msLangugeString.INDICATOR
            dgIndicatorColumn.NullText = ""
            dgIndicatorColumn.ReadOnly = True
            ' The indicator column takes the width left after the two 150-pixel columns plus 5
            ' pixels, so a 605-pixel grid gives it 300.
            dgIndicatorColumn.Width = dg3_2_Weight.Width - 305
            dgTableStyle.GridColumnStyles.Add(dgIndicatorColumn)
            Dim dgWeightColumn As New System.Windows.Forms.DataGridTextBoxColumn
            dgWeightColumn.MappingName = "Weight"
            dgWeightColumn.HeaderText = msLangugeString.PERCENT_WEIGHT
            ' Three characters is enough for any whole-number percentage up to 100.
            dgWeightColumn.TextBox.MaxLength = 3
            dgWeightColumn.Alignment = HorizontalAlignment.Center
            dgWeightColumn.NullText = ""
            dgWeightColumn.Width = 150
            dgTableStyle.GridColumnStyles.Add(dgWeightColumn)
            dgBoolColumn = New System.Windows.Forms.DataGridBoolColumn
            dgBoolColumn.MappingName = "HighIsGood"
            dgBoolColumn.HeaderText = msLangugeString.HIGHISGOOD
            dgBoolColumn.Alignment = HorizontalAlignment.Center
            dgBoolColumn.NullText = ""
            dgBoolColumn.Width = 150
            dgTableStyle.GridColumnStyles.Add(dgBoolColumn)
            ' Clearing first means repeated calls leave exactly one style on the grid.
            dg3_2_Weight.TableStyles.Clear()
            dg3_2_Weight.TableStyles.Add(dgTableStyle)
        ElseIf meWizardType = WizardType.TransformUnit Then
            dgTableStyle.MappingName = "tblConversion"
            Dim dgFactorColumn As System.Windows.Forms.DataGridTextBoxColumn
            Dim dgUnitColumn As New System.Windows.Forms.DataGridTextBoxColumn
            dgUnitColumn.MappingName = "Unit"
            dgUnitColumn.HeaderText = msLangugeString.UNIT
            dgUnitColumn.NullText = ""
            dgUnitColumn.ReadOnly = True
            ' The unit column takes the width left after the 200-pixel factor column plus 5
            ' pixels.
            dgUnitColumn.Width = dg5_2_Conversion.Width - 205
            dgTableStyle.GridColumnStyles.Add(dgUnitColumn)
            dgFactorColumn = New System.Windows.Forms.DataGridTextBoxColumn
            dgFactorColumn.MappingName = "Factor"
            dgFactorColumn.HeaderText = msLangugeString.CONVERSION_FACTOR
            dgFactorColumn.Alignment = HorizontalAlignment.Center
            dgFactorColumn.NullText = ""
            dgFactorColumn.Width = 200
            dgTableStyle.GridColumnStyles.Add(dgFactorColumn)
            dg5_2_Conversion.TableStyles.Clear()
            dg5_2_Conversion.TableStyles.Add(dgTableStyle)
        End If
    End Sub

    Private Sub SetDataGrid()
        Dim dtWeight As DataTable
        Dim dvWeight As DataView
        Dim i As Integer
        Dim sngTotal As Single
        Dim drWeight As DataRow
        Dim dtConversion As DataTable
        Dim dvData As DataView
        Dim drvUnit As DataRowView
        Dim drConversion As DataRow
        Dim oParams() As Object

        If meWizardType = WizardType.CompositeIndex Then
            dtWeight = New DataTable("tblWeight")
            dtWeight.Columns.Add("Indicator", System.Type.GetType("System.String"))
            dtWeight.Columns.Add("Weight", System.Type.GetType("System.Int32"))
            dtWeight.Columns.Add("HighIsGood", System.Type.GetType("System.Boolean"))
            With lv3_1_Selected
                For i = 0 To .Items.Count - 1
                    drWeight = dtWeight.NewRow()
                    ' With subgroups shown, the label joins the first two subitems with " ~ ".
                    If mbShowSubgroup Then
                        drWeight("Indicator") = .Items(i).SubItems(0).Text & " ~ " & .Items(i).SubItems(1).Text
                    Else
                        drWeight("Indicator") = .Items(i).SubItems(0).Text
                    End If
                    ' Every row except the last gets an equal share rounded to a whole number, and
                    ' the last row gets the remainder, so the weights add up to 100. With 3 items
                    ' this gives 33, 33, 34. With 6 items it gives five rows of 17 and a last row
                    ' of 15. Math.Round rounds halves to even, so 8 items get 12 each (from 12.5)
                    ' and the last gets 16.
                    If i = .Items.Count - 1 Then
                        drWeight("Weight") = 100.0F - sngTotal
                    Else
                        drWeight("Weight") = Math.Round(100 / .Items.Count, 0)
                    End If
                    ' The total is added after the last-row check, so on the last row it holds
                    ' only the earlier rows' shares.
                    sngTotal = CSng(sngTotal + Math.Round(100 / .Items.Count, 0))
                    ' Every indicator starts with high values counted as good.
                    drWeight("HighIsGood") = True
                    dtWeight.Rows.Add(drWeight)
                    drWeight = Nothing
                Next
            End With
            dvWeight = New DataView(dtWeight)
            ' Blocking new and deleted rows keeps the grid matched to the selected indicators,
            ' leaving only cell values editable.
            dvWeight.AllowNew = False
            dvWeight.AllowDelete = False
            dg3_2_Weight.DataSource = dvWeight
        ElseIf meWizardType = WizardType.TransformUnit Then
            Dim sMethodName As String = "Data_GetUniqueList"
            ReDim oParams(0)
            oParams(0) = GaltaRio.UserInterface.Queries.SelectionType.Unit
            ' The unique unit list is fetched through the named method. It is then filtered to the
            ' indicator whose NId is the Tag of the first selected item, so lv5_1_Selected must
            ' contain at least one item.
            dvData = [Global].ExecuteMethod(sMethodName, oParams)
            dvData.RowFilter = "Indicator_NId=" & lv5_1_Selected.Items(0).Tag
            dtConversion = New DataTable("tblConversion")
            dtConversion.Columns.Add("Unit_NId", System.Type.GetType("System.String"))
            dtConversion.Columns.Add("Unit", System.Type.GetType("System.String"))
            dtConversion.Columns.Add("Factor", System.Type.GetType("System.Single"))
            With lv3_1_Selected
                For Each drvUnit In dvData
                    drConversion = dtConversion.NewRow()
                    drConversion("Unit_NId") = drvUnit("Unit_NId")
                    drConversion("Unit") = drvUnit("Unit_Name")
                    ' Every unit starts with a conversion factor of 1, meaning no change.
                    drConversion("Factor") = 1
                    dtConversion.Rows.Add(drConversion)
                    drConversion = Nothing
                Next
            End With
            dvData = New DataView(dtConversion)
            dvData.AllowNew = False
            dvData.AllowDelete = False
            dg5_2_Conversion.DataSource = dvData
            ' The unit text box shows the Unit column (index 1) of the first row, which also
            ' becomes moDESheetInfo.Unit. This line needs at least one unit row for the indicator.
            txt5_2_Unit.Text = CStr(dvData(0)(1))
            moDESheetInfo.Unit = txt5_2_Unit.Text
        End If
    End Sub

End Class
