' Stand-in for the update web service (IQuery.asmx) that 003 DI5UpdateClient calls; the real
' service can't be had here. A console server on 127.0.0.1 that:
'   - answers the SOAP calls check_update_for_DI and check_update_for_DA with a DataSet whose first
'     table holds, by column, file name, version, server path ("Updates\DI\<subfolder>\"), size,
'     description and date, read from the files under <folder>\DI and <folder>\DA (the version is
'     the product version in each file's version information);
'   - serves those files' bytes at the download URLs /Updates/DI/<subfolder>/<file>;
'   - answers a GET of "/" on any host, so the client's connectivity check reaches it through
'     http_proxy.
' Start: mono UpdateService.exe <folder> [port]   (port 8085 when left out)

Public Class UpdateServer

#Region " Variables "

    Private Const SERVICE_NAMESPACE As String = "http://tempuri.org/Galtario.Userinterface.WebService/IQuery"
    Private Const SOAP_NAMESPACE As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const DOWNLOAD_ROOT As String = "Updates"

    Private msFolder As String
    Private mtlListener As TcpListener

#End Region

#Region " Start "

    Public Shared Sub Main(ByVal args() As String)
        If args.Length < 1 Then
            Console.WriteLine("Usage: UpdateService <folder> [port]")
            Environment.Exit(1)
        End If
        Dim iPort As Integer = 8085
        If args.Length > 1 Then iPort = CInt(args(1))
        Dim objServer As New UpdateServer(args(0))
        objServer.Start(iPort)
        Console.WriteLine("Update service stand-in on http://127.0.0.1:" & objServer.Port & "/ serving " & objServer.msFolder)
        Thread.Sleep(Timeout.Infinite)
    End Sub

    Public Sub New(ByVal sFolder As String)
        msFolder = Path.GetFullPath(sFolder)
    End Sub

    ''' <summary>Listens on 127.0.0.1 (port 0 takes a free port) and answers on a background thread.</summary>
    Public Sub Start(ByVal iPort As Integer)
        mtlListener = New TcpListener(IPAddress.Loopback, iPort)
        mtlListener.Start()
        Dim objThread As New Thread(AddressOf AcceptLoop)
        objThread.IsBackground = True
        objThread.Start()
    End Sub

    Public ReadOnly Property Port() As Integer
        Get
            Return CType(mtlListener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Sub [Stop]()
        mtlListener.Stop()
    End Sub

    Private Sub AcceptLoop()
        Try
            Do
                Dim objClient As TcpClient = mtlListener.AcceptTcpClient()
                ThreadPool.QueueUserWorkItem(AddressOf HandleClient, objClient)
            Loop
        Catch ex As SocketException
            ' The listener was stopped.
        Catch ex As ObjectDisposedException
        End Try
    End Sub

#End Region

#Region " HTTP "

    Private Sub HandleClient(ByVal oClient As Object)
        Dim objClient As TcpClient = CType(oClient, TcpClient)
        Try
            Dim objStream As NetworkStream = objClient.GetStream()
            Dim sRequestLine As String = ReadLine(objStream)
            Dim sSoapAction As String = ""
            Dim iContentLength As Integer = 0
            Dim sHeader As String = ReadLine(objStream)
            Do While sHeader <> ""
                Dim iColon As Integer = sHeader.IndexOf(":")
                If iColon > 0 Then
                    Dim sName As String = sHeader.Substring(0, iColon).Trim().ToLowerInvariant()
                    Dim sValue As String = sHeader.Substring(iColon + 1).Trim()
                    Select Case sName
                        Case "content-length" : iContentLength = CInt(sValue)
                        Case "soapaction" : sSoapAction = sValue.Trim(""""c)
                        Case "expect" : WriteBytes(objStream, Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue" & vbCrLf & vbCrLf))
                    End Select
                End If
                sHeader = ReadLine(objStream)
            Loop
            Dim bBody(iContentLength - 1) As Byte
            Dim iRead As Integer = 0
            Do While iRead < iContentLength
                Dim iCount As Integer = objStream.Read(bBody, iRead, iContentLength - iRead)
                If iCount = 0 Then Exit Do
                iRead += iCount
            Loop

            Dim sParts() As String = sRequestLine.Split(" "c)
            ' A request through http_proxy names the whole URL; only its path counts here.
            Dim sPath As String = Uri.UnescapeDataString(New Uri(New Uri("http://127.0.0.1/"), sParts(1)).AbsolutePath)
            If sParts(0) = "POST" Then
                Dim sOperation As String = sSoapAction.Substring(sSoapAction.LastIndexOf("/") + 1)
                Select Case sOperation
                    Case "check_update_for_DI"
                        Respond(objStream, "200 OK", "text/xml; charset=utf-8", BuildSoapResponse(sOperation, GetUpdates("DI")))
                    Case "check_update_for_DA"
                        Respond(objStream, "200 OK", "text/xml; charset=utf-8", BuildSoapResponse(sOperation, GetUpdates("DA")))
                    Case Else
                        Respond(objStream, "404 Not Found", "text/plain", Encoding.ASCII.GetBytes("Unknown operation " & sOperation))
                End Select
            ElseIf sPath.StartsWith("/" & DOWNLOAD_ROOT & "/") Then
                Dim sFile As String = Path.Combine(msFolder, sPath.Substring(DOWNLOAD_ROOT.Length + 2))
                If File.Exists(sFile) Then
                    Respond(objStream, "200 OK", "application/octet-stream", File.ReadAllBytes(sFile))
                Else
                    Respond(objStream, "404 Not Found", "text/plain", Encoding.ASCII.GetBytes("No file " & sPath))
                End If
            ElseIf sPath = "/" Then
                Respond(objStream, "200 OK", "text/plain", Encoding.ASCII.GetBytes("Update service stand-in"))
            Else
                Respond(objStream, "404 Not Found", "text/plain", Encoding.ASCII.GetBytes("Not found " & sPath))
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        Finally
            objClient.Close()
        End Try
    End Sub

    Private Shared Function ReadLine(ByVal objStream As Stream) As String
        Dim sbLine As New StringBuilder
        Dim iByte As Integer = objStream.ReadByte()
        Do While iByte >= 0 AndAlso iByte <> 10
            If iByte <> 13 Then sbLine.Append(ChrW(iByte))
            iByte = objStream.ReadByte()
        Loop
        Return sbLine.ToString()
    End Function

    Private Shared Sub Respond(ByVal objStream As Stream, ByVal sStatus As String, ByVal sContentType As String, ByVal bContent() As Byte)
        ' Every response sends Connection: close, and HandleClient closes the socket after one
        ' request. An HTTP/1.1 server by default keeps the connection open for further requests.
        Dim sHead As String = "HTTP/1.1 " & sStatus & vbCrLf & _
            "Content-Type: " & sContentType & vbCrLf & _
            "Content-Length: " & bContent.Length & vbCrLf & _
            "Connection: close" & vbCrLf & vbCrLf
        WriteBytes(objStream, Encoding.ASCII.GetBytes(sHead))
        WriteBytes(objStream, bContent)
    End Sub

    Private Shared Sub WriteBytes(ByVal objStream As Stream, ByVal bBytes() As Byte)
        objStream.Write(bBytes, 0, bBytes.Length)
        objStream.Flush()
    End Sub

#End Region

#Region " IQuery "

    ''' <summary>The files offered under DI or DA, one row each, in the column order the client reads.</summary>
    Public Function GetUpdates(ByVal sOption As String) As DataSet
        Dim dsUpdates As New DataSet("Updates")
        Dim dtFiles As DataTable = dsUpdates.Tables.Add("Files")
        dtFiles.Columns.Add("FileName", GetType(String))
        dtFiles.Columns.Add("Version", GetType(String))
        dtFiles.Columns.Add("ServerPath", GetType(String))
        dtFiles.Columns.Add("FileSize", GetType(Long))
        dtFiles.Columns.Add("Description", GetType(String))
        dtFiles.Columns.Add("DateModified", GetType(String))

        Dim sOptionFolder As String = Path.Combine(msFolder, sOption)
        If Directory.Exists(sOptionFolder) Then
            For Each sFile As String In Directory.GetFiles(sOptionFolder, "*", SearchOption.AllDirectories)
                Dim objFile As New FileInfo(sFile)
                Dim objVersion As FileVersionInfo = FileVersionInfo.GetVersionInfo(sFile)
                Dim sSubFolder As String = objFile.DirectoryName.Substring(sOptionFolder.Length).Trim("/"c, "\"c).Replace("/", "\")
                Dim sServerPath As String = DOWNLOAD_ROOT & "\" & sOption & "\"
                If sSubFolder <> "" Then sServerPath = sServerPath & sSubFolder & "\"
                Dim sDescription As String = objVersion.FileDescription
                If String.IsNullOrEmpty(sDescription) Then sDescription = objFile.Name
                dtFiles.Rows.Add(objFile.Name, If(objVersion.ProductVersion, ""), sServerPath, objFile.Length, sDescription, objFile.LastWriteTime.ToString("yyyy-MM-dd"))
            Next
        End If
        Return dsUpdates
    End Function

    ''' <summary>A document/literal SOAP response whose result element holds the DataSet.</summary>
    Private Shared Function BuildSoapResponse(ByVal sOperation As String, ByVal dsResult As DataSet) As Byte()
        Dim objSettings As New XmlWriterSettings
        objSettings.Encoding = New UTF8Encoding(False)
        Using objMemory As New MemoryStream
            Using objWriter As XmlWriter = XmlWriter.Create(objMemory, objSettings)
                objWriter.WriteStartDocument()
                objWriter.WriteStartElement("soap", "Envelope", SOAP_NAMESPACE)
                objWriter.WriteStartElement("soap", "Body", SOAP_NAMESPACE)
                objWriter.WriteStartElement(sOperation & "Response", SERVICE_NAMESPACE)
                Dim objRoot As New XmlRootAttribute(sOperation & "Result")
                objRoot.Namespace = SERVICE_NAMESPACE
                Dim objSerializer As New XmlSerializer(GetType(DataSet), objRoot)
                objSerializer.Serialize(objWriter, dsResult)
                objWriter.WriteEndElement()
                objWriter.WriteEndElement()
                objWriter.WriteEndElement()
                objWriter.WriteEndDocument()
            End Using
            Return objMemory.ToArray()
        End Using
    End Function

#End Region

End Class
