' Keeps a report's selected areas, indicators or IUS, sources and time periods in dictionaries and
' turns them into delimited strings, lists and a lookup table for building queries and report
' text. The three IUS methods that take a DataHelper branch on its userSelection.ShowIUS. When it
' is set they read IndicatorsOrIUS directly. Otherwise they join the indicator GIDs, split them
' again and expand each one through GetIUSAgainstIndicator. Nothing here fills the dictionaries,
' so they must be populated before these methods are called, and empty dictionaries give empty
' results. Every method hands exceptions to DIException.ThrowException; most then reset their
' result to an empty string, and getSelectedSources resets it to Nothing.
Imports System.Data.SqlClient


#Region " Report Class "
<Serializable()> _
Public MustInherit Class Report

#Region " Constructors "
    Public Sub New()
        MyBase.new()
    End Sub
#End Region

#Region " Declarations "
    ''' <summary>
    ''' NidDelimiter and GidDelimiter must stay the same character: getSelectedIndicatorsGid joins
    ''' with GidDelimiter, while the IUS methods split that result on NidDelimiter.
    ''' </summary>
    Public Const NidDelimiter As String = ","
    Private Const GidDelimiter As String = ","
    Public Const StringDelimeter As String = ","
    Public Const delimeter As String = "||"
    Public Const SourceDelimeter As String = "#"
    Public Const AreaDelimeter As String = "^"
    Public SourceSorting As String = String.Empty
    Public OnlineConnectionName As String = String.Empty

#End Region

#Region " Nested Enumerations "

    ' Represents the report format: Excel or MHT. DFID (the MDG wizard's traffic-light report)
    ' is written as an Excel workbook.
    Public Enum ReportFormat
        Excel = 1
        MHT = 2
        ''' <summary>
        ''' DFID shares the value 1 with Excel, so a stored or compared format can't tell the two
        ''' apart; ReportFormat.DFID = ReportFormat.Excel is True.
        ''' </summary>
        DFID = Excel
    End Enum

#End Region

