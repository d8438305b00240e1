''' <summary>
''' Die Stoffliste (FenroNo) und die Masterdossierliste (DraveRia) auf einer frischen Datenbank: erzeugt mit ZalteNia
''' und KPAGlobals wie in KPAMainForm.New, gebunden und formatiert wie in KPAMainForm.DoDataBindings und FormatForms.
''' </summary>
Public Class ListenTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own database path. Dispose deletes the directory that contains
    ''' it, recursively, with everything in it.
    ''' </summary>
    Private ReadOnly mDatenbank As String = NeueDatenbank()

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Path.GetDirectoryName(mDatenbank), True)
    End Sub

    <Fact>
    Public Sub StofflisteZeigtDieAktivenStoffeMitIhrenSynonymen()
        NeuerStoff("S1", "Belladonna", 1, "@Belladonna@Tollkirsche", "Tollkirsche")
        NeuerStoff("S2", "Arnica montana", 1, "@Arnica montana@Bergwohlverleih", "Bergwohlverleih")
        ' Aconitum has STS_ID 2 and an empty exclusion text. It is the one substance missing from
        ' the list below, while both STS_ID 1 substances appear.
        NeuerStoff("S3", "Aconitum", 2, "@Aconitum", "")

        Using Liste As FenroNo.KPAStoffListeForm = Stoffliste(Gestartet(mDatenbank))
            ' Rows are asserted in the shown order: Arnica comes before Belladonna, although
            ' Belladonna was inserted first.
            Assert.Equal({"Arnica montana|Bergwohlverleih", "Belladonna|Tollkirsche"}, Zeilen(Liste, "StoffSpread", "Stoffname", "Synonyme"))
        End Using
    End Sub

    <Fact>
    Public Sub StofflisteFiltertBeimTippenNachNamenUndSynonymen()
        NeuerStoff("S1", "Belladonna", 1, "@Belladonna@Tollkirsche", "Tollkirsche")
        NeuerStoff("S2", "Arnica montana", 1, "@Arnica montana@Bergwohlverleih", "Bergwohlverleih")

        Using Liste As FenroNo.KPAStoffListeForm = Stoffliste(Gestartet(mDatenbank))
            ' Matching ignores case: "arn" finds "Arnica montana". "Toll" then finds Belladonna
            ' only through its synonym, not its name.
            Tippe(Liste, "arn")
            Assert.Equal({"Arnica montana"}, Zeilen(Liste, "StoffSpread", "Stoffname"))
            Tippe(Liste, "Toll")
            Assert.Equal({"Belladonna"}, Zeilen(Liste, "StoffSpread", "Stoffname"))
            ' Ohne führendes "*" zählt nur der Anfang eines Namens.
            Tippe(Liste, "montana")
            ' "montana" lies inside the name but not at its start, so without the leading asterisk
            ' no row remains visible.
            Assert.Empty(Zeilen(Liste, "StoffSpread", "Stoffname"))
            Tippe(Liste, "*montana")
            Assert.Equal({"Arnica montana"}, Zeilen(Liste, "StoffSpread", "Stoffname"))
        End Using
    End Sub

    <Fact>
    Public Sub MasterdossierlisteZeigtDieMasterdossiersDerDatenbank()
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_FBD (FBD_ID, FBD_NUMMER) VALUES (?, ?)", "F1", "123456")
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_MDO (MDO_ID, MDO_NUMMER, MDO_BENENN, FBD_ID, MDS_ID, MDT_ID) VALUES (?, ?, ?, ?, ?, ?)",
                   "M1", "MD-1", "Arnica Urtinktur", "F1", 0, 1)
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_MDO (MDO_ID, MDO_NUMMER, MDO_BENENN, FBD_ID, MDS_ID, MDT_ID) VALUES (?, ?, ?, ?, ?, ?)",
                   "M2", "MD-2", "Globuli", "F1", 2, 3)
        ' Gestartet yields the ZalteNia instance. Its KPAGlobals is handed to the form alongside
        ' it, as KPAMainForm.New does.
        Dim Daten As ZalteNia.ZalteNia = Gestartet(mDatenbank)

        Using Liste As New DraveRia.DraveRiaForm(Daten, Daten.KPAGlobals)
            OhneHauptfenster(Daten.KPAGlobals)
            ' Binding comes before formatting and Show, the same order Stoffliste uses.
            ' DoDataBindings must report True.
            Assert.True(Liste.DoDataBindings())
            Liste.FormatForm(True)
            Liste.Show()
            Application.DoEvents()

            ' These rows show how stored ids are displayed: MDS_ID 0 reads "Neu" and 2
            ' "Freigegeben", MDT_ID 1 "Stoff" and 3 "Herstellung", and FBD_ID F1 appears as its
            ' number 123456. OrderBy on the joined text makes the check independent of row order.
            Assert.Equal({"MD-1|Arnica Urtinktur|123456|Neu|Stoff", "MD-2|Globuli|123456|Freigegeben|Herstellung"},
                         Zeilen(Liste, "MasterdossierSpread", "Masterdossier Nr.", "Benennung", "Firmenbasisdossier Nr.", "Status", "Typ").OrderBy(Function(Zeile) Zeile))
        End Using
    End Sub

