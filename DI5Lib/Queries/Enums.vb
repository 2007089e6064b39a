Namespace Global.Galtario.Userinterface.Queries

    ''' <summary>
    ''' Indicator classification trees. The value is the slot of the tree in the indicator screen
    ''' (label Tags 0 to 6) and the classification field type minus 3 (CLS_SC = 3 gives Sector).
    ''' Area and DataElementGroup are the report wizards' sector trees; they keep values of their
    ''' own because the tree names and language keys are taken from the enum name.
    ''' </summary>
    Public Enum ClassificationType
        Sector = 0
        Goal = 1
        Framework = 2
        Theme = 3
        Source = 4
        Institution = 5
        Convention = 6
        Area = 7
        DataElementGroup = 8
    End Enum

    ''' <summary>
    ''' Filter state of the data view. None means the view has no most-recent or condition filter.
    ''' </summary>
    Public Enum CurrentFilterType
        None = 0
        MostRecent = 1
        Filter = 2
        DataView = 3
    End Enum

    ''' <summary>
    ''' The list a unique-list or filter query returns.
    ''' </summary>
    Public Enum SelectionType
        Indicator = 0
        Unit = 1
        Subgroup = 2
        Source = 3
        NormalSources = 4
        IUSList = 5
        IUList = 6
        UnitSelection = 7
        LevelSelection = 8
    End Enum

    Public Enum SearchType
        AssignAll_withRowText = 0
    End Enum

    ''' <summary>
    ''' Information sheet shown by the information window. MetaDataInfo shows a data row's
    ''' indicator, area and source.
    ''' </summary>
    Public Enum InformationSheets
        IndicatorInfo = 0
        AreaInfo = 1
        SourceInfo = 2
        MetaDataInfo = 3
    End Enum

End Namespace
