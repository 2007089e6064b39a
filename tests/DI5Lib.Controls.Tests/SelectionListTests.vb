
''' <summary>The file selection list: which files are offered and which are selected.</summary>
Public Class SelectionListTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own folder with the same
    ''' five files, and Dispose removes it.
    ''' </summary>
    Private ReadOnly msFolder As String = Path.Combine(Path.GetTempPath(), "DI5SelList" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(msFolder)
        ' The files are empty because only their names matter. a.MDB tests case in the extension,
        ' and notes.txt and c.xml test the filters.
        For Each sName As String In New String() {"b.mdb", "a.MDB", "c.xml", "rep_1.xml", "notes.txt"}
            File.WriteAllText(Path.Combine(msFolder, sName), "")
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Recursive delete, so files left behind by a test do not block the removal.
        Directory.Delete(msFolder, True)
    End Sub

    ''' <summary>
    ''' The items are turned into strings so whole lists can be compared with Assert.Equal.
    ''' </summary>
    Private Shared Function Items(ByVal lst As ListBox) As String()
        Return lst.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray
    End Function

    <Fact>
    Public Sub ListsTheFolderFilesWithTheExtension()
        Dim oList As New DI5_SelectionList.DI5_SelectionList
        oList.diprop_Extension = ".mdb"
        oList.diprop_Address = msFolder
        ' The extension matches regardless of case, and the list is sorted by name (a.MDB before
        ' b.mdb), even though b.mdb was written first.
        Assert.Equal(New String() {"a.MDB", "b.mdb"}, Items(oList.lstAvailable))
        Assert.Equal("", oList.diprop_GetSelectedItems)

        oList.diprop_Extension = ".xml"
        ' FileFilter narrows the list on top of the extension, dropping c.xml.
        oList.diprop_FileFilter = "rep_*"
        Assert.Equal(New String() {"rep_1.xml"}, Items(oList.lstAvailable))

        ' A folder that does not exist gives an empty list, not an exception.
        oList.diprop_Address = Path.Combine(msFolder, "missing")
        Assert.Empty(Items(oList.lstAvailable))
    End Sub

    <Fact>
    Public Sub SingleSelectionKeepsOnlyTheLastFile()
        Dim oList As New DI5_SelectionList.DI5_SelectionList
        Dim oRaised As New List(Of String)
        AddHandler oList.DoubleClickAVL, Sub() oRaised.Add("avl:" & oList.diprop_GetSelectedItems)
        oList.diprop_MultiSelect = False
        oList.diprop_Extension = ".mdb"
        oList.diprop_Address = msFolder

        ' Setting a name moves it from the available list to the selected side.
        oList.diprop_SetSelectedItems = "b.mdb"
        Assert.Equal("b.mdb", oList.diprop_GetSelectedItems)
        oList.lstAvailable.SelectedItem = "a.MDB"
        ' With MultiSelect off, choosing a.MDB replaces b.mdb, which returns to the available
        ' list.
        oList.btnSelect.PerformClick()
        Assert.Equal("a.MDB", oList.diprop_GetSelectedItems)
        Assert.Equal(New String() {"b.mdb"}, Items(oList.lstAvailable))

        ' Clearing puts every file back, and the available list is sorted again.
        oList.diprop_ClearSelectedItems = True
        Assert.Equal("", oList.diprop_GetSelectedItems)
        Assert.Equal(New String() {"a.MDB", "b.mdb"}, Items(oList.lstAvailable))
    End Sub

    <Fact>
    Public Sub MultipleSelectionJoinsTheNames()
        Dim oList As New DI5_SelectionList.DI5_SelectionList
        oList.diprop_Extension = ".xml"
        oList.diprop_Address = msFolder
        ' MultiSelect was never set here, yet Select All keeps both files. The names are joined by
        ' commas with no spaces, in list order.
        oList.btnSelectAll.PerformClick()
        Assert.Equal("c.xml,rep_1.xml", oList.diprop_GetSelectedItems)
        oList.lstSelected.SelectedItem = "c.xml"
        ' Removing one entry leaves the others selected.
        oList.btnRemove.PerformClick()
        Assert.Equal("rep_1.xml", oList.diprop_GetSelectedItems)
    End Sub

End Class
