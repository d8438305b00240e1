''' <summary>
''' Die Präparateliste (SoldeNorForm) im Hauptfenster, wie ein Benutzer sie über Präparate öffnet. Daten: Stoff S1
''' (Arnica, Therapierichtung 2, meldefähig bis D6), Firmenbasisdossier F1 mit Masterdossier MD1; P1 "Arnica D12" ist
''' ein gültiges neues Einzelmittel (Tabletten, S1 D12, MD1 zugeordnet), P2 "Belladonna" ein neues Komplexmittel ohne
''' Stoff.
''' </summary>
Public Class PraeparatlisteTests
    Implements IDisposable

    Private ReadOnly mDatenbank As String = NeueDatenbank()

    ''' <summary>
    ''' The rows are inserted parents first: substance name, substance, reporting procedure, base
    ''' dossier and master dossier, then the preparations, then P1's form, composition and dossier
    ''' link, so every id that a row refers to already exists when the row is written.
    ''' </summary>
    Public Sub New()
        Ausfuehren(mDatenbank, "INSERT INTO STOFF_BEZEICHNUNG (STB_ID, STB_NAME) VALUES (?, ?)", "B1", "Arnica")
        ' THR_ID 2 here matches the THR_ID that Praeparat writes for every preparation.
        Ausfuehren(mDatenbank, "INSERT INTO STOFF (STF_ID, STB_ID, STS_ID, THR_ID, STF_MD_REQUIRED, STF_TSE_FORM) VALUES (?, ?, ?, ?, ?, ?)", "S1", "B1", 1, 2, 0, 1)
        Ausfuehren(mDatenbank, "INSERT INTO STOFF_MELDEVERFAHREN (STFMLD_ID, STF_ID, GAF_ID, POT_ID, STFMLD_POT_HOEHE) VALUES (?, ?, ?, ?, ?)", "M1", "S1", 1, 2, 6)
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_FBD (FBD_ID, FBD_NUMMER) VALUES (?, ?)", "F1", "123456")
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_MDO (MDO_ID, MDO_NUMMER, MDO_BENENN, FBD_ID, MDT_ID, MDS_ID) VALUES (?, ?, ?, ?, ?, ?)", "MD1", "123456.1", "Tablettierung", "F1", 3, 0)
        ' P1 and P2 start with PST_ID 0, which the list shows as "Neu"; P2 passes PRT_ID 2 and no
        ' substance, and the list shows it as Komplexmittel with an empty Stoffname.
        Praeparat("P1", "Arnica D12", "S1", 0)
        Praeparat("P2", "Belladonna", Nothing, 0, 2)
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_PRAEP_GFS (PRP_GAF_ID, PRP_ID, GAF_ID) VALUES (?, ?, ?)", "G1", "P1", 101)
        ' The potency height 12 and amount 5 reappear in the first composition row that the export
        ' test reads back.
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_ZUS (ZUS_ID, PRP_ID, STF_ID, POT_ID, ZUS_POT_HOEHE, ZUS_MENGE, ZUE_ID, QUA_ID, HVF_ID) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)",
                   "Z1", "P1", "S1", 2, 12, 5, 11, 1, 1)
        ' Linking P1 to MD1 is the row that the delete, release and copy tests later expect to be
        ' removed, updated through its dossier, or duplicated.
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_PRAEP_MDS (PRP_ID, MDO_ID) VALUES (?, ?)", "P1", "MD1")
    End Sub

    ''' <summary>
    ''' Forms are disposed before the database directory is deleted, so no window from this test
    ''' stays open into the next one.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' OpenForms is copied with ToList first, because disposing a form removes it from
        ' Application.OpenForms and would change the collection while it is being enumerated.
        For Each Offen As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Offen.Dispose()
        Next
        ' The whole directory that holds the database is deleted recursively, which also removes
        ' the Vorlagen folder the missing-template test creates there.
        Directory.Delete(Path.GetDirectoryName(mDatenbank), True)
    End Sub

    <Fact>
    Public Sub ListeZeigtDiePraeparateUndSuchtSortiertUndFiltert()
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Dim Liste As SoldeNor.SoldeNorForm = Praeparateliste(Fenster)
            ' Zeilen joins the chosen columns with "|", so P2's missing substance shows up as the
            ' empty field between the two bars.
            Assert.Equal({"Arnica D12|Arnica|Einzelmittel|Neu", "Belladonna||Komplexmittel|Neu"}, Zeilen(Liste, "Sachbezeichnung", "Stoffname", "Typ", "Status"))

            ' Suche in der Filterzeile: Anfang der Sachbezeichnung, ohne Treffer nichts gewählt.
            Tippe(Liste, "PRP_SACHBEZ", "bel")
            ' "bel" in lower case finds "Belladonna", so the filter matches the start of the name
            ' without regard to case.
            Assert.Equal({"Belladonna"}, Zeilen(Liste, "Sachbezeichnung"))
            ' When the filter leaves one row, that row becomes the binding's current position,
            ' here P2.
            Assert.Equal("P2", Aktuell(Liste))
            Tippe(Liste, "STB_NAME", "zzz")
            ' Filtering on Stoffname with a value no row starts with hides every row, and Gewaehlt
            ' then also returns an empty selection.
            Assert.Empty(Zeilen(Liste, "Sachbezeichnung"))
            Assert.Empty(Gewaehlt(Liste))
            ' Typing an empty text clears the Stoffname filter, and both rows come back.
            Tippe(Liste, "STB_NAME", "")
            Assert.Equal(2, Zeilen(Liste, "Sachbezeichnung").Length)

            ' Sortieren (zweiter Klick absteigend) behält die gewählte Zeile.
            Waehle(Liste, "Arnica D12")
            ' The first header click sorts ascending (Arnica D12, Belladonna) and the second sorts
            ' descending (Belladonna, Arnica D12), so the selected Arnica row must move from view
            ' index 0 to index 1.
            Kopf(Liste, "Sachbezeichnung")
            Kopf(Liste, "Sachbezeichnung")
            Assert.Equal({"Belladonna", "Arnica D12"}, Zeilen(Liste, "Sachbezeichnung"))
            Assert.Equal({1}, Gewaehlt(Liste))

            ' Filter der Spalte Typ.
            Kopf(Liste, "Typ", "Komplexmittel")
            Assert.Equal({"Belladonna"}, Zeilen(Liste, "Sachbezeichnung"))
        End Using
    End Sub

    <Fact>
    Public Sub ListeUndFilterzeileRollenMitDerBildlaufleisteAuchBeiWenigenZeilen()
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            ' The main window width is fixed before the list opens, so the list's columns and its
            ' horizontal scroll bar get the same layout on every run.
            Fenster.Width = 1270
            Dim Liste As SoldeNor.SoldeNorForm = Praeparateliste(Fenster)
            Dim Tabelle As DataGridView = Anzeige(Liste, "PraeparateSpread"), Filter As DataGridView = Anzeige(Liste, "FilterSpread")
            ' Klicks auf den rechten Pfeil der Bildlaufleiste, bis sie am Ende steht.
            Dim Leiste As HScrollBar = Tabelle.Controls.OfType(Of HScrollBar)().Single()
            For Klick As Integer = 1 To 10
                ' Each click lands 4 pixels inside the right end of the bar at its vertical
                ' middle, which is the right arrow; ten clicks are expected to reach the end.
                Mausklick(Leiste, Leiste.Width - 4, Leiste.Height \ 2)
            Next
            ' Die erste Spalte ist hinausgerollt, die letzte ganz zu sehen; die Filterzeile steht Spalte für Spalte darüber.
            Dim Spalten As Integer() = (From c In Tabelle.Columns.Cast(Of DataGridViewColumn)() Where c.Visible Select c.Index).ToArray()
            ' A display rectangle of width 0 means the first visible column is scrolled out
            ' completely.
            Assert.Equal(0, Tabelle.GetColumnDisplayRectangle(Spalten.First(), False).Width)
            ' The last column's right edge must lie inside the client area, so it is fully shown
            ' and not cut off.
            Assert.InRange(Tabelle.GetColumnDisplayRectangle(Spalten.Last(), False).Right, 1, Tabelle.ClientSize.Width)
            For Each Spalte As Integer In Spalten.Where(Function(i) Tabelle.GetColumnDisplayRectangle(i, False).Width > 0)
                ' Both rectangles are converted to screen coordinates, because the two grids sit
                ' at different places; equal X values show that the filter row scrolled by the
                ' same amount as the table.
                Assert.Equal(Tabelle.RectangleToScreen(Tabelle.GetColumnDisplayRectangle(Spalte, False)).X, Filter.RectangleToScreen(Filter.GetColumnDisplayRectangle(Spalte, False)).X)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ValidiertIstAngekreuztWennDieDatenbankEinsHaelt()
        ' PRP_VALIDIERT is set before the main window opens, so the list reads these values when
        ' it loads.
        Ausfuehren(mDatenbank, "UPDATE OFFLINE_PRP SET PRP_VALIDIERT = ? WHERE PRP_ID = ?", 1, "P1")
        Ausfuehren(mDatenbank, "UPDATE OFFLINE_PRP SET PRP_VALIDIERT = ? WHERE PRP_ID = ?", 0, "P2")
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Dim Tabelle As DataGridView = Anzeige(Praeparateliste(Fenster), "PraeparateSpread")
            ' Single fails if no visible column, or more than one, is labelled "Validiert".
            Dim Spalte As DataGridViewColumn = Tabelle.Columns.Cast(Of DataGridViewColumn)().Single(Function(c) c.Visible AndAlso c.HeaderText = "Validiert")
            Assert.IsType(Of DataGridViewCheckBoxColumn)(Spalte)
            ' Zeile 0 ist P1 "Arnica D12", Zeile 1 P2 "Belladonna".
            Assert.Equal({True, False}, {CBool(Tabelle(Spalte.Index, 0).Value), CBool(Tabelle(Spalte.Index, 1).Value)})
        End Using
    End Sub

    <Fact>
    Public Sub NeuFragtEinzelOderKomplexmittelUndBearbeitetEineNeueZeile()
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Dim Liste As SoldeNor.SoldeNorForm = Praeparateliste(Fenster)

            ' Abbrechen legt nichts an.
            Using d As New Dialoge()
                ' The queued "Abbrechen" answers the type question; AlleBeantwortet then shows the
                ' question really came up and was answered.
                d.Knopf("Abbrechen")
                Druecke(Liste, "NeuButton")
                Assert.True(d.AlleBeantwortet)
            End Using
            Assert.True(Liste.Visible)
            ' The binding still holds two rows, so cancelling created no new preparation.
            Assert.Equal(2, Liste.BindingManager.Count)

            Using d As New Dialoge()
                d.Mit(Function(f)
                          ' The dialog is answered by ticking the complex radio button and
                          ' pressing OK, instead of a plain button answer.
                          Element(Of RadioButton)(f, "KomplexmittelRadioButton").Checked = True
                          Return Dialoge.Druecke(f, "OK")
                      End Function)
                Druecke(Liste, "NeuButton")
                Assert.Equal({"Neues Präparat"}, d.Titel)
            End Using
            ' The edit form is read from the main window and not from the list, so the same form
            ' serves new, edit and view.
            Dim Bearbeitung As SoldeNor.KPAPraeparateEditForm = Fenster.KPAPraeparateEditForm
            Assert.True(Bearbeitung.Visible)
            Assert.Equal("Präparat - Neu(Komplexmittel)", Element(Of Label)(Bearbeitung, "TitleLabel").Text)
            ' The new record is the edit form's current binding row, and it was also added to the
            ' list's binding, which now counts 3.
            Dim Neu As DataRowView = CType(Bearbeitung.BindingManager.Current, DataRowView)
            Assert.Equal(3, Liste.BindingManager.Count)
            ' The new id is checked only for its length of 36 characters.
            Assert.Equal(36, CStr(Neu("PRP_ID")).Length)
            ' A new record starts with PST_ID 0, like the seeded new preparations, and PRT_ID 2
            ' from the complex choice, the same value P2 carries.
            Assert.Equal({0, 2}, {CInt(Neu("PST_ID")), CInt(Neu("PRT_ID"))})
        End Using
    End Sub

    <Fact>
    Public Sub NeueBearbeitenFreigegebeneAnsehenPerKnopfOderDoppelklick()
        ' PST_ID 2 is the status the list shows as "Bereit f. Export", which counts as released
        ' here.
        Ausfuehren(mDatenbank, "UPDATE OFFLINE_PRP SET PST_ID = ? WHERE PRP_ID = ?", 2, "P1")
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Dim Liste As SoldeNor.SoldeNorForm = Praeparateliste(Fenster)
            Dim Bearbeitung As SoldeNor.KPAPraeparateEditForm = Fenster.KPAPraeparateEditForm
            Dim Titel As Label = Element(Of Label)(Bearbeitung, "TitleLabel")
            Assert.Equal({"Arnica D12|Bereit f. Export", "Belladonna|Neu"}, Zeilen(Liste, "Sachbezeichnung", "Status"))

            ' Ein freigegebenes Präparat lässt sich nur ansehen.
            Waehle(Liste, "Arnica D12")
            ' With a released row selected, Bearbeiten is disabled and only Ansehen is left.
            Assert.False(Element(Of Button)(Liste, "BearbeitenButton").Enabled)
            Druecke(Liste, "AnsehenButton")
            ' Ansehen opens the shared edit form in read-only mode with a viewing title.
            Assert.True(Bearbeitung.Visible AndAlso Bearbeitung.ReadOnlyModus)
            Assert.Equal("Präparat 'Arnica D12' ansehen (Einzelmittel)", Titel.Text)
            ' A read-only form is closed with SchliessenButton, while an editable one is left with
            ' AbbrechenButton further down.
            Druecke(Bearbeitung, "SchliessenButton")

            ' Die Bearbeitung zeigt das gewählte Präparat, hier die zweite Zeile.
            Waehle(Liste, "Belladonna")
            Druecke(Liste, "BearbeitenButton")
            Assert.True(Bearbeitung.Visible)
            Assert.False(Bearbeitung.ReadOnlyModus)
            Assert.Equal("Präparat 'Belladonna' bearbeiten(Komplexmittel)", Titel.Text)
            ' The name field shows the row selected in the list, which proves the form follows the
            ' list's current position and not the first row.
            Assert.Equal("Belladonna", Element(Of Control)(Bearbeitung, "SachbezeichnungTextBox").Text)
            Druecke(Bearbeitung, "AbbrechenButton")
            Assert.True(Liste.Visible)

            ' Doppelklick: ein freigegebenes ansehen, ein neues bearbeiten.
            Doppelklick(Liste, "Arnica D12")
            Assert.True(Bearbeitung.ReadOnlyModus)
            Assert.Equal("Arnica D12", Element(Of Control)(Bearbeitung, "SachbezeichnungTextBox").Text)
            Druecke(Bearbeitung, "SchliessenButton")
            Doppelklick(Liste, "Belladonna")
            Assert.Equal("Präparat 'Belladonna' bearbeiten(Komplexmittel)", Titel.Text)
        End Using
    End Sub

    <Fact>
    Public Sub LoeschenEntferntDasPraeparatMitSeinenZuordnungenErstNachJa()
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Dim Liste As SoldeNor.SoldeNorForm = Praeparateliste(Fenster)
            Waehle(Liste, "Arnica D12")
            Using d As New Dialoge()
                ' Answering "No" to the confirmation must leave both preparations in the database.
                d.Knopf("No")
                Druecke(Liste, "LoeschenButton")
                Assert.Equal({"Präparat löschen"}, d.Titel)
            End Using
            ' The COUNT result is compared as a Long, since that is the type the query returns it
            ' as.
            Assert.Equal(2L, Abfrage(mDatenbank, "SELECT COUNT(*) FROM OFFLINE_PRP"))

            Using d As New Dialoge()
                ' Only after "Yes" are P1 and its dependent rows deleted.
                d.Knopf("Yes")
                Druecke(Liste, "LoeschenButton")
                Assert.True(d.AlleBeantwortet)
            End Using
            Assert.Equal({"Belladonna"}, Zeilen(Liste, "Sachbezeichnung"))
            Assert.Equal("P2", Abfrage(mDatenbank, "SELECT group_concat(PRP_ID) FROM OFFLINE_PRP"))
            ' The sum is zero, and P2 had no composition, form or dossier rows to begin with, so
            ' this shows that P1's rows in all three tables were removed with it.
            Assert.Equal(0L, Abfrage(mDatenbank, "SELECT (SELECT COUNT(*) FROM OFFLINE_ZUS) + (SELECT COUNT(*) FROM OFFLINE_PRAEP_GFS) + (SELECT COUNT(*) FROM OFFLINE_PRAEP_MDS)"))
        End Using
    End Sub

    <Fact>
    Public Sub FreigebenGibtGueltigeNeueFreiUndBerichtetInDieZwischenablage()
        ' P3 is already released (PST_ID 2) before the window opens, so the report must list it as
        ' already released or exported.
        Praeparat("P3", "Calendula", Nothing, 2)
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Dim Liste As SoldeNor.SoldeNorForm = Praeparateliste(Fenster)
            Waehle(Liste, "Arnica D12", "Belladonna", "Calendula")
            Dim Bericht As String = Nothing
            Using d As New Dialoge()
                ' The first dialog is the confirmation, answered "Yes"; the second is the report
                ' form, which the Mit handler reads before pressing the copy button.
                d.Knopf("Yes")
                d.Mit(Function(f)
                          Bericht = Element(Of Control)(f, "MessageTextBox").Text
                          Return Dialoge.Druecke(f, "In die Zwischenablage kopieren")
                      End Function)
                Druecke(Liste, "FreigebenButton")
                Assert.Equal({"Präparate freigeben", "Präparate freigeben"}, d.Titel)
            End Using
            ' Each report section is a heading, then one tab-indented "- name" line per
            ' preparation and a blank line. P1 is released; P2, which has no substance,
            ' composition, form or dossier rows, cannot be released yet; P3 was released already.
            Assert.Equal("Folgende Präparate wurden freigegeben:" & vbCrLf & vbTab & "- Arnica D12" & vbCrLf & vbCrLf &
                         "Folgende Präparate können noch nicht freigegeben werden:" & vbCrLf & vbTab & "- Belladonna" & vbCrLf & vbCrLf &
                         "Folgende Präparate sind bereits freigegeben bzw. exportiert:" & vbCrLf & vbTab & "- Calendula" & vbCrLf & vbCrLf, Bericht)
            ' The copy button put exactly the report text on the clipboard.
            Assert.Equal(Bericht, Clipboard.GetText())
            ' The rows are ordered in a subquery so the joined string has a fixed order: only P1
            ' moved from 0 to 2.
            Assert.Equal("P1 2, P2 0, P3 2", Abfrage(mDatenbank, "SELECT group_concat(PRP_ID || ' ' || PST_ID, ', ') FROM (SELECT PRP_ID, PST_ID FROM OFFLINE_PRP ORDER BY PRP_ID)"))
            ' Releasing P1 also changed the MDS_ID of its master dossier MD1 from 0 to 2.
            Assert.Equal(2L, Abfrage(mDatenbank, "SELECT MDS_ID FROM OFFLINE_MDO"))
            ' The list title now counts two preparations ready for export, the new P1 and the
            ' already released P3.
            Assert.Equal("Präparate (2 Präparate bereit für Export)", Element(Of Label)(Liste, "TitleLabel").Text)
        End Using
    End Sub

    <Fact>
    Public Sub FreigebenInSortierterListeGibtGenauDieGewaehltenFrei()
        ' P3 gets the same substance, form, composition and dossier as P1, so both Arnica rows are
        ' valid for release.
        Praeparat("P3", "Arnica D30", "S1", 0)
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_PRAEP_GFS (PRP_GAF_ID, PRP_ID, GAF_ID) VALUES (?, ?, ?)", "G3", "P3", 101)
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_ZUS (ZUS_ID, PRP_ID, STF_ID, POT_ID, ZUS_POT_HOEHE, ZUS_MENGE, ZUE_ID, QUA_ID, HVF_ID) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)",
                   "Z3", "P3", "S1", 2, 30, 5, 11, 1, 1)
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_PRAEP_MDS (PRP_ID, MDO_ID) VALUES (?, ?)", "P3", "MD1")
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Dim Liste As SoldeNor.SoldeNorForm = Praeparateliste(Fenster)
            ' Nach Status absteigend: eine freigegebene Zeile rückt ans Ende, die übrigen bleiben, bis neu sortiert wird.
            Kopf(Liste, "Status")
            Kopf(Liste, "Status")
            Waehle(Liste, "Arnica D12", "Arnica D30")
            Using d As New Dialoge()
                ' Knopf calls chain: "Yes" confirms and "Schliessen" closes the report.
                d.Knopf("Yes").Knopf("Schliessen")
                Druecke(Liste, "FreigebenButton")
                Assert.True(d.AlleBeantwortet)
            End Using
        End Using
        ' The check runs after the window is closed: P1 and P3 are released and P2 is untouched.
        Assert.Equal("P1 2, P2 0, P3 2", Abfrage(mDatenbank, "SELECT group_concat(PRP_ID || ' ' || PST_ID, ', ') FROM (SELECT PRP_ID, PST_ID FROM OFFLINE_PRP ORDER BY PRP_ID)"))
    End Sub

    <Fact>
    Public Sub FehlgeschlageneFreigabeWirdGanzZurueckgenommenUndBerichtet()
        ' The trigger aborts every update of OFFLINE_MDO, so releasing P1 fails when its master
        ' dossier is updated.
        Ausfuehren(mDatenbank, "CREATE TRIGGER MasterdossierGesperrt BEFORE UPDATE ON OFFLINE_MDO BEGIN SELECT RAISE(ABORT, 'gesperrt'); END")
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Dim Liste As SoldeNor.SoldeNorForm = Praeparateliste(Fenster)
            Waehle(Liste, "Arnica D12")
            Dim Bericht As String = Nothing
            Using d As New Dialoge()
                ' Three button answers cover the confirmation and the two error messages; the
                ' report form is handled by the Mit handler.
                d.Knopf("Yes").Knopf("OK").Knopf("OK")
                d.Mit(Function(f)
                          Bericht = Element(Of Control)(f, "MessageTextBox").Text
                          Return Dialoge.Druecke(f, "Schliessen")
                      End Function)
                Druecke(Liste, "FreigebenButton")
                Assert.Equal({"Präparate freigeben", "Fehler!", "Fehler!", "Präparate freigeben"}, d.Titel)
            End Using
            Assert.Equal("Bei der Freigabe folgender Präparate ist ein Fehler aufgetreten:" & vbCrLf & vbTab & "- Arnica D12" & vbCrLf & vbCrLf, Bericht)
            ' The list still shows P1 as "Neu", so the status change was undone in the view as
            ' well.
            Assert.Equal({"Arnica D12|Neu", "Belladonna|Neu"}, Zeilen(Liste, "Sachbezeichnung", "Status"))
        End Using
        ' After the window is closed the database also holds PST_ID 0 for P1, so the status update
        ' made before the dossier failed was rolled back.
        Assert.Equal(0L, Abfrage(mDatenbank, "SELECT PST_ID FROM OFFLINE_PRP WHERE PRP_ID = ?", "P1"))
    End Sub

    <Fact>
    Public Sub KopierenLegtEinNeuesPraeparatMitZusammensetzungFormenUndMasterdossiersAn()
        ' P1 becomes exported (shown as "Exportiert"), validated and given a first-export time, so
        ' the test can check that the copy resets all three.
        Ausfuehren(mDatenbank, "UPDATE OFFLINE_PRP SET PST_ID = ?, PRP_VALIDIERT = ?, PRP_FIRST_EXPORTED = ? WHERE PRP_ID = ?", 3, 1, "2020-01-02 00:00:00.000", "P1")
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Dim Liste As SoldeNor.SoldeNorForm = Praeparateliste(Fenster)
            Waehle(Liste, "Arnica D12")
            Druecke(Liste, "KopierenButton")
            ' The rows are sorted before the comparison, because the test does not fix where the
            ' copy appears in the list.
            Assert.Equal({"Arnica D12|Exportiert", "Arnica D12|Neu", "Belladonna|Neu"}, Zeilen(Liste, "Sachbezeichnung", "Status").OrderBy(Function(z) z))
        End Using
        ' Abfrage returns one value, so this needs exactly one new row besides P1 and P2.
        Dim Kopie As String = CStr(Abfrage(mDatenbank, "SELECT PRP_ID FROM OFFLINE_PRP WHERE PRP_ID NOT IN ('P1', 'P2')"))
        ' The copy keeps the name but starts new: status 0, not validated, and no first-export
        ' time (IFNULL turns NULL into an empty field).
        Assert.Equal("Arnica D12|0|0|", Abfrage(mDatenbank, "SELECT PRP_SACHBEZ || '|' || PST_ID || '|' || PRP_VALIDIERT || '|' || IFNULL(PRP_FIRST_EXPORTED, '') FROM OFFLINE_PRP WHERE PRP_ID = ?", Kopie))
        ' Composition and form rows are found under new ids (not Z1 or G1) but carry P1's values;
        ' the numbers come back as 12.0 and 5.0 when concatenated. The dossier link to MD1 is
        ' copied as it is.
        Assert.Equal("S1 12.0 5.0|101|MD1", Abfrage(mDatenbank, "SELECT (SELECT STF_ID || ' ' || ZUS_POT_HOEHE || ' ' || ZUS_MENGE FROM OFFLINE_ZUS WHERE PRP_ID = ? AND ZUS_ID <> 'Z1') || '|' || " &
                                                         "(SELECT GAF_ID FROM OFFLINE_PRAEP_GFS WHERE PRP_ID = ? AND PRP_GAF_ID <> 'G1') || '|' || (SELECT MDO_ID FROM OFFLINE_PRAEP_MDS WHERE PRP_ID = ?)", Kopie, Kopie, Kopie))
    End Sub

    <Fact>
    Public Sub KopierenInSortierterListeKopiertJedesGewaehltePraeparatEinmal()
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Dim Liste As SoldeNor.SoldeNorForm = Praeparateliste(Fenster)
            ' Two clicks sort descending, so Belladonna is view row 0 and Arnica D12 view row 1;
            ' the copy must map view rows back to records.
            Kopf(Liste, "Sachbezeichnung")
            Kopf(Liste, "Sachbezeichnung")
            Waehle(Liste, "Belladonna", "Arnica D12")
            Druecke(Liste, "KopierenButton")
        End Using
        ' Two of each name shows that each selected preparation was copied exactly once, neither
        ' skipped nor doubled.
        Assert.Equal("Arnica D12, Arnica D12, Belladonna, Belladonna", Abfrage(mDatenbank, "SELECT group_concat(PRP_SACHBEZ, ', ') FROM (SELECT PRP_SACHBEZ FROM OFFLINE_PRP ORDER BY PRP_SACHBEZ)"))
    End Sub

    <Fact>
    Public Sub SortierenBehaeltJedeZeileEinesGewaehltenBlocks()
        Praeparat("P3", "Arnica D30", "S1", 0)
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Dim Liste As SoldeNor.SoldeNorForm = Praeparateliste(Fenster)
            Kopf(Liste, "Sachbezeichnung")
            ' Ein Block aus Arnica D12 und Arnica D30, danach absteigend sortiert.
            Gitter(Liste, "PraeparateSpread").Sheets(0).Models.Selection.SetSelection(0, -1, 2, -1)
            ' The descending sort moves the block to rows 1 and 2 (Belladonna, Arnica D30, Arnica
            ' D12), and both rows must stay selected.
            Kopf(Liste, "Sachbezeichnung")
            Druecke(Liste, "KopierenButton")
        End Using
        ' Both Arnica rows are copied and Belladonna is not, so the sort kept the whole block
        ' selected and not just part of it.
        Assert.Equal("Arnica D12, Arnica D12, Arnica D30, Arnica D30, Belladonna", Abfrage(mDatenbank, "SELECT group_concat(PRP_SACHBEZ, ', ') FROM (SELECT PRP_SACHBEZ FROM OFFLINE_PRP ORDER BY PRP_SACHBEZ)"))
    End Sub

    <Fact>
    Public Sub WordExportFuelltDieVorlageUndSpeichertImExportordner()
        ' A second composition row with two precision texts gives the export a second substance
        ' block whose precision cells are filled.
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_ZUS (ZUS_ID, PRP_ID, STF_ID, POT_ID, ZUS_POT_HOEHE, ZUS_MENGE, ZUE_ID, QUA_ID, HVF_ID, ZUS_PRAEZIS, ZUS_PRAEZIS_2) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                   "Z2", "P1", "S1", 2, 30, 2, 11, 2, 1, "Blüten", "frisch")
        ' Vorlage und Exportordner, wie die installierten Einstellungen sie nennen (relativ zum Programmordner).
        Dim Datei As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Export", "Arnica D12.doc")
        ' Any leftover file is deleted first, so the assertions can only pass on a file this run
        ' writes.
        File.Delete(Datei)
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Dim Liste As SoldeNor.SoldeNorForm = Praeparateliste(Fenster)
            Waehle(Liste, "Arnica D12")
            Using d As New Dialoge()
                ' The "Save As" dialog is accepted as offered, so the file name comes from the
                ' preparation's name.
                d.Knopf("Save")
                Druecke(Liste, "ExportWordButton")
                Assert.Equal({"Save As"}, d.Titel)
            End Using
        End Using
        ' Der Dateiname ist die Sachbezeichnung; je Stoff ein Block aus Stoffzeile und Präzisierungen.
        Dim Dokument As String() = File.ReadAllLines(Datei)
        File.Delete(Datei)
        Assert.Contains("Stoffname = Arnica", Dokument)
        Assert.Contains("GalenischeForm = Tabletten", Dokument)
        Assert.Contains("| Sachbezeichnung | Arnica D12 |", Dokument)
        ' Reading starts three lines after the "Zusammensetzung" line and takes four: for each
        ' composition row, a substance line followed by a "^" precision line. The first precision
        ' line is empty because Z1 has no precision texts.
        Assert.Equal({"| Arnica | D | 12 | 5 | g | Ph. Eur. | Verfahren 1 | Ja |", "| ^ | Präzisierung |  |",
                      "| Arnica | D | 30 | 2 | g | HAB | Verfahren 1 | Ja |", "| ^ | Präzisierung | Blüten | frisch |"},
                     Dokument.Skip(Array.IndexOf(Dokument, "Zusammensetzung") + 3).Take(4))
        Assert.Contains("| 123456.1 | Tablettierung |  |", Dokument)
    End Sub

    <Fact>
    Public Sub WordExportOhneVorlageMeldetDieFehlendeVorlage()
        ' The new template folder is empty, and the separator is appended because the error
        ' message joins the folder and the file name directly.
        Dim Vorlagen As String = Directory.CreateDirectory(Path.Combine(Path.GetDirectoryName(mDatenbank), "Vorlagen")).FullName & Path.DirectorySeparatorChar
        Using Fenster As KPAMain.KPAMainForm = HauptfensterMit(Vorlagen)
            Dim Liste As SoldeNor.SoldeNorForm = Praeparateliste(Fenster)
            Dim Meldung As String = Nothing
            Using d As New Dialoge()
                d.Mit(Function(f)
                          ' The message text is read from the dialog's non-public instance field
                          ' msgbox_text by reflection.
                          Meldung = CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                          Return Dialoge.Druecke(f, "OK")
                      End Function)
                Druecke(Liste, "ExportWordButton")
                Assert.True(d.AlleBeantwortet)
            End Using
            Assert.Equal("Template '" & Vorlagen & "Fensavo_de.dot' konnte nicht gefunden werden!", Meldung)
        End Using
        ' The failed export wrote no .doc file into the test's directory.
        Assert.Empty(Directory.GetFiles(Path.GetDirectoryName(mDatenbank), "*.doc"))
    End Sub

