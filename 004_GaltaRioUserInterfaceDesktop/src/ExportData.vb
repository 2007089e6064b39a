' Exports data in a format chosen by the caller and can then open the resulting file.
' ExportDataValues first makes sure a Temp folder under gsFldrStock exists and stores it in
' sFileFolder. It then hands the data object, table and flags to one format-specific routine per
' export type, and the XLS and DES routines run with the thread culture forced to en-US.
' GetDateString renders a date as month/day/year or NULL, and Option Strict Off permits the
' late-bound date members it uses.
Option Strict Off
Imports System.Data.SqlClient

Imports GaltaRio.Lib.DI_LibBAL.UtilityM

Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.DbConstants


Partial Friend Module ExportData


    Private sFileFolder As String
    Private bPathSelected As Boolean


    Private mbOneWorkbook As Boolean = True
    Private msDataEntrySpreadsheet As String

    Private sDestPath As String = ""
    Private msSector As String = "Sector"
    Private msClass As String = "Class"
    Private msIndicator As String = "Indicator"
    Private msUnit As String = "Unit"
    Private msDecimals As Object = "Decimals"
    Private msTime As String = "Time"
    Private msAreaId As String = "Area ID"
    Private msAreaName As String = "Area Name"
    Private msDataValue As String = "Data Value"
    Private msSubgroup As String = "Subgroup"
    Private msSource As String = "Source"
    Private msFootnote As String = "Footnote"
    Private msDenominator As String = "Denominator"

#Region "Export Data"

    Public Function ExportDataValues( _
                                Optional ByRef oDataObject As Object = Nothing, _
                                Optional ByVal eExportType As DI5ExportType = 0, _
                                Optional ByVal sMapGlobal As String = "", _
                                Optional ByVal bLaunchFile As Boolean = True, _
                                Optional ByVal oDT As DataTable = Nothing, _
                                Optional ByVal sHeaderText As String = "", _
                                Optional ByVal bExportCompleteView As Boolean = False, _
                                Optional ByVal bExportInd As Boolean = False, _
                                Optional ByVal bExportTime As Boolean = False, _
                                Optional ByVal bExportArea As Boolean = False, Optional ByVal bIsData As Boolean = True) As String

        Dim sFileName As String = ""

        ' Recomputed on every call, so the module-level sFileFolder follows the current value of
        ' gsFldrStock.
        sFileFolder = gsFldrStock & "Temp"

        If Not IO.Directory.Exists(sFileFolder) Then
            IO.Directory.CreateDirectory(sFileFolder)
        End If

        ' An eExportType value not listed here leaves sFileName empty, so nothing is launched and
        ' an empty string is returned.
        Select Case eExportType
            Case DI5ExportType.PDF
                sFileName = Export_PDF(oDataObject, sMapGlobal, sHeaderText, bExportCompleteView)
            Case DI5ExportType.XML
                If bIsData = True Then
                    sFileName = Export_XML(oDataObject, oDT, bExportCompleteView)
                Else
                    ' With bIsData False, the data object and table are ignored, and only the
                    ' indicator, time and area flags are passed on.
                    sFileName = Export_XML(bExportInd, bExportTime, bExportArea)
                End If
            Case DI5ExportType.CSV
                sFileName = Export_CSV(oDataObject, bExportCompleteView)
            Case DI5ExportType.XLS
                Dim oCultureInfo As Globalization.CultureInfo
                Dim oCurrentThread As System.Threading.Thread = Threading.Thread.CurrentThread
                oCultureInfo = oCurrentThread.CurrentCulture
                Try
                    ' While the workbook is written, en-US gives a period decimal separator and
                    ' fixed formatting, and the Finally block restores the caller's culture even
                    ' if Export_XLS throws.
                    oCurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")

                    sFileName = Export_XLS(oDataObject, sMapGlobal, bExportCompleteView)

                Finally

                    oCurrentThread.CurrentCulture = oCultureInfo

                    ' Waits until pending finalizers have run before the call moves on.
                    System.GC.WaitForPendingFinalizers()

                End Try

            Case DI5ExportType.HTML
                sFileName = Export_HTML(oDataObject, sMapGlobal, bExportCompleteView)
            Case DI5ExportType.DES
                Dim oCultureInfo As Globalization.CultureInfo
                Dim oCurrentThread As System.Threading.Thread = Threading.Thread.CurrentThread
                oCultureInfo = oCurrentThread.CurrentCulture
                Try
                    oCurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
                    ' Receives the caller's own decimal separator, captured before the switch to
                    ' en-US. This branch assigns no path, so sFileName stays empty and nothing is
                    ' launched.
                    Export_DES(oCultureInfo.NumberFormat.NumberDecimalSeparator)
                Finally
                    oCurrentThread.CurrentCulture = oCultureInfo
                    System.GC.WaitForPendingFinalizers()
                End Try

            Case DI5ExportType.MDB
                ' CStr turns whatever Export_MDB returns into the path string.
                sFileName = CStr(Export_MDB(Nothing, sHeaderText))
        End Select


        If bLaunchFile Then
            If sFileName.Length > 0 Then
                Try
                    Dim oStartInfo As New Diagnostics.ProcessStartInfo(sFileName)
                    oStartInfo.WindowStyle = ProcessWindowStyle.Normal
                    Dim oP As Diagnostics.Process = UtilityComp.GaltaRio.StartShell(oStartInfo)
                Catch ex As Exception
                    ' A failed launch is reported to the caller by returning an empty string in
                    ' place of the exported file's path.
                    sFileName = ""
                End Try

            End If
        End If
        Return sFileName

    End Function

    Private Function GetDateString(ByVal dDate As Object) As String
        If IsDate(dDate) Then
            ' The Month, Day and Year members are late-bound on an Object argument, with no zero
            ' padding, so month 3 and day 5 produce "3/5/" followed by the year.
            Return dDate.Month & "/" & dDate.Day & "/" & dDate.Year
        Else
            ' Any value that IsDate rejects, including Nothing, yields the literal text NULL.
            Return "NULL"
        End If
    End Function

#End Region 'Export Data


End Module
