''' <summary>
''' Masterdossiers im Hauptfenster (DraveRia): Liste mit Details, Sortieren und Filtern, Erfassen mit Nummernvorschlag,
''' Bearbeiten, Abbrechen, Löschen und Freigeben, vom Start des Programms an.
''' </summary>
Public Class MasterdossierTests
    Inherits Dossiertests

    ''' <summary>
    ''' Every test starts with F1 (123456). Masterdossiers exist only where a test inserts them or
    ''' calls Vorhanden.
    ''' </summary>
    Public Sub New()
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_FBD (FBD_ID, FBD_NUMMER) VALUES (?, ?)", "F1", "123456")
    End Sub

    <Fact>
    Public Sub ListeZeigtDieDetailsDerAktuellenZeileSortiertUndFiltert()
        ' The three masterdossiers cover one button combination each, as the checks after each
        ' click show.
        Vorhanden()
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Menue(Fenster, "Masterdossiers")
            Dim Liste As Form = Fenster.KPAMasterdossierMainForm
            Dim Spread As FarPoint.Win.Spread.FpSpread = Element(Of FarPoint.Win.Spread.FpSpread)(Liste, "MasterdossierSpread")
            Assert.True(Liste.Visible)

            ' Clicking a row fills the details from that masterdossier: MDO_BENENN into
            ' BenennungTextBox and MDO_BESCHREIB into InhaltsangabeTextBox.
            Klicke(Spread, ZeileMit(Spread, "Benennung", "Belladonna"))
            Assert.Equal("Belladonna", Element(Of Control)(Liste, "BenennungTextBox").Text)
            Assert.Equal("Tollkirsche", Element(Of Control)(Liste, "InhaltsangabeTextBox").Text)
            ' Neu, aber in einem Präparat verwendet: bearbeiten und freigeben, nicht löschen.
            Assert.Equal("True|True|False", Knoepfe(Liste))
            ' Calendula is stored with MDS_ID 2, which the list shows as "Freigegeben", and none
            ' of the three buttons is enabled for it.
            Klicke(Spread, ZeileMit(Spread, "Benennung", "Calendula"))
            Assert.Equal("False|False|False", Knoepfe(Liste))
            ' Arnica is new and in no preparation, so all three actions are enabled.
            Klicke(Spread, ZeileMit(Spread, "Benennung", "Arnica"))
            Assert.Equal("True|True|True", Knoepfe(Liste))
            ' Ctrl adds Belladonna to Arnica's selection. With two rows Bearbeiten turns off,
            ' while Freigeben and Loeschen stay on even though Belladonna alone could not be
            ' deleted.
            Klicke(Spread, ZeileMit(Spread, "Benennung", "Belladonna"), Keys.Control)
            Assert.Equal("False|True|True", Knoepfe(Liste))

            ' A plain click leaves Belladonna selected alone before sorting, so the selection
            ' check below expects one row.
            Klicke(Spread, ZeileMit(Spread, "Benennung", "Belladonna"))
            ' The first header click sorts by Benennung and the second reverses it, giving
            ' Calendula, Belladonna, Arnica. The selected masterdossier moves with its row.
            KlickeKopf(Spread, "Benennung")
            KlickeKopf(Spread, "Benennung")
            Assert.Equal({"Calendula", "Belladonna", "Arnica"}, Zeilen(Spread, "Benennung"))
            ' Die Auswahl und die Details bleiben beim selben Masterdossier.
            Assert.Equal({"Belladonna"}, Ausgewaehlt(Spread, "Benennung"))
            Assert.Equal("Belladonna", Element(Of Control)(Liste, "BenennungTextBox").Text)

            ' The filter on Status "Neu" hides Calendula, and the remaining rows keep the
            ' descending order of the sort above.
            Filtere(Spread, "Status", "Neu")
            Assert.Equal({"Belladonna", "Arnica"}, Zeilen(Spread, "Benennung"))
        End Using
    End Sub

    <Fact>
    Public Sub NeuesMasterdossierErhaeltDieNaechsteNummerUndWirdMitSeinenPflichtfeldernGespeichert()
        ' F2 (777) gets one masterdossier whose number, "ohne Punkt", has no dot.
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_FBD (FBD_ID, FBD_NUMMER) VALUES (?, ?)", "F2", "777")
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_MDO (MDO_ID, MDO_NUMMER, MDO_BENENN, FBD_ID, MDS_ID, MDT_ID) VALUES (?, ?, ?, ?, ?, ?)",
                   "M9", "ohne Punkt", "Alt", "F2", 2, 1)
        ' F1's only number is 123456.0041, so the proposal for F1 below is the next one,
        ' 123456.0042.
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_MDO (MDO_ID, MDO_NUMMER, MDO_BENENN, FBD_ID, MDS_ID, MDT_ID) VALUES (?, ?, ?, ?, ?, ?)",
                   "M1", "123456.0041", "Arnica", "F1", 2, 1)
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Menue(Fenster, "Masterdossiers")
            Dim Liste As Form = Fenster.KPAMasterdossierMainForm
            Dim Maske As Form = Fenster.KPAMasterdossierEditForm
            Druecke(Liste, "NeuButton")
            Assert.True(Maske.Visible)
            Assert.Equal("Masterdossier - Erfassen", Element(Of Label)(Maske, "TitleLabel").Text)

            ' Ein Firmenbasisdossier, dessen Nummern keinen Punkt haben, gibt keinen Vorschlag.
            Dim Texte As New List(Of String)
            ' Choosing 777 raises one message, answered with OK, and leaves the number field
            ' empty.
            Using d As New Dialoge()
                d.Mit(Meldung(Texte, "OK"))
                Waehle(Maske, "FBDComboBox", "777")
                Assert.True(d.AlleBeantwortet)
            End Using
            Assert.Equal("", Element(Of Control)(Maske, "MasterdossierTextBox").Text)
            ' Choosing 123456 fills in 123456.0042, one past the stored 0041.
            Waehle(Maske, "FBDComboBox", "123456")
            Assert.Equal("123456.0042", Element(Of Control)(Maske, "MasterdossierTextBox").Text)
            ' Herstellung is the type stored as MDT_ID 3 on save, as the query below shows.
            Waehle(Maske, "MasterdossierArtComboBox", "Herstellung")

            ' Ohne Benennung wird nicht gespeichert.
            Using d As New Dialoge()
                d.Mit(Meldung(Texte, "OK"))
                ' The save is refused with one message. It lists " - Benennung" but not the
                ' number, since the proposed 123456.0042 already fills that field.
                Druecke(Maske, "SpeichernButton")
                Assert.True(d.AlleBeantwortet)
            End Using
            Assert.Contains(" - Benennung", Texte.Last())
            Assert.DoesNotContain("Masterdossier Nr.", Texte.Last())
            Assert.True(Maske.Visible)
            ' Still two rows, M9 and M1: the refused save inserted nothing.
            Assert.Equal(2L, Abfrage(mDatenbank, "SELECT COUNT(*) FROM OFFLINE_MDO"))

            Element(Of Control)(Maske, "MasterdossierBenennungTextBox").Text = "Globuli"
            Element(Of Control)(Maske, "MasterdossierInhaltsangabeTextBox").Text = "Saccharose"
            Druecke(Maske, "SpeichernButton")
            Assert.True(Liste.Visible)
            ' In the stored row: MDS_ID 0 for a new masterdossier, MDT_ID 3 for Herstellung,
            ' FBD_ID F1 for the chosen 123456, and the Inhaltsangabe in MDO_BESCHREIB.
            Assert.Equal("123456.0042|Globuli|Saccharose|F1|3|0",
                         Abfrage(mDatenbank, "SELECT MDO_NUMMER || '|' || MDO_BENENN || '|' || MDO_BESCHREIB || '|' || FBD_ID || '|' || MDT_ID || '|' || MDS_ID FROM OFFLINE_MDO WHERE MDO_BENENN = ?", "Globuli"))
            ' The list shows the same row with its ids turned into text. Contains is used because
            ' the row's position among the others is not checked.
            Assert.Contains("123456.0042|Globuli|123456|Neu|Herstellung",
                            Zeilen(Element(Of FarPoint.Win.Spread.FpSpread)(Liste, "MasterdossierSpread"), "Masterdossier Nr.", "Benennung", "Firmenbasisdossier Nr.", "Status", "Typ"))
        End Using
    End Sub

    <Fact>
    Public Sub BearbeitenPerDoppelklickSpeichertUndAbbrechenVerwirft()
        Vorhanden()
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Menue(Fenster, "Masterdossiers")
            Dim Liste As Form = Fenster.KPAMasterdossierMainForm
            Dim Maske As Form = Fenster.KPAMasterdossierEditForm
            Dim Spread As FarPoint.Win.Spread.FpSpread = Element(Of FarPoint.Win.Spread.FpSpread)(Liste, "MasterdossierSpread")

            ' Ein freigegebenes Masterdossier lässt sich nicht bearbeiten.
            Dim Texte As New List(Of String)
            Using d As New Dialoge()
                d.Mit(Meldung(Texte, "OK"))
                ' Double-clicking the released Calendula raises only a message, answered with OK.
                ' No mask opens and the list stays visible.
                Doppelklicke(Spread, ZeileMit(Spread, "Benennung", "Calendula"))
                Assert.True(d.AlleBeantwortet)
            End Using
            Assert.Equal({"Dieses Masterdossier kann nicht bearbeitet werden!"}, Texte)
            Assert.True(Liste.Visible)

            ' Verwendet: nur die Inhaltsangabe ist frei.
            Doppelklicke(Spread, ZeileMit(Spread, "Benennung", "Belladonna"))
            ' Belladonna (M2) is linked to P1, so the mask opens with Benennung read-only and the
            ' Firmenbasisdossier choice disabled. The title carries its number 123456.0002.
            Assert.True(Maske.Visible)
            Assert.Equal("Masterdossier '123456.0002' - Bearbeiten", Element(Of Label)(Maske, "TitleLabel").Text)
            Assert.True(Element(Of TextBox)(Maske, "MasterdossierBenennungTextBox").ReadOnly)
            Assert.False(Element(Of ComboBox)(Maske, "FBDComboBox").Enabled)
            Element(Of Control)(Maske, "MasterdossierInhaltsangabeTextBox").Text = "Atropa belladonna"
            Druecke(Maske, "SpeichernButton")
            Assert.True(Liste.Visible)
            ' The change is checked by id in the database, so it does not depend on the list.
            Assert.Equal("Atropa belladonna", Abfrage(mDatenbank, "SELECT MDO_BESCHREIB FROM OFFLINE_MDO WHERE MDO_ID = ?", "M2"))

            ' Arnica (M1) is new and unused. BearbeitenButton opens the clicked row, where
            ' Benennung can be edited.
            Klicke(Spread, ZeileMit(Spread, "Benennung", "Arnica"))
            Druecke(Liste, "BearbeitenButton")
            Element(Of Control)(Maske, "MasterdossierBenennungTextBox").Text = "Arnica montana"
            Druecke(Maske, "AbbrechenButton")
            Assert.True(Liste.Visible)
            ' After cancelling, both the detail box and MDO_BENENN still read "Arnica", so the
            ' renamed text in the mask was dropped.
            Assert.Equal("Arnica", Element(Of Control)(Liste, "BenennungTextBox").Text)
            Assert.Equal("Arnica", Abfrage(mDatenbank, "SELECT MDO_BENENN FROM OFFLINE_MDO WHERE MDO_ID = ?", "M1"))

            ' Ein neues Masterdossier verschwindet beim Abbrechen wieder.
            Druecke(Liste, "NeuButton")
            ' Cancelling an unsaved new mask leaves exactly the three rows from Vorhanden.
            Druecke(Maske, "AbbrechenButton")
            Assert.Equal(3, Zeilen(Spread, "Benennung").Length)
        End Using
    End Sub

    <Fact>
    Public Sub LoeschenEntferntNurNeueUnverwendeteMasterdossiers()
        Vorhanden()
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Menue(Fenster, "Masterdossiers")
            Dim Liste As Form = Fenster.KPAMasterdossierMainForm
            Dim Spread As FarPoint.Win.Spread.FpSpread = Element(Of FarPoint.Win.Spread.FpSpread)(Liste, "MasterdossierSpread")
            ' Row 0 is pressed alone, then Ctrl adds rows 1 and 2, so all three masterdossiers are
            ' selected.
            Klicke(Spread, 0)
            Klicke(Spread, 1, Keys.Control)
            Klicke(Spread, 2, Keys.Control)

            Using d As New Dialoge()
                ' Answering No to the confirmation deletes nothing, as the unchanged count of 3
                ' shows.
                d.Knopf("No")
                Druecke(Liste, "LoeschenButton")
                Assert.True(d.AlleBeantwortet)
            End Using
            Assert.Equal(3L, Abfrage(mDatenbank, "SELECT COUNT(*) FROM OFFLINE_MDO"))

            Dim Texte As New List(Of String)
            Using d As New Dialoge()
                ' After Yes, one result message follows, answered with OK. Of the three selected
                ' rows only M1 is deleted, because M2 is used and M3 released, so the message
                ' counts 1.
                d.Knopf("Yes").Mit(Meldung(Texte, "OK"))
                Druecke(Liste, "LoeschenButton")
                Assert.True(d.AlleBeantwortet)
            End Using
            Assert.Equal({"Es wurden 1 Masterdossiers gelöscht!"}, Texte)
            Assert.Equal(0L, Abfrage(mDatenbank, "SELECT COUNT(*) FROM OFFLINE_MDO WHERE MDO_ID = ?", "M1"))
            ' Belladonna and Calendula remain visible after the deletion.
            Assert.Equal({"Belladonna", "Calendula"}, Zeilen(Spread, "Benennung"))
        End Using
    End Sub

    <Fact>
    Public Sub GeloeschteZeileVerlaesstDieAuswahlOhneDieNachrueckendeZuWaehlen()
        Vorhanden()
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Menue(Fenster, "Masterdossiers")
            Dim Liste As Form = Fenster.KPAMasterdossierMainForm
            Dim Spread As FarPoint.Win.Spread.FpSpread = Element(Of FarPoint.Win.Spread.FpSpread)(Liste, "MasterdossierSpread")
            ' Sorting by Benennung puts Arnica first, so after its deletion Belladonna takes its
            ' position.
            KlickeKopf(Spread, "Benennung")
            Klicke(Spread, ZeileMit(Spread, "Benennung", "Arnica"))
            Using d As New Dialoge()
                ' The answers are queued in order: Yes for the confirmation, then OK for the
                ' result message.
                d.Knopf("Yes").Knopf("OK")
                Druecke(Liste, "LoeschenButton")
                Assert.True(d.AlleBeantwortet)
            End Using
            ' Belladonna rückt an die Stelle von Arnica, bleibt aber ungewählt; ein zweites Löschen ist nicht frei.
            Assert.Equal({"Belladonna", "Calendula"}, Zeilen(Spread, "Benennung"))
            ' No row is selected after the deletion. All three buttons are off, so a second delete
            ' has nothing to act on.
            Assert.Empty(Ausgewaehlt(Spread, "Benennung"))
            Assert.Equal("False|False|False", Knoepfe(Liste))
        End Using
        ' This check runs after the window is disposed. The inner ORDER BY fixes the order of
        ' group_concat, giving "M2, M3".
        Assert.Equal("M2, M3", Abfrage(mDatenbank, "SELECT group_concat(MDO_ID, ', ') FROM (SELECT MDO_ID FROM OFFLINE_MDO ORDER BY MDO_ID)"))
    End Sub

    <Fact>
    Public Sub FreigebenSetztNeueMasterdossiersAufFreigegeben()
        Vorhanden()
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Menue(Fenster, "Masterdossiers")
            Dim Liste As Form = Fenster.KPAMasterdossierMainForm
            Dim Spread As FarPoint.Win.Spread.FpSpread = Element(Of FarPoint.Win.Spread.FpSpread)(Liste, "MasterdossierSpread")
            ' Arnica (new) and Calendula (already released) are selected together.
            Klicke(Spread, ZeileMit(Spread, "Benennung", "Arnica"))
            Klicke(Spread, ZeileMit(Spread, "Benennung", "Calendula"), Keys.Control)

            Dim Texte As New List(Of String)
            Using d As New Dialoge()
                d.Knopf("Yes").Mit(Meldung(Texte, "OK"))
                Druecke(Liste, "FreigebenButton")
                Assert.True(d.AlleBeantwortet)
            End Using
            ' The count is 1, since Calendula already had MDS_ID 2 and only Arnica changes.
            Assert.Equal("Es wurden 1 Masterdossiers freigegeben!", Texte.Last())
            ' Release stores MDS_ID 2, the same value seeded for Calendula.
            Assert.Equal(2L, Abfrage(mDatenbank, "SELECT MDS_ID FROM OFFLINE_MDO WHERE MDO_ID = ?", "M1"))
            Assert.Equal({"Arnica|Freigegeben", "Belladonna|Neu", "Calendula|Freigegeben"}, Zeilen(Spread, "Benennung", "Status"))
            Klicke(Spread, ZeileMit(Spread, "Benennung", "Arnica"))
            ' Once released, Arnica allows none of the three actions, like Calendula.
            Assert.Equal("False|False|False", Knoepfe(Liste))
        End Using
    End Sub