#Region " Member Variables "
    ''' <summary>
    ''' Not read by any method in this class; the IUS methods use the DataHelper passed to them,
    ''' whose parameter name shadows this field.
    ''' </summary>
    Public datahelper As DataHelper
    Public Areas As New Dictionary(Of String, Area)
    ''' <summary>
    ''' When ShowIUS is set, getSelectedIUSNids takes these keys as the IUS NIDs. The values supply
    ''' indicator, unit and subgroup names and GIDs.
    ''' </summary>
    Public IndicatorsOrIUS As New Dictionary(Of Integer, IUS)
    Public Sources As New Dictionary(Of Integer, Source)
    ''' <summary>
    ''' Keyed by Timeperiod instances, each mapped to the range it covers. Timeperiod doesn't
    ''' override Equals or GetHashCode, so two instances with the same Value are separate keys, and
    ''' a lookup needs the very instance that was stored.
    ''' </summary>
    Public Timeperiods As New Dictionary(Of Timeperiod, TimeRange)

#End Region

#Region " Abstract Function "

    ''' <summary>
    ''' Returns IUS NIDs joined with commas. With ShowIUS set they are the IndicatorsOrIUS keys;
    ''' otherwise they are the IUSNid of every row GetIUSAgainstIndicator returns for each selected
    ''' indicator, so every IUS of those indicators is included.
    ''' </summary>
    Public Function getSelectedIUSNids(ByVal datahelper As DataHelper) As String

        Dim Nid As Integer
        Dim selectedIUSNid As String = String.Empty
        Dim indGids() As String
        Dim gid As String
        Dim dVIUs As Data.DataView

        Try
            ' if single indicator is selected then active iuses are in indicatorsOrIUS collection    
            If datahelper.userSelection.ShowIUS Then
                For Each Nid In Me.IndicatorsOrIUS.Keys
                    selectedIUSNid = Utility.concatenateDelimiter(selectedIUSNid, Nid, Report.NidDelimiter)
                Next
            Else ' more than one single indicator is selected. Find active component indicators for them
                indGids = Me.getSelectedIndicatorsGid().Split(Report.NidDelimiter)

                For Each gid In indGids
                    dVIUs = datahelper.GetIUSAgainstIndicator(gid)
                    For Each drVIU As Data.DataRowView In dVIUs
                        selectedIUSNid = Utility.concatenateDelimiter(selectedIUSNid, drVIU("IUSNid"), Report.NidDelimiter)
                    Next
                Next
            End If
        Catch ex As Exception
            DIException.ThrowException(ex)
        End Try
        Return selectedIUSNid
    End Function


    ''' <summary>
    ''' Each list entry is one string "indicator,unit,subgroup", e.g. "Population,Number,Total". The
    ''' ShowIUS branch takes the names from the IUS objects; the other branch reads the
    ''' Indicator_Name, Unit_Name and Subgroup_Val columns of each expanded row.
    ''' </summary>
    Public Function getSelectedIUSName(ByVal datahelper As DataHelper) As ArrayList

        Dim IndicatorNames As New ArrayList
        Dim selectedIUSNames As String = String.Empty
        Dim iusName As IUS
        Dim indGids() As String
        Dim gid As String
        Dim dVIUs As Data.DataView

        Try
            ' if single indicator is selected then active iuses are in indicatorsOrIUS collection    
            If datahelper.userSelection.ShowIUS Then
                For Each iusName In Me.IndicatorsOrIUS.Values
                    selectedIUSNames = iusName.Indicator.Name + "," + iusName.Unit.Name + "," + iusName.SubgroupVal.Name
                    IndicatorNames.Add(selectedIUSNames)
                Next
            Else ' more than one single indicator is selected. Find active component indicators for them
                indGids = Me.getSelectedIndicatorsGid().Split(Report.NidDelimiter)
                Dim dr As Data.DataRowView
                For Each gid In indGids
                    dVIUs = datahelper.GetIUSAgainstIndicator(gid)
                    For Each dr In dVIUs
                        selectedIUSNames = dr("Indicator_Name") & "," & dr("Unit_Name") & "," & dr("Subgroup_Val")
                        IndicatorNames.Add(selectedIUSNames)
                    Next
                Next
            End If
        Catch ex As Exception
            DIException.ThrowException(ex)
        End Try
        Return IndicatorNames

    End Function


    ''' <summary>
    ''' Same shape as getSelectedIUSName but with GIDs, which in the expanded case come from the
    ''' Indicator_GID, Unit_GID and Subgroup_Val_GID columns. List order follows the dictionary's
    ''' enumeration or the DataView's row order.
    ''' </summary>
    Public Function getSelectedIUSGIDs(ByVal datahelper As DataHelper) As ArrayList

        Dim IndicatorNames As New ArrayList
        Dim selectedIUSNames As String = String.Empty
        Dim iusName As IUS
        Dim indGids() As String
        Dim gid As String
        Dim dVIUs As Data.DataView

        Try
            ' if single indicator is selected then active iuses are in indicatorsOrIUS collection    
            If datahelper.userSelection.ShowIUS Then
                For Each iusName In Me.IndicatorsOrIUS.Values
                    selectedIUSNames = iusName.Indicator.Gid + "," + iusName.Unit.Gid + "," + iusName.SubgroupVal.Gid
                    IndicatorNames.Add(selectedIUSNames)
                Next
            Else ' more than one single indicator is selected. Find active component indicators for them
                indGids = Me.getSelectedIndicatorsGid().Split(Report.NidDelimiter)
                Dim dr As Data.DataRowView
                For Each gid In indGids
                    dVIUs = datahelper.GetIUSAgainstIndicator(gid)
                    For Each dr In dVIUs
                        selectedIUSNames = dr("Indicator_GID") & "," & dr("Unit_GID") & "," & dr("Subgroup_Val_GID")
                        IndicatorNames.Add(selectedIUSNames)
                    Next
                Next
            End If
        Catch ex As Exception
            DIException.ThrowException(ex)
        End Try
        Return IndicatorNames

    End Function

    ' Represents a concatenated string of the IUS GIDs in the collection
    ' (only when the first item of the collection shows IUS)
    Public Function getSelectedIUSGid() As String
        Dim selectedIUSGid As String = String.Empty
        Dim iusItem As IUS
        Try
            ' The first entry enumerated decides whether IUS GIDs are produced.
            Dim firstItem As IUS = Nothing
            For Each iusItem In Me.IndicatorsOrIUS.Values
                firstItem = iusItem
                Exit For
            Next
            ' If the first entry's ShowIUS is False the result is empty, even when later entries
            ' have it set. An empty dictionary leaves firstItem as Nothing and also gives an empty
            ' string.
            If firstItem IsNot Nothing AndAlso firstItem.ShowIUS Then
                For Each iusItem In Me.IndicatorsOrIUS.Values
                    selectedIUSGid = Utility.concatenateDelimiter(selectedIUSGid, iusItem.IUSGid, Report.GidDelimiter)
                Next
            End If
        Catch ex As Exception
            DIException.ThrowException(ex)
            selectedIUSGid = String.Empty
        End Try
        Return selectedIUSGid
    End Function

    ''' <summary>
    ''' Returns the Value of the first key enumerated, e.g. keys 2000, 2005, 2010 give "2000"; no
    ''' keys give an empty string.
    ''' </summary>
    Public Function getFirstYear() As String
        Dim firstYear As String = String.Empty
        Dim i As Integer = 0

        Try

            For Each time As Timeperiod In Me.Timeperiods.Keys

                If i = 0 Then
                    firstYear = time.Value
                End If
                i = i + 1
            Next
        Catch ex As Exception
            DIException.ThrowException(ex)
            firstYear = String.Empty
        End Try
        Return firstYear
    End Function

    ''' <summary>
    ''' Overwrites lastyear for every key after the first, so keys 2000, 2005, 2010 give "2010", but
    ''' a single key 2000 gives an empty string rather than "2000".
    ''' </summary>
    Public Function getLastYear() As String
        Dim lastyear As String = String.Empty
        Dim i As Integer = 0
        Try
            For Each time As Timeperiod In Me.Timeperiods.Keys

                If i <> 0 Then
                    lastyear = time.Value
                End If
                i = i + 1
            Next
        Catch ex As Exception
            DIException.ThrowException(ex)
            lastyear = String.Empty
        End Try
        Return lastyear

    End Function

    ''' <summary>
    ''' Joins the Indicator.Gid of every IUS entry with GidDelimiter, passing True as the fourth
    ''' argument, as getSelectedTimeperiodsWithQuotes does. The result feeds the expansion branch of
    ''' the three IUS methods.
    ''' </summary>
    Public Function getSelectedIndicatorsGid() As String
        Dim selectedIndGids As String = String.Empty
        Dim iusItem As IUS
        Try
            For Each iusItem In Me.IndicatorsOrIUS.Values
                selectedIndGids = Utility.concatenateDelimiter(selectedIndGids, iusItem.Indicator.Gid, Report.GidDelimiter, True)
            Next
        Catch ex As Exception
            DIException.ThrowException(ex)
            selectedIndGids = String.Empty
        End Try
        Return selectedIndGids
    End Function

    ''' <summary>
    ''' Same as getSelectedIndicatorsGid, but with indicator NIDs and no fourth argument to
    ''' concatenateDelimiter.
    ''' </summary>
    Public Function getSelectedIndicatorsNid() As String
        Dim selectedIndNids As String = String.Empty
        Dim iusItem As IUS
        Try
            For Each iusItem In Me.IndicatorsOrIUS.Values
                selectedIndNids = Utility.concatenateDelimiter(selectedIndNids, iusItem.Indicator.Nid, Report.NidDelimiter)
            Next
        Catch ex As Exception
            DIException.ThrowException(ex)
            selectedIndNids = String.Empty
        End Try
        Return selectedIndNids
    End Function

    ' represents a concatenated string of selected NIDs of Areas in the collection
    Public Function getSelectedAreaNids() As String
        Dim selectedAreaNids As String = String.Empty
        Dim selArea As Area

        Try
            For Each selArea In Me.Areas.Values
                selectedAreaNids = Utility.concatenateDelimiter(selectedAreaNids, selArea.Nid, Report.NidDelimiter)
            Next
        Catch ex As Exception
            DIException.ThrowException(ex)
            selectedAreaNids = String.Empty
        End Try
        Return selectedAreaNids
    End Function

    ' represents a concatenated string of selected GIDs of Areas in the collection
    Public Function getSelectedAreaGids() As String
        Dim selectedAreaGids As String = String.Empty
        Dim selArea As Area
        Try
            For Each selArea In Me.Areas.Values
                ' Joined with NidDelimiter even though these are GIDs; both delimiters are commas.
                selectedAreaGids = Utility.concatenateDelimiter(selectedAreaGids, selArea.Gid, Report.NidDelimiter)
            Next
        Catch ex As Exception
            DIException.ThrowException(ex)
            selectedAreaGids = String.Empty
        End Try
        Return selectedAreaGids
    End Function

    ''' <summary>
    ''' Area names are joined with AreaDelimeter "^" rather than a comma, so a name containing a
    ''' comma stays whole, e.g. "North^South".
    ''' </summary>
    Public Function getSelectedAreaNames() As String
        Dim selectedAreaNames As String = String.Empty
        Dim selArea As Area
        Try
            For Each selArea In Me.Areas.Values
                selectedAreaNames = Utility.concatenateDelimiter(selectedAreaNames, selArea.Name, Report.AreaDelimeter)
            Next
        Catch ex As Exception
            DIException.ThrowException(ex)
            selectedAreaNames = String.Empty
        End Try
        Return selectedAreaNames
    End Function

    ' represents a concatenated string of selected IDs of Areas in the collection
    Public Function getSelectedAreaIds() As String
        Dim selectedAreaIDs As String = String.Empty
        Dim selArea As Area
        Try
            For Each selArea In Me.Areas.Values
                selectedAreaIDs = Utility.concatenateDelimiter(selectedAreaIDs, selArea.Id, Report.NidDelimiter)
            Next
        Catch ex As Exception
            DIException.ThrowException(ex)
            selectedAreaIDs = String.Empty
        End Try
        Return selectedAreaIDs
    End Function

    ''' <summary>
    ''' Builds a table keyed by IUSNid, time period and area name joined with "#", each mapped to
    ''' that source's IcName; e.g. IUS 12, "2005", "North" gives the key "12#2005#North".
    ''' Hashtable.Add throws on a repeated key, so two sources sharing all three parts end in the
    ''' catch.
    ''' </summary>
    Public Function getSelectedSources() As Hashtable
        Dim src As Source
        Dim tempSource As String = String.Empty
        Dim SourcesCol As New Hashtable
        Try
            For Each src In Me.Sources.Values
                tempSource = src.IUSNid & Report.SourceDelimeter & src.Timeperiod & Report.SourceDelimeter & src.AreaName
                SourcesCol.Add(tempSource, src.IcName)
            Next
        Catch ex As Exception
            DIException.ThrowException(ex)
            SourcesCol = Nothing
        End Try
        Return SourcesCol
    End Function

    ''' <summary>
    ''' Differs from getSelectedTimeperiodsWithOutQuotes only in passing True as the last argument
    ''' to concatenateDelimiter. Both join the Value of every key with StringDelimeter.
    ''' </summary>
    Public Function getSelectedTimeperiodsWithQuotes() As String
        Dim selectedTimeperiods As String = String.Empty
        Dim tp As Timeperiod
        Try
            For Each tp In Me.Timeperiods.Keys
                selectedTimeperiods = Utility.concatenateDelimiter(selectedTimeperiods, tp.Value, Report.StringDelimeter, True)
            Next
        Catch ex As Exception
            DIException.ThrowException(ex)
            selectedTimeperiods = String.Empty
        End Try
        Return selectedTimeperiods
    End Function

    Public Function getSelectedTimeperiodsWithOutQuotes() As String
        Dim selectedTimeperiods As String = String.Empty
        Dim tp As Timeperiod
        Try
            For Each tp In Me.Timeperiods.Keys
                selectedTimeperiods = Utility.concatenateDelimiter(selectedTimeperiods, tp.Value, Report.StringDelimeter, False)
            Next
        Catch ex As Exception
            DIException.ThrowException(ex)
            selectedTimeperiods = String.Empty
        End Try
        Return selectedTimeperiods
    End Function

    ''' <summary>
    ''' For every key whose Value equals forTimeperiod, appends that range's from value and then its
    ''' to value through concatenateDelimiter with StringDelimeter; e.g. a range running from 2000
    ''' to 2005 contributes 2000 before 2005. No match gives an empty string, and each further
    ''' matching key adds another pair.
    ''' </summary>
    Public Function getConcatenatedTimeRange(ByVal forTimeperiod As String) As String
        Dim concatenatedTimeRanges As String = String.Empty
        Dim tmp As Timeperiod
        Try
            For Each tmp In Me.Timeperiods.Keys
                If tmp.Value = forTimeperiod Then
                    ' Item(tmp) finds the entry because tmp is the stored key instance itself.
                    concatenatedTimeRanges = Utility.concatenateDelimiter(concatenatedTimeRanges, Me.Timeperiods.Item(tmp).FromTimeperiod.Value, Report.StringDelimeter, False)
                    concatenatedTimeRanges = Utility.concatenateDelimiter(concatenatedTimeRanges, Me.Timeperiods.Item(tmp).ToTimeperiod.Value, Report.StringDelimeter, False)
                End If
            Next
        Catch ex As Exception
            DIException.ThrowException(ex)
            concatenatedTimeRanges = String.Empty
        End Try
        Return concatenatedTimeRanges
    End Function
#End Region

End Class
#End Region