#Region "Hilfen"
    Private Sub NeuerStoff(ByVal STF_ID As String, ByVal Name As String, ByVal STS_ID As Integer, ByVal Synonyme As String, ByVal Andere As String)
        ' Each substance needs three rows: its name in STOFF_BEZEICHNUNG under the id "B" plus
        ' STF_ID (S1 gives BS1), the STOFF row pointing at that name, and its synonym row.
        Ausfuehren(mDatenbank, "INSERT INTO STOFF_BEZEICHNUNG (STB_ID, STB_NAME) VALUES (?, ?)", "B" & STF_ID, Name)
        Ausfuehren(mDatenbank, "INSERT INTO STOFF (STF_ID, STB_ID, STS_ID) VALUES (?, ?, ?)", STF_ID, "B" & STF_ID, STS_ID)
        Ausfuehren(mDatenbank, "INSERT INTO STOFF_SYNONYMS (STF_ID, STF_SYNS_INC, STF_SYNS_EXC) VALUES (?, ?, ?)", STF_ID, Synonyme, Andere)
    End Sub

    ''' <summary>
    ''' Die Stoffliste wie im Programm: gebunden, formatiert, mit THR_ID 0 (Präparat ohne Therapierichtung) gezeigt.
    ''' </summary>
    Private Function Stoffliste(ByVal Daten As ZalteNia.ZalteNia) As FenroNo.KPAStoffListeForm
        Dim Liste As New FenroNo.KPAStoffListeForm(Daten, Daten.KPAGlobals)
        ' The no-op callback is installed before DoDataBindings and FormatForm run.
        OhneHauptfenster(Daten.KPAGlobals)
        Assert.True(Liste.DoDataBindings())
        Liste.FormatForm(True, True)
        ' THR_ID is set after formatting and before Show, so the list is shown for a preparation
        ' without therapy direction.
        Liste.THR_ID = 0
        Liste.Show()
        ' DoEvents lets the form process the messages queued by Show before the caller reads rows.
        Application.DoEvents()
        Return Liste
    End Function

    ''' <summary>
    ''' KPAMainForm trägt seine Tabellenformatierung (Farben, Rahmen, Auswahlart) als Rückruf in KPAGlobals ein; ohne
    ''' Hauptfenster bleibt dieser Rückruf leer.
    ''' </summary>
    Private Sub OhneHauptfenster(ByVal Globals As KPAGlobals.KPAGlobals)
        ' The lambda accepts the sheet, table and selection mode but does nothing, so the spread
        ' keeps its default look.
        Globals.StandardSpreadFormatingInvoked = Sub(Blatt, Tabelle, Auswahlart)
                                                 End Sub
    End Sub

    ''' <summary>Leert das Suchfeld der Stoffliste und tippt den Text Zeichen für Zeichen ein.</summary>
    Private Sub Tippe(ByVal Liste As Form, ByVal Text As String)
        ' Find searches nested controls as well (second argument True). Single fails the test if
        ' the name is absent or appears more than once.
        Dim Suchfeld As Control = Liste.Controls.Find("FilterTextBox", True).Single()
        Suchfeld.Text = ""
        For Each Zeichen As Char In Text
            ' Appending one character at a time sets every prefix in turn, like typing: "arn" sets
            ' "a", "ar", then "arn".
            Suchfeld.Text &= Zeichen
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>Die sichtbaren Zeilen der Tabelle: je Zeile die Texte der sichtbaren Spalten mit diesen Überschriften.</summary>
    Private Function Zeilen(ByVal Liste As Form, ByVal Tabelle As String, ByVal ParamArray Beschriftungen() As String) As String()
        Dim Blatt As FarPoint.Win.Spread.SheetView = CType(Liste.Controls.Find(Tabelle, True).Single(), FarPoint.Win.Spread.FpSpread).Sheets(0)
        ' Columns are matched by their visible label, so a hidden column with the same heading is
        ' ignored. Single fails if no visible column, or more than one, carries the label.
        Dim Spalten = From Beschriftung In Beschriftungen
                      Select Blatt.Columns.Cast(Of FarPoint.Win.Spread.Column)().Single(Function(c) c.Visible AndAlso c.Label = Beschriftung).Index
        ' Hidden rows are skipped. Each remaining row joins its cells with "|", for example
        ' "Belladonna|Tollkirsche".
        Return (From Zeile In Enumerable.Range(0, Blatt.Rows.Count) Where Blatt.Rows(Zeile).Visible
                Select String.Join("|", From Spalte In Spalten Select Blatt.Cells(Zeile, Spalte).Text)).ToArray()
    End Function
#End Region

End Class
