Imports System.Data.SqlClient


Public Class WebFileDownloader
	 Private mCurrentFile As String = String.Empty
	 Public iTotalBytesRead As Integer = 0
	 Public Event AmountDownloadedChanged(ByVal iNewProgress As Long)
	 Public Event FileDownloadSizeObtained(ByVal iFileSize As Long)
	 Public Event FileDownloadComplete()
	 Public Event FileDownloadFailed(ByVal ex As Exception)
	 ReadOnly Property CurrentFile() As String
		  Get
				Return mCurrentFile
		  End Get
	 End Property
	 Private Function GetFileName(ByVal URL As String) As String
		  Try
				Return URL.Substring(URL.LastIndexOf("/") + 1)
		  Catch ex As Exception
				Return URL
		  End Try
	 End Function
	 Public Function DownloadFileWithProgress(ByVal URL As String, ByVal Location As String) As Boolean
		  Dim fStream As System.IO.FileStream
		  Dim wRemote As System.Net.WebRequest
		  Dim bBuffer As Byte()
		  Dim iBytesRead As Integer
		  Dim sChunks As System.IO.Stream
		  Dim wResp As System.Net.WebResponse
		  Dim iFileSize As Long
		  Try
				' Set the current file attribute to the filename from URL
				mCurrentFile = GetFileName(URL)
				ReDim bBuffer(256)
				' Create a request to the file we are downloading 
				wRemote = System.Net.WebRequest.Create(URL)
				'Set the response value to the file we are downloading
				wResp = wRemote.GetResponse()
				' Open a stream from provided URL destination
				fStream = New System.IO.FileStream(Location, IO.FileMode.Create, IO.FileAccess.Write)
				'Launches an event to set maximum range of progress bar
				RaiseEvent FileDownloadSizeObtained(wResp.ContentLength)
				'Returns the source stream of the file we are downloading
				sChunks = wResp.GetResponseStream()
				'Loop through the buffer until the entile file is downloaded
				Do
					 iBytesRead = sChunks.Read(bBuffer, 0, 256)
					 fStream.Write(bBuffer, 0, iBytesRead)
					 iTotalBytesRead += iBytesRead
					 'Creates event to update progress elsewhere
					 If wResp.ContentLength >= 0 AndAlso wResp.ContentLength < iTotalBytesRead Then
						  RaiseEvent AmountDownloadedChanged(wResp.ContentLength)
					 Else
						  RaiseEvent AmountDownloadedChanged(iTotalBytesRead)
					 End If
				Loop While Not iBytesRead = 0
				'Close the file stream of the downloaded file
				sChunks.Close()
				fStream.Close()
				'Raise an event to let parent know we are done
				RaiseEvent FileDownloadComplete()
				Return True
				'Notify parent that the file failed to download
		  Catch ex As Exception
				If Not fStream Is Nothing Then
					 fStream.Close()
					 fStream = Nothing
				End If
				If Not sChunks Is Nothing Then
					 sChunks.Close()
				End If
				If Not wResp Is Nothing Then
					 wResp.Close()
				End If
				RaiseEvent FileDownloadFailed(ex)
				Return False
		  End Try
	 End Function
	 Public Shared Function FormatFileSize(ByVal Size As Long) As String
		  Dim ConvSize As String
		  Dim iKB As Integer
		  Dim iMB As Integer
		  Try
				iKB = 1024
				iMB = iKB * iKB
				If Size < iKB Then
					 ConvSize = Size.ToString("D") & " bytes"
				Else
					 Select Case Size / iKB
						  Case Is < 1000
								ConvSize = (Size / iKB).ToString("n") & " KB"
						  Case Is < 1000000
								ConvSize = (Size / iMB).ToString("N") & " MB"
						  Case Is < 10000000
								ConvSize = (Size / iMB / iKB).ToString("N") & " GB"
					 End Select
				End If
				Return ConvSize
		  Catch ex As Exception
				Return Size.ToString
		  End Try
	 End Function
    Public Sub RecursiveDirectoryCopy(ByVal sourceDir As String, ByVal destDir As String, _
        ByVal fRecursive As Boolean, ByVal overWrite As Boolean)

        ' Before we get started, make sure our sourceDir and destDir both end with a 
        ' System.IO.Path.DirectorySeparatorChar:

        If Not sourceDir.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString) Then sourceDir += _
            System.IO.Path.DirectorySeparatorChar

        If Not destDir.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString) Then destDir += _
            System.IO.Path.DirectorySeparatorChar

        ' Create the destination directory if necessary...
        Dim dFrom, dTo As System.IO.DirectoryInfo
        Dim fiFrom, fiTo As System.IO.FileInfo

        dTo = New System.IO.DirectoryInfo(destDir)
        If Not dTo.Exists Then
            dTo.Create()
        End If
        dTo = Nothing

        Dim sourceSubDir, destSubDir, sourceFile, destFile As String

        If fRecursive Then
            ' Recursion logic - call sub-routine for each sub-directory found:
            For Each sourceSubDir In System.IO.Directory.GetDirectories(sourceDir)
                dFrom = New System.IO.DirectoryInfo(sourceSubDir)
                dTo = New System.IO.DirectoryInfo(destDir & dFrom.Name)

                If Not dTo.Exists Then dTo.Create()

                Call RecursiveDirectoryCopy(dFrom.FullName, dTo.FullName, fRecursive, _
                    overWrite)
                dFrom = Nothing
                dTo = Nothing
            Next
        End If

        ' Copy all the files in the current directory:
        For Each sourceFile In System.IO.Directory.GetFiles(sourceDir)
            fiFrom = New System.IO.FileInfo(sourceFile)
            fiTo = New System.IO.FileInfo(Replace(sourceFile, sourceDir, destDir))

            If Not fiTo.Exists Then
                fiFrom.CopyTo(fiTo.FullName, overWrite)
            ElseIf fiFrom.Length <> fiTo.Length Then
                If overWrite = True Then fiFrom.CopyTo(fiTo.FullName, overWrite)
            ElseIf fiFrom.Length = fiTo.Length Then
                ' do not overwrite
            End If
            fiFrom = Nothing
            fiTo = Nothing
        Next
    End Sub

End Class
