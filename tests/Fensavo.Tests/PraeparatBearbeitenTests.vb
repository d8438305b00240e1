''' <summary>
''' Die Bearbeitung eines Präparates (KPAPraeparateEditForm) mit Stoffliste, Potenz-/Stoffdialog und Masterdossier-Auswahl,
''' geöffnet über Präparate → Neu oder Ansehen. Daten: Firmenbasisdossiers F1 (Masterdossier MD-1) und F2 (MD-2); Stoffe S1 Arnica
''' montana (ohne Therapierichtung, innerlich meldefähig ab D4) und S2 Bellis perennis (Pflanzenheilkunde).
''' </summary>
Public Class PraeparatBearbeitenTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own database path from NeueDatenbank. xUnit creates a new class instance
    ''' for every test, so this field, the seeding in the constructor and the cleanup in Dispose all
    ''' run once per test.
    ''' </summary>
    Private ReadOnly mDatenbank As String = NeueDatenbank()

    ''' <summary>
    ''' Seeds the rows every test relies on: two firm base dossiers, one master dossier for each,
    ''' two substances and one STOFF_MELDEVERFAHREN row for S1. Tests that need more rows insert
    ''' them before Hauptfenster opens the main window, so the window finds them when it starts.
    ''' </summary>
    Public Sub New()
        ' Each entry is split at "|" into the parameter values, so the order inside the string
        ' must match the column list of the INSERT. For example, "F1|123456" yields FBD_ID F1 and
        ' FBD_NUMMER 123456, and 123456 is the text that Kopf later selects in the combo box.
        For Each Fbd In {"F1|123456", "F2|654321"}
            Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_FBD (FBD_ID, FBD_NUMMER) VALUES (?, ?)", Fbd.Split("|"c))
        Next
        ' Same split scheme with four values: ID, number, name and owning firm base dossier. M1
        ' belongs to F1 and M2 to F2. This is why the selection form in the master dossier tests
        ' lists exactly one row per chosen dossier until a test adds M3 to F1.
        For Each Mdo In {"M1|MD-1|Arnica Urtinktur|F1", "M2|MD-2|Salbengrundlage|F2"}
            Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_MDO (MDO_ID, MDO_NUMMER, MDO_BENENN, FBD_ID, MDS_ID, MDT_ID) VALUES (?, ?, ?, ?, 0, 1)", Mdo.Split("|"c))
        Next
        ' DBNull.Value is the ADO.NET form of a database NULL, so S1 has no therapy direction.
        ' Kopf's default Schulmedizin therefore never triggers the therapy direction question for
        ' S1. S2 gets THR_ID 12.
        Stoff("S1", "Arnica montana", DBNull.Value)
        Stoff("S2", "Bellis perennis", 12)
        ' This is the only reporting rule in the data, and it exists for S1 only. Under it, height
        ' 2 counts as not reportable and height 6 as reportable, and switching a potency to D puts
        ' the height at 4.
        Ausfuehren(mDatenbank, "INSERT INTO STOFF_MELDEVERFAHREN (STFMLD_ID, STFMLD_POT_HOEHE, POT_ID, GAF_ID, STF_ID) VALUES ('L1', 4, 2, 1, 'S1')")
    End Sub

    ''' <summary>
    ''' Closes every form the test left open before the database folder is deleted.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList copies OpenForms first, because disposing a form removes it from that collection
        ' while the loop is still walking it.
        For Each Offen As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Offen.Dispose()
        Next
        ' Deletes the whole directory that holds the database file, recursively. Anything else
        ' placed in that directory goes with it.
        Directory.Delete(Path.GetDirectoryName(mDatenbank), True)
    End Sub

#Region "Kopfdaten, Speichern, Validieren, Abbrechen"
    <Fact>
    Public Sub KopfdatenWerdenMitSpeichernUndSchliessenGespeichert()
        ' Using disposes the main window even when an assertion fails, so Dispose above only has
        ' the remaining forms to clean up.
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            ' False answers the new-product question with Komplexmittel.
            Dim Edit As SoldeNor.KPAPraeparateEditForm = Neu(Fenster, False)
            ' The name is typed before the therapy direction is chosen, so the next step can show
            ' that changing the direction clears it.
            Tippe(Edit, "SachbezeichnungTextBox", "Globuli")
            ' Eine andere Therapierichtung leert die Sachbezeichnung und bietet nur ihre Applikationsarten an.
            Waehle(Edit, "TherapierichtungComboBox", "Schulmedizin")
            Assert.Equal("", Teil(Edit, "SachbezeichnungTextBox").Text)
            ' The items are DataRowView rows, so the displayed names are read from the GAF_NAME
            ' column. The assertion needs exactly these two entries, in this order.
            Assert.Equal({"Einnahme innerlich", "Anwendung äusserlich"}, Element(Of ComboBox)(Edit, "GalenischeFormComboBox").Items.Cast(Of DataRowView)().Select(Function(z) z("GAF_NAME")))
            Waehle(Edit, "GalenischeFormComboBox", "Einnahme innerlich")
            ' Choosing an application form makes the precision panel visible.
            Assert.True(Teil(Edit, "GAFPraezMainPanel").Visible)
            ' Master dossiers can only be edited after a firm base dossier is chosen.
            Assert.False(Teil(Edit, "MDBearbeitenPanel").Enabled)
            ' The entry is chosen by its displayed number. 123456 is F1's FBD_NUMMER from the
            ' constructor.
            Waehle(Edit, "FirmenbasisDossierComboBox", "123456")
            Assert.True(Teil(Edit, "MDBearbeitenPanel").Enabled)
            ' The name is typed again because the therapy direction change above emptied it.
            Tippe(Edit, "SachbezeichnungTextBox", "Globuli comp.")
            Tippe(Edit, "ArtikelNummerTextBox", "A-77")

            ' Unlike SpeichernButton, SchliessenButton saves and leaves the editor, which the next
            ' assertion shows: the main window is back in PraeparatMode.
            Druecke(Edit, "SchliessenButton")
            Assert.Equal(KPAGlobals.KPAGlobals.MainModeEnumeration.PraeparatMode, Fenster.KPAGlobals.MainMode)
            ' The seven columns are joined with "|" inside the SQL, so one string comparison
            ' covers the whole row. THR_ID 1 and GAF_ID 1 are what the choices Schulmedizin and
            ' Einnahme innerlich were stored as, and F1 is the dossier numbered 123456.
            Assert.Equal("Globuli comp.|A-77|1|1|F1|2|0", Abfrage(mDatenbank, "SELECT PRP_SACHBEZ || '|' || PRP_ART_NR || '|' || THR_ID || '|' || GAF_ID || '|' || FBD_ID || '|' || PRT_ID || '|' || PST_ID FROM OFFLINE_PRP"))
            ' Das nächste neue Präparat erhält dasselbe Firmenbasisdossier.
            Neu(Fenster, False)
            ' The asserts keep using Edit, not the discarded return value of Neu. This only works
            ' because Neu returns Fenster.KPAPraeparateEditForm, which is the same form instance
            ' again.
            Assert.Equal("123456", Teil(Edit, "FirmenbasisDossierComboBox").Text)
            Assert.True(Teil(Edit, "MDBearbeitenPanel").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SpeichernVerlangtDieSachbezeichnungUndBleibtInDerBearbeitung()
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Dim Edit As SoldeNor.KPAPraeparateEditForm = Neu(Fenster, False)
            ' Kopf fills the header without a product name, so the first save must be refused.
            Kopf(Edit)
            ' The queued answer "OK" closes the single "Präparat speichern" message that the
            ' missing name raises. Titel then shows that exactly one dialog appeared.
            Using d As New Dialoge()
                d.Knopf("OK")
                Druecke(Edit, "SpeichernButton")
                Assert.Equal({"Präparat speichern"}, d.Titel)
            End Using
            ' The refused save wrote nothing to the database.
            Assert.Equal(0, CInt(Abfrage(mDatenbank, "SELECT COUNT(*) FROM OFFLINE_PRP")))

            Tippe(Edit, "SachbezeichnungTextBox", "Globuli comp.")
            ' This first successful save inserts the row. The following save with a changed
            ' article number must update that row, not add a second one.
            Druecke(Edit, "SpeichernButton")
            Tippe(Edit, "ArtikelNummerTextBox", "A-78")
            Druecke(Edit, "SpeichernButton")
            ' SpeichernButton keeps the editor open, unlike SchliessenButton in the first test.
            Assert.True(Edit.Visible)
            ' Der zweite Aufruf ändert das gespeicherte Präparat; ohne Stoff ist es nicht validiert.
            Assert.Equal("Globuli comp.|A-78|0", Abfrage(mDatenbank, "SELECT PRP_SACHBEZ || '|' || PRP_ART_NR || '|' || PRP_VALIDIERT FROM OFFLINE_PRP"))
        End Using
    End Sub

    <Fact>
    Public Sub ValidierenMeldetFehlendeEingabenOderDieVerletztenRegeln()
        ' Messages are recorded in the order they appear. Index 0 is the save message from the
        ' first click, index 1 the hint and index 2 the validation result.
        Dim Meldungen As New List(Of String)
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Dim Edit As SoldeNor.KPAPraeparateEditForm = Neu(Fenster, False)
            Kopf(Edit)
            Using d As New Dialoge()
                ' Three handlers are queued for the three message boxes. Each one records the text
                ' and closes its box with OK.
                d.Mit(Gelesen(Meldungen)).Mit(Gelesen(Meldungen)).Mit(Gelesen(Meldungen))
                ' Without a name, validation first tries to save and lists the missing fields in a
                ' "Präparat speichern" message.
                Druecke(Edit, "ValidierenButton")
                Tippe(Edit, "SachbezeichnungTextBox", "Globuli comp.")
                ' With the name present, validation shows a "Hinweis" and then the validation
                ' message. The hint text itself is recorded but not checked.
                Druecke(Edit, "ValidierenButton")
                Assert.Equal({"Präparat speichern", "Hinweis", "Validierung Präparat"}, d.Titel)
            End Using
        End Using
        ' The missing-field list in the message contains a line " - Sachbezeichnung" for the empty
        ' name.
        Assert.Contains(" - Sachbezeichnung", Meldungen(0))
        Assert.StartsWith("Das Präparat benötigt mindestens 1 zugeordneten Stoff/Potenz", Meldungen(2))
        ' Neither validation run leaves a product row in the database.
        Assert.Equal(0, CInt(Abfrage(mDatenbank, "SELECT COUNT(*) FROM OFFLINE_PRP")))
    End Sub

    <Fact>
    Public Sub AbbrechenVerwirftAlleAenderungenAmPraeparat()
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            ' Ein neues Präparat verschwindet wieder aus der (leeren) Liste.
            Dim Edit As SoldeNor.KPAPraeparateEditForm = Neu(Fenster, False)
            ' Only the header is set. The product is never saved before the cancel.
            Kopf(Edit)
            Tippe(Edit, "SachbezeichnungTextBox", "Globuli")
            ' Cancelling an unsaved new product returns to the product list.
            Druecke(Edit, "AbbrechenButton")
            Assert.True(Fenster.SoldeNorForm.Visible)
            ' This checks the in-memory MainDataSet, not the database. The row added for the new
            ' product must be gone from the table, which was empty before.
            Assert.Equal(0, Fenster.ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows.Count)

            ' Nach dem Speichern verwirft Abbrechen die späteren Änderungen, auch die Masterdossiers.
            Neu(Fenster, False)
            ' The same editor is opened a second time through Neu. Its return value is not used,
            ' so Edit refers to the same form instance as before.
            Kopf(Edit)
            Tippe(Edit, "SachbezeichnungTextBox", "Globuli comp.")
            Tippe(Edit, "ArtikelNummerTextBox", "A-1")
            ' From this point the database holds article number A-1. Everything changed afterwards
            ' is what the cancel must discard.
            Druecke(Edit, "SpeichernButton")
            Tippe(Edit, "ArtikelNummerTextBox", "B-2")
            ' No Dialoge is set up here. Because the product was already saved above, the
            ' selection form opens without the "save first" question that unsaved products get in
            ' the other master dossier tests.
            Druecke(Edit, "MasterdossierHinzufuegenButton")
            ' SetSelection(row, column, rowCount, columnCount): row 0, one row, with -1 for the
            ' column arguments so the whole row is selected.
            Element(Of FarPoint.Win.Spread.FpSpread)(Fenster.KPAMasterdossierHinzufuegenForm, "MasterdossierSpread").Sheets(0).Models.Selection.SetSelection(0, -1, 1, -1)
            Druecke(Fenster.KPAMasterdossierHinzufuegenForm, "UebernehmenButton")
            ' MD-1 is the only dossier offered, because F1 is the chosen firm base dossier.
            Assert.Equal({"MD-1"}, Zeilen(Edit, "ZugeordneteMDGrid", "MDO_NUMMER"))
            Druecke(Edit, "AbbrechenButton")
            Assert.True(Fenster.SoldeNorForm.Visible)
            Dim Daten As DataSet = Fenster.ZalteNia.MainDataSet
            ' The data set holds the saved A-1 again, not the B-2 typed after the save.
            Assert.Equal("A-1", Daten.Tables("OFFLINE_PRP").Rows(0)("PRP_ART_NR"))
            ' The master dossier link added after the save is discarded as well.
            Assert.Equal(0, Daten.Tables("OFFLINE_PRAEP_MDS").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AbbrechenEinesNeuenPraeparatsLaesstDasGespeicherteUnveraendert()
        ' P1 is already saved before the window opens, so it is loaded into the list from the
        ' start.
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_PRP (PRP_ID, STF_ID, PRP_SACHBEZ, FBD_ID, PRT_ID, THR_ID, GAF_ID, PST_ID) VALUES ('P1', 'S1', 'Arnica D6', 'F1', 1, 1, 1, 0)")
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            ' Opens a new product and cancels it at once, before any field is touched.
            Druecke(Neu(Fenster, False), "AbbrechenButton")
            ' Das nächste Speichern schreibt alle geänderten Präparate; das gespeicherte ist unverändert.
            Dim Edit As SoldeNor.KPAPraeparateEditForm = Neu(Fenster, False)
            ' This second new product is saved by SchliessenButton below. That save must not alter
            ' P1.
            Kopf(Edit)
            Tippe(Edit, "SachbezeichnungTextBox", "Globuli comp.")
            Druecke(Edit, "SchliessenButton")
        End Using
        ' The check runs after the window is disposed and reads P1 only. Its name and substance
        ' must be exactly what was inserted.
        Assert.Equal("Arnica D6|S1", Abfrage(mDatenbank, "SELECT PRP_SACHBEZ || '|' || STF_ID FROM OFFLINE_PRP WHERE PRP_ID = 'P1'"))
    End Sub

    <Fact>
    Public Sub FreigegebenesPraeparatWirdNurAngesehenUndGeschlossen()
        ' This row differs from the one in the previous test only in PST_ID, which is 2 here
        ' instead of 0.
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_PRP (PRP_ID, STF_ID, PRP_SACHBEZ, FBD_ID, PRT_ID, THR_ID, GAF_ID, PST_ID) VALUES ('P1', 'S1', 'Arnica D6', 'F1', 1, 1, 1, 2)")
        ' Gives P1 one composition line with S1 at height 6.
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_ZUS (ZUS_ID, PRP_ID, STF_ID, POT_ID, ZUS_POT_HOEHE, QUA_ID, HVF_ID) VALUES ('Z1', 'P1', 'S1', 2, 6, 2, 1)")
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Menue(Fenster, "Präparate")
            ' P1 is the only product in the list, so AnsehenButton opens it.
            Druecke(Fenster.SoldeNorForm, "AnsehenButton")
            Dim Edit As SoldeNor.KPAPraeparateEditForm = Fenster.KPAPraeparateEditForm
            ' In this mode the save button is hidden and the header panel is disabled, so
            ' SchliessenButton is the only way out.
            Assert.Equal("Schliessen", Element(Of Button)(Edit, "SchliessenButton").Text)
            Assert.False(Teil(Edit, "SpeichernButton").Visible)
            Assert.False(Teil(Edit, "AllgemeinPanel").Enabled)
            Druecke(Edit, "SchliessenButton")
            Assert.Equal(KPAGlobals.KPAGlobals.MainModeEnumeration.PraeparatMode, Fenster.KPAGlobals.MainMode)
            Assert.True(Fenster.SoldeNorForm.Visible)
        End Using
        ' PRP_LAST_SAVED stays NULL: closing the view wrote nothing to the product.
        Assert.True(IsDBNull(Abfrage(mDatenbank, "SELECT PRP_LAST_SAVED FROM OFFLINE_PRP")))
    End Sub
#End Region

#Region "Einzelmittel: Stoff aus der Stoffliste"
    <Fact>
    Public Sub EinzelmittelUebernimmtDenStoffDerStofflisteErstNachDerFrageZurTherapierichtung()
        Dim Meldungen As New List(Of String)
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            ' True answers the type question with Einzelmittel, which gives the editor the
            ' substance list button.
            Dim Edit As SoldeNor.KPAPraeparateEditForm = Neu(Fenster, True)
            ' S2 has THR_ID 12 and does not belong to "Therapierichtung 11", so picking it raises
            ' the Stoff/Therapierichtung question below.
            Kopf(Edit, "Therapierichtung 11")
            Using d As New Dialoge()
                ' Ein "*" mitten im Suchtext meldet einen Fehler; Nein lässt die Liste offen, Abbrechen übernimmt nichts.
                d.Mit(Function(f) Suche(f, "ar*ni")).Mit(Gelesen(Meldungen))
                ' The list is shown again after the error. This time "bel" filters to S2, and
                ' Übernehmen is pressed only after the handler returns, because it opens the
                ' question. "No" then keeps the list open, which accounts for the third
                ' "Stoffliste" title.
                d.Mit(Function(f) Suche(f, "bel") AndAlso Spaeter(f, "Übernehmen")).Knopf("No")
                ' The list stays open after "No" and is left with Abbrechen. All five answers thus
                ' match the five titles asserted below.
                d.Knopf("Abbrechen")
                Druecke(Edit, "StoffAuswahlButton")
                Assert.Equal({"Stoffliste", "Fehler!", "Stoffliste", "Stoff/Therapierichtung", "Stoffliste"}, d.Titel)
            End Using
            ' The cancel took no substance, and the substance editing panel stays disabled.
            Assert.Equal("", Teil(Edit, "StoffnameTextBox").Text)
            Assert.False(Teil(Edit, "StoffeBearbeitenInnerPanel").Enabled)

            Using d As New Dialoge()
                ' Same pick as before, but "Yes" accepts S2 despite the other therapy direction.
                d.Mit(Function(f) Suche(f, "bel") AndAlso Spaeter(f, "Übernehmen")).Knopf("Yes")
                Druecke(Edit, "StoffAuswahlButton")
                Assert.True(d.AlleBeantwortet)
            End Using
            Assert.Equal("Bellis perennis", Teil(Edit, "StoffnameTextBox").Text)
            ' For an Einzelmittel the product name follows the chosen substance.
            Assert.Equal("Bellis perennis", Teil(Edit, "SachbezeichnungTextBox").Text)
            Assert.True(Teil(Edit, "StoffeBearbeitenInnerPanel").Enabled)
            ' The main window is enabled again once the modal list has closed.
            Assert.True(Fenster.Enabled)
            ' Eine Potenz nimmt das Einzelmittel nicht an, der Stoff gehört zu einer anderen Therapierichtung.
            Using d As New Dialoge()
                ' "Yes" answers the save question that comes before the first potency. "OK" closes
                ' the message that the substance belongs to another therapy direction.
                d.Knopf("Yes").Knopf("OK")
                Druecke(Edit, "StoffHinzufügenButton")
                Assert.Equal({"Potenz hinzufügen", "Stoff/Therapierichtung"}, d.Titel)
            End Using
            ' The rejected substance leaves the composition empty.
            Assert.Empty(Zeilen(Edit, "ZusammensetzungGrid", "POT_CODE"))
        End Using
    End Sub

    <Fact>
    Public Sub SchliessenDerStofflisteUebernimmtKeinenStoff()
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Dim Edit As SoldeNor.KPAPraeparateEditForm = Neu(Fenster, True)
            Kopf(Edit)
            Using d As New Dialoge()
                ' S1 has no therapy direction, so this pick raises no question. After the list
                ' closes, the only thing pending is the first title.
                d.Mit(Function(f) Suche(f, "arn") AndAlso Spaeter(f, "Übernehmen"))
                Druecke(Edit, "StoffAuswahlButton")
                ' The name is overwritten after the pick. If the second list opening wrongly took
                ' the substance again, it would replace this text.
                Tippe(Edit, "SachbezeichnungTextBox", "Arnica Globuli")
                ' Das Schliessfeld bricht ab wie Abbrechen, auch nach einer früheren Wahl.
                d.Mit(Function(f)
                          ' Close acts like the title-bar close button, not a button press. The
                          ' handler still returns True, like the other handlers.
                          f.Close()
                          Return True
                      End Function)
                Druecke(Edit, "StoffAuswahlButton")
                Assert.Equal({"Stoffliste", "Stoffliste"}, d.Titel)
            End Using
            ' The typed name survived, so closing the list took no substance.
            Assert.Equal("Arnica Globuli", Teil(Edit, "SachbezeichnungTextBox").Text)
        End Using
    End Sub
#End Region

#Region "Zusammensetzung"
    <Fact>
    Public Sub PotenzenWerdenImDialogGeprueftHinzugefuegtGeaendertUndEntfernt()
        Dim Meldungen As New List(Of String), Zustaende As New List(Of String)
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Dim Edit As SoldeNor.KPAPraeparateEditForm = Neu(Fenster, True)
            Kopf(Edit)
            Using d As New Dialoge()
                ' Picks S1 so that the potency dialog has a substance to work with.
                d.Mit(Function(f) Suche(f, "arn") AndAlso Spaeter(f, "Übernehmen"))
                Druecke(Edit, "StoffAuswahlButton")
                ' Ohne Speichern (Nein) kommt keine Potenz hinzu.
                d.Knopf("No")
                ' The answer "No" declines the save question, and nothing is added.
                Druecke(Edit, "StoffHinzufügenButton")
                Assert.Equal({"Stoffliste", "Potenz hinzufügen"}, d.Titel)
            End Using
            Assert.Empty(Zeilen(Edit, "ZusammensetzungGrid", "POT_CODE"))

            Using d As New Dialoge()
                ' "Yes" saves the product first, which is required before the first potency.
                d.Knopf("Yes")
                ' In "Potenz - Neu" with D, heights 2 and 6 are tried in turn, and for each one
                ' the label text and whether Übernehmen is enabled are recorded. Übernehmen is
                ' pressed after the handler returns, because the missing source and procedure
                ' raise an error box.
                d.Mit(Function(f)
                          Waehle(f, "PotenzierungsartComboBox", "D")
                          For Each Hoehe In {"2", "6"}
                              Teil(f, "PotenzhoeheTextBox").Text = Hoehe
                              Zustaende.Add(Teil(f, "StoffMessageLabel").Text & "|" & Element(Of Button)(f, "UebernehmenButton").Enabled)
                          Next
                          Return Spaeter(f, "Übernehmen")
                      End Function)
                ' Records and closes the "Fehler!" box.
                d.Mit(Gelesen(Meldungen))
                ' The potency dialog is still open, hence its second title in the list below. This
                ' handler supplies the two missing choices and accepts.
                d.Mit(Function(f)
                          Waehle(f, "QuellenangabeComboBox", "HAB")
                          Waehle(f, "HerstellungsverfahrenComboBox", "Verfahren 1")
                          Return Dialoge.Druecke(f, "Übernehmen")
                      End Function)
                Druecke(Edit, "StoffHinzufügenButton")
                Assert.Equal({"Potenz hinzufügen", "Potenz - Neu", "Fehler!", "Potenz - Neu"}, d.Titel)
            End Using
            ' Height 2 is not reportable and blocks Übernehmen. Height 6 is reportable and enables
            ' it.
            Assert.Equal({"Nicht meldefähig!|False", "Meldefähig|True"}, Zustaende)
            ' Missing fields appear one per line, separated by vbCrLf, in this order.
            Assert.Contains(" - Quellenangabe" & vbCrLf & " - Herstellvorschrift", Meldungen(0))
            Assert.Equal({"Arnica montana|D|6|HAB|Verfahren 1"}, Zeilen(Edit, "ZusammensetzungGrid", "STB_NAME", "POT_CODE", "ZUS_POT_HOEHE", "QUA_NAME", "HVF_NAME"))
            ' While the composition has a line, the therapy direction can no longer be changed.
            Assert.False(Teil(Edit, "TherapierichtungComboBox").Enabled)

            ' Abbrechen verwirft eine neue Potenz; Bearbeiten ändert die gewählte.
            Using d As New Dialoge()
                ' Queued for the next dialog: "Potenz - Neu" is cancelled, and the composition
                ' keeps its single line.
                d.Knopf("Abbrechen")
                Druecke(Edit, "StoffHinzufügenButton")
                d.Mit(Function(f)
                          Teil(f, "PotenzhoeheTextBox").Text = "8"
                          Return Dialoge.Druecke(f, "Übernehmen")
                      End Function)
                ' With one line, the current row is that line. So editing changes its height from
                ' 6 to 8.
                Druecke(Edit, "StoffBearbeitenButton")
                Assert.Equal({"Potenz - Neu", "Potenz - Bearbeiten"}, d.Titel)
            End Using
            Assert.Equal({"D|8"}, Zeilen(Edit, "ZusammensetzungGrid", "POT_CODE", "ZUS_POT_HOEHE"))

            ' The row is selected by a mouse click before removal.
            Klicke(Element(Of DataGrid)(Edit, "ZusammensetzungGrid"), 0)
            Druecke(Edit, "StoffEntfernenButton")
            Assert.Empty(Zeilen(Edit, "ZusammensetzungGrid", "POT_CODE"))
            ' With the composition empty, both the therapy direction and the substance choice are
            ' unlocked again.
            Assert.True(Teil(Edit, "TherapierichtungComboBox").Enabled)
            Assert.True(Teil(Edit, "StoffAuswahlButton").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub KomplexmittelWaehltSeinenStoffImStoffdialogUndPrueftDieMenge()
        Dim Zustaende As New List(Of String)
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            ' False makes the product a Komplexmittel. Its substance is picked inside the
            ' substance dialog rather than in the editor.
            Dim Edit As SoldeNor.KPAPraeparateEditForm = Neu(Fenster, False)
            Kopf(Edit)
            ' The name is typed here, because for a Komplexmittel the substance does not supply
            ' it.
            Tippe(Edit, "SachbezeichnungTextBox", "Globuli comp.")
            Using d As New Dialoge()
                ' "Yes" answers "Stoff hinzufügen". In "Stoff - Neu", "Auswählen..." is pressed
                ' only after the handler returns, because it opens the substance list modally.
                d.Knopf("Yes").Mit(Function(f) Spaeter(f, "Auswählen..."))
                d.Mit(Function(f) Suche(f, "arn") AndAlso Spaeter(f, "Übernehmen"))
                ' This is the second "Stoff - Neu" entry, after the list has closed. The picked
                ' name is recorded first, then the potency, unit, amounts and choices are filled
                ' in.
                d.Mit(Function(f)
                          Zustaende.Add(Teil(f, "StoffnameTextBox").Text)
                          Waehle(f, "PotenzierungsartComboBox", "D")
                          Teil(f, "PotenzhoeheTextBox").Text = "6"
                          Waehle(f, "UnitComboBox", "%")
                          ' 150 % exceeds the shown maximum of 100 % and counts as not reportable.
                          ' 10 % counts as reportable. The maximum label stays "(max. 100 %)" in
                          ' both cases.
                          For Each Menge In {"150", "10"}
                              Teil(f, "MengeTextBox").Text = Menge
                              Zustaende.Add(Teil(f, "StoffMessageLabel").Text & "|" & Teil(f, "MaxMengeLabel").Text)
                          Next
                          Waehle(f, "QuellenangabeComboBox", "HAB")
                          Waehle(f, "HerstellungsverfahrenComboBox", "Verfahren 1")
                          Return Dialoge.Druecke(f, "Übernehmen")
                      End Function)
                Druecke(Edit, "StoffHinzufügenButton")
                Assert.Equal({"Stoff hinzufügen", "Stoff - Neu", "Stoffliste", "Stoff - Neu"}, d.Titel)
            End Using
            Assert.Equal({"Arnica montana", "Nicht meldefähig!|(max. 100 %)", "Meldefähig|(max. 100 %)"}, Zustaende)
            ' The accepted line keeps amount 10 and unit %. The rejected 150 does not appear.
            Assert.Equal({"Arnica montana|D|6|10|%"}, Zeilen(Edit, "ZusammensetzungGrid", "STB_NAME", "POT_CODE", "ZUS_POT_HOEHE", "ZUS_MENGE", "ZUE_NAME"))
        End Using
    End Sub

    <Fact>
    Public Sub ErstePotenzZeigtSichImGridUndDieGewaehltePotenzWirdBearbeitetUndEntfernt()
        ' Ohne Präparat in der Datenbank: das erste entsteht mit dem Speichern vor der ersten Potenz.
        Dim Hoehe As String = Nothing
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Dim Edit As SoldeNor.KPAPraeparateEditForm = Neu(Fenster, True)
            ' The grid reference is taken once and reused for every click and focus below.
            Dim Zusammensetzung As DataGrid = Element(Of DataGrid)(Edit, "ZusammensetzungGrid")
            Kopf(Edit)
            Using d As New Dialoge()
                d.Mit(Function(f) Suche(f, "arn") AndAlso Spaeter(f, "Übernehmen"))
                Druecke(Edit, "StoffAuswahlButton")
                ' Focus moves to the still-empty grid before the first potency, as a user click
                ' into the empty table would.
                Zusammensetzung.Focus()
                ' "Yes" saves the product first. This is the first save, so it creates the row in
                ' the database.
                d.Knopf("Yes").Mit(Potenz("6"))
                Druecke(Edit, "StoffHinzufügenButton")
                ' Clicking row 0 after the first add selects the height 6 line.
                Klicke(Zusammensetzung, 0)
                ' No save question this time: the product is already saved.
                d.Mit(Potenz("12"))
                Druecke(Edit, "StoffHinzufügenButton")
                ' Clicking row 0 again selects the height 6 line, not the height 12 line added
                ' last.
                Klicke(Zusammensetzung, 0)
                ' The dialog opens with the selected line's height, which is recorded, and then
                ' sets 8.
                d.Mit(Function(f)
                          Hoehe = Teil(f, "PotenzhoeheTextBox").Text
                          Teil(f, "PotenzhoeheTextBox").Text = "8"
                          Return Dialoge.Druecke(f, "Übernehmen")
                      End Function)
                Druecke(Edit, "StoffBearbeitenButton")
                Assert.True(d.AlleBeantwortet)
            End Using
            ' 6 shows that editing opened the clicked line, not the newest one.
            Assert.Equal("6", Hoehe)
            Assert.Equal({"D|8", "D|12"}, Zeilen(Edit, "ZusammensetzungGrid", "POT_CODE", "ZUS_POT_HOEHE"))
            ' Nach dem Entfernen der letzten Zeile nimmt die Tabelle Klicks weiter an.
            Klicke(Zusammensetzung, 1)
            Druecke(Edit, "StoffEntfernenButton")
            Assert.Equal({"D|8"}, Zeilen(Edit, "ZusammensetzungGrid", "POT_CODE", "ZUS_POT_HOEHE"))
            ' The grid still takes clicks after the last row was removed, and row 0 becomes
            ' current.
            Klicke(Zusammensetzung, 0)
            Assert.Equal(0, Zusammensetzung.CurrentRowIndex)
            ' Auch nach dem Entfernen der einzigen Zeile: Klick in die leere Tabelle, neue Potenz, Speichern.
            Druecke(Edit, "StoffEntfernenButton")
            Assert.Empty(Zeilen(Edit, "ZusammensetzungGrid", "POT_CODE"))
            Zusammensetzung.Focus()
            Using d As New Dialoge()
                ' The product is already saved, so no question comes before the potency dialog.
                d.Mit(Potenz("4"))
                Druecke(Edit, "StoffHinzufügenButton")
                Assert.True(d.AlleBeantwortet)
            End Using
            ' This save writes the height 4 line to OFFLINE_ZUS.
            Druecke(Edit, "SpeichernButton")
            Assert.Equal(4, CInt(Abfrage(mDatenbank, "SELECT ZUS_POT_HOEHE FROM OFFLINE_ZUS")))
        End Using
    End Sub

    <Fact>
    Public Sub PotenzMitDezimalkommaWirdBearbeitetUndDieNeuePotenzierungsartZeigtIhreHoehe()
        ' Wie unter einem deutschen Windows: Höhen mit Dezimalkomma.
        Dim Kultur As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Heights are now formatted with a decimal comma. The Finally block restores the previous
        ' culture so later tests on this thread are unaffected.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Dim Hoehen As New List(Of String)
        Try
            Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
                Dim Edit As SoldeNor.KPAPraeparateEditForm = Neu(Fenster, True)
                Kopf(Edit)
                Using d As New Dialoge()
                    d.Mit(Function(f) Suche(f, "arn") AndAlso Spaeter(f, "Übernehmen"))
                    Druecke(Edit, "StoffAuswahlButton")
                    ' An MV potency with the fractional height 0,005.
                    d.Knopf("Yes").Mit(Potenz("0,005", "MV"))
                    Druecke(Edit, "StoffHinzufügenButton")
                    Klicke(Element(Of DataGrid)(Edit, "ZusammensetzungGrid"), 0)
                    ' Der Wechsel auf D setzt die Höhe auf den Grenzwert D4, sichtbar wie gespeichert.
                    d.Mit(Function(f)
                              ' The edit dialog shows the stored height in the current culture, so
                              ' "0,005" with a comma.
                              Hoehen.Add(Teil(f, "PotenzhoeheTextBox").Text)
                              ' Switching the potency type to D sets the height to 4.
                              Waehle(f, "PotenzierungsartComboBox", "D")
                              Hoehen.Add(Teil(f, "PotenzhoeheTextBox").Text)
                              Return Dialoge.Druecke(f, "Übernehmen")
                          End Function)
                    Druecke(Edit, "StoffBearbeitenButton")
                    Assert.Equal({"Stoffliste", "Potenz hinzufügen", "Potenz - Neu", "Potenz - Bearbeiten"}, d.Titel)
                End Using
                ' The first value comes from the stored MV height. The second is the D height set
                ' by the switch.
                Assert.Equal({"0,005", "4"}, Hoehen)
                ' The edit replaced the MV line; it did not add a second line.
                Assert.Equal({"D|4"}, Zeilen(Edit, "ZusammensetzungGrid", "POT_CODE", "ZUS_POT_HOEHE"))
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Kultur
        End Try
    End Sub
#End Region

#Region "Masterdossiers und Präzisierungen"
    <Fact>
    Public Sub MasterdossiersDesFirmenbasisdossiersWerdenZugeordnetUndEntfernt()
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Dim Edit As SoldeNor.KPAPraeparateEditForm = Neu(Fenster, False)
            Kopf(Edit)
            Tippe(Edit, "SachbezeichnungTextBox", "Globuli comp.")
            ' Ein Klick in die noch leere Tabelle der zugeordneten Masterdossiers.
            Element(Of DataGrid)(Edit, "ZugeordneteMDGrid").Focus()
            ' The selection form is taken from the main window once and reused for every opening
            ' below. The spread sheet reference also stays valid across those openings.
            Dim Auswahl As SoldeNor.KPAMasterdossiersHinzufuegenForm = Fenster.KPAMasterdossierHinzufuegenForm
            Dim Blatt As FarPoint.Win.Spread.SheetView = Element(Of FarPoint.Win.Spread.FpSpread)(Auswahl, "MasterdossierSpread").Sheets(0)
            Using d As New Dialoge()
                ' The product is not saved yet, so "Masterdossier hinzufügen" first asks, and
                ' "Yes" saves it.
                d.Knopf("Yes")
                Druecke(Edit, "MasterdossierHinzufuegenButton")
                Assert.Equal({"Masterdossier hinzufügen"}, d.Titel)
            End Using
            ' Nur das Masterdossier des gewählten Firmenbasisdossiers; Abbrechen und Übernehmen ohne Auswahl ordnen nichts zu.
            Assert.True(Auswahl.Visible)
            ' F1 owns only M1, so the form lists exactly one row.
            Assert.Equal(1, Blatt.Rows.Count)
            Druecke(Auswahl, "AbbrechenButton")
            ' Abbrechen returns to the editor without assigning anything.
            Assert.True(Edit.Visible)
            Druecke(Edit, "MasterdossierHinzufuegenButton")
            ' Übernehmen with no row selected assigns nothing.
            Druecke(Auswahl, "UebernehmenButton")
            Assert.Empty(Zeilen(Edit, "ZugeordneteMDGrid", "MDO_NUMMER"))

            Druecke(Edit, "MasterdossierHinzufuegenButton")
            ' Selects row 0 as a whole row, with the same arguments as in the cancel test.
            Blatt.Models.Selection.SetSelection(0, -1, 1, -1)
            Druecke(Auswahl, "UebernehmenButton")
            ' MDT_NAME shows "Stoff" for the seeded MDT_ID 1.
            Assert.Equal({"MD-1|Arnica Urtinktur|Stoff"}, Zeilen(Edit, "ZugeordneteMDGrid", "MDO_NUMMER", "MDO_BENENN", "MDT_NAME"))
            Druecke(Edit, "SpeichernButton")
            ' The save writes the link, which refers to the dossier by its ID M1.
            Assert.Equal("M1", Abfrage(mDatenbank, "SELECT MDO_ID FROM OFFLINE_PRAEP_MDS"))
            ' Ein anderes Firmenbasisdossier löst die Masterdossiers des bisherigen; angeboten wird dann seines.
            Waehle(Edit, "FirmenbasisDossierComboBox", "654321")
            Assert.Empty(Zeilen(Edit, "ZugeordneteMDGrid", "MDO_NUMMER"))
            Druecke(Edit, "MasterdossierHinzufuegenButton")
            ' Row 0 is now MD-2, because only F2's dossier is offered.
            Blatt.Models.Selection.SetSelection(0, -1, 1, -1)
            Druecke(Auswahl, "UebernehmenButton")
            Assert.Equal({"MD-2"}, Zeilen(Edit, "ZugeordneteMDGrid", "MDO_NUMMER"))

            ' The row must be selected by a click before MasterdossierEntfernenButton removes it.
            Klicke(Element(Of DataGrid)(Edit, "ZugeordneteMDGrid"), 0)
            Druecke(Edit, "MasterdossierEntfernenButton")
            Assert.Empty(Zeilen(Edit, "ZugeordneteMDGrid", "MDO_NUMMER"))
        End Using
    End Sub

    <Fact>
    Public Sub MitStrgKlickGewaehlteMasterdossiersWerdenAlleZugeordnet()
        ' Gives F1 a second dossier, so the selection form lists two rows.
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_MDO (MDO_ID, MDO_NUMMER, MDO_BENENN, FBD_ID, MDS_ID, MDT_ID) VALUES ('M3', 'MD-3', 'Globuli', 'F1', 0, 1)")
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Dim Edit As SoldeNor.KPAPraeparateEditForm = Neu(Fenster, False)
            Kopf(Edit)
            Tippe(Edit, "SachbezeichnungTextBox", "Globuli comp.")
            Using d As New Dialoge()
                d.Knopf("Yes")
                ' "Yes" answers the save question of the unsaved product.
                Druecke(Edit, "MasterdossierHinzufuegenButton")
                Assert.True(d.AlleBeantwortet)
            End Using
            ' Zwei benachbarte Zeilen, jede mit Strg angeklickt.
            Dim Auswahl As FarPoint.Win.Spread.FpSpread = Element(Of FarPoint.Win.Spread.FpSpread)(Fenster.KPAMasterdossierHinzufuegenForm, "MasterdossierSpread")
            ' The click helper of the Dossiertests class, called with Keys.Control for rows 0 and
            ' 1.
            Dossiertests.Klicke(Auswahl, 0, Keys.Control)
            Dossiertests.Klicke(Auswahl, 1, Keys.Control)
            Druecke(Fenster.KPAMasterdossierHinzufuegenForm, "UebernehmenButton")
            ' The save happens while the window is still open. The assertion then reads the
            ' database after the window is disposed.
            Druecke(Edit, "SpeichernButton")
        End Using
        ' The inner query sorts the IDs and group_concat joins them with ", ". Both dossiers must
        ' be linked: "M1, M3".
        Assert.Equal("M1, M3", Abfrage(mDatenbank, "SELECT group_concat(MDO_ID, ', ') FROM (SELECT MDO_ID FROM OFFLINE_PRAEP_MDS ORDER BY MDO_ID)"))
    End Sub

    <Fact>
    Public Sub EinGewaehlterBlockOrdnetJedesSeinerMasterdossiersZu()
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_MDO (MDO_ID, MDO_NUMMER, MDO_BENENN, FBD_ID, MDS_ID, MDT_ID) VALUES ('M3', 'MD-3', 'Globuli', 'F1', 0, 1)")
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Dim Edit As SoldeNor.KPAPraeparateEditForm = Neu(Fenster, False)
            Kopf(Edit)
            Tippe(Edit, "SachbezeichnungTextBox", "Globuli comp.")
            Using d As New Dialoge()
                d.Knopf("Yes")
                Druecke(Edit, "MasterdossierHinzufuegenButton")
            End Using
            ' Ein Block aus beiden Zeilen, wie beim Ziehen über sie.
            Element(Of FarPoint.Win.Spread.FpSpread)(Fenster.KPAMasterdossierHinzufuegenForm, "MasterdossierSpread").Sheets(0).Models.Selection.SetSelection(0, -1, 2, -1)
            ' A block selection of two rows starting at row 0 assigns both dossiers, in row order.
            Druecke(Fenster.KPAMasterdossierHinzufuegenForm, "UebernehmenButton")
            Assert.Equal({"MD-1", "MD-3"}, Zeilen(Edit, "ZugeordneteMDGrid", "MDO_NUMMER"))
        End Using
    End Sub

    <Fact>
    Public Sub PraezisierungenDerApplikationsartWerdenPerKlickZugeordnetUndEntfernt()
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Dim Edit As SoldeNor.KPAPraeparateEditForm = Neu(Fenster, False)
            Kopf(Edit)
            Tippe(Edit, "SachbezeichnungTextBox", "Globuli comp.")
            Using d As New Dialoge()
                d.Knopf("Yes")
                ' "Yes" answers "Darreichungsform hinzufügen", which saves the unsaved product
                ' first.
                Druecke(Edit, "GAFBearbeitenButton")
                Assert.Equal({"Darreichungsform hinzufügen"}, d.Titel)
            End Using
            ' The substance panel stays disabled while precisions are being edited.
            Assert.False(Teil(Edit, "StoffMainPanel").Enabled)
            ' Two precisions are available for Einnahme innerlich.
            Assert.Equal({"Tabletten", "Tropfen"}, Zeilen(Edit, "GAFVerfuegbarePraezGrid", "GAF_NAME"))
            Klicke(Element(Of DataGrid)(Edit, "GAFVerfuegbarePraezGrid"), 0)
            ' The first click moves Tabletten out of the available grid, so Tropfen is row 0 for
            ' the second click.
            Klicke(Element(Of DataGrid)(Edit, "GAFVerfuegbarePraezGrid"), 0)
            Assert.Equal({"Tabletten", "Tropfen"}, Zeilen(Edit, "GAFPraezGrid", "GAF_NAME"))
            Assert.Empty(Zeilen(Edit, "GAFVerfuegbarePraezGrid", "GAF_NAME"))
            ' Ein Klick auf eine zugeordnete Präzisierung entfernt sie.
            Klicke(Element(Of DataGrid)(Edit, "GAFPraezGrid"), 0)
            Assert.Equal({"Tropfen"}, Zeilen(Edit, "GAFPraezGrid", "GAF_NAME"))
            Assert.Equal({"Tabletten"}, Zeilen(Edit, "GAFVerfuegbarePraezGrid", "GAF_NAME"))
            ' Ends precision editing: the substance panel is enabled again and the available grid
            ' is hidden.
            Druecke(Edit, "GAFUebernehmenButton")
            Assert.True(Teil(Edit, "StoffMainPanel").Enabled)
            Assert.False(Teil(Edit, "GAFVerfuegbarePraezGrid").Visible)

            Druecke(Edit, "SpeichernButton")
            ' Only the remaining precision is stored, as GAF_ID 102.
            Assert.Equal(102, CInt(Abfrage(mDatenbank, "SELECT GAF_ID FROM OFFLINE_PRAEP_GFS")))
        End Using
    End Sub
#End Region

#Region "Hilfen"
    ''' <summary>Tippt den Suchtext in die Stoffliste (eine Fehlermeldung dabei beantwortet der Test danach).</summary>
    Private Function Suche(ByVal Liste As Form, ByVal Text As String) As Boolean
        ' BeginInvoke posts the text change to the list's message loop. It therefore runs after
        ' the handler returns, while the modal list is showing, and any error box the filter
        ' raises can be answered by the next queued handler. Returning True lets it be chained
        ' with AndAlso Spaeter.
        Liste.BeginInvoke(New Action(Sub() Teil(Liste, "FilterTextBox").Text = Text))
        Return True
    End Function

    ''' <summary>Wählt die Therapierichtung, Einnahme innerlich und das Firmenbasisdossier 123456.</summary>
    Private Sub Kopf(ByVal Edit As Form, Optional ByVal Therapierichtung As String = "Schulmedizin")
        ' The order matters. The therapy direction goes first, because changing it empties the
        ' name and limits the application forms offered. The firm base dossier comes last and
        ' enables master dossier editing.
        Waehle(Edit, "TherapierichtungComboBox", Therapierichtung)
        Waehle(Edit, "GalenischeFormComboBox", "Einnahme innerlich")
        Waehle(Edit, "FirmenbasisDossierComboBox", "123456")
    End Sub

    ''' <summary>Füllt den Potenzdialog mit dieser Potenzierungsart (sonst D) und Höhe, HAB und Verfahren 1 und übernimmt.</summary>
    Private Function Potenz(ByVal Hoehe As String, Optional ByVal Art As String = "D") As Func(Of Form, Boolean)
        ' Returns a handler for the potency dialog. The value of Dialoge.Druecke is passed back as
        ' the handler's result.
        Return Function(f)
                   Waehle(f, "PotenzierungsartComboBox", Art)
                   Teil(f, "PotenzhoeheTextBox").Text = Hoehe
                   Waehle(f, "QuellenangabeComboBox", "HAB")
                   Waehle(f, "HerstellungsverfahrenComboBox", "Verfahren 1")
                   Return Dialoge.Druecke(f, "Übernehmen")
               End Function
    End Function

    ''' <summary>Merkt sich den Text der Meldung und schliesst sie mit OK.</summary>
    Private Function Gelesen(ByVal Texte As List(Of String)) As Func(Of Form, Boolean)
        Return Function(f)
                   ' Reads the private instance field msgbox_text of the message form by
                   ' reflection. If the form's type lacks that field, GetField returns Nothing and
                   ' GetValue throws a NullReferenceException.
                   Texte.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                   Return Dialoge.Druecke(f, "OK")
               End Function
    End Function

    ''' <summary>
    ''' Writes one substance into three tables. The name row gets the ID "B" plus the substance ID
    ''' (BS1 for S1), the STOFF row points to it with the given THR_ID, and the synonym row stores
    ''' the name with "@" in front.
    ''' </summary>
    Private Sub Stoff(ByVal STF_ID As String, ByVal Name As String, ByVal THR_ID As Object)
        Ausfuehren(mDatenbank, "INSERT INTO STOFF_BEZEICHNUNG (STB_ID, STB_NAME) VALUES (?, ?)", "B" & STF_ID, Name)
        Ausfuehren(mDatenbank, "INSERT INTO STOFF (STF_ID, STB_ID, STS_ID, THR_ID, STF_MD_REQUIRED) VALUES (?, ?, 1, ?, 0)", STF_ID, "B" & STF_ID, THR_ID)
        Ausfuehren(mDatenbank, "INSERT INTO STOFF_SYNONYMS (STF_ID, STF_SYNS_INC, STF_SYNS_EXC) VALUES (?, ?, '')", STF_ID, "@" & Name)
    End Sub

    ''' <summary>Präparate → Neu, die Frage nach Einzel- oder Komplexmittel beantwortet; gibt die Bearbeitung zurück.</summary>
    Private Function Neu(ByVal Fenster As KPAMain.KPAMainForm, ByVal Einzelmittel As Boolean) As SoldeNor.KPAPraeparateEditForm
        ' Switches the main window to the product list, whose NeuButton is pressed below.
        Menue(Fenster, "Präparate")
        Using d As New Dialoge()
            d.Mit(Function(f)
                      ' The type question is answered by checking the matching radio button and
                      ' pressing OK.
                      Element(Of RadioButton)(f, If(Einzelmittel, "EinzelmittelRadioButton", "KomplexmittelRadioButton")).Checked = True
                      Return Dialoge.Druecke(f, "OK")
                  End Function)
            Druecke(Fenster.SoldeNorForm, "NeuButton")
            ' Fails the test if the type question never appeared.
            Assert.True(d.AlleBeantwortet)
        End Using
        Assert.True(Fenster.KPAPraeparateEditForm.Visible)
        Return Fenster.KPAPraeparateEditForm
    End Function

    ''' <summary>
    ''' Shorthand for finding a control by name when only Control members are needed.
    ''' </summary>
    Private Function Teil(ByVal Formular As Control, ByVal Name As String) As Control
        Return Element(Of Control)(Formular, Name)
    End Function

    ''' <summary>Wählt wie ein Benutzer einen Eintrag der Liste.</summary>
    Private Sub Waehle(ByVal Formular As Control, ByVal Name As String, ByVal Text As String)
        Dim Liste As ComboBox = Element(Of ComboBox)(Formular, Name)
        ' FindStringExact returns the index of the item whose text matches exactly, or -1 if none
        ' does.
        Liste.SelectedIndex = Liste.FindStringExact(Text)
        ' A misspelled entry fails here, before any handler runs with no selection.
        Assert.NotEqual(-1, Liste.SelectedIndex)
        ' Setting SelectedIndex in code does not raise SelectionChangeCommitted, because WinForms
        ' raises that only for user changes. The protected OnSelectionChangeCommitted is therefore
        ' invoked by reflection so the form's handlers run as they would after a real choice.
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Liste, {EventArgs.Empty})
        ' DoEvents processes messages posted by those handlers before the test continues.
        Application.DoEvents()
    End Sub

    ''' <summary>Tippt den Text in das Feld und verlässt es (die Bindung übernimmt ihn beim Verlassen).</summary>
    Private Sub Tippe(ByVal Formular As Control, ByVal Name As String, ByVal Text As String)
        Dim Feld As Control = Teil(Formular, Name)
        ' Focus fails on a hidden or disabled field, so this assertion catches fields the form has
        ' locked.
        Assert.True(Feld.Focus())
        Feld.Text = Text
        ' Leaving the field is what makes the binding take over the text. The assertion fails if
        ' there is no next control to move to.
        Assert.True(Feld.FindForm().SelectNextControl(Feld, True, True, True, True))
        Application.DoEvents()
    End Sub

    ''' <summary>Klickt mit der Maus auf eine Zeile der Tabelle.</summary>
    Private Sub Klicke(ByVal Tabelle As DataGrid, ByVal Zeile As Integer)
        ' A click on a hidden or disabled grid would do nothing, so this assertion fails the test
        ' instead.
        Assert.True(Tabelle.Visible AndAlso Tabelle.Enabled)
        ' Uses the bounds of column 1 in the given row. The click point is two pixels inside that
        ' cell's top-left corner, so it lands inside the cell and not on its border.
        Dim Zelle As System.Drawing.Rectangle = Tabelle.GetCellBounds(Zeile, 1)
        Mausklick(Tabelle, Zelle.X + 2, Zelle.Y + 2)
    End Sub

    ''' <summary>Die Zeilen, die die Tabelle zeigt: je Zeile die Texte der Spalten mit diesen Feldern.</summary>
    Private Function Zeilen(ByVal Formular As Control, ByVal Name As String, ByVal ParamArray Felder() As String) As String()
        Dim Tabelle As DataGrid = Element(Of DataGrid)(Formular, Name)
        ' Maps each field name to its column index through the first table style's MappingName. A
        ' field that is not a column gives -1, and the cell read then throws.
        Dim Spalten As List(Of String) = Tabelle.TableStyles(0).GridColumnStyles.Cast(Of DataGridColumnStyle)().Select(Function(s) s.MappingName).ToList()
        ' The row count comes from the CurrencyManager of the bound list, so only bound rows are
        ' counted.
        Dim Anzahl As Integer = CType(Tabelle.BindingContext(Tabelle.DataSource, Tabelle.DataMember), CurrencyManager).Count
        ' Each row becomes one string of its cell values joined by "|". Convert.ToString turns
        ' DBNull into an empty string.
        Return (From Zeile In Enumerable.Range(0, Anzahl)
                Select String.Join("|", From Feld In Felder Select Convert.ToString(Tabelle(Zeile, Spalten.IndexOf(Feld))))).ToArray()
    End Function

    ''' <summary>Drückt den Knopf erst, wenn die Antwort zurückgegeben ist (er öffnet selbst einen Dialog).</summary>
    Private Function Spaeter(ByVal Dialog As Form, ByVal Aufschrift As String) As Boolean
        ' The press is posted with BeginInvoke so it runs after the handler returns. This is
        ' needed when the button opens its own modal dialog, which would otherwise block the
        ' handler before it could return.
        Dialog.BeginInvoke(New Action(Sub() Dialoge.Druecke(Dialog, Aufschrift)))
        Return True
    End Function
#End Region

End Class
