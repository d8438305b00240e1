''' <summary>
''' Liest und schreibt die Einstellungsdatei (KPAOfflineIni.xml):
''' &lt;sections&gt;&lt;section name="…"&gt;&lt;item key="…" value="…"/&gt;&lt;/section&gt;&lt;/sections&gt;
''' </summary>
Public Class XMLIniReader

#Region "Variablen"
    Private mPfad As String
    Private mXMLDocument As XmlDocument
#End Region

#Region "Konstruktor"
    Public Sub New(ByVal Pfad As String)
        mPfad = Pfad
        mXMLDocument = New XmlDocument()
        ' Load throws if the file is missing or is not well-formed XML, so construction fails
        ' rather than giving an empty reader.
        mXMLDocument.Load(Pfad)
    End Sub
#End Region

#Region "Properties"
    Public ReadOnly Property XMLDocument() As XmlDocument
        Get
            Return mXMLDocument
        End Get
    End Property
#End Region

#Region "Methoden"
    Public Function GetSection(ByVal Section As String) As XmlNode
        ' The XPath is absolute, so only section elements directly under a sections root element
        ' match; if two sections share a name, the first in document order wins.
        For Each Knoten As XmlNode In mXMLDocument.DocumentElement.SelectNodes("/sections/section")
            If Knoten.Attributes("name") IsNot Nothing AndAlso Knoten.Attributes("name").Value = Section Then
                Return Knoten
            End If
        Next
        Return Nothing
    End Function

    Public Function GetItem(ByVal Section As String, ByVal Key As String) As XmlNode
        Dim SectionKnoten As XmlNode = GetSection(Section)
        If SectionKnoten Is Nothing Then Return Nothing
        For Each Knoten As XmlNode In SectionKnoten.ChildNodes
            ' Child nodes can include comments and text, whose Attributes is Nothing, so that is
            ' checked before the key is read.
            If Knoten.Attributes IsNot Nothing AndAlso Knoten.Attributes("key") IsNot Nothing AndAlso Knoten.Attributes("key").Value = Key Then
                Return Knoten
            End If
        Next
        Return Nothing
    End Function

    Public Function GetInIValue(ByVal Section As String, ByVal Key As String) As String
        Dim Item As XmlNode = GetItem(Section, Key)
        ' A missing section, key or value attribute all give "", so callers cannot tell an absent
        ' entry from an empty value.
        If Item Is Nothing OrElse Item.Attributes("value") Is Nothing Then Return ""
        Return Item.Attributes("value").Value
    End Function

    Public Sub SetCustomIniAttribute(ByVal Section As String, ByVal Key As String, ByVal AttributeName As String, ByVal Value As String)
        Dim SectionKnoten As XmlNode = GetSection(Section)
        If SectionKnoten Is Nothing Then
            ' Missing parts are created on demand: SetCustomIniAttribute("A", "k", "value", "1")
            ' on an empty root adds <section name="A"><item key="k" value="1"/></section>.
            SectionKnoten = mXMLDocument.CreateElement("section")
            CType(SectionKnoten, XmlElement).SetAttribute("name", Section)
            mXMLDocument.DocumentElement.AppendChild(SectionKnoten)
        End If
        Dim Item As XmlNode = GetItem(Section, Key)
        If Item Is Nothing Then
            Item = mXMLDocument.CreateElement("item")
            CType(Item, XmlElement).SetAttribute("key", Key)
            SectionKnoten.AppendChild(Item)
        End If
        ' Changes stay in memory until Save writes them to the path given at construction.
        CType(Item, XmlElement).SetAttribute(AttributeName, Value)
    End Sub

    Public Sub Save()
        mXMLDocument.Save(mPfad)
    End Sub
#End Region

End Class
