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

End Module
