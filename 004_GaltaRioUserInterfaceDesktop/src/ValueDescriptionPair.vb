''' <summary>
''' An item of a list or combo box: the text shown (Description) and the value behind it
''' (ItemData), e.g. a database file's path behind its name.
''' </summary>
Public Class ValueDescriptionPair

    Private msDescription As String
    Private moItemData As Object

    Public Sub New(ByVal sDescription As String, ByVal oItemData As Object)
        msDescription = sDescription
        moItemData = oItemData
    End Sub

    Public ReadOnly Property Description() As String
        Get
            Return msDescription
        End Get
    End Property

    Public ReadOnly Property ItemData() As Object
        Get
            Return moItemData
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return msDescription
    End Function

End Class
