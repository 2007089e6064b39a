Namespace Global.DI5_FileNameCheck

    ''' <summary>
    ''' Checks the name of a language file to be added: a file name without path characters, of
    ''' the form "Name [code].xml" that the language lists read the code from.
    ''' </summary>
    Public Class DI5_FileNameCheck
        Implements IDisposable

        Public Property FileName As String = ""

        Public ReadOnly Property IsFileNameValid() As Boolean
            Get
                If FileName Is Nothing OrElse FileName.Trim.Length = 0 Then Return False
                If FileName.IndexOfAny(IO.Path.GetInvalidFileNameChars()) >= 0 Then Return False
                Return Text.RegularExpressions.Regex.IsMatch(FileName, "^.+\[[^\[\]]+\]\.xml$", Text.RegularExpressions.RegexOptions.IgnoreCase)
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

End Namespace
