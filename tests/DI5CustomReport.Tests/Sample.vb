Imports NPOI.SS.UserModel

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The reports run on a copy of the sample database (out/Data/DevInfo.mdb, laid out by the build)
''' from which one value is taken out, so that its report cell falls back to another year.
''' </summary>
Public Module Sample

    Public ReadOnly OutFolder As String = FindOutFolder()

    Private Function FindOutFolder() As String
        Dim sDir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(sDir, "DI.sln"))
            sDir = Path.GetDirectoryName(sDir.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return Path.Combine(sDir, "out")
    End Function

    Public Function DatabaseWithout(ByVal sDataWhere As String) As String
        Dim sFile As String = Path.Combine(Path.GetTempPath(), "di5report_" & Guid.NewGuid.ToString("N") & ".mdb")
        File.Copy(Path.Combine(OutFolder, "Data", "DevInfo.mdb"), sFile)
        Dim oDB As New DI5_DB.DataBase(DI5_DB.DBServerType.ACCESS, sFile, "<DB_PASSWORD>", "", "")
        oDB.ExecuteNonQuery("DELETE FROM UT_Data WHERE " & sDataWhere)
        oDB.Dispose()
        Return sFile
    End Function

    Public Function Language() As Xml.XmlDocument
        Return Utility.GetLanguageFile(Path.Combine(OutFolder, "Language") & Path.DirectorySeparatorChar, "DI_English [en]")
    End Function

    Public Function TempFolder() As String
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "di5report_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function

    Public Function OpenBook(ByVal sFile As String) As IWorkbook
        Using oStream As New FileStream(sFile.Replace("\", "/"), FileMode.Open, FileAccess.Read)
            Return New NPOI.HSSF.UserModel.HSSFWorkbook(oStream)
        End Using
    End Function

    ''' <summary>
    ''' The text a cell shows, formulas evaluated; "" for a missing cell.
    ''' </summary>
    Public Function Text(ByVal oSheet As ISheet, ByVal iRow As Integer, ByVal iCol As Integer) As String
        Dim oRow As IRow = oSheet.GetRow(iRow)
        If oRow Is Nothing OrElse oRow.GetCell(iCol) Is Nothing Then Return ""
        Return New DataFormatter().FormatCellValue(oRow.GetCell(iCol), oSheet.Workbook.GetCreationHelper.CreateFormulaEvaluator)
    End Function

    ''' <summary>
    ''' The first row whose cell in column iCol shows sText.
    ''' </summary>
    Public Function FindRow(ByVal oSheet As ISheet, ByVal iCol As Integer, ByVal sText As String) As Integer
        For iRow As Integer = 0 To oSheet.LastRowNum
            If Text(oSheet, iRow, iCol) = sText Then Return iRow
        Next
        Return -1
    End Function

    Public Function SheetNames(ByVal oBook As IWorkbook) As String()
        Return Enumerable.Range(0, oBook.NumberOfSheets).Select(Function(i) oBook.GetSheetName(i)).ToArray
    End Function

End Module
