#Region " ReportWrapper "
''' <summary>
''' Holds the report of each wizard for one selection: the CAP wizard works on capreport, the
''' MDG wizard on mdgreport. RegionNid mirrors the chosen region Area_NIds, comma-joined.
''' </summary>
Public Class ReportWrapper

    ''' <summary>
    ''' Colour that MDGAllSourcesSheet gives the recommended sources in the all-sources sheet: the
    ''' default rec_source_color of the shipped preferences.
    ''' </summary>
    Private Shared ReadOnly RecommendedSourceColor As System.Drawing.Color = System.Drawing.ColorTranslator.FromHtml("#0000FF")

    Public capreport As CAPReport
    Public mdgreport As MDGReport
    Public RegionNid As String = String.Empty

    Public Sub New(ByVal userSelection As Galtario.Userinterface.Queries.UserSelections)
        Dim oGlobalObjects As New GlobalObjects(String.Empty, RecommendedSourceColor)
        Me.capreport = New CAPReport(userSelection, oGlobalObjects)
        Me.mdgreport = New MDGReport(userSelection, oGlobalObjects)
    End Sub

End Class
#End Region