#Region "Hilfen"
    ''' <summary>Startet wie Hauptfenster, mit diesem Vorlagenordner für den Word-Export in den Einstellungen.</summary>
    Private Function HauptfensterMit(ByVal WordTemplatePath As String) As KPAMain.KPAMainForm
        ' The template path is set after SchreibeEinstellungen has run, and it is saved into
        ' KPAOfflineIni.xml in the program directory before the program starts.
        SchreibeEinstellungen(mDatenbank)
        Dim Ini As New XMLInIReader.XMLIniReader(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "KPAOfflineIni.xml"))
        Ini.SetCustomIniAttribute("Pfade", "WordTemplatePath", "value", WordTemplatePath)
        Ini.Save()
        ' The type is loaded by its assembly-qualified name with throwOnError set, so a missing
        ' assembly stops the test at once instead of returning Nothing.
        Dim WelvoRia As Type = Type.GetType("WelvoRia.WelvoRia, WelvoRia", True)
        ' StartFensavo is static and must return True before the main form is fetched.
        Assert.True(CBool(WelvoRia.GetMethod("StartFensavo").Invoke(Nothing, Nothing)))
        Dim Fenster As KPAMain.KPAMainForm = CType(WelvoRia.GetProperty("MINEMEXMainForm").GetValue(Nothing), KPAMain.KPAMainForm)
        Fenster.Show()
        ' DoEvents lets the messages from Show run, so the window is fully set up before the first
        ' simulated input.
        Application.DoEvents()
        Return Fenster
    End Function

    ''' <summary>
    ''' PRT_ID defaults to 1, the value the list shows as Einzelmittel; FBD_ID, THR_ID and GAF_ID
    ''' are the same for every preparation.
    ''' </summary>
    Private Sub Praeparat(ByVal PRP_ID As String, ByVal Sachbezeichnung As String, ByVal STF_ID As String, ByVal PST_ID As Integer, Optional ByVal PRT_ID As Integer = 1)
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_PRP (PRP_ID, STF_ID, PRP_SACHBEZ, FBD_ID, PRT_ID, THR_ID, GAF_ID, PST_ID) VALUES (?, ?, ?, ?, ?, ?, ?, ?)",
                   PRP_ID, If(STF_ID, CObj(DBNull.Value)), Sachbezeichnung, "F1", PRT_ID, 2, 1, PST_ID)
    End Sub

    ''' <summary>Wählt im Hauptmenü Präparate und gibt die gezeigte Präparateliste zurück.</summary>
    Private Function Praeparateliste(ByVal Fenster As KPAMain.KPAMainForm) As SoldeNor.SoldeNorForm
        Menue(Fenster, "Präparate")
        ' The menu entry must leave the list visible; the same form instance is then returned from
        ' the main window.
        Assert.True(Fenster.SoldeNorForm.Visible)
        Return Fenster.SoldeNorForm
    End Function

    Private Function Gitter(ByVal Liste As Form, ByVal Name As String) As FarPoint.Win.Spread.FpSpread
        Return Element(Of FarPoint.Win.Spread.FpSpread)(Liste, Name)
    End Function

    ''' <summary>Die DataGridView, in der die Tabelle sich zeigt und Eingaben annimmt.</summary>
    Private Function Anzeige(ByVal Liste As Form, ByVal Name As String) As DataGridView
        ' Single requires the spread control to host exactly one DataGridView.
        Return Gitter(Liste, Name).Controls.OfType(Of DataGridView)().Single()
    End Function

    ''' <summary>Die PRP_ID der aktuellen Zeile (Position der Bindung).</summary>
    Private Function Aktuell(ByVal Liste As SoldeNor.SoldeNorForm) As String
        ' The cast works because the binding's items are DataRowView rows.
        Return CStr(CType(Liste.BindingManager.Current, DataRowView)("PRP_ID"))
    End Function

    ''' <summary>Die gewählten Zeilen der Präparatetabelle (Ansichtszeilen).</summary>
    Private Function Gewaehlt(ByVal Liste As Form) As Integer()
        ' Each selection range is expanded into its row indices from Row through Row + RowCount -
        ' 1; with no selection the array is empty.
        Return Gitter(Liste, "PraeparateSpread").Sheets(0).GetSelections().SelectMany(Function(r) Enumerable.Range(r.Row, r.RowCount)).ToArray()
    End Function

    ''' <summary>Wählt die Zeilen mit diesen Sachbezeichnungen, wie Klicks (weitere mit Strg); die letzte wird aktuell.</summary>
    Private Sub Waehle(ByVal Liste As Form, ByVal ParamArray Sachbezeichnungen() As String)
        Dim Blatt As FarPoint.Win.Spread.SheetView = Gitter(Liste, "PraeparateSpread").Sheets(0)
        ' The name column is found by its data field, not by its header, so it is found even if
        ' the header text changes.
        Dim Spalte As Integer = Blatt.Columns.Cast(Of FarPoint.Win.Spread.Column)().Single(Function(c) c.DataField = "PRP_SACHBEZ").Index
        For Each Sachbezeichnung As String In Sachbezeichnungen
            ' Single needs the name to appear in exactly one row of the sheet, counting rows the
            ' filter hides.
            Dim Zeile As Integer = Enumerable.Range(0, Blatt.Rows.Count).Single(Function(z) Blatt.Cells(z, Spalte).Text = Sachbezeichnung)
            Blatt.ActiveRowIndex = Zeile
            ' The first name replaces the selection and the others are added, like Ctrl-clicks;
            ' setting ActiveRowIndex each time leaves the last name as the current row.
            If Sachbezeichnung = Sachbezeichnungen(0) Then Blatt.Models.Selection.SetSelection(Zeile, -1, 1, -1) Else Blatt.Models.Selection.AddSelection(Zeile, -1, 1, -1)
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>Tippt in der Filterzeile in die Zelle dieses Datenfeldes, Zeichen für Zeichen.</summary>
    Private Sub Tippe(ByVal Liste As Form, ByVal Feld As String, ByVal Eingabe As String)
        Dim Filter As DataGridView = Anzeige(Liste, "FilterSpread")
        ' The filter column is found by its Tag holding the data field name, since the filter row
        ' has no headers to search.
        Dim Spalte As Integer = Gitter(Liste, "FilterSpread").Sheets(0).Columns.Cast(Of FarPoint.Win.Spread.Column)().Single(Function(c) CStr(c.Tag) = Feld).Index
        Filter.CurrentCell = Filter(Spalte, 0)
        Assert.True(Filter.BeginEdit(True))
        ' The text is cleared first and then built up one character at a time, so each step raises
        ' a text change as real typing would.
        Filter.EditingControl.Text = ""
        For Each Zeichen As Char In Eingabe
            Filter.EditingControl.Text &= Zeichen
        Next
        ' EndEdit commits the value, and DoEvents lets the list apply the filter before the caller
        ' checks it.
        Filter.EndEdit()
        Application.DoEvents()
    End Sub

    ''' <summary>Doppelklickt in der Präparatetabelle auf die Zeile mit dieser Sachbezeichnung.</summary>
    Private Sub Doppelklick(ByVal Liste As Form, ByVal Sachbezeichnung As String)
        Waehle(Liste, Sachbezeichnung)
        Dim Tabelle As DataGridView = Anzeige(Liste, "PraeparateSpread")
        ' The target is the cell of the first visible column in the active row, which Waehle has
        ' just set.
        Dim Zelle As Drawing.Rectangle = Tabelle.GetCellDisplayRectangle(Tabelle.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.Visible).Index, Gitter(Liste, "PraeparateSpread").Sheets(0).ActiveRowIndex, False)
        ' The protected OnMouseDoubleClick is called by reflection with two clicks at a point 2
        ' pixels inside the cell's top-left corner.
        GetType(Control).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Tabelle,
            {New MouseEventArgs(MouseButtons.Left, 2, Zelle.X + 2, Zelle.Y + 2, 0)})
        Application.DoEvents()
    End Sub

    ''' <summary>Klickt auf den Kopf der Spalte (sortieren) oder, mit Wert, auf ihren Filterknopf und wählt den Wert.</summary>
    Private Sub Kopf(ByVal Liste As Form, ByVal Beschriftung As String, Optional ByVal Wert As String = Nothing)
        Dim Tabelle As DataGridView = Anzeige(Liste, "PraeparateSpread")
        Dim Spalte As DataGridViewColumn = Tabelle.Columns.Cast(Of DataGridViewColumn)().Single(Function(c) c.Visible AndAlso c.HeaderText = Beschriftung)
        ' X is 2 pixels from the left edge for a sort click, and 4 pixels from the right edge,
        ' where the filter button sits, for a filter.
        Dim X As Integer = If(Wert Is Nothing, 2, Spalte.Width - 4)
        ' A row index of -1 marks a column-header click when the protected
        ' OnColumnHeaderMouseClick is called.
        GetType(DataGridView).GetMethod("OnColumnHeaderMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Tabelle,
            {New DataGridViewCellMouseEventArgs(Spalte.Index, -1, X, 5, New MouseEventArgs(MouseButtons.Left, 1, X, 5, 0))})
        If Wert IsNot Nothing Then
            ' The filter menu is taken from the spread control's non-public field filterMenu; the
            ' item whose text equals the value is clicked, and the menu is closed.
            Dim Menue As ContextMenuStrip = CType(GetType(FarPoint.Win.Spread.FpSpread).GetField("filterMenu", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Gitter(Liste, "PraeparateSpread")), ContextMenuStrip)
            Menue.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = Wert).PerformClick()
            Menue.Close()
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>Die gezeigten Zeilen der Präparatetabelle: je Zeile die Texte der Spalten mit diesen Überschriften.</summary>
    Private Function Zeilen(ByVal Liste As Form, ByVal ParamArray Beschriftungen() As String) As String()
        Dim Blatt As FarPoint.Win.Spread.SheetView = Gitter(Liste, "PraeparateSpread").Sheets(0)
        ' Columns are matched by the Label of visible sheet columns, and Single fails on a missing
        ' or repeated label.
        Dim Spalten = From Beschriftung In Beschriftungen
                      Select Blatt.Columns.Cast(Of FarPoint.Win.Spread.Column)().Single(Function(c) c.Visible AndAlso c.Label = Beschriftung).Index
        Dim Tabelle As DataGridView = Anzeige(Liste, "PraeparateSpread")
        ' Sheet rows and grid rows are taken to share the same index; rows the filter hides are
        ' left out, so only rows the user sees are returned.
        Return (From Zeile In Enumerable.Range(0, Blatt.Rows.Count) Where Tabelle.Rows(Zeile).Visible
                Select String.Join("|", From Spalte In Spalten Select Blatt.Cells(Zeile, Spalte).Text)).ToArray()
    End Function
#End Region

End Class
