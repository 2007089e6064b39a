''' <summary>
''' Export of the selected indicators' data as SDMX (shown only where the adaptation turns SDMX
''' on, DI5UI.xml application/sdmx). Declared for the indicator screen; the export itself comes
''' with the export jobs ([004-export]).
''' </summary>
Public Class ExportSDMXData

    Public Shared Sub ExportSDMX(ByVal sIUSNIds As String, ByVal sAreaNIds As String, ByVal sTimePeriodNIds As String, ByVal sFileName As String)
    End Sub

End Class
