''' <summary>
''' Firmenbasisdossiers im Hauptfenster (KPAFirmenbasisDossierMain): Liste, Erfassen mit den Prüfungen der Nummer,
''' Bearbeiten, Abbrechen und Löschen, vom Start des Programms an.
''' </summary>
Public Class FirmenbasisdossierTests
    Inherits Dossiertests

    ''' <summary>
    ''' xUnit creates a new instance of the class for each Fact, so this constructor runs before
    ''' every test. Each test therefore starts with exactly one Firmenbasisdossier in the fresh
    ''' database from Dossiertests: F1, number 123456.
    ''' </summary>
    Public Sub New()
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_FBD (FBD_ID, FBD_NUMMER, FBD_BEMERK, ZIH_NUMMER, HST_NUMMER) VALUES (?, ?, ?, ?, ?)",
                   "F1", "123456", "Hausmittel", "Z-7", "H-7")
    End Sub

    <Fact>
    Public Sub NeuesFirmenbasisdossierWirdNachDenPruefungenDerNummerGespeichert()
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Menue(Fenster, "Firmenbasisdossiers")
            Dim Liste As Form = Fenster.KPAFirmenbasisdossierMainForm
            Dim Maske As Form = Fenster.KPAFirmenbasisdossierEditForm
            Dim Spread As FarPoint.Win.Spread.FpSpread = Element(Of FarPoint.Win.Spread.FpSpread)(Liste, "FirmenBasisDossierSpread")
            Assert.True(Liste.Visible)
            ' The list is checked before anything changes, so the later count of 1 and the
            ' two-number list compare against this one seeded row.
            Assert.Equal({"123456|Hausmittel"}, Zeilen(Spread, "Firmenbasisdossier Nr.", "Bemerkung"))

            Druecke(Liste, "NeuButton")
            Assert.True(Maske.Visible)
            Assert.Equal("Firmenbasisdossier - Erfassen", Element(Of Label)(Maske, "TitleLabel").Text)
            Dim Nummer As TextBox = Element(Of TextBox)(Maske, "FBDNummerTextBox")
            Dim Texte As New List(Of String)
            ' Three rejected numbers are tried in turn: empty, seven characters (one over the six
            ' allowed), and the seeded 123456, which is already taken. Each save must raise one
            ' message box, answered with OK, and AlleBeantwortet must hold after each press.
            For Each Falsch As String In {"", "1234567", "123456"}
                Nummer.Text = Falsch
                Using d As New Dialoge()
                    d.Mit(Meldung(Texte, "OK"))
                    Druecke(Maske, "SpeichernButton")
                    Assert.True(d.AlleBeantwortet)
                End Using
            Next
            ' Only the last line of each message is compared, because the text is split at
            ' vbNewLine. The empty and the too-long number end in the same field hint, while the
            ' third message names the duplicate.
            Assert.Equal({" - Firmenbasisdossier Nr. (max. 6 Zeichen)", " - Firmenbasisdossier Nr. (max. 6 Zeichen)", "Es ist bereits ein Firmenbasisdossier mit der Nummer '123456' vorhanden!"},
                         From Text In Texte Select Text.Split({vbNewLine}, StringSplitOptions.None).Last())
            Assert.True(Maske.Visible)
            ' After three rejected saves the mask is still open and the table still holds only the
            ' seeded row.
            Assert.Equal(1L, Abfrage(mDatenbank, "SELECT COUNT(*) FROM OFFLINE_FBD"))

            ' 654321 has six characters and is not yet in the table, so this save passes all three
            ' checks and returns to the list.
            Nummer.Text = "654321"
            Element(Of Control)(Maske, "FBDBemerkungTextBox").Text = "Komplexmittel"
            Element(Of Control)(Maske, "ZIHNummerTextBox").Text = "Z-1"
            Element(Of Control)(Maske, "HSTNummerTextBox").Text = "H-2"
            Druecke(Maske, "SpeichernButton")
            Assert.True(Liste.Visible)
            ' The || concatenation checks the remark, ZIH and HST fields of the new row in one
            ' query.
            Assert.Equal("Komplexmittel|Z-1|H-2", Abfrage(mDatenbank, "SELECT FBD_BEMERK || '|' || ZIH_NUMMER || '|' || HST_NUMMER FROM OFFLINE_FBD WHERE FBD_NUMMER = ?", "654321"))
            Assert.Equal({"123456", "654321"}, Zeilen(Spread, "Firmenbasisdossier Nr."))
        End Using
    End Sub

    <Fact>
    Public Sub BearbeitenSpeichertDieBemerkungenUndAbbrechenVerwirft()
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Menue(Fenster, "Firmenbasisdossiers")
            Dim Liste As Form = Fenster.KPAFirmenbasisdossierMainForm
            Dim Maske As Form = Fenster.KPAFirmenbasisdossierEditForm
            Dim Spread As FarPoint.Win.Spread.FpSpread = Element(Of FarPoint.Win.Spread.FpSpread)(Liste, "FirmenBasisDossierSpread")

            ' Row 0 is F1, the only row. A double click opens the mask in edit mode, where the
            ' number cannot be changed and the title names it.
            Doppelklicke(Spread, 0)
            Assert.True(Maske.Visible)
            Assert.Equal("Firmenbasisdossier '123456' - Bearbeiten", Element(Of Label)(Maske, "TitleLabel").Text)
            Assert.True(Element(Of TextBox)(Maske, "FBDNummerTextBox").ReadOnly)
            ' This field is stored as HST_BEMERK, and the list shows it under "Bemerkung
            ' Hersteller". Both the database and the list are checked after saving.
            Element(Of Control)(Maske, "HSTBemerkungTextBox").Text = "Labor Basel"
            Druecke(Maske, "SpeichernButton")
            Assert.True(Liste.Visible)
            Assert.Equal("Labor Basel", Abfrage(mDatenbank, "SELECT HST_BEMERK FROM OFFLINE_FBD WHERE FBD_ID = ?", "F1"))
            Assert.Equal({"123456|Labor Basel"}, Zeilen(Spread, "Firmenbasisdossier Nr.", "Bemerkung Hersteller"))

            ' BearbeitenButton works on the current row, which can only be F1 here.
            Druecke(Liste, "BearbeitenButton")
            Element(Of Control)(Maske, "FBDBemerkungTextBox").Text = "Anderes"
            Druecke(Maske, "AbbrechenButton")
            Assert.True(Liste.Visible)
            ' After cancelling, both the list and the database keep "Hausmittel", so the text
            ' typed into the mask was discarded.
            Assert.Equal({"123456|Hausmittel"}, Zeilen(Spread, "Firmenbasisdossier Nr.", "Bemerkung"))
            Assert.Equal("Hausmittel", Abfrage(mDatenbank, "SELECT FBD_BEMERK FROM OFFLINE_FBD WHERE FBD_ID = ?", "F1"))

            ' Ein neues Firmenbasisdossier verschwindet beim Abbrechen wieder.
            Druecke(Liste, "NeuButton")
            ' This number would pass the length check, so only cancelling decides whether a row
            ' appears. Afterwards the list still has just 123456.
            Element(Of Control)(Maske, "FBDNummerTextBox").Text = "999"
            Druecke(Maske, "AbbrechenButton")
            Assert.Equal({"123456"}, Zeilen(Spread, "Firmenbasisdossier Nr."))
        End Using
    End Sub

    <Fact>
    Public Sub LoeschenEntferntNurEinUnverwendetesFirmenbasisdossier()
        ' F2 (222) stays unreferenced while M1 points at F1, so the two deletions below meet
        ' opposite cases.
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_FBD (FBD_ID, FBD_NUMMER) VALUES (?, ?)", "F2", "222")
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_MDO (MDO_ID, MDO_NUMMER, MDO_BENENN, FBD_ID, MDS_ID, MDT_ID) VALUES (?, ?, ?, ?, ?, ?)",
                   "M1", "123456.0001", "Arnica", "F1", 0, 1)
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Menue(Fenster, "Firmenbasisdossiers")
            Dim Liste As Form = Fenster.KPAFirmenbasisdossierMainForm
            Dim Spread As FarPoint.Win.Spread.FpSpread = Element(Of FarPoint.Win.Spread.FpSpread)(Liste, "FirmenBasisDossierSpread")

            Dim Texte As New List(Of String)
            ' The row is found by its text rather than by a fixed index. Deleting the used F1
            ' raises only an information message, answered with OK.
            Klicke(Spread, ZeileMit(Spread, "Firmenbasisdossier Nr.", "123456"))
            Using d As New Dialoge()
                d.Mit(Meldung(Texte, "OK"))
                Druecke(Liste, "LoeschenButton")
                Assert.True(d.AlleBeantwortet)
            End Using
            ' The expected text keeps the space before vbNewLine, because the comparison is exact.
            Assert.Equal("Dieses Firmenbasisdossier wird verwendet und " & vbNewLine & "kann daher nicht gelöscht werden!", Texte.Single())

            Klicke(Spread, ZeileMit(Spread, "Firmenbasisdossier Nr.", "222"))
            Using d As New Dialoge()
                ' For the unused F2 the only dialog is a Yes confirmation. Afterwards GROUP_CONCAT
                ' over all numbers yields just 123456: F2 is gone and F1 stays.
                d.Knopf("Yes")
                Druecke(Liste, "LoeschenButton")
                Assert.True(d.AlleBeantwortet)
            End Using
            Assert.Equal("123456", Abfrage(mDatenbank, "SELECT GROUP_CONCAT(FBD_NUMMER) FROM OFFLINE_FBD"))
            Assert.Equal({"123456"}, Zeilen(Spread, "Firmenbasisdossier Nr."))
        End Using
    End Sub

End Class
