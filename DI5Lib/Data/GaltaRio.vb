Namespace Global.UtilityComp

    ''' <summary>
    ''' Where the GaltaRio programs are. The user interface folder is the one holding DI5UI.xml,
    ''' looked for from the running program's folder upwards (the report wizards run from
    ''' "Custom Reports" under it); the Data Admin folder is the one holding da.xml.
    ''' </summary>
    Public Class GaltaRio

        ''' <summary>The values given after the "/x " switches of the command line, in order.</summary>
        Public Shared Function GetDACommandLineArgs(ByVal sCommandLine As String) As String()
            Dim oArgs As New List(Of String)
            Dim asParts() As String = Text.RegularExpressions.Regex.Split(" " & sCommandLine, "\s/[a-zA-Z]\s")
            For i As Integer = 1 To asParts.Length - 1
                oArgs.Add(asParts(i).Trim().Trim(""""c))
            Next
            Return oArgs.ToArray()
        End Function

        Public Shared Function GetGaltaRioUserInterfacePath() As String
            Return FindFolderWith("DI5UI.xml")
        End Function

        Public Shared Function GetGaltaRioDataAdminPath() As String
            Return FindFolderWith("da.xml")
        End Function

        Private Shared Function FindFolderWith(ByVal sFile As String) As String
            Dim oFolder As IO.DirectoryInfo = New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            Do While Not oFolder Is Nothing
                If IO.File.Exists(IO.Path.Combine(oFolder.FullName, sFile)) Then Return oFolder.FullName
                oFolder = oFolder.Parent
            Loop
            Return ""
        End Function

    End Class

End Namespace
