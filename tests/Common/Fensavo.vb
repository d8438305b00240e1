''' <summary>
''' ZalteNia, wie das Programm es startet: eingestellt wie KPAMainForm.ReadIniSettings aus KPAOfflineIni.xml, dann
''' die Schritte von WelvoRia.StartFensavo. Dazu SQL mit Parametern auf der Testdatenbank, über den OleDb-Ersatz.
''' </summary>
Public Module Fensavo

    ''' <summary>
    ''' Runs the startup steps in the program's order, and each must return True. The test stops at
    ''' the first step that reports failure, so it never carries on with a half-built instance. The
    ''' returned object has a filled MainDataSet with its relations.
    ''' </summary>
    Public Function Gestartet(ByVal DBPfad As String) As Global.ZalteNia.ZalteNia
        Dim Daten As Global.ZalteNia.ZalteNia = Eingestellt(DBPfad)
        Assert.True(Daten.CreateConnection())
        Assert.True(Daten.TestDBConnection())
        Assert.True(Daten.CreateDataAdapters())
        Assert.True(Daten.FillDataSet(Daten.MainDataSet))
        Assert.True(Daten.CreateRelations())
        Return Daten
    End Function

    ''' <summary>
    ''' Writes the settings file first, then reads the language and the database path back from it.
    ''' The path therefore reaches the instance through the same settings file the program reads.
    ''' </summary>
    Public Function Eingestellt(ByVal DBPfad As String) As Global.ZalteNia.ZalteNia
        SchreibeEinstellungen(DBPfad)
        Dim Ini As New XMLInIReader.XMLIniReader(AppDomain.CurrentDomain.BaseDirectory & "KPAOfflineIni.xml")
        Dim Globals As New KPAGlobals.KPAGlobals
        Globals.SprachCode = Ini.GetInIValue("Sprache", "Sprache")
        Globals.AdjustRoundingError = 0.000001
        Dim Daten As New Global.ZalteNia.ZalteNia(Globals)
        Daten.DBType = Global.ZalteNia.ZalteNia.DBTypeEnumeration.Access
        Daten.AccessDBPath = Ini.GetInIValue("DBVerbindung", "AccessDBPfad")
        Return Daten
    End Function

    Public Sub Ausfuehren(ByVal DBPfad As String, ByVal Sql As String, ByVal ParamArray Werte() As Object)
        Abfrage(DBPfad, Sql, Werte)
    End Sub

    Public Function Abfrage(ByVal DBPfad As String, ByVal Sql As String, ByVal ParamArray Werte() As Object) As Object
        Using Verbindung As New OleDbConnection, Befehl As New OleDbCommand
            Verbindung.ConnectionString = "Provider=""Microsoft.Jet.OLEDB.4.0"";Data Source=""" & DBPfad & """;User Id=admin;Password="
            Befehl.Connection = Verbindung
            Befehl.CommandText = Sql
            For Each Wert As Object In Werte
                ' OleDb binds parameters by position, not by name, so the values must come in the
                ' order of the ? placeholders in Sql.
                Befehl.Parameters.AddWithValue("?", Wert)
            Next
            Verbindung.Open()
            ' Returns the first column of the first row, or Nothing when the statement yields no
            ' rows; Ausfuehren discards it.
            Return Befehl.ExecuteScalar()
        End Using
    End Function

End Module
