''' <summary>
''' Die Regeln, auf die Bearbeiten, Freigeben und Export der Präparate und der Neustart nach einem Stammdatenimport
''' bauen (UeberpruefePraepart, UpdatePraeparateOnRestart), und die Löschbarkeit der Masterdossiers. Stammdaten: Stoff
''' S1, aktiv, Therapierichtung 2, für Einnahme innerlich meldefähig bis D6. P1 ist ein gültiges Einzelmittel S1 D12
''' (Therapierichtung 2, Einnahme innerlich mit Tabletten, Herstellverfahren 1); jeder Test ändert eine Sache.
''' </summary>
Public Class PraeparatRegelnTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own database, because xUnit creates a new instance of the class for every
    ''' test.
    ''' </summary>
    Private ReadOnly mDatenbank As String = NeueDatenbank()

    Public Sub New()
        Ausfuehren(mDatenbank, "INSERT INTO STOFF_BEZEICHNUNG (STB_ID, STB_NAME) VALUES (?, ?)", "B1", "Arnica")
        ' S1 starts active (STS_ID 1), in Therapierichtung 2, and without a Masterdossier
        ' requirement (STF_MD_REQUIRED 0).
        Ausfuehren(mDatenbank, "INSERT INTO STOFF (STF_ID, STB_ID, STS_ID, THR_ID, STF_MD_REQUIRED) VALUES (?, ?, ?, ?, ?)", "S1", "B1", 1, 2, 0)
        ' Reporting limit for S1 with GAF_ID 1 and POT_ID 2 at height 6. The tests treat height 12
        ' as within the limit and height 3 as outside it.
        Ausfuehren(mDatenbank, "INSERT INTO STOFF_MELDEVERFAHREN (STFMLD_ID, STF_ID, GAF_ID, POT_ID, STFMLD_POT_HOEHE) VALUES (?, ?, ?, ?, ?)", "M1", "S1", 1, 2, 6)
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_FBD (FBD_ID, FBD_NUMMER) VALUES (?, ?)", "F1", "123456")
        ' P1 starts with PST_ID 0. The restart test raises it to 2 to see whether the status
        ' survives.
        Praeparat("P1", "Arnica D12", 0)
        ' The one Präzisierung of P1, required for Einnahme innerlich.
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_PRAEP_GFS (PRP_GAF_ID, PRP_ID, GAF_ID) VALUES (?, ?, ?)", "G1", "P1", 101)
        ' The single ingredient of P1, with unit 0 and amount 0.
        Zutat("Z1", 0, 0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Deletes the whole folder of the database, not only the file.
        Directory.Delete(Path.GetDirectoryName(mDatenbank), True)
    End Sub

    <Fact>
    Public Sub GueltigesPraeparatBestehtDiePruefung()
        ' An empty message means that P1 passed every check.
        Assert.Equal("", Meldung())
    End Sub

#Region "Zusammensetzung"
    <Fact>
    Public Sub PraeparatOhneStoffIstUngueltig()
        ' Removes the only ingredient, leaving P1 without a substance.
        Ausfuehren(mDatenbank, "DELETE FROM OFFLINE_ZUS WHERE ZUS_ID = ?", "Z1")
        Assert.Contains("mindestens 1 zugeordneten Stoff", Meldung())
    End Sub

    <Fact>
    Public Sub InaktiverStoffIstUngueltig()
        ' STS_ID 2 marks S1 as inactive.
        Ausfuehren(mDatenbank, "UPDATE STOFF SET STS_ID = ?", 2)
        Assert.Contains("inaktiv", Meldung())
    End Sub

    <Fact>
    Public Sub PotenzUeberDemMeldegrenzwertIstNichtMeldefaehig()
        ' Height 3 falls outside the limit of 6 set for S1, while the default height 12 falls
        ' within it.
        Ausfuehren(mDatenbank, "UPDATE OFFLINE_ZUS SET ZUS_POT_HOEHE = ?", 3)
        Assert.Contains("nicht meldefähig", Meldung())
    End Sub

    <Fact>
    Public Sub StoffMitMasterdossierpflichtBrauchtEinStoffMasterdossier()
        Ausfuehren(mDatenbank, "UPDATE STOFF SET STF_MD_REQUIRED = ?", 1)
        Assert.Contains("die ein Masterdossier benötigen", Meldung())

        ' An assigned Masterdossier of type 1 satisfies the substance requirement. The check that
        ' follows restarts, so it sees the new row.
        Masterdossier("MD1", 1, 0)
        Assert.Equal("", Meldung())
    End Sub

    <Fact>
    Public Sub KomplexmittelBrauchtEinheitlicheEinheiten()
        ' PRT_ID 2 turns P1 into a Komplexmittel, so unit and amount checks apply.
        Ausfuehren(mDatenbank, "UPDATE OFFLINE_PRP SET PRT_ID = ?", 2)
        Ausfuehren(mDatenbank, "UPDATE OFFLINE_ZUS SET ZUE_ID = ?, ZUS_MENGE = ?", 1, 10)
        ' Z1 has unit 1 and Z2 has unit 6, which triggers the mixed-units check.
        Zutat("Z2", 6, 10)
        Assert.Contains("unterschiedlichen Einheiten", Meldung())
    End Sub

    <Fact>
    Public Sub KomplexmittelDarfDieGesamtmengeNichtUeberschreiten()
        Ausfuehren(mDatenbank, "UPDATE OFFLINE_PRP SET PRT_ID = ?", 2)
        Ausfuehren(mDatenbank, "UPDATE OFFLINE_ZUS SET ZUE_ID = ?, ZUS_MENGE = ?", 1, 60)
        ' Both ingredients use unit 1, so only the amount check fires: 60 plus 50 gives a total of
        ' 110, which is rejected.
        Zutat("Z2", 1, 50)
        Assert.Contains("Gesamtmenge der Stoffe ist nicht zulässig", Meldung())
    End Sub

    <Fact>
    Public Sub GrenzwertEinerExplizitenPotenz()
        ' Explizite Potenzen suchen die gemeldete Zeile ihrer Höhe, auch mit Dezimalkomma (deutsches Windows);
        ' ohne gemeldete Zeile ist der Grenzwert E-Max.
        Ausfuehren(mDatenbank, "UPDATE STOFF_MELDEVERFAHREN SET POT_ID = ?, STFMLD_POT_HOEHE = ?", 6, 1.5)
        ' Starts on data that now holds only a row for POT_ID 6 at height 1.5.
        Dim Daten As ZalteNia = Gestartet(mDatenbank)
        Dim Art As KPAGlobals.KPAGlobals.PotenzierungsartEnumeration, Hoehe As Double
        Dim Kultur As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Switches to de-DE so the height 1.5 has to be handled with a decimal comma. The saved
        ' culture is restored in Finally, so later tests run under the original culture.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Using Antwort As New Dialoge()
                ' Answers any dialog with OK, so a message box cannot block the test.
                Antwort.Knopf("OK")
                Assert.True(Daten.GetStoffGrenzwert(True, "S1", 1, 6, 1.5, Art, Hoehe))
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Kultur
        End Try
        ' The reported row for POT_ID 6 at height 1.5 is found and returned unchanged.
        Assert.Equal(6, CInt(Art))
        Assert.Equal(1.5, Hoehe)

        ' No reported row exists any more for POT_ID 2, so the fallback applies: GreaterE with
        ' height 9999999.
        Assert.True(Daten.GetStoffGrenzwert(True, "S1", 1, 2, 12, Art, Hoehe))
        Assert.Equal(KPAGlobals.KPAGlobals.PotenzierungsartEnumeration.GreaterE, Art)
        Assert.Equal(9999999, Hoehe)
    End Sub
#End Region

#Region "Therapierichtung, Herstellverfahren, Applikationsart"
    <Fact>
    Public Sub LaborIstNurFuerKomplexmittelZulaessig()
        ' THR_ID 10 on an Einzelmittel is rejected.
        Ausfuehren(mDatenbank, "UPDATE OFFLINE_PRP SET THR_ID = ?", 10)
        Assert.Contains("ist nur für Komplexmittel zulässig", Meldung())
    End Sub

    <Fact>
    Public Sub StoffEinerAnderenTherapierichtungIstNichtZugelassen()
        ' S1 is moved to Therapierichtung 4 while P1 stays at 2.
        Ausfuehren(mDatenbank, "UPDATE STOFF SET THR_ID = ?", 4)
        Assert.Contains("für die ausgewählte Therapierichtung", Meldung())
    End Sub

    <Fact>
    Public Sub ExplizitePotenzMussGemeldetSein()
        ' P1 moves to Therapierichtung 3, for which no potency of S1 is reported.
        Ausfuehren(mDatenbank, "UPDATE OFFLINE_PRP SET THR_ID = ?", 3)
        Assert.Contains("gemeldeten Potenzen ist für die gewählte Therapierichtung nicht mehr gültig", Meldung())
    End Sub

    <Fact>
    Public Sub HerstellverfahrenMitMasterdossierpflichtBrauchtEinHerstellungsMasterdossier()
        ' Herstellverfahren 2 needs a Masterdossier, and P1 has none.
        Ausfuehren(mDatenbank, "UPDATE OFFLINE_ZUS SET HVF_ID = ?", 2)
        Assert.Contains("Herstellverfahren benötigt ein Masterdossier", Meldung())
    End Sub

    <Fact>
    Public Sub InaktivesHerstellverfahrenIstUngueltig()
        ' Herstellverfahren 3 counts as inactive.
        Ausfuehren(mDatenbank, "UPDATE OFFLINE_ZUS SET HVF_ID = ?", 3)
        Assert.Contains("Herstellverfahren ist nicht mehr aktiv", Meldung())
    End Sub

    <Fact>
    Public Sub EinnahmeInnerlichBrauchtEinePraezisierung()
        ' Removes the only Präzisierung of P1.
        Ausfuehren(mDatenbank, "DELETE FROM OFFLINE_PRAEP_GFS WHERE PRP_GAF_ID = ?", "G1")
        Assert.Contains("mindestens 1 Präzisierung", Meldung())
    End Sub

    <Fact>
    Public Sub ApplikationsartMussZurTherapierichtungPassen()
        ' GAF_ID 5 does not fit Therapierichtung 2.
        Ausfuehren(mDatenbank, "UPDATE OFFLINE_PRP SET GAF_ID = ?", 5)
        Assert.Contains("Darreichungsform oder Präzisierung ist für die gewählte Therapierichtung ungültig", Meldung())
    End Sub

    <Fact>
    Public Sub ApplikationsartMitMasterdossierpflichtBrauchtEinApplikationsMasterdossier()
        ' GAF_ID 3 needs a Masterdossier, and P1 has none.
        Ausfuehren(mDatenbank, "UPDATE OFFLINE_PRP SET GAF_ID = ?", 3)
        Assert.Contains("Applikationsart benötigt ein Masterdossier", Meldung())
    End Sub
#End Region

#Region "Neustart und Masterdossiers"
    <Fact>
    Public Sub NeustartSetztUngueltigeBereitePraeparateAufNeu()
        ' Both P1 and P2 start with PST_ID 2. P2 has no ingredient, so only P2 should fail the
        ' check.
        Ausfuehren(mDatenbank, "UPDATE OFFLINE_PRP SET PST_ID = ?", 2)
        Praeparat("P2", "Ohne Stoff", 2)
        Dim Text As String = Nothing

        Assert.True(Gestartet(mDatenbank).UpdatePraeparateOnRestart(Text))

        ' The message lists each reset Präparat by its Sachbezeichnung on its own line.
        Assert.EndsWith(vbNewLine & " - Ohne Stoff", Text)
        ' The sorted subquery makes the joined string deterministic: P1 keeps status 2 and P2
        ' drops to 0.
        Assert.Equal("P1 2, P2 0", Abfrage(mDatenbank, "SELECT group_concat(PRP_ID || ' ' || PST_ID, ', ') FROM (SELECT PRP_ID, PST_ID FROM OFFLINE_PRP ORDER BY PRP_ID)"))
    End Sub

    <Fact>
    Public Sub NurNeueUnverwendeteMasterdossiersSindLoeschbar()
        ' MD1 is new but assigned, MD2 is new and unassigned, and MD3 has MDS_ID 2 and is
        ' unassigned. Only MD2 meets both criteria.
        Masterdossier("MD1", 1, 0)
        Masterdossier("MD2", 1, 0, False)
        Masterdossier("MD3", 1, 2, False)
        Dim Daten As ZalteNia = Gestartet(mDatenbank)

        ' Die Löschkriterien von DraveRiaForm.LoeschenButton_Click.
        Assert.Equal({"MD2"}, From Id In {"MD1", "MD2", "MD3"} Where Daten.GetMDOIstNeuStatus(Id) AndAlso Not Daten.GetMDOVerwendet(Id))
    End Sub
#End Region

#Region "Hilfen"
    ''' <summary>Prüft P1 wie UpdatePraeparateOnRestart (ohne Formular) und gibt die Meldung zurück, "" wenn gültig.</summary>
    Private Function Meldung() As String
        ' Restarts on every call, because the data set is loaded at start and must reflect the
        ' rows changed since the last call.
        Dim Daten As ZalteNia = Gestartet(mDatenbank)
        Dim Text As String = Nothing
        Using Antwort As New Dialoge()
            Antwort.Knopf("OK")
            ' Checks P1's row from the loaded data set. The validity flag and the text are
            ' compared below.
            Dim Gueltig As Boolean = Daten.UeberpruefePraepart(Daten.MainDataSet.Tables("OFFLINE_PRP").Select("PRP_ID = 'P1'")(0), Nothing, Nothing, Nothing, False, Text)
            ' The check must show no dialog; all findings go into the text.
            Assert.Empty(Antwort.Titel)
            ' The result and the text must agree: the check passes exactly when the text is empty.
            Assert.Equal(Gueltig, Text = "")
        End Using
        Return Text
    End Function

    ''' <summary>Ein Einzelmittel aus S1 des Firmenbasisdossiers F1: Therapierichtung 2, Einnahme innerlich.</summary>
    Private Sub Praeparat(ByVal PRP_ID As String, ByVal Sachbezeichnung As String, ByVal PST_ID As Integer)
        ' S1 sets the substance, PRT_ID 1 marks an Einzelmittel, THR_ID 2 the Therapierichtung and
        ' GAF_ID 1 Einnahme innerlich. The status comes from the caller.
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_PRP (PRP_ID, STF_ID, PRP_SACHBEZ, FBD_ID, PRT_ID, THR_ID, GAF_ID, PST_ID) VALUES (?, ?, ?, ?, ?, ?, ?, ?)",
                   PRP_ID, "S1", Sachbezeichnung, "F1", 1, 2, 1, PST_ID)
    End Sub

    ''' <summary>S1 D12 in P1, Qualität 1, Herstellverfahren 1.</summary>
    Private Sub Zutat(ByVal ZUS_ID As String, ByVal ZUE_ID As Integer, ByVal Menge As Double)
        ' POT_ID 2 at height 12 places each ingredient within the reporting limit of 6.
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_ZUS (ZUS_ID, PRP_ID, STF_ID, POT_ID, ZUS_POT_HOEHE, ZUS_MENGE, ZUE_ID, QUA_ID, HVF_ID) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)",
                   ZUS_ID, "P1", "S1", 2, 12, Menge, ZUE_ID, 1, 1)
    End Sub

    ''' <summary>Ein Masterdossier von F1, wenn Zugeordnet, P1 zugeordnet.</summary>
    Private Sub Masterdossier(ByVal MDO_ID As String, ByVal MDT_ID As Integer, ByVal MDS_ID As Integer, Optional ByVal Zugeordnet As Boolean = True)
        ' The MDO_NUMMER is built from F1's number 123456 followed by a dot and the id, for
        ' example 123456.MD1.
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_MDO (MDO_ID, MDO_NUMMER, FBD_ID, MDT_ID, MDS_ID) VALUES (?, ?, ?, ?, ?)", MDO_ID, "123456." & MDO_ID, "F1", MDT_ID, MDS_ID)
        If Zugeordnet Then Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_PRAEP_MDS (PRP_ID, MDO_ID) VALUES (?, ?)", "P1", MDO_ID)
    End Sub
#End Region

End Class
