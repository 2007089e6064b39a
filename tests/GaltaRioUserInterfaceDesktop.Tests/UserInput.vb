''' <summary>
''' The user's mouse and keys, sent with xdotool to the display the tests run on, and the events
''' they make handled before the test goes on.
''' </summary>
Friend Module UserInput

    ''' <summary>Clicks (iTimes times) a point of a control with the mouse, then sends sThen (keys, text).</summary>
    Friend Sub Click(ByVal oControl As Control, ByVal oAt As Drawing.Point, Optional ByVal sThen As String = "", Optional ByVal iTimes As Integer = 1)
        Dim oPoint As Drawing.Point = oControl.PointToScreen(oAt)
        Diagnostics.Process.Start("xdotool", "mousemove " & oPoint.X & " " & oPoint.Y & " click --repeat " & iTimes & " 1 " & sThen).WaitForExit()
        Dim dUntil As Date = Now.AddSeconds(1)
        Do While Now < dUntil
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>Presses a mouse button (1 left, 3 right) at a point of a control, moves to another and releases it there.</summary>
    Friend Sub Drag(ByVal oControl As Control, ByVal oFrom As Drawing.Point, ByVal oTo As Drawing.Point, Optional ByVal iButton As Integer = 1)
        Dim p1 As Drawing.Point = oControl.PointToScreen(oFrom), p2 As Drawing.Point = oControl.PointToScreen(oTo)
        Diagnostics.Process.Start("xdotool", "mousemove " & p1.X & " " & p1.Y & " mousedown " & iButton & " mousemove " & p2.X & " " & p2.Y & " mouseup " & iButton).WaitForExit()
        Dim dUntil As Date = Now.AddSeconds(1)
        Do While Now < dUntil
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>Clicks (iTimes times) a list view item, scrolled into view, at its left end (its icon).</summary>
    Friend Sub ClickItem(ByVal oItem As ListViewItem, Optional ByVal iTimes As Integer = 1)
        oItem.EnsureVisible()
        Click(oItem.ListView, New Drawing.Point(oItem.Bounds.X + 5, oItem.Bounds.Y + oItem.Bounds.Height \ 2), iTimes:=iTimes)
    End Sub

    ''' <summary>Clicks the button captioned sCaption on a DI5 tool bar (the ToolStrip inside it).</summary>
    Friend Sub ClickToolBar(ByVal oBar As Control, ByVal sCaption As String)
        oBar.Controls.OfType(Of ToolStrip)().First().Items.OfType(Of ToolStripButton)().First(Function(oItem) oItem.Text = sCaption).PerformClick()
    End Sub

    ''' <summary>Types sName in the name box of a file dialog (Mono's) and clicks its Save button (or the one captioned sButton).</summary>
    Friend Sub SaveAs(ByVal oDialog As Form, ByVal sName As String, Optional ByVal sButton As String = "Save")
        Dim oSave As Button = Nothing
        TypeInto(oDialog, sName, sButton, oSave)
        oSave.PerformClick()
    End Sub

    Private Sub TypeInto(ByVal oParent As Control, ByVal sName As String, ByVal sButton As String, ByRef oSave As Button)
        For Each oControl As Control In oParent.Controls
            If TypeOf oControl Is ComboBox Then oControl.Text = sName
            If TypeOf oControl Is Button AndAlso oControl.Text.Replace("&", "") = sButton Then oSave = CType(oControl, Button)
            TypeInto(oControl, sName, sButton, oSave)
        Next
    End Sub

End Module
