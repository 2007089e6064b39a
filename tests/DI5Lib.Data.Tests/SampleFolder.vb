<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The out/ folder the build lays out, and a scratch copy of its sample database.</summary>
Public Module SampleFolder

    Public Function OutFolder() As String
        Dim oFolder As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until File.Exists(Path.Combine(oFolder.FullName, "out", "DI5UI.xml"))
            oFolder = oFolder.Parent
        Loop
        Return Path.Combine(oFolder.FullName, "out")
    End Function

    ''' <summary>A copy of out/Data/DevInfo.mdb that a test may change.</summary>
    Public Function ScratchDatabase() As String
        Dim sFile As String = Path.Combine(Path.GetTempPath(), "di5data_" & Guid.NewGuid().ToString("N") & ".mdb")
        File.Copy(Path.Combine(OutFolder(), "Data", "DevInfo.mdb"), sFile)
        Return sFile
    End Function

End Module
