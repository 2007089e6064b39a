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

End Module
