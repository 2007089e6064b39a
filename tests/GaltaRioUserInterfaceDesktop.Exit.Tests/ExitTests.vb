<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The exit in a host of its own, since it ends the program: the program is started as a
''' user starts it (its exe under Mono, from a folder of links to out/ with its own Pref.xml and
''' data) and ended through File > Exit, clicked with xdotool on the display of the test run.
''' </summary>
Public Class ExitTests
    Implements IDisposable

    Private Shared ReadOnly msOut As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "out"))
    Private ReadOnly msFolder As String = Path.Combine(Path.GetTempPath(), "DIExit" & Guid.NewGuid().ToString("N"))
    Private ReadOnly msPref As String = Path.Combine(msFolder, "Pref.xml")
    Private moProgram As Process

    Public Sub New()
        Directory.CreateDirectory(msFolder)
        Run("sh", "-c ""ln -s '" & msOut & "'/* '" & msFolder & "'/ && rm '" & msPref & "' '" & msFolder & "/Data' && cp -r '" & msOut & "/Data' '" & msOut & "/Pref.xml' '" & msFolder & "'/""")
        Dim oPref As New DI5_INIFile.DI5_IniFileReader(msPref)
        oPref.SetIniValue("database", "servertype", "1")
        oPref.SetIniValue("database", "location", "2")
        oPref.SetIniValue("database", "dbname", "Data\DevInfo.mdb")
        oPref.SetIniValue("general", "gallery_last_location", "")
        oPref.OutputFilename = msPref
        oPref.Save()
        Dim oStart As New ProcessStartInfo("mono", """" & Path.Combine(msFolder, "GaltaRioUserInterfaceDesktop.exe") & """")
        oStart.UseShellExecute = False
        oStart.WorkingDirectory = msFolder
        oStart.EnvironmentVariables("MONO_IOMAP") = "all"
        moProgram = Process.Start(oStart)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not moProgram.HasExited Then moProgram.Kill()
        ' rm removes the links, not what they point at.
        Run("rm", "-rf """ & msFolder & """")
    End Sub

    ''' <summary>Runs a command and returns what it printed (a window found by xdotool).</summary>
    Private Shared Function Run(ByVal sCommand As String, ByVal sArgs As String) As String
        Dim oStart As New ProcessStartInfo(sCommand, sArgs)
        oStart.UseShellExecute = False
        oStart.RedirectStandardOutput = True
        Using oRun As Process = Process.Start(oStart)
            Dim sOut As String = oRun.StandardOutput.ReadToEnd
            oRun.WaitForExit()
            Return sOut.Split(ControlChars.Lf)(0).Trim
        End Using
    End Function

    ''' <summary>The window named sName as it shows (waits up to a minute), or "". xdotool's search
    ''' stops with BadWindow when a window closes meanwhile (the splash), so it is run again.</summary>
    Private Shared Function Window(ByVal sName As String) As String
        Dim dUntil As Date = Now.AddSeconds(60)
        Dim sWindow As String
        Do
            sWindow = Run("timeout", "60 xdotool search --sync --onlyvisible --name """ & sName & """")
        Loop Until sWindow <> "" OrElse Now > dUntil
        Return sWindow
    End Function

    ''' <summary>File > Exit, clicked on the main window, then the confirmation's sButton.</summary>
    Private Sub ExitThrough(ByVal sButton As String)
        Dim sMain As String = Window("^GaltaRio 5.0 - DevInfo.mdb$")
        Assert.NotEqual("", sMain)
        Threading.Thread.Sleep(2000)
        Run("xdotool", "mousemove --window " & sMain & " 12 10 click 1")
        Threading.Thread.Sleep(1000)
        Run("xdotool", "mousemove --window " & sMain & " 27 99 click 1")
        Dim sAnswer As String = Window("^" & sButton & "$")
        Assert.NotEqual("", sAnswer)
        Run("xdotool", "mousemove --window " & sAnswer & " 10 10 click 1")
    End Sub

    <Fact>
    Public Sub Exit_AsksThenSavesPrefAndEndsTheProgram()
        Dim dtStarted As Date = File.GetLastWriteTime(msPref)
        ExitThrough("No")
        Assert.False(moProgram.WaitForExit(3000))
        Assert.Equal(dtStarted, File.GetLastWriteTime(msPref))

        ExitThrough("Yes")
        Assert.True(moProgram.WaitForExit(30000))
        Dim oPref As New DI5_INIFile.DI5_IniFileReader(msPref)
        ' Written by the exit only (emptied before the start).
        Assert.Equal(msFolder & "\Gallery\", oPref.GetIniValue("general", "gallery_last_location"))
    End Sub

End Class
