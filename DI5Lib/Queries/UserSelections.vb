Namespace Global.Galtario.Userinterface.Queries

    ''' <summary>
    ''' The user's current selections (indicators or IUS, areas, time periods), the open database
    ''' and the data-view filters. QueryBase builds its queries from it. Lists of NIds are held as
    ''' comma-joined text, for example Areas = "12,14".
    ''' </summary>
    <Serializable()> _
    Public Class UserSelections

#Region "Declarations"
        ''' <summary>
        ''' Every list field starts as empty text rather than Nothing, so callers can join or test
        ''' Length without a null check.
        ''' </summary>
        Private msIndicators As String = ""
        Private msAreas As String = ""
        Private msTime As String = ""
        Private mbShowIUS As Boolean = False
        Private msDbName As String = ""
        Private msSelectedDbName As String = ""
        Private msDBSource As String = ""
        Private msUserName As String = ""
        Private msPassword As String = ""
        Private msDataPrefix As String = ""
        Private msDefaultLanguage As String = ""
        ''' <summary>
        ''' No initializer, so this holds the enum's zero value until ServerType is set.
        ''' </summary>
        Private meServerType As DBServerType
        Private msNormalDeleted As String = ""
        Private msSourceDeleted As String = ""
        Private msSubgroupDeleted As String = ""
        Private msUnitDeleted As String = ""
        Private msFilters As String = ""
        ''' <summary>
        ''' None is the starting state, and ResetData puts it back.
        ''' </summary>
        Private meFilterType As CurrentFilterType = CurrentFilterType.None
        Private mbFilterBySource As Boolean = False
        Private mbFilterBySubgroup As Boolean = False
        Private mbFilterByUnit As Boolean = False
        Private msSort As String = ""
        Private msNotes_DataNIds As String = ""
        Private mbNotesFilter As Boolean = False
        ''' <summary>
        ''' Page numbers count from 1. Both the initial value and ResetData use 1 for the first
        ''' page.
        ''' </summary>
        Private miPageNumber As Integer = 1
        ''' <summary>
        ''' Paged queries get 100 rows per page until PageSize is changed.
        ''' </summary>
        Private miPageSize As Integer = 100
        Private miPageAfter As Integer = 0
        Private miDataGroupID As Integer = 0
        Private msStoragePath As String = ""
        Private mbSortByAreaID As Boolean = False
#End Region

#Region "Selections"
        ''' <summary>Indicator NIds, or IUSNIds when ShowIUS is True.</summary>
        Public Property Indicators() As String
            Get
                ' Returns the stored text as it is: no splitting, trimming or check that the items
                ' are numbers.
                Return msIndicators
            End Get
            Set(ByVal value As String)
                ' Setting Nothing is allowed here. XmlSerializer leaves null strings out of the
                ' file, so after Save and Load the value comes back as "" from the field
                ' initializer.
                msIndicators = value
            End Set
        End Property

        Public Property Areas() As String
            Get
                Return msAreas
            End Get
            Set(ByVal value As String)
                ' Stored as given, for example "12,14". Duplicates or spaces are kept as they are.
                msAreas = value
            End Set
        End Property

        ''' <summary>TimePeriod NIds.</summary>
        Public Property Time() As String
            Get
                Return msTime
            End Get
            Set(ByVal value As String)
                msTime = value
            End Set
        End Property

        Public Property ShowIUS() As Boolean
            Get
                Return mbShowIUS
            End Get
            Set(ByVal value As Boolean)
                ' This flag changes how Indicators is read. Flipping it without also replacing
                ' Indicators leaves the same numbers to be taken as the other kind of NId.
                mbShowIUS = value
            End Set
        End Property

        Public Property SortByAreaID() As Boolean
            Get
                Return mbSortByAreaID
            End Get
            Set(ByVal value As Boolean)
                mbSortByAreaID = value
            End Set
        End Property
#End Region

