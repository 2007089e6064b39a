''' <summary>
''' Export of the selected indicators' data as SDMX (shown only where the adaptation turns SDMX
''' on, DI5UI.xml application/sdmx): an SDMX-ML 2.0 generic data message.
''' </summary>
Public Class ExportSDMXData

    Private Const SDMX_MESSAGE As String = "http://www.SDMX.org/resources/SDMXML/schemas/v2_0/message"
    Private Const SDMX_GENERIC As String = "http://www.SDMX.org/resources/SDMXML/schemas/v2_0/generic"

    ''' <summary>
    ''' Writes the data of the IUS, areas and time periods given (NId lists; a blank one does not
    ''' limit) as a series per IUS and area, keyed by the indicator, unit and subgroup GIds and
    ''' the area ID, with an observation per data value: its time period, value, and its source
    ''' and footnote as attributes where it has them. A blank file name writes
    ''' Stock\Temp\Export_SDMX_&lt;stamp&gt;.xml, as ExportData names its exports, and opens it.
    ''' </summary>
    Public Shared Sub ExportSDMX(ByVal sIUSNIds As String, ByVal sAreaNIds As String, ByVal sTimePeriodNIds As String, ByVal sFileName As String)
        Dim oDV As DataView = CType(ExecuteMethod("MDG_GetDataForSelectedIUS", sAreaNIds, sTimePeriodNIds, sIUSNIds), DataView)
        If oDV Is Nothing Then Exit Sub
        oDV.Sort = "IUSNId, Area_NId, TimePeriod"

        Dim bLaunchFile As Boolean = (sFileName.Length = 0)
        If bLaunchFile Then
            IO.Directory.CreateDirectory(gsFldrStock & "Temp")
            sFileName = gsFldrStock & "Temp\Export_SDMX_" & GetDateTimeStamp() & ".xml"
        End If

        Dim oWriter As New Xml.XmlTextWriter(sFileName, Text.Encoding.UTF8)
        Try
            oWriter.Formatting = Xml.Formatting.Indented
            oWriter.WriteStartDocument()
            oWriter.WriteStartElement("message", "GenericData", SDMX_MESSAGE)
            oWriter.WriteAttributeString("xmlns", "generic", Nothing, SDMX_GENERIC)

            oWriter.WriteStartElement("Header", SDMX_MESSAGE)
            oWriter.WriteElementString("ID", SDMX_MESSAGE, "DI_EXPORT_" & GetDateTimeStamp())
            oWriter.WriteElementString("Test", SDMX_MESSAGE, "false")
            oWriter.WriteElementString("Prepared", SDMX_MESSAGE, Date.Now.ToString("s"))
            oWriter.WriteStartElement("Sender", SDMX_MESSAGE)
            oWriter.WriteAttributeString("id", gsAppName)
            oWriter.WriteEndElement()
            oWriter.WriteEndElement()

            oWriter.WriteStartElement("DataSet", SDMX_MESSAGE)
            oWriter.WriteElementString("KeyFamilyRef", SDMX_GENERIC, "DI_DATA")
            Dim sSeries As String = ""
            For Each oRow As DataRowView In oDV
                If sSeries <> oRow("IUSNId").ToString & "," & oRow("Area_NId").ToString Then
                    If sSeries.Length > 0 Then oWriter.WriteEndElement()
                    sSeries = oRow("IUSNId").ToString & "," & oRow("Area_NId").ToString
                    oWriter.WriteStartElement("Series", SDMX_GENERIC)
                    oWriter.WriteStartElement("SeriesKey", SDMX_GENERIC)
                    WriteValue(oWriter, "INDICATOR", oRow("Indicator_GId"))
                    WriteValue(oWriter, "UNIT", oRow("Unit_GId"))
                    WriteValue(oWriter, "SUBGROUP", oRow("Subgroup_Val_GId"))
                    WriteValue(oWriter, "AREA", oRow("Area_ID"))
                    oWriter.WriteEndElement()
                End If
                oWriter.WriteStartElement("Obs", SDMX_GENERIC)
                oWriter.WriteElementString("Time", SDMX_GENERIC, oRow("TimePeriod").ToString)
                oWriter.WriteStartElement("ObsValue", SDMX_GENERIC)
                oWriter.WriteAttributeString("value", oRow("Data_Value").ToString)
                oWriter.WriteEndElement()
                If oRow("IC_Name").ToString.Length > 0 OrElse oRow("FootNote").ToString.Length > 0 Then
                    oWriter.WriteStartElement("Attributes", SDMX_GENERIC)
                    If oRow("IC_Name").ToString.Length > 0 Then WriteValue(oWriter, "SOURCE", oRow("IC_Name"))
                    If oRow("FootNote").ToString.Length > 0 Then WriteValue(oWriter, "FOOTNOTE", oRow("FootNote"))
                    oWriter.WriteEndElement()
                End If
                oWriter.WriteEndElement()
            Next
            oWriter.WriteEndDocument()
        Finally
            oWriter.Close()
        End Try

        If bLaunchFile Then
            Try
                Dim oStartInfo As New Diagnostics.ProcessStartInfo(sFileName)
                oStartInfo.WindowStyle = ProcessWindowStyle.Normal
                UtilityComp.GaltaRio.StartShell(oStartInfo)
            Catch ex As Exception
                ' As with the other exports, a file that no program opens stays written.
            End Try
        End If
    End Sub

    ''' <summary>A generic:Value of a series key or of attributes.</summary>
    Private Shared Sub WriteValue(ByVal oWriter As Xml.XmlTextWriter, ByVal sConcept As String, ByVal oValue As Object)
        oWriter.WriteStartElement("Value", SDMX_GENERIC)
        oWriter.WriteAttributeString("concept", sConcept)
        oWriter.WriteAttributeString("value", oValue.ToString)
        oWriter.WriteEndElement()
    End Sub

End Class
