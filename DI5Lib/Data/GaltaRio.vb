Namespace Global.UtilityComp

    ''' <summary>
    ''' Where the GaltaRio programs are, and how they open a document. The user interface folder is
    ''' the one holding DI5UI.xml, looked for from the running program's folder upwards (the report
    ''' wizards run from "Custom Reports" under it); the Data Admin folder is the one holding da.xml.
    ''' </summary>
    Public Class GaltaRio

        ''' <summary>The values given after the one-letter switches of the command line ("/a &lt;folder&gt; /x &lt;file&gt;"), in order.</summary>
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

        ''' <summary>
        ''' Process.Start through the shell. Mono 6.8 stops before its own xdg-open handler when the
        ''' target is a document or web address (w32process-unix.c keeps the first attempt's failure), so
        ''' there the target is handed to xdg-open itself.
        ''' </summary>
        Public Shared Function StartShell(ByVal oStart As Diagnostics.ProcessStartInfo) As Diagnostics.Process
            Try
                Return Diagnostics.Process.Start(oStart)
            Catch ex As System.ComponentModel.Win32Exception When oStart.UseShellExecute AndAlso Environment.OSVersion.Platform = PlatformID.Unix
                Return Diagnostics.Process.Start("xdg-open", """" & oStart.FileName.Replace("\", "/") & """")
            End Try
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