#Region "Hilfen"
    ''' <summary>Drei Masterdossiers: neu und frei, neu und in einem Präparat verwendet, freigegeben.</summary>
    Private Sub Vorhanden()
        ' The parameters below follow this column order: id, number, name, description, FBD_ID,
        ' MDS_ID, MDT_ID.
        Dim Zeile As String = "INSERT INTO OFFLINE_MDO (MDO_ID, MDO_NUMMER, MDO_BENENN, MDO_BESCHREIB, FBD_ID, MDS_ID, MDT_ID) VALUES (?, ?, ?, ?, ?, ?, ?)"
        Ausfuehren(mDatenbank, Zeile, "M1", "123456.0001", "Arnica", "Bergwohlverleih", "F1", 0, 1)
        Ausfuehren(mDatenbank, Zeile, "M2", "123456.0002", "Belladonna", "Tollkirsche", "F1", 0, 1)
        Ausfuehren(mDatenbank, Zeile, "M3", "123456.0003", "Calendula", "Ringelblume", "F1", 2, 3)
        ' P1 belongs to F1. The OFFLINE_PRAEP_MDS row links it to M2, and that link makes
        ' Belladonna count as used.
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_PRP (PRP_ID, PRP_SACHBEZ, FBD_ID, PRT_ID, PST_ID) VALUES (?, ?, ?, ?, ?)", "P1", "Tropfen", "F1", 1, 0)
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_PRAEP_MDS (PRP_ID, MDO_ID) VALUES (?, ?)", "P1", "M2")
    End Sub

    ''' <summary>Ob Bearbeiten, Freigeben und Löschen der Liste frei sind.</summary>
    Private Function Knoepfe(ByVal Liste As Form) As String
        ' The Enabled values are joined in the fixed order Bearbeiten, Freigeben, Loeschen, so
        ' "True|True|False" means only Loeschen is disabled.
        Return String.Join("|", From Name In {"BearbeitenButton", "FreigebenButton", "LoeschenButton"} Select Element(Of Button)(Liste, Name).Enabled)
    End Function
