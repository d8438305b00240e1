''' <summary>
''' SetupUpdateFensavoDB als Prozess, wie das Setup es aufruft: /KPAOfflineIni.xml/Fensavo_neu.mdb im Programmordner.
''' Die neue Datenbank entsteht mit sqlite3 aus Datenbank/Fensavo.sql; gelesen wird über den OleDb-Ersatz.
''' </summary>
Public Class SetupUpdateFensavoDBTests

    ''' <summary>
    ''' Slash-separated settings file and new database name, both relative to the program folder set
    ''' as the working directory.
    ''' </summary>
    Private Const Aufruf As String = "/KPAOfflineIni.xml/Fensavo_neu.mdb"
    Private ReadOnly mOrdner As String

    Public Sub New()
        mOrdner = NeuerProgrammordner()
        ' Removes any .mdb files in the fresh folder, so that each test decides for itself whether
        ' an old Fensavo.mdb exists.
        For Each Datei As String In Directory.GetFiles(mOrdner, "*.mdb")
            File.Delete(Datei)
        Next
        ' Overwrites KPAOfflineIni.xml with the template, so the process reads the template's
        ' settings.
        File.Copy(Path.Combine(mOrdner, "KPAOfflineIni_New.xml"), Path.Combine(mOrdner, "KPAOfflineIni.xml"), True)
        NeueDatenbank("Fensavo_neu.mdb")
    End Sub

    <Fact>
    Public Sub ErstinstallationSchiebtDieNeueDatenbankAnIhrenPlatz()
        ' No Fensavo.mdb exists here, so the run counts as a first installation.
        Assert.Equal(0, Starte(mOrdner, "SetupUpdateFensavoDB.exe", Aufruf))

        ' The new database has been moved into place rather than copied, and its contents are read
        ' back under the name Fensavo.mdb.
        Assert.False(File.Exists(Path.Combine(mOrdner, "Fensavo_neu.mdb")))
        Assert.Equal("FALSE", Wert("Fensavo.mdb", "SELECT PARAM_VALUE FROM FENSAVO_PARAMS WHERE PARAM_NAME = 'CheckPraeparate'"))
        ' Without an old database there is nothing to back up, so no *_bak.mdb file may appear.
        Assert.Empty(Directory.GetFiles(mOrdner, "*_bak.mdb"))
    End Sub

    <Fact>
    Public Sub UpdateUebertraegtDieBenutzerdatenAllerSechsTabellen()
        AlteDatenbankMitBenutzerdaten()

        Assert.Equal(0, Starte(mOrdner, "SetupUpdateFensavoDB.exe", Aufruf))

        Assert.False(File.Exists(Path.Combine(mOrdner, "Fensavo_neu.mdb")))
        ' Each query joins the copied columns with "|" into one string. A single comparison then
        ' checks every value of the one row in that table.
        Assert.Equal("F1|123456|Z1|H1|Bemerkung", Wert("Fensavo.mdb", "SELECT FBD_ID || '|' || FBD_NUMMER || '|' || ZIH_NUMMER || '|' || HST_NUMMER || '|' || FBD_BEMERK FROM OFFLINE_FBD"))
        ' The fixed timestamp from AlteDatenbankMitBenutzerdaten must come back as "2024-01-02
        ' 03:04:05.000".
        Assert.Equal("MD1|123456.1|2024-01-02 03:04:05.000|2", Wert("Fensavo.mdb", "SELECT MDO_ID || '|' || MDO_NUMMER || '|' || MDO_LAST_SAVED || '|' || MDS_ID FROM OFFLINE_MDO"))
        Assert.Equal("P1|Präparat 1|2024-01-02 03:04:05.000|2|1", Wert("Fensavo.mdb", "SELECT PRP_ID || '|' || PRP_SACHBEZ || '|' || PRP_LAST_SAVED || '|' || PST_ID || '|' || PRP_VALIDIERT FROM OFFLINE_PRP"))
        Assert.Equal("Z1|12.5|0.25|P1", Wert("Fensavo.mdb", "SELECT ZUS_ID || '|' || ZUS_POT_HOEHE || '|' || ZUS_MENGE || '|' || PRP_ID FROM OFFLINE_ZUS"))
        Assert.Equal("P1|MD1", Wert("Fensavo.mdb", "SELECT PRP_ID || '|' || MDO_ID FROM OFFLINE_PRAEP_MDS"))
        Assert.Equal("G1|P1|101", Wert("Fensavo.mdb", "SELECT PRP_GAF_ID || '|' || PRP_ID || '|' || GAF_ID FROM OFFLINE_PRAEP_GFS"))
    End Sub

    <Fact>
    Public Sub UpdateBehaeltDieAlteDatenbankAlsSicherung()
        AlteDatenbankMitBenutzerdaten()

        Assert.Equal(0, Starte(mOrdner, "SetupUpdateFensavoDB.exe", Aufruf))

        ' Exactly one backup named Fensavo_*_bak.mdb must exist after one update.
        Dim Sicherungen() As String = Directory.GetFiles(mOrdner, "Fensavo_*_bak.mdb")
        Assert.Single(Sicherungen)
        ' The backup still carries the "alt" marker. The new Fensavo.mdb keeps the script's "0",
        ' so FENSAVO_PARAMS is not carried over from the old database.
        Assert.Equal("alt", Wert(Path.GetFileName(Sicherungen(0)), "SELECT PARAM_VALUE FROM FENSAVO_PARAMS WHERE PARAM_NAME = 'has.version'"))
        Assert.Equal("0", Wert("Fensavo.mdb", "SELECT PARAM_VALUE FROM FENSAVO_PARAMS WHERE PARAM_NAME = 'has.version'"))
    End Sub

