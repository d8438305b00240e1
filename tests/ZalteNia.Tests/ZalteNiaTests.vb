''' <summary>
''' ZalteNia auf einer frischen Datenbank aus Datenbank/Fensavo.sql: Start, Speichern und Wiederlesen eines Präparats,
''' optimistische Nebenläufigkeit, falscher Datenbankpfad.
''' </summary>
Public Class ZalteNiaTests
    Implements IDisposable

    ''' <summary>
    ''' The field initializer gives every test instance a database of its own, and xUnit builds a
    ''' new instance for each test, so the tests never share data.
    ''' </summary>
    Private ReadOnly mDatenbank As String = NeueDatenbank()

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Deletes the database's whole folder recursively, so each database needs a folder of its
        ' own; the missing "fehlt" path in the last test also lies under it.
        Directory.Delete(Path.GetDirectoryName(mDatenbank), True)
    End Sub

    <Fact>
    Public Sub StartFuelltAlleTabellenDerBildschirme()
        Dim Daten As DataSet = Gestartet(mDatenbank).MainDataSet

        ' Nachschlagetabellen mit ihren Startzeilen in der Sprache der Einstellungen, Benutzerdaten leer.
        Assert.Equal("FENSAVO_PARAMS 2, GALENISCHEFORM 82, GALENISCHEFORMPARENT 34, GALENISCHEFORMPRAEZ 48, " &
                     "HERSTELLVERFAHREN 3, MD_TYP 3, MDO_STATUS 3, NOTWENDIGEMDO 0, OFFLINE_FBD 0, OFFLINE_MDO 0, " &
                     "OFFLINE_PRAEP_GFS 0, OFFLINE_PRAEP_MDS 0, OFFLINE_PRP 0, OFFLINE_PRP_BACKUP 0, OFFLINE_ZUS 0, " &
                     "POTENZ 6, PRAEP_STATUS 3, PRAEP_TYP 2, QUALITAETS_MONOGR 5, SPEZIFISCHE_POTENZ 0, " &
                     "STOFFDETAILS 0, STOFFMELDEVERFAHREN 0, STOFFSYNONYME 0, THERAPIE_RICHTUNG 12, ZUS_EINHEIT 15",
                     String.Join(", ", From Tabelle In Daten.Tables.Cast(Of DataTable)()
                                       Order By Tabelle.TableName Select Tabelle.TableName & " " & Tabelle.Rows.Count))
        ' The rows are sorted by PRT_ID, which fixes the order Einzelmittel, Komplexmittel.
        Assert.Equal("Einzelmittel, Komplexmittel", String.Join(", ", From Zeile In Daten.Tables("PRAEP_TYP").Select("", "PRT_ID") Select Zeile("PRT_NAME")))
        Assert.Equal(3, Daten.Relations.Count)
    End Sub

    <Fact>
    Public Sub GespeichertesPraeparatIstNachNeuemStartDa()
        ' The dossier goes straight into the database before the start, so OFFLINE_FBD has a row 0
        ' for NeuesPraeparat to reference.
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_FBD (FBD_ID, FBD_NUMMER) VALUES (?, ?)", "F1", "123456")
        Dim Daten As ZalteNia = Gestartet(mDatenbank)
        Dim Gespeichert As Date = NeuesPraeparat(Daten, "Arnica D6")

        Assert.True(Daten.UpdatePraeparat())

        ' A second, independent start reads the data back; Single fails unless exactly one row was
        ' saved.
        Dim Zeile As DataRow = Gestartet(mDatenbank).MainDataSet.Tables("OFFLINE_PRP").Rows.Cast(Of DataRow)().Single()
        ' The names come from the lookups: PRT_ID 2 reads as Komplexmittel, PST_ID 0 as Neu and
        ' GAF_ID 1 as Einnahme innerlich, and FBD_ID F1 brings FBD_NUMMER 123456.
        Assert.Equal("Arnica D6|123456|2|Komplexmittel|0|Neu|2|1|Einnahme innerlich|0", String.Join("|", Zeile("PRP_SACHBEZ"), Zeile("FBD_NUMMER"),
            Zeile("PRT_ID"), Zeile("PRT_NAME"), Zeile("PST_ID"), Zeile("PST_NAME"), Zeile("THR_ID"), Zeile("GAF_ID"), Zeile("GAF_NAME"), Zeile("PRP_VALIDIERT")))
        ' The dates are compared only down to milliseconds, as formatted strings.
        Assert.Equal(Gespeichert.ToString("yyyy-MM-dd HH:mm:ss.fff"), CDate(Zeile("PRP_LAST_SAVED")).ToString("yyyy-MM-dd HH:mm:ss.fff"))
    End Sub

    <Fact>
    Public Sub AenderungEinerInzwischenGeaendertenZeileWirdAbgelehnt()
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_FBD (FBD_ID, FBD_NUMMER) VALUES (?, ?)", "F1", "123456")
        Dim Anlage As ZalteNia = Gestartet(mDatenbank)
        NeuesPraeparat(Anlage, "Arnica D6")
        Assert.True(Anlage.UpdatePraeparat())
        ' Both instances load the same saved row before either of them changes it.
        Dim Erste As ZalteNia = Gestartet(mDatenbank), Zweite As ZalteNia = Gestartet(mDatenbank)

        Zweite.MainDataSet.Tables("OFFLINE_PRP").Rows(0)("PRP_SACHBEZ") = "Arnica D8"
        Assert.True(Zweite.UpdatePraeparat())
        Erste.MainDataSet.Tables("OFFLINE_PRP").Rows(0)("PRP_SACHBEZ") = "Arnica D12"
        Using Antwort As New Dialoge()
            Antwort.Knopf("OK")
            ' Erste still holds the row as it was before Zweite's save, so the update is refused;
            ' the single dialog, titled "Fehler!", is answered with OK.
            Assert.False(Erste.UpdatePraeparat())
            Assert.Equal({"Fehler!"}, Antwort.Titel)
        End Using

        ' The database keeps Zweite's value, not Erste's.
        Assert.Equal("Arnica D8", Abfrage(mDatenbank, "SELECT PRP_SACHBEZ FROM OFFLINE_PRP"))
    End Sub

    <Fact>
    Public Sub FalscherDatenbankpfadLaesstDenVerbindungstestScheitern()
        Dim Daten As ZalteNia = Eingestellt(Path.Combine(Path.GetDirectoryName(mDatenbank), "fehlt", "Fensavo.mdb"))

        ' Creating the connection succeeds with the missing file; only the test of the connection
        ' fails.
        Assert.True(Daten.CreateConnection())
        Using Antwort As New Dialoge()
            Antwort.Knopf("OK")
            Assert.False(Daten.TestDBConnection())
            Assert.Equal({"Fehler!"}, Antwort.Titel)
        End Using
    End Sub

