''' <summary>
''' The calculate wizards on the sample database, opened from the data screen with the
''' enrolment data found from the home page, each saved as a new database whose values are read.
''' </summary>
Public Class CalculatesTests
    Implements IDisposable

    Private ReadOnly moStart As New StartTests
    Private ReadOnly moTimer As New Timer With {.Interval = 200}
    Private ReadOnly msNewDB As String = Path.Combine(gsAppPath, "Data", "Calc.mdb")
    Private moWizard As frmCalculates

    Public Sub New()
        StartTests.CopyItem(Path.Combine(StartTests.msOut, "Bin", "Templates"), Path.Combine(gsAppPath, "Bin", "Templates"))
        Assert.True(LoadSearchResults("enrolment"))
        goFrmMain.ShowRequiredPage("frmData")
        ' Answers the save dialog of Finish with the new database's name.
        AddHandler moTimer.Tick, AddressOf AnswerSaveDialog
        moTimer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        moTimer.Stop()
        moStart.Dispose()
    End Sub

    Private Sub AnswerSaveDialog(ByVal sender As Object, ByVal e As EventArgs)
        For Each oForm As Form In Application.OpenForms
            If oForm.Visible AndAlso oForm.Modal AndAlso oForm.Text.StartsWith("Save") Then
                SaveAs(oForm, msNewDB)
                Return
            End If
        Next
    End Sub

    ''' <summary>The wizard as the data screen opens it.</summary>
    Private Sub Open(ByVal eType As frmCalculates.WizardType)
        moWizard = New frmCalculates(eType)
        moWizard.Show()
        Application.DoEvents()
    End Sub

    Private Sub Click(ByVal sButton As String)
        CType(moWizard.DI5_NavBar.Controls.Find(sButton, True)(0), Button).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Double-clicks the available items whose text and subgroup are given.</summary>
    Private Shared Sub Pick(ByVal oList As ListView, ByVal sText As String, Optional ByVal sSubgroup As String = Nothing)
        For Each oItem As ListViewItem In oList.Items
            If Not oItem.Text.StartsWith(sText) OrElse (sSubgroup IsNot Nothing AndAlso oItem.SubItems(1).Text <> sSubgroup) Then Continue For
            ClickItem(oItem, 2)
        Next
    End Sub

    ''' <summary>Picks the first classification under the tree's root and names the new indicator.</summary>
    Private Shared Sub Target(ByVal oTree As TreeView, ByVal oIndicator As ComboBox, ByVal sIndicator As String)
        oTree.SelectedNode = oTree.Nodes(0).Nodes(0)
        oIndicator.Text = sIndicator
    End Sub

    ''' <summary>Finish: saves the new database; returns the values of sIndicator in it by area ID.</summary>
    Private Function Finish(ByVal sIndicator As String) As Dictionary(Of String, List(Of Double))
        Click("btnFinish")
        Assert.True(File.Exists(msNewDB))
        Dim oValues As New Dictionary(Of String, List(Of Double))
        Using oDb As New DI5_DB.DataBase(DI5_DB.DBServerType.ACCESS, msNewDB, "", "", "")
            For Each oRow As DataRowView In oDb.ExtractDataView("SELECT A.Area_ID, T.TimePeriod, S.Subgroup_Val, D.Data_Value FROM ((((UT_Data D INNER JOIN UT_Indicator_Unit_Subgroup IUS ON D.IUSNId = IUS.IUSNId) INNER JOIN UT_Indicator_en I ON IUS.Indicator_NId = I.Indicator_NId) INNER JOIN UT_Area_en A ON D.Area_NId = A.Area_NId) INNER JOIN UT_TimePeriod T ON D.TimePeriod_NId = T.TimePeriod_NId) INNER JOIN UT_Subgroup_Vals_en S ON IUS.Subgroup_Val_NId = S.Subgroup_Val_NId WHERE I.Indicator_Name = '" & sIndicator & "' ORDER BY D.Data_NId")
                Dim sKey As String = oRow(0) & " " & oRow(1) & " " & oRow(2)
                If Not oValues.ContainsKey(sKey) Then oValues.Add(sKey, New List(Of Double))
                oValues(sKey).Add(CDbl(oRow(3)))
            Next
        End Using
        Return oValues
    End Function

    ''' <summary>The data rows of the new database that belong to no indicator, unit and subgroup.</summary>
    Private Function RowsWithoutIUS() As Integer
        Using oDb As New DI5_DB.DataBase(DI5_DB.DBServerType.ACCESS, msNewDB, "", "", "")
            Return CInt(oDb.ExecuteScalar("SELECT COUNT(*) FROM UT_Data WHERE IUSNId NOT IN (SELECT IUSNId FROM UT_Indicator_Unit_Subgroup)"))
        End Using
    End Function

    ''' <summary>The data of the search "Percent": enrolment (Total, Female, Male) and poverty (Total only).</summary>
    Private Sub SelectPercentData()
        Assert.True(LoadSearchResults("Percent"))
        goFrmMain.ShowRequiredPage("frmData")
    End Sub

    <Fact>
    Public Sub Percent_SavesTheNumeratorAsAPercentOfTheDenominator()
        Open(frmCalculates.WizardType.Percent)
        Pick(moWizard.lv1_1_Available, "Net enrolment", "Female")
        Click("btnNext")
        Pick(moWizard.lv1_2_Available, "Net enrolment", "Total")
        Click("btnNext")
        Target(moWizard.tv1_3_IC, moWizard.cbo1_3_Indicator, "Female enrolment share")
        Click("btnNext")
        Click("btnNext")
        Dim oValues As Dictionary(Of String, List(Of Double)) = Finish("Female enrolment share")
        ' Utopia 2007 (NSO): 77.5 of 75.1
        Assert.Contains(103.0, oValues("UTO 2007 Female"))
    End Sub

    <Fact>
    Public Sub HundredMinus_SavesTheRestOfOneHundred()
        Open(frmCalculates.WizardType.HundredMinus)
        Pick(moWizard.lv2_1_Available, "Net enrolment")
        Click("btnNext")
        Target(moWizard.tv2_2_IC, moWizard.cbo2_2_Indicator, "Out of school")
        Click("btnNext")
        Click("btnNext")
        ' Utopia 1990, Total and Male: 100 - 54.7, 100 - 56.7
        Dim oValues As Dictionary(Of String, List(Of Double)) = Finish("Out of school")
        Assert.Contains(45.0, oValues("UTO 1990 Total"))
        Assert.Contains(43.0, oValues("UTO 1990 Male"))
    End Sub

    <Fact>
    Public Sub Percent_SavedUnderAnIndicatorWithoutThatSubgroupSavesNoRowWithoutIUS()
        SelectPercentData()
        Open(frmCalculates.WizardType.Percent)
        Pick(moWizard.lv1_1_Available, "Net enrolment", "Female")
        Click("btnNext")
        Pick(moWizard.lv1_2_Available, "Net enrolment", "Total")
        Click("btnNext")
        ' Poverty, Percent and Female all exist, but poverty has no Female.
        Target(moWizard.tv1_3_IC, moWizard.cbo1_3_Indicator, "Population below $1 a day")
        Click("btnNext")
        Click("btnNext")
        Finish("Population below $1 a day")
        Assert.Equal(0, RowsWithoutIUS())
    End Sub

    <Fact>
    Public Sub HundredMinus_SavedUnderAnIndicatorWithOneOfTheSubgroupsSavesItsRowsOnly()
        SelectPercentData()
        Open(frmCalculates.WizardType.HundredMinus)
        Pick(moWizard.lv2_1_Available, "Net enrolment")
        Click("btnNext")
        Target(moWizard.tv2_2_IC, moWizard.cbo2_2_Indicator, "Population below $1 a day")
        Click("btnNext")
        Click("btnNext")
        ' Utopia 1990 Total: 100 - 54.7 beside poverty's own value; Female and Male rows have no IUS.
        Dim oValues As Dictionary(Of String, List(Of Double)) = Finish("Population below $1 a day")
        Assert.Contains(45.0, oValues("UTO 1990 Total"))
        Assert.Equal(0, RowsWithoutIUS())
    End Sub

    <Fact>
    Public Sub CompositeIndex_SavesTheWeightedIndexOfTheIndicators()
        Open(frmCalculates.WizardType.CompositeIndex)
        Pick(moWizard.lv3_1_Available, "Net enrolment", "Female")
        Pick(moWizard.lv3_1_Available, "Net enrolment", "Male")
        Click("btnNext")
        Click("btnNext")
        Target(moWizard.tv3_3_IC, moWizard.cbo3_3_Indicator, "Enrolment index")
        Click("btnNext")
        Click("btnNext")
        ' 1990, half each, scaled from the lowest (Utopia) to the highest (East)
        Dim oValues As Dictionary(Of String, List(Of Double)) = Finish("Enrolment index")
        Assert.Contains(0.0, oValues("UTO 1990 [Female] + [Male]"))
        Assert.Contains(100.0, oValues("UTO003 1990 [Female] + [Male]"))
        Assert.Contains(38.0, oValues("UTO002 1990 [Female] + [Male]"))
    End Sub

    <Fact>
    Public Sub SubTotal_SavesTheSumOfTheAreasBelowForTheLevelChecked()
        Open(frmCalculates.WizardType.SubTotal)
        Pick(moWizard.lv4_1_Available, "Net enrolment")
        Click("btnNext")
        Click("btnNext")
        Click("btnNext")
        ' One new row for each subgroup and period of Utopia, after its own values: the sum of its
        ' five regions' values (1990 Female 52 + 54 + 62 + 60 + 64; 2007 Total 80 + 82 + 77 + 82 +
        ' 81 + 84, North with two sources).
        Dim oValues As Dictionary(Of String, List(Of Double)) = Finish("Net enrolment ratio in primary education")
        Assert.Equal(New Double() {55.6, 292.0}, oValues("UTO 1990 Female"))
        Assert.Equal(New Double() {56.7, 325.0}, oValues("UTO 1990 Male"))
        Assert.Equal(New Double() {75.1, 77.0, 486.0}, oValues("UTO 2007 Total"))
    End Sub

    <Fact>
    Public Sub TransformUnit_SavesTheValuesTimesTheFactor()
        Open(frmCalculates.WizardType.TransformUnit)
        Pick(moWizard.lv5_1_Available, "Net enrolment")
        Click("btnNext")
        CType(moWizard.dg5_2_Conversion.DataSource, DataView)(0)("Factor") = 10
        moWizard.txt5_2_Unit.Text = "Per mille"
        Click("btnNext")
        Target(moWizard.tv5_3_IC, moWizard.cbo5_3_Indicator, "Enrolment per mille")
        Click("btnNext")
        Click("btnNext")
        ' Utopia 1990: 54.7 and 56.7 times 10, each under its own subgroup
        Dim oValues As Dictionary(Of String, List(Of Double)) = Finish("Enrolment per mille")
        Assert.Contains(547.0, oValues("UTO 1990 Total"))
        Assert.Contains(567.0, oValues("UTO 1990 Male"))
    End Sub

    <Fact>
    Public Sub UserDefinedFormula_SavesTheFormulaOfTheLabelledIndicators()
        Open(frmCalculates.WizardType.UserDefinedFormula)
        moWizard.txt6_1_Formula.Text = "A+B"
        Click("btnNext")
        Target(moWizard.tv6_2_IC, moWizard.cbo6_2_Indicator, "Female plus male")
        Click("btnNext")
        Click("btnNext")
        ' East 1990: 61.9 + 68.4
        Assert.Contains(130.0, Finish("Female plus male")("UTO003 1990 [Female] + [Male]"))
    End Sub

End Class