#Region "Database"
        ''' <summary>Database file (offline) or database name (online).</summary>
        Public Property DbName() As String
            Get
                Return msDbName
            End Get
            Set(ByVal value As String)
                ' Plain storage: nothing here opens or checks the database.
                msDbName = value
            End Set
        End Property

        Public Property SelectedDbName() As String
            Get
                Return msSelectedDbName
            End Get
            Set(ByVal value As String)
                msSelectedDbName = value
            End Set
        End Property

        Public Property DBSource() As String
            Get
                Return msDBSource
            End Get
            Set(ByVal value As String)
                msDBSource = value
            End Set
        End Property

        Public Property UserName() As String
            Get
                Return msUserName
            End Get
            Set(ByVal value As String)
                msUserName = value
            End Set
        End Property

        Public Property Password() As String
            Get
                Return msPassword
            End Get
            Set(ByVal value As String)
                ' Like every other public read/write property, this one is written into the XML by
                ' Save and restored by Load.
                msPassword = value
            End Set
        End Property

        ''' <summary>Table prefix with its underscore, for example "UT_".</summary>
        Public Property DataPrefix() As String
            Get
                Return msDataPrefix
            End Get
            Set(ByVal value As String)
                ' Kept with its trailing underscore, so table names are built by simple
                ' concatenation, e.g. "UT_" & "Data".
                msDataPrefix = value
            End Set
        End Property

        ''' <summary>Language suffix of the language tables, for example "_en".</summary>
        Public Property DefaultLanguage() As String
            Get
                Return msDefaultLanguage
            End Get
            Set(ByVal value As String)
                ' Includes the leading underscore, so the suffix is appended directly to a table
                ' name, e.g. "UT_Indicator" & "_en".
                msDefaultLanguage = value
            End Set
        End Property

        Public Property ServerType() As DBServerType
            Get
                Return meServerType
            End Get
            Set(ByVal value As DBServerType)
                ' Stays at the enum's zero value until assigned, and Load restores whatever value
                ' was saved.
                meServerType = value
            End Set
        End Property
#End Region

#Region "Data view filters"
        Public Property NormalDeleted() As String
            Get
                Return msNormalDeleted
            End Get
            Set(ByVal value As String)
                msNormalDeleted = value
            End Set
        End Property

        Public Property SourceDeleted() As String
            Get
                Return msSourceDeleted
            End Get
            Set(ByVal value As String)
                msSourceDeleted = value
            End Set
        End Property

        Public Property SubgroupDeleted() As String
            Get
                Return msSubgroupDeleted
            End Get
            Set(ByVal value As String)
                msSubgroupDeleted = value
            End Set
        End Property

        Public Property UnitDeleted() As String
            Get
                Return msUnitDeleted
            End Get
            Set(ByVal value As String)
                msUnitDeleted = value
            End Set
        End Property

        Public Property Filters() As String
            Get
                Return msFilters
            End Get
            Set(ByVal value As String)
                ' Stored as given. ResetData clears it back to "".
                msFilters = value
            End Set
        End Property

        Public Property FilterType() As CurrentFilterType
            Get
                Return meFilterType
            End Get
            Set(ByVal value As CurrentFilterType)
                ' ResetData returns this to None, together with Filters.
                meFilterType = value
            End Set
        End Property

        Public Property FilterBySource() As Boolean
            Get
                Return mbFilterBySource
            End Get
            Set(ByVal value As Boolean)
                ' ResetData does not touch the three FilterBy flags, so they survive a reset.
                mbFilterBySource = value
            End Set
        End Property

        Public Property FilterBySubgroup() As Boolean
            Get
                Return mbFilterBySubgroup
            End Get
            Set(ByVal value As Boolean)
                mbFilterBySubgroup = value
            End Set
        End Property

        Public Property FilterByUnit() As Boolean
            Get
                Return mbFilterByUnit
            End Get
            Set(ByVal value As Boolean)
                mbFilterByUnit = value
            End Set
        End Property

        Public Property Sort() As String
            Get
                Return msSort
            End Get
            Set(ByVal value As String)
                ' Sort text is also left unchanged by ResetData.
                msSort = value
            End Set
        End Property

        Public Property Notes_DataNIds() As String
            Get
                Return msNotes_DataNIds
            End Get
            Set(ByVal value As String)
                ' Cleared by ResetData together with NotesFilter, so the notes filter and its list
                ' are reset as a pair.
                msNotes_DataNIds = value
            End Set
        End Property

        Public Property NotesFilter() As Boolean
            Get
                Return mbNotesFilter
            End Get
            Set(ByVal value As Boolean)
                mbNotesFilter = value
            End Set
        End Property
#End Region

#Region "Paging"
        Public Property PageNumber() As Integer
            Get
                Return miPageNumber
            End Get
            Set(ByVal value As Integer)
                ' Any integer is accepted, including zero or negative values. Only ResetData
                ' forces it back to 1.
                miPageNumber = value
            End Set
        End Property

        ''' <summary>Rows per page of a paged query.</summary>
        Public Property PageSize() As Integer
            Get
                Return miPageSize
            End Get
            Set(ByVal value As Integer)
                ' No lower bound is enforced, and ResetData does not reset this value.
                miPageSize = value
            End Set
        End Property

        Public Property PageAfter() As Integer
            Get
                Return miPageAfter
            End Get
            Set(ByVal value As Integer)
                ' Starts at 0 and is kept by ResetData.
                miPageAfter = value
            End Set
        End Property

        Public Property DataGroupID() As Integer
            Get
                Return miDataGroupID
            End Get
            Set(ByVal value As Integer)
                ' Starts at 0 and is kept by ResetData.
                miDataGroupID = value
            End Set
        End Property