#Region "Hilfen"
    Private Sub NeueDatenbank(ByVal Name As String)
        ' The SQL script lives in a Datenbank folder beside the parent folder of BinOrdner().
        Dim Skript As String = Path.Combine(Path.GetDirectoryName(BinOrdner()), "Datenbank", "Fensavo.sql")
        ' The database path and the .read command are each quoted, so paths containing spaces
        ' still reach sqlite3 as single arguments.
        Dim Info As New ProcessStartInfo("sqlite3", """" & Path.Combine(mOrdner, Name) & """ "".read '" & Skript & "'""")
        Info.UseShellExecute = False
        Using Prozess As Process = Process.Start(Info)
            Prozess.WaitForExit()
            ' A script error fails the test here, before any setup program runs against a broken
            ' database.
            Assert.Equal(0, Prozess.ExitCode)
        End Using
    End Sub

    ''' <summary>
    ''' Opens a connection to a file in this test's folder. The caller owns it and must dispose it.
    ''' </summary>
    Private Function Verbindung(ByVal Name As String) As OleDbConnection
        Dim Ergebnis As New OleDbConnection
        Ergebnis.ConnectionString = "Provider=""Microsoft.Jet.OLEDB.4.0"";Data Source=""" & Path.Combine(mOrdner, Name) & """;User Id=admin;Password="
        Ergebnis.Open()
        Return Ergebnis
    End Function

    Private Sub Ausfuehren(ByVal Datenbank As OleDbConnection, ByVal Sql As String, ByVal ParamArray Werte() As Object)
        Dim Befehl As New OleDbCommand
        Befehl.Connection = Datenbank
        Befehl.CommandText = Sql
        For Each Wert As Object In Werte
            ' Parameters are positional: the values bind to the "?" marks in the order they are
            ' given.
            Befehl.Parameters.AddWithValue("?", Wert)
        Next
        ' Each statement must affect exactly one row, so an UPDATE or DELETE that matches nothing
        ' fails the test.
        Assert.Equal(1, Befehl.ExecuteNonQuery())
    End Sub

    Private Function Wert(ByVal Name As String, ByVal Sql As String) As String
        Using Datenbank As OleDbConnection = Verbindung(Name)
            Dim Befehl As New OleDbCommand
            Befehl.Connection = Datenbank
            Befehl.CommandText = Sql
            ' ExecuteScalar returns the first column of the first row. The connection is opened
            ' and closed anew for each call.
            Return CStr(Befehl.ExecuteScalar())
        End Using
    End Function

    ' Fensavo.mdb mit je einer Zeile in den sechs Tabellen der Benutzerdaten.
    Private Sub AlteDatenbankMitBenutzerdaten()
        ' The old database comes from the same script as the new one. The "alt" version marker set
        ' below is what tells the two apart.
        NeueDatenbank("Fensavo.mdb")
        ' A fixed timestamp, so the copied value can be compared as text after the update.
        Dim Gespeichert As New DateTime(2024, 1, 2, 3, 4, 5)
        Using Datenbank As OleDbConnection = Verbindung("Fensavo.mdb")
            Ausfuehren(Datenbank, "UPDATE FENSAVO_PARAMS SET PARAM_VALUE = ? WHERE PARAM_NAME = ?", "alt", "has.version")
            Ausfuehren(Datenbank, "INSERT INTO OFFLINE_FBD (FBD_ID, FBD_NUMMER, ZIH_NUMMER, HST_NUMMER, FBD_BEMERK) VALUES (?, ?, ?, ?, ?)",
                       "F1", "123456", "Z1", "H1", "Bemerkung")
            Ausfuehren(Datenbank, "INSERT INTO OFFLINE_MDO (MDO_ID, MDO_NUMMER, MDO_BENENN, MDO_LAST_SAVED, FBD_ID, MDS_ID, MDT_ID) VALUES (?, ?, ?, ?, ?, ?, ?)",
                       "MD1", "123456.1", "Stoffdossier", Gespeichert, "F1", 2, 1)
            Ausfuehren(Datenbank, "INSERT INTO OFFLINE_PRP (PRP_ID, PRP_SACHBEZ, PRP_LAST_SAVED, FBD_ID, PRT_ID, THR_ID, GAF_ID, PST_ID, PRP_VALIDIERT) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)",
                       "P1", "Präparat 1", Gespeichert, "F1", 1, 1, 1, 2, 1)
            Ausfuehren(Datenbank, "INSERT INTO OFFLINE_ZUS (ZUS_ID, ZUS_POT_HOEHE, ZUS_MENGE, ZUE_ID, PRP_ID, POT_ID, QUA_ID, HVF_ID) VALUES (?, ?, ?, ?, ?, ?, ?, ?)",
                       "Z1", 12.5, 0.25, 1, "P1", 2, 1, 1)
            Ausfuehren(Datenbank, "INSERT INTO OFFLINE_PRAEP_MDS (PRP_ID, MDO_ID) VALUES (?, ?)", "P1", "MD1")
            Ausfuehren(Datenbank, "INSERT INTO OFFLINE_PRAEP_GFS (PRP_GAF_ID, PRP_ID, GAF_ID) VALUES (?, ?, ?)", "G1", "P1", 101)
        End Using
    End Sub
#End Region

End Class
