<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Builds a data-set list with a nested child set, a bounding box and text members, saves it with
''' TorvaBexDoc to a temporary file and loads it back to compare each value. It also checks the
''' value types behind the box: TorvaBex.ValueType takes latitudes and ValueType2 takes longitudes.
''' </summary>
Public Class TorvaBexTests

    ' A data-set list built through the generated classes is saved and read back as written.
    <Fact>
    Public Sub DataSetList_SaveAndLoad_ReadsBackEveryMember()
        ' The child needs only a name; nesting it through ChildDataSetsType lets the read-back
        ' check one level of nesting.
        Dim oChild As New WELMENIX_DataSet()
        oChild.AddName(New SchemaString("Districts"))
        Dim oChildren As New ChildDataSetsType()
        oChildren.AddWELMENIX_DataSet(oChild)

        ' West and East take ValueType2 and South and North take TorvaBex.ValueType, so "-180"
        ' tests a longitude bound surviving the save.
        Dim oBox As New GeographicBoundingBox()
        oBox.AddWestBoundLongitude(New ValueType2("-180"))
        oBox.AddEastBoundLongitude(New ValueType2("12.5"))
        oBox.AddSouthBoundLatitude(New TorvaBex.ValueType("-0.25"))
        oBox.AddNorthBoundLatitude(New TorvaBex.ValueType("90"))

        Dim oDataSet As New WELMENIX_DataSet()
        oDataSet.AddName(New SchemaString("Census"))
        oDataSet.AddChildDataSets(oChildren)
        oDataSet.AddDirectory_Url(New SchemaString("http://localhost/census/"))
        oDataSet.AddGeographicBoundingBox(oBox)
        oDataSet.AddDirectory_Keyword_Filter(New SchemaString("population"))
        Dim oList As New WELMENIX_DataSet_ListType()
        oList.AddWELMENIX_DataSet(oDataSet)

        Dim sFile As String = Path.GetTempFileName()
        Try
            Dim oDoc As New TorvaBexDoc()
            ' Set before Save, so the file's root element has the list's name.
            oDoc.SetRootElementName("", "WELMENIX_DataSet_List")
            oDoc.Save(sFile, oList)

            ' The loaded document is wrapped in a new list object, so the read goes through the
            ' same accessors the write used.
            Dim oRead As New WELMENIX_DataSet_ListType(oDoc.Load(sFile))
            Assert.Equal(1, oRead.WELMENIX_DataSetCount)
            Dim oReadSet As WELMENIX_DataSet = oRead.GetWELMENIX_DataSetAt(0)
            Assert.Equal("Census", oReadSet.Name.ToString())
            Assert.Equal(1, oReadSet.ChildDataSets.WELMENIX_DataSetCount)
            Assert.Equal("Districts", oReadSet.ChildDataSets.GetWELMENIX_DataSetAt(0).Name.ToString())
            Assert.Equal("http://localhost/census/", oReadSet.Directory_Url.ToString())
            Dim oReadBox As GeographicBoundingBox = oReadSet.GeographicBoundingBox
            ' Values come back as Decimal, so "12.5" equals 12.5D exactly, with no floating-point
            ' rounding.
            Assert.Equal(-180D, oReadBox.WestBoundLongitude.Value)
            Assert.Equal(12.5D, oReadBox.EastBoundLongitude.Value)
            Assert.Equal(-0.25D, oReadBox.SouthBoundLatitude.Value)
            Assert.Equal(90D, oReadBox.NorthBoundLatitude.Value)
            Assert.Equal("population", oReadSet.Directory_Keyword_Filter.ToString())
        Finally
            ' Runs even when an assertion fails, so no temporary file is left behind.
            File.Delete(sFile)
        End Try
    End Sub

    ' Latitudes lie from -90 to 90 and longitudes from -180 to 180, bounds included; a value
    ' outside throws, also when a bounding box reads it from a document.
    <Fact>
    Public Sub RangeChecks_AcceptInsideAndBounds_RejectOutside()
        ' The invariant culture parses "45.5" with a dot on any machine.
        For Each sValue As String In {"-90", "45.5", "90"}
            Assert.Equal(Decimal.Parse(sValue, Globalization.CultureInfo.InvariantCulture), New TorvaBex.ValueType(sValue).Value)
        Next
        For Each sValue As String In {"-180", "-0.5", "180"}
            Assert.Equal(Decimal.Parse(sValue, Globalization.CultureInfo.InvariantCulture), New ValueType2(sValue).Value)
        Next
        ' Assert.Throws(Of Exception) passes only for that exact type, not for a subclass.
        Assert.Throws(Of Exception)(Function() New TorvaBex.ValueType("90.1"))
        Assert.Throws(Of Exception)(Function() New TorvaBex.ValueType("-90.01"))
        Assert.Throws(Of Exception)(Function() New ValueType2("180.5"))
        Assert.Throws(Of Exception)(Function() New ValueType2("-180.5"))

        Dim oXml As New Xml.XmlDocument()
        oXml.LoadXml("<GeographicBoundingBox><NorthBoundLatitude>91</NorthBoundLatitude></GeographicBoundingBox>")
        ' Building the box from 91 does not throw; the check runs only when the property is read.
        Dim oBox As New GeographicBoundingBox(oXml)
        Assert.Throws(Of Exception)(Function() oBox.NorthBoundLatitude)
    End Sub

End Class
