''' <summary>SetupFensavoIni als Prozess, mit der Befehlszeile, die das Setup übergibt.</summary>
Public Class SetupFensavoIniTests

    <Fact>
    Public Sub ErstinstallationMachtAusDerVorlageDieEinstellungsdatei()
        Dim Ordner As String = NeuerProgrammordner()
        Dim DBPfad As String = Path.Combine(Ordner, "Daten", "Fensavo.mdb")

        ' The command line is "@", the database path, "@" and a number. The test expects exit code
        ' 0 and expects 1036 to become Sprache "fr".
        Assert.Equal(0, Starte(Ordner, "SetupFensavoIni.exe", "@" & DBPfad & "@1036"))

        ' The template KPAOfflineIni_New.xml from the fresh folder is gone after the run, and only
        ' KPAOfflineIni.xml remains.
        Assert.False(File.Exists(Path.Combine(Ordner, "KPAOfflineIni_New.xml")))
        Dim Ini As New XMLInIReader.XMLIniReader(Path.Combine(Ordner, "KPAOfflineIni.xml"))
        Assert.Equal("fr", Ini.GetInIValue("Sprache", "Sprache"))
        Assert.Equal(DBPfad, Ini.GetInIValue("DBVerbindung", "AccessDBPfad"))
        Assert.Equal("Access", Ini.GetInIValue("DBVerbindung", "DatenbankTyp"))
    End Sub

    <Fact>
    Public Sub UpdateUebernimmtDieWerteDerBestehendenDateiInDieNeueVorlage()
        Dim Ordner As String = NeuerProgrammordner()
        Dim IniPfad As String = Path.Combine(Ordner, "KPAOfflineIni.xml")
        ' An existing settings file with language fr, an old database path alt.mdb and an extra
        ' section Alt.
        File.WriteAllText(IniPfad, "<sections><section name=""Sprache""><item key=""Sprache"" value=""fr""/></section>" &
                          "<section name=""DBVerbindung""><item key=""AccessDBPfad"" value=""alt.mdb""/></section>" &
                          "<section name=""Alt""><item key=""Weg"" value=""1""/></section></sections>")

        Assert.Equal(0, Starte(Ordner, "SetupFensavoIni.exe", "@" & Path.Combine(Ordner, "neu.mdb") & "@1031"))

        Dim Ini As New XMLInIReader.XMLIniReader(IniPfad)
        ' The language follows the number on the command line (1031 gives "de") and overrides the
        ' old fr. The database path keeps the old alt.mdb instead of neu.mdb.
        Assert.Equal("de", Ini.GetInIValue("Sprache", "Sprache"))
        Assert.Equal("alt.mdb", Ini.GetInIValue("DBVerbindung", "AccessDBPfad"))
        ' DatenbankTyp, which the old file lacked, is present after the update.
        Assert.Equal("Access", Ini.GetInIValue("DBVerbindung", "DatenbankTyp"))
        ' The section Alt is dropped from the new file and survives only in KPAOfflineIni_old.xml.
        Assert.Null(Ini.GetSection("Alt"))
        Dim Alt As New XMLInIReader.XMLIniReader(Path.Combine(Ordner, "KPAOfflineIni_old.xml"))
        Assert.Equal("1", Alt.GetInIValue("Alt", "Weg"))
        Assert.False(File.Exists(Path.Combine(Ordner, "KPAOfflineIni_New.xml")))
    End Sub

End Class