#End Region

End Class

''' <summary>
''' Gemeinsames der Dossiertests: eine frische Datenbank, und was ein Benutzer in den Listen und Masken tut: Zeilen
''' anklicken (mit Strg dazu), doppelklicken, auf einen Spaltenkopf oder seinen Filterknopf klicken, in Auswahllisten
''' wählen; dazu das Lesen der gezeigten Zeilen und der Texte von Meldungen. Die Klicks gehen wie die Maus des Ersatzes
''' der Tabelle über ihre Klickbehandlung.
''' </summary>
Public MustInherit Class Dossiertests
    Implements IDisposable

    ''' <summary>
    ''' The base field initializer runs before the derived constructors, so they can already insert
    ''' seed rows into this database.
    ''' </summary>
    Protected ReadOnly mDatenbank As String = NeueDatenbank()

    ''' <summary>
    ''' ToList copies the open forms first, because disposing a form removes it from
    ''' Application.OpenForms during the loop. The next test then starts without leftover windows.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Offen As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Offen.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Calls a non-public instance method of FpSpread by name, passing the arguments as given.
    ''' DoEvents then processes the resulting events before the test checks anything.
    ''' </summary>
    Private Shared Sub Rufe(ByVal Spread As FarPoint.Win.Spread.FpSpread, ByVal Methode As String, ByVal ParamArray Argumente() As Object)
        GetType(FarPoint.Win.Spread.FpSpread).GetMethod(Methode, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Spread, Argumente)
        Application.DoEvents()
    End Sub

    Private Shared Function Spalte(ByVal Spread As FarPoint.Win.Spread.FpSpread, ByVal Beschriftung As String) As Integer
        ' The column is found by its visible label. Single fails the test if no visible column, or
        ' more than one, carries it.
        Return Spread.Sheets(0).Columns.Cast(Of FarPoint.Win.Spread.Column)().Single(Function(c) c.Visible AndAlso c.Label = Beschriftung).Index
    End Function

    Friend Shared Sub Klicke(ByVal Spread As FarPoint.Win.Spread.FpSpread, ByVal Zeile As Integer, Optional ByVal Tasten As Keys = Keys.None)
        ' The column is fixed at 1; only the row and the modifier keys vary. Keys.Control adds the
        ' row to the current selection.
        Rufe(Spread, "OnCellPressed", Zeile, 1, Tasten)
    End Sub

    Protected Shared Sub Doppelklicke(ByVal Spread As FarPoint.Win.Spread.FpSpread, ByVal Zeile As Integer)
        ' A double click first presses the row, so it becomes current, then sends the click
        ' handler's second call with True.
        Klicke(Spread, Zeile)
        Rufe(Spread, "OnCellClicked", Zeile, True)
    End Sub

    Protected Shared Sub KlickeKopf(ByVal Spread As FarPoint.Win.Spread.FpSpread, ByVal Beschriftung As String)
        ' With 0 the header click sorts the column, as the tests show. Filtere calls the same
        ' handler with a different value.
        Rufe(Spread, "OnHeaderClicked", Spalte(Spread, Beschriftung), 0)
    End Sub

    ''' <summary>Öffnet den Filterknopf der Spalte und wählt den Eintrag mit diesem Text.</summary>
    Protected Shared Sub Filtere(ByVal Spread As FarPoint.Win.Spread.FpSpread, ByVal Beschriftung As String, ByVal Wert As String)
        Rufe(Spread, "OnHeaderClicked", Spalte(Spread, Beschriftung), 100000)
        ' The menu is taken from the private field filterMenu after the header click has opened
        ' it.
        Dim Menue As ContextMenuStrip = CType(GetType(FarPoint.Win.Spread.FpSpread).GetField("filterMenu", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Spread), ContextMenuStrip)
        ' Single fails the test if no entry, or more than one, carries the text. The menu is
        ' closed explicitly after the click.
        Menue.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = Wert).PerformClick()
        Menue.Close()
        Application.DoEvents()
    End Sub

    ''' <summary>Die sichtbaren Zeilen, je Zeile die Texte dieser Spalten.</summary>
    Protected Shared Function Zeilen(ByVal Spread As FarPoint.Win.Spread.FpSpread, ByVal ParamArray Beschriftungen() As String) As String()
        Dim Blatt As FarPoint.Win.Spread.SheetView = Spread.Sheets(0)
        ' Row visibility is read from the single DataGridView inside the spread, using the same
        ' row indices as the sheet.
        Dim Gezeigt As DataGridView = Spread.Controls.OfType(Of DataGridView)().Single()
        Return (From Zeile In Enumerable.Range(0, Blatt.Rows.Count) Where Gezeigt.Rows(Zeile).Visible
                Select String.Join("|", From Beschriftung In Beschriftungen Select Blatt.Cells(Zeile, Spalte(Spread, Beschriftung)).Text)).ToArray()
    End Function

    Protected Shared Function Ausgewaehlt(ByVal Spread As FarPoint.Win.Spread.FpSpread, ByVal Beschriftung As String) As String()
        Dim Blatt As FarPoint.Win.Spread.SheetView = Spread.Sheets(0)
        ' Each selected range expands into its rows: a range at row 1 with RowCount 2 yields rows
        ' 1 and 2.
        Return (From Bereich In Blatt.GetSelections(), Zeile In Enumerable.Range(Bereich.Row, Bereich.RowCount)
                Select Blatt.Cells(Zeile, Spalte(Spread, Beschriftung)).Text).ToArray()
    End Function

    Protected Shared Function ZeileMit(ByVal Spread As FarPoint.Win.Spread.FpSpread, ByVal Beschriftung As String, ByVal Text As String) As Integer
        ' The text must occur in exactly one row of that column, otherwise Single fails the test.
        ' The index returned is the sheet row.
        Return Enumerable.Range(0, Spread.Sheets(0).Rows.Count).Single(Function(z) Spread.Sheets(0).Cells(z, Spalte(Spread, Beschriftung)).Text = Text)
    End Function

    Protected Shared Sub Waehle(ByVal Maske As Control, ByVal Name As String, ByVal Text As String)
        Dim Liste As ComboBox = Element(Of ComboBox)(Maske, Name)
        ' FindStringExact returns -1 when no entry matches, which clears the selection instead of
        ' choosing an entry.
        Liste.SelectedIndex = Liste.FindStringExact(Text)
        Application.DoEvents()
    End Sub

    ''' <summary>Merkt sich den Text der MessageBox und drückt den Knopf.</summary>
    Protected Shared Function Meldung(ByVal Texte As List(Of String), ByVal Knopf As String) As Func(Of Form, Boolean)
        Return Function(Dialog As Form)
                   ' The text is read from the private msgbox_text field of the message box form.
                   ' The handler then presses the named button and returns the result of
                   ' Dialoge.Druecke.
                   Texte.Add(CStr(Dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Dialog)))
                   Return Dialoge.Druecke(Dialog, Knopf)
               End Function
    End Function

End Class
