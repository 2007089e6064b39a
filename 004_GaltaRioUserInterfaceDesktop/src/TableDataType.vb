Namespace Global.GaltaRio.Lib.DI_LibBAL.Utility

    ''' <summary>The list Table_GetUniqueList returns for the table and graph wizards.</summary>
    Public Enum TableDataType
        Indicator = 0
        Source = 5
    End Enum

End Namespace
