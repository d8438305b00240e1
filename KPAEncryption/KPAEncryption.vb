''' <summary>
''' Schlüsselgenerator: liefert die Primärschlüssel neuer Zeilen (VarChar(36)).
''' </summary>
Public Class KPAEncryption

#Region "Methods"
    ''' <summary>
    ''' Neue GUID als 36 Zeichen langer String ohne Klammern, z.B. "0f8fad5b-d9cb-469f-a165-70867728950e".
    ''' </summary>
    Public Function CreateGUID() As String
        Return Guid.NewGuid().ToString("D")
    End Function
#End Region

End Class
