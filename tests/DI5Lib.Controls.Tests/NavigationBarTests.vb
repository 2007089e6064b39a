<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>


''' <summary>The wizard navigation bar: step selection by key and which buttons raise their events.</summary>
Public Class NavigationBarTests

    ''' <summary>
    ''' Handlers are attached before diprop_SetForms. The first test's Assert.Empty then proves that
    ''' loading the steps raises no selection.
    ''' </summary>
    Private Shared Function NewBar(ByVal aSteps(,) As String, ByVal oRaised As List(Of String)) As DI5_NavigationBar.DI5_NavigationBar
        Dim oBar As New DI5_NavigationBar.DI5_NavigationBar
        ' The selection event carries the step's key (column 0), never its caption.
        AddHandler oBar.DINav_FormSelection_Changed, Sub(s As String) oRaised.Add("select:" & s)
        AddHandler oBar.DINav_Next_Clicked, Sub() oRaised.Add("next")
        AddHandler oBar.DINav_Previous_Clicked, Sub() oRaised.Add("back")
        AddHandler oBar.DINav_Cancel_Clicked, Sub() oRaised.Add("cancel")
        AddHandler oBar.DINav_Finish_Clicked, Sub() oRaised.Add("finish")
        ' Each row is {key, caption}; cmbForms shows the captions and the selection events carry
        ' the keys.
        oBar.diprop_SetForms = aSteps
        Return oBar
    End Function

    <Fact>
    Public Sub SelectingAStepByKeyShowsItsCaptionAndRaisesTheKey()
        Dim oRaised As New List(Of String)
        Dim aSteps(,) As String = {{"frmSelectDatabase", "Database"}, {"frmIndicator", "Indicators"}, {"frmArea", "Areas"}}
        Dim oBar = NewBar(aSteps, oRaised)
        Assert.Empty(oRaised)
        ' Right after loading, no step is selected and the property reads as an empty string.
        Assert.Equal("", oBar.diprop_SelectedItem)

        ' The key is matched without regard to case, and reading the property back gives the
        ' stored spelling, frmIndicator.
        oBar.diprop_SelectedItem = "FRMINDICATOR"
        Assert.Equal("frmIndicator", oBar.diprop_SelectedItem)
        Assert.Equal("Indicators", oBar.cmbForms.Text)
        Assert.Equal(New String() {"select:frmIndicator"}, oRaised.ToArray)

        ' The same step again, a caption or an unknown key change nothing.
        oBar.diprop_SelectedItem = "frmIndicator"
        ' "Areas" is a caption, not a key, so it finds no step.
        oBar.diprop_SelectedItem = "Areas"
        ' Nothing is ignored rather than clearing the selection.
        oBar.diprop_SelectedItem = Nothing
        Assert.Equal("frmIndicator", oBar.diprop_SelectedItem)
        ' Only the first assignment raised anything: re-selecting the current step is silent.
        Assert.Single(oRaised)

        ' The user's pick raises the key; Goto raises it again.
        oBar.cmbForms.SelectedIndex = 2
        ' Goto raises the current key again even though nothing changed, unlike assigning the
        ' property.
        oBar.btnGoto.PerformClick()
        Assert.Equal(New String() {"select:frmIndicator", "select:frmArea", "select:frmArea"}, oRaised.ToArray)
    End Sub

    <Fact>
    Public Sub NumberedStepsAreSelectedByNumber()
        Dim oRaised As New List(Of String)
        Dim aSteps(,) As String = {{"1", "Layout"}, {"2", "Titles"}, {"3", "Options"}}
        Dim oBar = NewBar(aSteps, oRaised)
        ' An Integer 3 matches the key "3", so numeric and string keys select the same step.
        oBar.diprop_SelectedItem = 3
        Assert.Equal("Options", oBar.cmbForms.Text)
        Assert.Equal(New String() {"select:3"}, oRaised.ToArray)
    End Sub

    <Fact>
    Public Sub OnlyEnabledButtonsRaiseTheirEvents()
        Dim oRaised As New List(Of String)
        ' With a single step, all four buttons still start enabled, as the first assertion shows.
        Dim oBar = NewBar(New String(,) {{"1", "One"}}, oRaised)
        Using oForm As New Form
            oForm.Controls.Add(oBar)
            ' Button.PerformClick acts only when the button can be selected, which needs it
            ' visible on a shown form. Without Show, no event would be raised at all.
            oForm.Show()
            oBar.btnCancel.PerformClick()
            oBar.btnBack.PerformClick()
            oBar.btnNext.PerformClick()
            oBar.btnFinish.PerformClick()
            Assert.Equal(New String() {"cancel", "back", "next", "finish"}, oRaised.ToArray)

            oRaised.Clear()
            ' diprop_EnableButton is an indexed property keyed by ButtonType.
            oBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next) = False
            oBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Finish) = False
            oBar.btnNext.PerformClick()
            oBar.btnFinish.PerformClick()
            ' Disabled buttons ignore PerformClick, so neither event fires.
            Assert.Empty(oRaised)
            Assert.False(oBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next))
            ' Back was never touched and stays enabled.
            Assert.True(oBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Back))

            ' Callers also name buttons by number: 3 is Next, 4 is Goto.
            oBar.diprop_EnableButton(3) = True
            ' Numeric indexes map as 3 to Next and 4 to Goto, as the two asserts below confirm.
            oBar.diprop_EnableButton(4) = False
            Assert.True(oBar.btnNext.Enabled)
            Assert.False(oBar.btnGoto.Enabled)
            ' The form is closed before Using disposes it.
            oForm.Close()
        End Using
    End Sub

End Class