#End Region

#Region "Storage"
        ''' <summary>File that Save writes and Load reads.</summary>
        Public Property StoragePath() As String
            Get
                Return msStoragePath
            End Get
            Set(ByVal value As String)
                ' Save reads this when it runs, so it must be set before Save is called.
                msStoragePath = value
            End Set
        End Property

        ''' <summary>
        ''' Writes the selections to StoragePath as XML, creating its folder when missing.
        ''' </summary>
        Public Sub Save()
            ' Callers join paths with "\" (gsFldrStock & "Temp\..."); the folder is found the same
            ' way on every platform.
            Dim sFolder As String = IO.Path.GetDirectoryName(msStoragePath.Replace("\"c, IO.Path.DirectorySeparatorChar))
            ' A bare file name such as "sel.xml" gives an empty folder, so nothing is created and
            ' the file goes to the current directory. "Temp\sel.xml" gives "Temp", which is
            ' created if missing.
            If sFolder.Length > 0 AndAlso Not IO.Directory.Exists(sFolder) Then
                ' CreateDirectory also makes any missing parent folders, e.g. both "A" and "A/B"
                ' for "A\B\sel.xml".
                IO.Directory.CreateDirectory(sFolder)
            End If
            ' XmlSerializer needs a public parameterless constructor, and this class only has the
            ' implicit one. Adding a constructor with parameters, without also declaring a
            ' parameterless one, would make Save and Load throw.
            Dim oSerializer As New System.Xml.Serialization.XmlSerializer(GetType(UserSelections))
            ' FileMode.Create replaces an existing file from the start, so each Save overwrites
            ' the previous one. The Using block closes the stream even if Serialize throws.
            Using oStream As New IO.FileStream(msStoragePath, IO.FileMode.Create)
                oSerializer.Serialize(oStream, Me)
            End Using
        End Sub

        ''' <summary>
        ''' Reads selections saved by Save.
        ''' </summary>
        Public Shared Function Load(ByVal p_Path As String) As UserSelections
            ' The file also holds StoragePath as it was at Save time. The returned object
            ' therefore carries that saved path, not p_Path.
            Dim oSerializer As New System.Xml.Serialization.XmlSerializer(GetType(UserSelections))
            ' FileMode.Open throws FileNotFoundException when the file is missing. Read access
            ' lets Load work on a read-only file.
            Using oStream As New IO.FileStream(p_Path, IO.FileMode.Open, IO.FileAccess.Read)
                ' A new object is built through the constructor, so any element missing from the
                ' XML keeps its field initializer, e.g. PageSize 100. Malformed XML makes
                ' Deserialize throw InvalidOperationException. The Return still disposes the
                ' stream.
                Return CType(oSerializer.Deserialize(oStream), UserSelections)
            End Using
        End Function

        ''' <summary>
        ''' Clears the data-view filters (deleted rows, conditions, most-recent, notes filter) and
        ''' goes back to the first page. The selections and the database stay.
        ''' </summary>
        Public Sub ResetData()
            ' The four deleted lists are emptied together, so none of them can survive a reset.
            msNormalDeleted = ""
            msSourceDeleted = ""
            msSubgroupDeleted = ""
            msUnitDeleted = ""
            msFilters = ""
            ' FilterType goes back to None together with Filters, so no filter type is left
            ' without its condition text.
            meFilterType = CurrentFilterType.None
            msNotes_DataNIds = ""
            ' Cleared together with Notes_DataNIds.
            mbNotesFilter = False
            ' Changing filters changes the row set, so the view goes back to the first page.
            ' PageSize, PageAfter and DataGroupID keep their values.
            miPageNumber = 1
        End Sub
#End Region

    End Class

End Namespace
