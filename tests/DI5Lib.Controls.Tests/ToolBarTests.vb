
''' <summary>The tool bar reports the location its callers compare for each button.</summary>
Public Class ToolBarTests

    ''' <summary>
    ''' -1 is returned when no event was raised, as happens for a disabled button.
    ''' </summary>
    Private Shared Function Click(ByVal oBar As DI5_ToolBar.DI5_ToolBar, ByVal eButton As clsButton.ButtonTypes) As Integer
        Dim iLocation As Integer = -1
        ' The delegate is kept in a variable so the same one can be removed afterwards; each call
        ' leaves no handler of its own on the bar.
        Dim oHandler As DI5_ToolBar.DI5_ToolBar.DI_ToolBar_Button_ClickedEventHandler = Sub(i As Integer) iLocation = i
        AddHandler oBar.DI_ToolBar_Button_Clicked, oHandler
        ' Items are looked up by name, and that name is the ButtonTypes member's name.
        CType(oBar.tsBar.Items(eButton.ToString), ToolStripButton).PerformClick()
        RemoveHandler oBar.DI_ToolBar_Button_Clicked, oHandler
        Return iLocation
    End Function

    <Fact>
    Public Sub EachBarReportsItsButtonsLocations()
        Dim oBar As New DI5_ToolBar.DI5_ToolBar
        oBar.diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DataEntry
        oBar.diMet_ButtonsEnable(clsButton.ButtonTypes.Sort, True)
        oBar.diMet_ButtonsEnable(clsButton.ButtonTypes.DockUndockHorizontally, True)
        oBar.diMet_ButtonsText(clsButton.ButtonTypes.Import, "Import")
        oBar.diMet_LoadToolBarButtons()
        ' The location reported depends on the bar type: on DataEntry, Import is 9, Sort 6 and
        ' Dock 7.
        Assert.Equal(9, Click(oBar, clsButton.ButtonTypes.Import))
        Assert.Equal(6, Click(oBar, clsButton.ButtonTypes.Sort))
        Assert.Equal(7, Click(oBar, clsButton.ButtonTypes.DockUndockHorizontally))

        ' The same bar is retyped and reloaded; buttons enabled earlier are not assumed to be
        ' cleared.
        oBar.diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.ButtonToolbar
        oBar.diMet_ButtonsEnable(clsButton.ButtonTypes.SortCriteria, True)
        oBar.diMet_ButtonsEnable(clsButton.ButtonTypes.Import, True)
        oBar.diMet_LoadToolBarButtons()
        ' On ButtonToolbar, SortCriteria reports Sort's enum value, so a caller comparing against
        ' Sort handles both buttons.
        Assert.Equal(CInt(clsButton.ButtonTypes.Sort), Click(oBar, clsButton.ButtonTypes.SortCriteria))
        Assert.Equal(CInt(clsButton.ButtonTypes.Import), Click(oBar, clsButton.ButtonTypes.Import))

        oBar.diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.MainScreen
        For Each eButton In New clsButton.ButtonTypes() {clsButton.ButtonTypes.Import, clsButton.ButtonTypes.Export, clsButton.ButtonTypes.Print, clsButton.ButtonTypes.Open}
            oBar.diMet_ButtonsText(eButton, eButton.ToString)
        Next
        ' An explicit location overrides the bar type's default: Export then reports 12.
        oBar.diMet_ButtonsLocation(clsButton.ButtonTypes.Export, 12)
        oBar.diMet_LoadToolBarButtons()
        ' The buttons appear in the bar type's own order, not in the order their text was set.
        Assert.Equal(New String() {"Open", "Print", "Import", "Export"}, oBar.tsBar.Items.Cast(Of ToolStripItem).Select(Function(o) o.Text).ToArray)
        ' Import reports 3 here but 9 on the DataEntry bar.
        Assert.Equal(3, Click(oBar, clsButton.ButtonTypes.Import))
        Assert.Equal(12, Click(oBar, clsButton.ButtonTypes.Export))
    End Sub

    <Fact>
    Public Sub ModeButtonsStayPressedAndHiddenOrDisabledOnesDoNotShowOrClick()
        Dim oBar As New DI5_ToolBar.DI5_ToolBar
        oBar.diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.Tools
        oBar.diMet_ButtonsText(clsButton.ButtonTypes.App_Pan, "Pan")
        oBar.diMet_ButtonsText(clsButton.ButtonTypes.HighLight_Full_Extent, "Full")
        ' Hiding Tools_Print leaves two items, the two buttons given text.
        oBar.diMet_ButtonsShow(clsButton.ButtonTypes.Tools_Print, False)
        oBar.diMet_LoadToolBarButtons()
        Assert.Equal(2, oBar.tsBar.Items.Count)
        ' Pan is a mode button: each click reports 6 and flips Checked, so two clicks leave it
        ' unpressed.
        Assert.Equal(6, Click(oBar, clsButton.ButtonTypes.App_Pan))
        Assert.True(oBar.diprop_Checked(clsButton.ButtonTypes.App_Pan))
        Assert.Equal(6, Click(oBar, clsButton.ButtonTypes.App_Pan))
        Assert.False(oBar.diprop_Checked(clsButton.ButtonTypes.App_Pan))
        ' Full extent is a plain action; clicking it never leaves it pressed.
        Assert.Equal(2, Click(oBar, clsButton.ButtonTypes.HighLight_Full_Extent))
        Assert.False(oBar.diprop_Checked(clsButton.ButtonTypes.HighLight_Full_Extent))

        ' Disabling takes effect without reloading, and the click raises nothing.
        oBar.diMet_ButtonsEnable(clsButton.ButtonTypes.App_Pan, False)
        Assert.Equal(-1, Click(oBar, clsButton.ButtonTypes.App_Pan))
    End Sub

    <Fact>
    Public Sub MapBarShowButtonsStayPressed()
        Dim oBar As New DI5_ToolBar.DI5_ToolBar
        oBar.diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.TextOnly
        For Each eButton In New clsButton.ButtonTypes() {clsButton.ButtonTypes.Select, clsButton.ButtonTypes.SHOWBYAREA, clsButton.ButtonTypes.FULLSCREEN}
            oBar.diMet_ButtonsText(eButton, eButton.ToString)
        Next
        oBar.diMet_LoadToolBarButtons()
        ' SHOWBYAREA reports 2 and stays pressed after its click.
        Assert.Equal(2, Click(oBar, clsButton.ButtonTypes.SHOWBYAREA))
        Assert.True(oBar.diprop_Checked(clsButton.ButtonTypes.SHOWBYAREA))
        ' FULLSCREEN toggles: the first click presses it and the second releases it.
        For Each bPressed As Boolean In New Boolean() {True, False}
            Click(oBar, clsButton.ButtonTypes.FULLSCREEN)
            Assert.Equal(bPressed, oBar.diprop_Checked(clsButton.ButtonTypes.FULLSCREEN))
        Next
        ' The map screen presses its pointer button from code.
        oBar.diprop_Checked(clsButton.ButtonTypes.Select) = True
        ' Select is item 0, so setting diprop_Checked from code presses the first button in the
        ' bar.
        Assert.True(CType(oBar.tsBar.Items(0), ToolStripButton).Checked)
    End Sub

End Class