#Region "Hilfen"
    ''' <summary>
    ''' Eine neue Präparatzeile, wie SoldeNorForm.NeuButton_Click sie anlegt und KPAPraeparateEditForm sie vor dem
    ''' Speichern füllt (Komplexmittel: ohne Stoffname), im ersten Firmenbasisdossier. Gibt PRP_LAST_SAVED zurück.
    ''' </summary>
    Private Function NeuesPraeparat(ByVal Daten As ZalteNia, ByVal Sachbezeichnung As String) As Date
        Dim Zeile As DataRow = Daten.MainDataSet.Tables("OFFLINE_PRP").NewRow()
        Daten.MainDataSet.Tables("OFFLINE_PRP").Rows.Add(Zeile)
        Zeile("PRP_ID") = Daten.KPAGlobals.KPAEncryption.CreateGUID()
        Zeile("PST_ID") = 0
        Zeile("PRT_ID") = KPAGlobals.KPAGlobals.PRTID.KombiMittel
        Zeile("PRP_SACHBEZ") = Sachbezeichnung
        ' Rows(0) throws on an empty OFFLINE_FBD, so the callers insert a dossier first.
        Zeile("FBD_ID") = Daten.MainDataSet.Tables("OFFLINE_FBD").Rows(0)("FBD_ID")
        Zeile("THR_ID") = 2
        Zeile("GAF_ID") = 1
        Zeile("PRP_VALIDIERT") = 0
        Zeile("PRP_LAST_SAVED") = Now()
        ' Returns the value read back from the row, so the caller compares against what the column
        ' holds.
        Return CDate(Zeile("PRP_LAST_SAVED"))
    End Function
#End Region

End Class
