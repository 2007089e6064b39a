<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs DI5UpdateClient.exe as a user would: from its own folder, against the update service
''' stand-in, on the Xvfb display the tests run under, with keys sent by xdotool. The client reads
''' its switches from the process command line, so each case starts the program itself.
''' Files of two versions: the System.Buffers and System.Memory assemblies beside the tests.
''' </summary>
Public Class UpdateClientTests
    Implements IDisposable

    Private Const LIST_WINDOW As String = "^GaltaRio Updates$"
    Private Const MESSAGE_WINDOW As String = "^GaltaRio 5.0 Updates$"

    Private ReadOnly msRoot As String = Path.Combine(Path.GetTempPath(), "DI5UpdateClient" & Guid.NewGuid().ToString("N"))
    Private ReadOnly msOld As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "System.Buffers.dll")
    Private ReadOnly msNew As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "System.Memory.dll")
    Private mobjServer As UpdateService.UpdateServer
    Private mobjClient As Process
    Private msInstall As String
    Private msServer As String

    ''' <summary>
    ''' A connection to the display, held while the tests run. The tests draw nothing themselves, and
    ''' Xvfb resets when its last client leaves, refusing connections meanwhile: a client started just
    ''' after another one (or an xdotool search) ended would stop at once with "Could not open display".
    ''' </summary>
    Private Shared ReadOnly mptrDisplay As IntPtr = XOpenDisplay(Nothing)

    <Runtime.InteropServices.DllImport("libX11")>
    Private Shared Function XOpenDisplay(ByVal sDisplay As String) As IntPtr
    End Function

    Public Sub New()
        NewScenario()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        StopClient()
        mobjServer.Stop()
        Directory.Delete(msRoot, True)
    End Sub

#Region " Helpers "

    ''' <summary>An empty update folder served on a free port and a client installed beside it.</summary>
    Private Sub NewScenario()
        StopClient()
        If mobjServer IsNot Nothing Then mobjServer.Stop()
        Dim sScenario As String = Path.Combine(msRoot, Guid.NewGuid().ToString("N").Substring(0, 8))
        msServer = Path.Combine(sScenario, "server")
        msInstall = Path.Combine(sScenario, "install")
        Directory.CreateDirectory(msServer)
        Directory.CreateDirectory(msInstall)
        mobjServer = New UpdateService.UpdateServer(msServer)
        mobjServer.Start(0)
        For Each sFile As String In New String() {"DI5UpdateClient.exe", "System.Resources.Extensions.dll", "System.Memory.dll", "System.Buffers.dll", "System.Numerics.Vectors.dll", "System.Runtime.CompilerServices.Unsafe.dll"}
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, sFile), Path.Combine(msInstall, sFile))
        Next
        Dim sUrl As String = "http://127.0.0.1:" & mobjServer.Port
        File.WriteAllText(Path.Combine(msInstall, "DI5UpdateClient.exe.config"),
            "<configuration><appSettings>" &
            "<add key=""GaltaRioWebServiceURL"" value=""" & sUrl & "/DI5_ws_new/Iquery.asmx"" />" &
            "<add key=""DownloadpathForDI"" value=""" & sUrl & "/Updates"" />" &
            "<add key=""DownloadpathForDA"" value=""" & sUrl & "/Updates"" />" &
            "</appSettings></configuration>")
    End Sub

    Private Shared Sub PutFile(ByVal sFolder As String, ByVal sRelative As String, ByVal sSource As String)
        Dim sTarget As String = Path.Combine(sFolder, sRelative)
        Directory.CreateDirectory(Path.GetDirectoryName(sTarget))
        File.Copy(sSource, sTarget)
    End Sub

    Private Sub Offer(ByVal sRelative As String, ByVal sSource As String)
        PutFile(msServer, sRelative, sSource)
    End Sub

    Private Sub Install(ByVal sRelative As String, ByVal sSource As String)
        PutFile(msInstall, sRelative, sSource)
    End Sub

    Private Sub StartClient(ByVal sArguments As String)
        Dim objStart As New ProcessStartInfo("mono", """" & Path.Combine(msInstall, "DI5UpdateClient.exe") & """ " & sArguments)
        objStart.UseShellExecute = False
        objStart.WorkingDirectory = msInstall
        objStart.EnvironmentVariables("MONO_IOMAP") = "all"
        ' The connectivity check's fixed host reaches the stand-in through the proxy setting.
        objStart.EnvironmentVariables("http_proxy") = "http://127.0.0.1:" & mobjServer.Port & "/"
        objStart.EnvironmentVariables.Remove("no_proxy")
        mobjClient = Process.Start(objStart)
    End Sub

    Private Sub StopClient()
        If mobjClient IsNot Nothing AndAlso Not mobjClient.HasExited Then
            mobjClient.Kill()
            mobjClient.WaitForExit()
        End If
        mobjClient = Nothing
    End Sub

    Private Shared Function WindowShown(ByVal sTitle As String) As Boolean
        Dim objSearch As Process = Process.Start(New ProcessStartInfo("xdotool", "search --onlyvisible --name """ & sTitle & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        objSearch.StandardOutput.ReadToEnd()
        objSearch.WaitForExit()
        Return objSearch.ExitCode = 0
    End Function

    ''' <summary>Waits for a window of the client, or for the client to end without one.</summary>
    Private Function WaitForWindow(ByVal sTitle As String) As Boolean
        Dim dtEnd As DateTime = Now.AddSeconds(40)
        Do While Now < dtEnd AndAlso Not mobjClient.HasExited
            If WindowShown(sTitle) Then
                Threading.Thread.Sleep(1000)
                Return True
            End If
            Threading.Thread.Sleep(300)
        Loop
        Return False
    End Function

    Private Shared Sub PressReturn(ByVal sTitle As String)
        Process.Start(New ProcessStartInfo("xdotool", "search --onlyvisible --name """ & sTitle & """ windowfocus key Return") With {.UseShellExecute = False}).WaitForExit()
    End Sub

    Private Function EndsAlone() As Boolean
        Return mobjClient.WaitForExit(40000)
    End Function

#End Region

    <Fact>
    Public Sub Check_ListsNewerFiles_SkipsThoseOfTheSameVersion()
        Offer("DI/Same.dll", msOld)
        Install("Same.dll", msOld)
        StartClient("/f DI /p India /m true")
        Assert.True(WaitForWindow(MESSAGE_WINDOW), "same version: 'No updates' message")
        Assert.False(WindowShown(LIST_WINDOW))
        PressReturn(MESSAGE_WINDOW)
        Assert.True(EndsAlone())

        NewScenario()
        Offer("DI/Same.dll", msOld)
        Offer("DI/Lib.dll", msNew)
        Install("Same.dll", msOld)
        Install("Lib.dll", msOld)
        StartClient("/f DI /p India /m true")
        Assert.True(WaitForWindow(LIST_WINDOW), "newer file: list of updates")
        Assert.True(File.Exists(Path.Combine(msInstall, "status.xml")))
    End Sub

    <Fact>
    Public Sub Update_DownloadsBacksUpReplaces_WritesStatus()
        Offer("DI/Same.dll", msOld)
        Offer("DI/Lib.dll", msNew)
        Install("Same.dll", msOld)
        Install("Lib.dll", msOld)
        StartClient("/f DI /p India /m true")
        Assert.True(WaitForWindow(LIST_WINDOW))
        PressReturn(LIST_WINDOW)
        ' The client ends once its "Updates Completed" message is closed. On a loaded machine that
        ' message has been seen to close by itself within a moment, the update done, so it is closed
        ' here when it shows and the case waits for the end.
        If WaitForWindow(MESSAGE_WINDOW) Then PressReturn(MESSAGE_WINDOW)
        Assert.True(EndsAlone())

        Assert.Equal(File.ReadAllBytes(msNew), File.ReadAllBytes(Path.Combine(msInstall, "Lib.dll")))
        Dim sBackups() As String = Directory.GetFiles(Path.Combine(msInstall, "BACKUP"), "*", SearchOption.AllDirectories)
        Assert.Equal(New String() {"Lib.dll"}, Array.ConvertAll(sBackups, Function(s) Path.GetFileName(s)))
        Assert.Equal(File.ReadAllBytes(msOld), File.ReadAllBytes(sBackups(0)))
        Assert.False(Directory.Exists(Path.Combine(msInstall, "temp")))
        Dim objStatus As New Xml.XmlDocument
        objStatus.Load(Path.Combine(msInstall, "status.xml"))
        Assert.NotEqual("", objStatus.SelectSingleNode("//root/update/date").InnerText)
    End Sub

    <Fact>
    Public Sub Update_DownloadFails_KeepsTheInstalledFile()
        Offer("DI/Lib.dll", msNew)
        Install("Lib.dll", msOld)
        StartClient("/f DI /p India /m true")
        Assert.True(WaitForWindow(LIST_WINDOW))
        ' The file is gone from the server when Update is pressed: its download fails.
        File.Delete(Path.Combine(msServer, "DI", "Lib.dll"))
        PressReturn(LIST_WINDOW)
        Assert.True(WaitForWindow(MESSAGE_WINDOW), "the download error")
        PressReturn(MESSAGE_WINDOW)
        ' No "Updates Completed" follows: the client stays open and the installed file is kept.
        Threading.Thread.Sleep(3000)
        Assert.False(WindowShown(MESSAGE_WINDOW), "no 'Updates Completed' message")
        Assert.False(mobjClient.HasExited)
        Assert.Equal(File.ReadAllBytes(msOld), File.ReadAllBytes(Path.Combine(msInstall, "Lib.dll")))
        Assert.False(Directory.Exists(Path.Combine(msInstall, "BACKUP")))
    End Sub

    <Fact>
    Public Sub Switches_F_ChoosesTheProduct_M_False_EndsQuietly()
        Offer("DA/Tool.dll", msNew)
        StartClient("/f DI /p India /m false")
        Assert.True(EndsAlone(), "DI: nothing offered, ends without a message")
        Assert.False(File.Exists(Path.Combine(msInstall, "status.xml")))

        StartClient("/f DA /m false")
        Assert.True(WaitForWindow(LIST_WINDOW), "DA: the DA file is listed")
    End Sub

    <Fact>
    Public Sub Adaptation_CountsRowsInItsFolderOrAtTheRoot()
        Offer("DI/Other/Map.dll", msNew)
        StartClient("/f DI /p India /m false")
        Assert.True(EndsAlone(), "another adaptation's folder does not count")

        NewScenario()
        Offer("DI/India/Map.dll", msNew)
        StartClient("/f DI /p India /m false")
        Assert.True(WaitForWindow(LIST_WINDOW), "the adaptation's own folder counts")
    End Sub

End Class
