Namespace Global.DI5_Notes

    ''' <summary>
    ''' The notes (comments) panel of the data view: the notes of the data rows given in
    ''' di_prp_NIds, read through di_prp_Connection from the Notes tables of the data set
    ''' (di_prp_TablePrefix, di_prp_Language), with filters that the data view applies.
    ''' Declared here with the members the data view sets and reads; the panel's behaviour comes
    ''' with the data view ([004-data]).
    ''' </summary>
    Public Class uctNotes1
        Inherits UserControl

        Public Enum Mode
            UserMode = 0
            DXNType = 1
            OtherType = 2
        End Enum

        ''' <summary>The captions of the panel, set from the language file.</summary>
        Public Class Captions
            Public All As String = ""
            Public Dataview As String = ""
            Public Database As String = ""
            Public WithComments As String = ""
            Public Apply As String = ""
            Public Reset As String = ""
            Public Author As String = ""
            Public Created As String = ""
            Public CommentType As String = ""
            Public Commnets As String = ""
            Public Approved As String = ""
            Public ShowRelatedDetails As String = ""
            Public UserName As String = ""
            Public Organization As String = ""
            Public OrganizationType As String = ""
            Public Country As String = ""
            Public EMailAddress As String = ""
            Public ProfileDetails As String = ""
            Public OK As String = ""
            Public Cancel As String = ""
            Public ConfirmToDelete As String = ""
            Public Warning As String = ""
        End Class

        Public Event uctNotes1_ShwRelatedDetails()
        Public Event uctNotes1_btnApply_Click()
        Public Event uctNotes1_btnReset_Click()

        Private moCaptions As New Captions

        Public ReadOnly Property di_prp_Captions() As Captions
            Get
                Return moCaptions
            End Get
        End Property

        Public Property di_prp_Mode As Mode = Mode.UserMode
        Public Property di_prp_Action As Integer = -1
        Public Property di_prp_Connection As DI5_DB.DataBase
        Public Property di_prp_NIds As String = ""
        Public Property di_prp_TablePrefix As String = ""
        Public Property di_prp_Language As String = ""
        Public Property di_prp_ClassificationNId As String = "-1"
        Public Property di_prp_NoteNId As String = "-1"
        Public Property di_prp_ProfileNId As String = ""
        Public Property di_prp_LastProfileNId As String = ""
        Public Property di_prp_FilterCondition As Integer = -1
        Public Property di_prp_IsDataview As Boolean = True
        Public Property di_prp_WithComments As Boolean
        Public Property di_prp_DVNIdspath As String = ""
        Public Property di_prp_UserIsAdmin As Boolean = True
        Public Property di_prp_RTL As Boolean
        Public Property di_prp_giAppFontSize As Integer = 8
        Public Property di_prp_giAppFontStyle As Integer
        Public Property di_prp_giButtonFontSize As Integer = 8
        Public Property di_prp_giButtonFontStyle As Integer
        Public Property di_prp_gsAppFontName As String = ""
        Public Property di_prp_gsButtonFont As String = ""

    End Class

End Namespace
