''' <summary>
''' Cancel at the report step in a process of its own, since it ends the program: the wizard is
''' started as a user starts it (its exe under Mono, from a folder of links to out/ with its own
''' pref.xml, data and program folder), walked to the report step with xdotool clicks on its
''' window, then cancelled with Cancel and Yes. As on the user's display, openbox runs on the test
''' display meanwhile: it maximises the wizard's window, whose points the clicks take.
''' </summary>
Public Class CancelTests
    Implements IDisposable

    Private Shared ReadOnly msOut As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "out"))
    Private ReadOnly msFolder As String = Path.Combine(Path.GetTempPath(), "DI5CAPCancel" & Guid.NewGuid().ToString("N"))
    Private ReadOnly msProgram As String = Path.Combine(msFolder, "Reports", "Custom Reports")
    ''' <summary>Where the report step writes its workbook (the program's bin\temp).</summary>
    Private ReadOnly msTemp As String = Path.Combine(msProgram, "bin", "temp")
    Private ReadOnly moOutput As New Text.StringBuilder
    Private moProgram As Diagnostics.Process
    Private ReadOnly moWindowManager As Diagnostics.Process
    Private msMain As String
    Private miHeight As Integer

    Public Sub New()
        ' The exe is copied, so that its folder (bin\temp) is this case's; the rest are links.
        Directory.CreateDirectory(msFolder)
        Run("sh", "-c ""cd '" & msFolder & "' && ln -s '" & msOut & "'/* . && rm Data Pref.xml pref.xml Reports && mkdir -p Data 'Reports/Custom Reports'" & _
            " && cp '" & msOut & "/Data/DevInfo.mdb' Data/ && cp '" & msOut & "/Pref.xml' pref.xml && cd 'Reports/Custom Reports'" & _
            " && ln -s '" & msOut & "/Reports/Custom Reports'/* . && rm -f bin DI5CAP DI5CAP.exe && cp '" & msOut & "/Reports/Custom Reports/DI5CAP.exe' .""")
        Dim oPref As New DI5_INIFile.DI5_IniFileReader(Path.Combine(msFolder, "pref.xml"))
        oPref.SetIniValue("mru_indicator_selection", "mru1", Path.Combine(msFolder, "Data"))
        oPref.OutputFilename = Path.Combine(msFolder, "pref.xml")
        oPref.Save()
        Dim sReady As String = Path.Combine(msFolder, "openbox.ready")
        moWindowManager = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("openbox", "--replace --startup ""touch '" & sReady & "'""") With {.UseShellExecute = False})
        For i As Integer = 1 To 100
            If File.Exists(sReady) OrElse moWindowManager.HasExited Then Exit For
            Threading.Thread.Sleep(200)
        Next
        Dim oStart As New Diagnostics.ProcessStartInfo("mono", """" & Path.Combine(msProgram, "DI5CAP.exe") & """ /a " & msFolder & "/")
        oStart.UseShellExecute = False
        oStart.WorkingDirectory = msProgram
        oStart.RedirectStandardOutput = True
        oStart.RedirectStandardError = True
        oStart.EnvironmentVariables("MONO_IOMAP") = "all"
        moProgram = Diagnostics.Process.Start(oStart)
        AddHandler moProgram.OutputDataReceived, AddressOf Output
        AddHandler moProgram.ErrorDataReceived, AddressOf Output
        moProgram.BeginOutputReadLine()
        moProgram.BeginErrorReadLine()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not moProgram.HasExited Then moProgram.Kill()
        If Not moWindowManager.HasExited Then moWindowManager.Kill() : moWindowManager.WaitForExit()
        ' rm removes the links, not what they point at.
        Run("rm", "-rf """ & msFolder & """")
    End Sub

    Private Sub Output(ByVal sender As Object, ByVal e As Diagnostics.DataReceivedEventArgs)
        SyncLock moOutput
            moOutput.AppendLine(e.Data)
        End SyncLock
    End Sub

    ''' <summary>Runs a command and returns what it printed.</summary>
    Private Shared Function Run(ByVal sCommand As String, ByVal sArgs As String) As String
        Dim oStart As New Diagnostics.ProcessStartInfo(sCommand, sArgs)
        oStart.UseShellExecute = False
        oStart.RedirectStandardOutput = True
        Using oRun As Diagnostics.Process = Diagnostics.Process.Start(oStart)
            Dim sOut As String = oRun.StandardOutput.ReadToEnd
            oRun.WaitForExit()
            Return sOut.Trim
        End Using
    End Function

    ''' <summary>The window named sName as it shows (waits up to a minute), or "". xdotool's search
    ''' stops with BadWindow when a window closes meanwhile (the splash), so it is run again.</summary>
    Private Shared Function Window(ByVal sName As String) As String
        Dim dUntil As Date = Now.AddSeconds(60)
        Dim sWindow As String
        Do
            sWindow = Run("timeout", "60 xdotool search --sync --onlyvisible --name """ & sName & """").Split(ControlChars.Lf)(0)
        Loop Until sWindow <> "" OrElse Now > dUntil
        Return sWindow
    End Function

    ''' <summary>Clicks (iTimes) a point of the main window; a negative y counts from its bottom,
    ''' where the navigation bar is.</summary>
    Private Sub ClickAt(ByVal x As Integer, ByVal y As Integer, Optional ByVal iTimes As Integer = 1)
        If y < 0 Then y += miHeight
        Run("xdotool", "mousemove --window " & msMain & " " & x & " " & y & " click --repeat " & iTimes & " --delay 80 1")
        Threading.Thread.Sleep(2500)
    End Sub

    ''' <summary>The step list of the navigation bar, opened, and the step after the shown one.</summary>
    Private Sub NextInStepList()
        ClickAt(910, -50)
        ClickAt(687, -158)
    End Sub

    ''' <summary>Files of the program's bin\temp once one shows (waits up to 30 s).</summary>
    Private Function TempFiles() As String()
        For i As Integer = 1 To 30
            If Directory.Exists(msTemp) AndAlso Directory.GetFiles(msTemp).Length > 0 Then Exit For
            Threading.Thread.Sleep(1000)
        Next
        Return If(Directory.Exists(msTemp), Directory.GetFiles(msTemp), New String() {})
    End Function

    <Fact>
    Public Sub Cancel_AtTheReportStep_EndsTheProgramCleanly()
        msMain = Window("^CAP Report$")
        Assert.NotEqual("", msMain)
        Threading.Thread.Sleep(3000)
        miHeight = CInt(Run("xdotool", "getwindowgeometry --shell " & msMain).Split(ControlChars.Lf).First(Function(s) s.StartsWith("HEIGHT=")).Substring(7))
        ' The sample database, then North's net enrolment (Total) with Utopia and 2007, each
        ' list row double-clicked, to the report step.
        ClickAt(45, 167, 2)
        NextInStepList()
        ClickAt(67, 117)
        ClickAt(491, 149, 2)
        NextInStepList()
        ClickAt(20, 149, 2)
        ClickAt(1170, -50)
        ClickAt(20, 120, 2)
        ClickAt(1170, -50)
        ClickAt(17, 240, 2)
        ClickAt(1170, -50)
        ClickAt(1170, -50)
        ClickAt(1170, -50)
        Assert.Single(TempFiles(), Function(s) s.EndsWith(".xls"))

        ClickAt(1030, -50)
        Dim sYes As String = Window("^Yes$")
        Assert.NotEqual("", sYes)
        Run("xdotool", "mousemove --window " & sYes & " 10 10 click 1")
        Assert.True(moProgram.WaitForExit(60000))
        moProgram.WaitForExit()
        Assert.Equal(0, moProgram.ExitCode)
        Assert.DoesNotContain("UNHANDLED EXCEPTION", moOutput.ToString, StringComparison.OrdinalIgnoreCase)
        Assert.Empty(Directory.GetFiles(msTemp))
    End Sub

End Class
