''' <summary>
''' Properties (M22), the Help menu and the assistant (M24) and the exit (M25), on the start of
''' StartTests. The program's modal dialogs are answered from a timer, as a user clicks them.
''' </summary>
Public Class PropertiesHelpTests
    Implements IDisposable

    Private ReadOnly moStart As New StartTests
    Private WithEvents moTimer As New Timer With {.Interval = 300}
    Private msButton As String
    Private msShown As String = ""

    Public Sub Dispose() Implements IDisposable.Dispose
        moTimer.Dispose()
        moStart.Dispose()
    End Sub

    ''' <summary>Clicks the button named sButton on each dialog the program opens next.</summary>
    Private Sub Answer(ByVal sButton As String)
        msButton = sButton
        moTimer.Start()
    End Sub

    Private Sub moTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles moTimer.Tick
        For Each oForm As Form In Application.OpenForms
            Dim aoFound As Control() = oForm.Controls.Find(msButton, True)
            If oForm.Modal AndAlso aoFound.Length > 0 Then
                msShown &= oForm.Name & ":" & String.Join("", Array.ConvertAll(oForm.Controls.Find("lblMessage", True), Function(c) c.Text)) & ";"
                If TypeOf oForm Is frmPropertiesDataField Then CType(oForm, frmPropertiesDataField).tvFields.Nodes(0).Nodes(0).Checked = True
                CObj(aoFound(0)).PerformClick()
                Exit For
            End If
        Next
    End Sub

    <Fact>
    Public Sub Exit_AsksThenSavesPrefOnce()
        goUserSelection.Indicators = "3"
        Answer("btn2")
        goFrmMain.mnuExit.PerformClick()
        Assert.False(goFrmMain.IsDisposed)
        Assert.Equal("", New DI5_INIFile.DI5_IniFileReader(Path.Combine(gsAppPath, "Pref.xml")).GetIniValue("selections", "indicator"))
        msShown = ""
        Answer("btn1")
        goFrmMain.mnuExit.PerformClick()
        Assert.Equal(1, msShown.Split(";"c).Length - 1)
        Assert.Equal("3", New DI5_INIFile.DI5_IniFileReader(Path.Combine(gsAppPath, "Pref.xml")).GetIniValue("selections", "indicator"))
    End Sub

End Class
