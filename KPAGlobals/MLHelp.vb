''' <summary>
''' Übersetzung über den deutschen Text statt über eine ID (wie ml_string).
''' </summary>
Public Class MLHelp

    ''' <summary>
    ''' Es gibt nur die deutschen Texte, der Text kommt daher unverändert zurück.
    ''' </summary>
    Public Shared Function ML(ByVal Text As String) As String
        Return Text
    End Function

End Class
