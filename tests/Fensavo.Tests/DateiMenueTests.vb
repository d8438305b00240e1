''' <summary>
''' Das Menü Datei des gestarteten Programms: Stammdaten, Herstellvorschriften und Firmenbasisdossiers importieren,
''' freigegebene Daten exportieren; dazu die Prüfung beim nächsten Start nach einem Stammdatenimport.
''' </summary>
Public Class DateiMenueTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own database in its own new temporary folder. mOrdner is that
    ''' folder, and the tests write their import files and the export file there.
    ''' </summary>
    Private ReadOnly mDatenbank As String = NeueDatenbank()
    Private ReadOnly mOrdner As String = Path.GetDirectoryName(mDatenbank)

    ''' <summary>
    ''' Disposes every form still open after a test. The list is copied first because disposing a
    ''' form changes Application.OpenForms while it is being enumerated.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Offen As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Offen.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub StammdatenImportSichertDieDatenbankUndBeendetZumNeustart()
        ' One new substance S1 with its name, one synonym entry, a has.version parameter and one
        ' TERI_GAFO row. The overview later reports this as one new row for STOFF.
        Dim Datei As String = XmlDatei("Stammdaten.xml",
            "<STOFF><STF_ID>S1</STF_ID><STB_ID>B1</STB_ID><STS_ID>1</STS_ID><THR_ID>1</THR_ID></STOFF>" &
            "<STOFF_BEZEICHNUNG><STB_ID>B1</STB_ID><STB_NAME>Arnica montana</STB_NAME></STOFF_BEZEICHNUNG>" &
            "<STOFF_SYNONYM><STF_ID>S1</STF_ID><STB_ID>B1</STB_ID></STOFF_SYNONYM>" &
            "<STOFF_SYNONYMS><STF_ID>S1</STF_ID><STF_SYNS_INC>@Arnica montana</STF_SYNS_INC></STOFF_SYNONYMS>" &
            "<FENSAVO_PARAMS><PARAM_NAME>has.version</PARAM_NAME><PARAM_VALUE>7</PARAM_VALUE></FENSAVO_PARAMS>" &
            "<TERI_GAFO><TEGA_ID>1</TEGA_ID><TEGA_THR_ID>1</TEGA_THR_ID><TEGA_GAF_ID>1</TEGA_GAF_ID></TERI_GAFO>")
        ' Wie install.sh: AccessDBPfad leer, die Datenbank als Fensavo.mdb neben dem Programm.
        Dim Programm As String = AppDomain.CurrentDomain.BaseDirectory
        Dim Datenbank As String = Path.Combine(Programm, "Fensavo.mdb")
        File.Copy(mDatenbank, Datenbank, True)
        ' Ein zweites Synonym desselben Stoffes, das die neuen Stammdaten nicht mehr haben.
        Ausfuehren(Datenbank, "INSERT INTO STOFF_SYNONYM (STF_ID, STB_ID) VALUES (?, ?)", "S1", "B2")
        ' Only Antwort adds texts, so the indexes count only the message boxes answered through it
        ' across both imports: 0 is the overview, 1 the failure, 2 the restart notice.
        Dim Meldungen As New List(Of String)
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster("")
            ' Nein zur Übersicht der Änderungen: nichts wird geschrieben.
            Using d As New Dialoge()
                ' Queued in dialog order: the open-file dialog, No on the overview of changes,
                ' then OK on the failure message that follows.
                d.Mit(Waehle(Datei)).Mit(Antwort("No", Meldungen)).Mit(Antwort("OK", Meldungen))
                HauptmenueTests.Datei(Fenster, "Stammdaten importieren")
                Assert.True(d.AlleBeantwortet)
            End Using
            Assert.Contains("Tabelle: STOFF" & vbNewLine & "Neue Daten: 1" & vbNewLine, Meldungen(0))
            Assert.Equal("Import von neuen Stammdaten fehlgeschlagen!", Meldungen(1))
            ' Refusing leaves CheckPraeparate at FALSE and the window open, unlike the accepted
            ' run below.
            Assert.Equal("FALSE", Abfrage(Datenbank, "SELECT PARAM_VALUE FROM FENSAVO_PARAMS WHERE PARAM_NAME = ?", "CheckPraeparate"))
            Assert.True(Fenster.Visible)

            Using d As New Dialoge()
                ' Accepted run. The two Yes answers press buttons in the next two dialogs without
                ' recording their texts, and the closing OK records the restart notice as
                ' Meldungen(2).
                d.Mit(Waehle(Datei)).Knopf("Yes").Knopf("Yes").Mit(Antwort("OK", Meldungen))
                HauptmenueTests.Datei(Fenster, "Stammdaten importieren")
                Assert.True(d.AlleBeantwortet)
            End Using
            Assert.Contains("FENSAVO wird jetzt beendet und muss neu gestartet werden.", Meldungen(2))
            ' Geschlossen ohne die Frage beim Beenden.
            Assert.False(Fenster.Visible)
        End Using
        ' Exactly one backup matching Fensavo_*_bak.mdb is expected beside the program. The files
        ' are deleted before the assertion, so none is left there for later tests even if the
        ' assertion fails.
        Dim Sicherungen() As String = Directory.GetFiles(Programm, "Fensavo_*_bak.mdb")
        Array.ForEach(Sicherungen, AddressOf File.Delete)
        Assert.Single(Sicherungen)
        ' After the restart prompt the database holds the imported rows: S1 with its name,
        ' has.version 7, and CheckPraeparate TRUE for the check at the next start.
        Assert.Equal("Arnica montana", Abfrage(Datenbank, "SELECT STB_NAME FROM STOFF, STOFF_BEZEICHNUNG WHERE STOFF.STB_ID = STOFF_BEZEICHNUNG.STB_ID AND STF_ID = ?", "S1"))
        Assert.Equal("7", Abfrage(Datenbank, "SELECT PARAM_VALUE FROM FENSAVO_PARAMS WHERE PARAM_NAME = ?", "has.version"))
        Assert.Equal("TRUE", Abfrage(Datenbank, "SELECT PARAM_VALUE FROM FENSAVO_PARAMS WHERE PARAM_NAME = ?", "CheckPraeparate"))
        ' Only B1 remains and the synonym B2 added above is gone, so the import replaced the
        ' synonyms of S1 rather than adding to them.
        Assert.Equal("B1", Abfrage(Datenbank, "SELECT group_concat(STB_ID) FROM STOFF_SYNONYM WHERE STF_ID = ?", "S1"))
    End Sub

    <Fact>
    Public Sub NaechsterStartSetztUngueltigeBereitePraeparateZurueck()
        ' Prepares the state a Stammdaten import leaves: CheckPraeparate TRUE, and a preparation
        ' P1 with PST_ID 2 but no substance, which the next start is expected to reset.
        Ausfuehren(mDatenbank, "UPDATE FENSAVO_PARAMS SET PARAM_VALUE = ? WHERE PARAM_NAME = ?", "TRUE", "CheckPraeparate")
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_FBD (FBD_ID, FBD_NUMMER) VALUES (?, ?)", "F1", "123456")
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_PRP (PRP_ID, PRP_SACHBEZ, FBD_ID, PRT_ID, THR_ID, GAF_ID, PST_ID) VALUES (?, ?, ?, ?, ?, ?, ?)",
                   "P1", "Ohne Stoff", "F1", 1, 2, 1, 2)
        Dim Liste As String = Nothing
        ' The answer is queued before the window exists because the list dialog appears while
        ' Hauptfenster starts the program. The timer started by Mit keeps polling until that
        ' dialog opens.
        Using d As New Dialoge()
            d.Mit(Function(f)
                      Liste = Element(Of TextBox)(f, "MessageTextBox").Text
                      Element(Of Button)(f, "CopyClipboardButton").PerformClick()
                      Element(Of Button)(f, "SchliessenButton").PerformClick()
                      Return True
                  End Function)
            Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
                Assert.True(d.AlleBeantwortet)
            End Using
        End Using
        Assert.EndsWith("'Bereit f. Export' auf 'Neu' zurückgesetzt:" & vbNewLine & " - Ohne Stoff", Liste)
        Assert.Equal(Liste, Clipboard.GetText())
        ' P1 went from PST_ID 2 to 0, and the flag is back at FALSE, so it does not remain set
        ' after the check.
        Assert.Equal(0, CInt(Abfrage(mDatenbank, "SELECT PST_ID FROM OFFLINE_PRP WHERE PRP_ID = ?", "P1")))
        Assert.Equal("FALSE", Abfrage(mDatenbank, "SELECT PARAM_VALUE FROM FENSAVO_PARAMS WHERE PARAM_NAME = ?", "CheckPraeparate"))
    End Sub

    <Fact>
    Public Sub HerstellvorschriftenImportUebernimmtVerfahrenUndTexte()
        ' Ein vorhandener Text mit seiner ID (geändert) und ein neues Verfahren mit neuem Text.
        Dim Id As Integer = CInt(Abfrage(mDatenbank, "SELECT MSG_ID FROM MSG_DISPLAY WHERE MSG_LANGUAGE_ID = ? AND MSG_KEY = ?", "de", "manufacturingtechnique.1"))
        ' Valid file: a changed text for manufacturingtechnique.1, a new text for
        ' manufacturingtechnique.4, and procedure 4, which refers to that text through HVF_MSGKEY.
        Dim Datei As String = XmlDatei("Herstellvorschriften.xml", Text(Id, "manufacturingtechnique.1", "Urtinktur") & Text(9001, "manufacturingtechnique.4", "Verreibung") &
            "<HERSTELLVERFAHREN><HVF_ID>4</HVF_ID><HVF_NAME>Verfahren 4</HVF_NAME><HVF_MSGKEY>manufacturingtechnique.4</HVF_MSGKEY>" &
            "<HVF_MD_REQUIRED>0</HVF_MD_REQUIRED><HVF_SOR_IDX>4</HVF_SOR_IDX><HVF_HVS_ID>1</HVF_HVS_ID></HERSTELLVERFAHREN>")
        ' Vertauschte IDs: der neue Text bekäme dieselbe ID wie der vorhandene.
        Dim Falsch As String = XmlDatei("Vertauscht.xml", Text(9001, "manufacturingtechnique.1", "Urtinktur") & Text(Id, "manufacturingtechnique.4", "Verreibung"))
        Dim Meldungen As New List(Of String)
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Using d As New Dialoge()
                ' Rejected file: two OKs record the non-unique-entries message and the failure
                ' message, and the window stays open.
                d.Mit(Waehle(Falsch)).Mit(Antwort("OK", Meldungen)).Mit(Antwort("OK", Meldungen))
                HauptmenueTests.Datei(Fenster, "Herstellvorschriften importieren")
                Assert.True(d.AlleBeantwortet)
            End Using
            Assert.StartsWith("Das Importfile enthält nicht eindeutige Einträge:", Meldungen(0))
            Assert.Equal("Der Import von Herstellverfahren war nicht erfolgreich", Meldungen(1))
            Assert.True(Fenster.Visible)

            Using d As New Dialoge()
                ' Accepted file: a single OK is enough, because success and the restart notice
                ' come in one message box, which also closes the window.
                d.Mit(Waehle(Datei)).Mit(Antwort("OK", Meldungen))
                HauptmenueTests.Datei(Fenster, "Herstellvorschriften importieren")
                Assert.True(d.AlleBeantwortet)
            End Using
            Assert.Equal("Der Import von Herstellverfahren war erfolgreich" & vbNewLine & "FENSAVO wird jetzt beendet und muss neu gestartet werden.", Meldungen(2))
            Assert.False(Fenster.Visible)
        End Using
        ' manufacturingtechnique.1 now shows the text from the file under its existing ID.
        Assert.Equal("Urtinktur", Abfrage(mDatenbank, "SELECT MSG_DISPLAY FROM MSG_DISPLAY WHERE MSG_LANGUAGE_ID = ? AND MSG_KEY = ?", "de", "manufacturingtechnique.1"))
        ' The view reports the text of manufacturingtechnique.4 as HVF_NAME for procedure 4, not
        ' the Verfahren 4 given in the file.
        Assert.Equal("Verreibung", Abfrage(mDatenbank, "SELECT HVF_NAME FROM V_HERSTELLVERFAHREN WHERE HVF_ID = ? AND HVF_LANGUAGE_ID = ?", 4, "de"))
    End Sub

    <Fact>
    Public Sub FirmenbasisdossierImportFuegtDossiersUndPraeparateEin()
        ' A file with a master dossier row but no OFFLINE_FBD row, which the import rejects.
        Dim Ohne As String = XmlDatei("OhneFBD.xml", "<OFFLINE_MDO><MDO_ID>M9</MDO_ID><MDO_NUMMER>654321.0001</MDO_NUMMER></OFFLINE_MDO>")
        ' P8 (Therapierichtung 11) wird mit seiner Zusammensetzung ausgelassen.
        Dim Datei As String = XmlDatei("FBD.xml",
            "<OFFLINE_FBD><FBD_ID>F9</FBD_ID><FBD_NUMMER>654321</FBD_NUMMER></OFFLINE_FBD>" &
            "<OFFLINE_MDO><MDO_ID>M9</MDO_ID><MDO_NUMMER>654321.0001</MDO_NUMMER><MDO_BENENN>Arnica</MDO_BENENN><FBD_ID>F9</FBD_ID><MDS_ID>3</MDS_ID><MDT_ID>1</MDT_ID></OFFLINE_MDO>" &
            Praeparat("P9", "Arnica D6", 2) & Praeparat("P8", "Kombination", 11) &
            "<OFFLINE_ZUS><ZUS_ID>Z8</ZUS_ID><PRP_ID>P8</PRP_ID><ZUS_POT_HOEHE>6</ZUS_POT_HOEHE></OFFLINE_ZUS>" &
            "<OFFLINE_PRAEP_MDS><PRP_ID>P9</PRP_ID><MDO_ID>M9</MDO_ID></OFFLINE_PRAEP_MDS>" &
            "<OFFLINE_PRAEP_GFS><PRP_ID>P9</PRP_ID><GAF_ID>101</GAF_ID></OFFLINE_PRAEP_GFS>")
        Dim Meldungen As New List(Of String)
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Using d As New Dialoge()
                ' Three answers for the rejected file: the file dialog, then OK on each of the two
                ' messages that follow.
                d.Mit(Waehle(Ohne)).Mit(Antwort("OK", Meldungen)).Mit(Antwort("OK", Meldungen))
                HauptmenueTests.Datei(Fenster, "Firmenbasisdossiers importieren")
                ' Enqueued after the first import has finished; Mit restarts the timer, which
                ' stopped when the queue ran empty.
                d.Mit(Waehle(Datei)).Mit(Antwort("OK", Meldungen))
                HauptmenueTests.Datei(Fenster, "Firmenbasisdossiers importieren")
                Assert.True(d.AlleBeantwortet)
            End Using
            ' Meldungen gathers both runs in order: the two rejection messages, then the success
            ' message with the restart notice.
            Assert.Equal({"Das Import File enthält keine Firmenbasisdossiers!", "Der Import von Firmenbasisdossiers war nicht erfolgreich",
                          "Der Import von Firmenbasisdossiers war erfolgreich" & vbNewLine & "FENSAVO wird jetzt beendet und muss neu gestartet werden."}, Meldungen)
            Assert.False(Fenster.Visible)
        End Using
        Assert.Equal("654321.0001 Arnica", Abfrage(mDatenbank, "SELECT MDO_NUMMER || ' ' || MDO_BENENN FROM OFFLINE_MDO JOIN OFFLINE_FBD ON OFFLINE_FBD.FBD_ID = OFFLINE_MDO.FBD_ID WHERE FBD_NUMMER = ?", "654321"))
        ' P9 is stored with PST_ID 3 and PRP_VALIDIERT 1, although the file gave PST_ID 0. Its
        ' OFFLINE_PRAEP_GFS row received a 36-character PRP_GAF_ID that the file did not contain.
        Assert.Equal("P9 3 1 M9 101", Abfrage(mDatenbank, "SELECT group_concat(p.PRP_ID || ' ' || PST_ID || ' ' || PRP_VALIDIERT || ' ' || MDO_ID || ' ' || g.GAF_ID) FROM OFFLINE_PRP p " &
                                                      "JOIN OFFLINE_PRAEP_MDS m ON m.PRP_ID = p.PRP_ID JOIN OFFLINE_PRAEP_GFS g ON g.PRP_ID = p.PRP_ID WHERE length(PRP_GAF_ID) = ?", 36))
        ' One row in both tables together: P9 alone, while P8 and its composition Z8 were left
        ' out.
        Assert.Equal(1L, Abfrage(mDatenbank, "SELECT (SELECT count(*) FROM OFFLINE_PRP) + (SELECT count(*) FROM OFFLINE_ZUS)"))

        ' Beim nächsten Start dieselbe Datei noch einmal: die Nummer ist schon vorhanden.
        Meldungen.Clear()
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Using d As New Dialoge()
                d.Mit(Waehle(Datei)).Mit(Antwort("OK", Meldungen)).Mit(Antwort("OK", Meldungen))
                HauptmenueTests.Datei(Fenster, "Firmenbasisdossiers importieren")
                Assert.True(d.AlleBeantwortet)
            End Using
            ' The existing FBD_NUMMER 654321 stops the import, and the window stays open.
            Assert.Equal({"Es ist bereits ein Firmenbasisdossier mit der Nummer '654321' vorhanden!", "Der Import von Firmenbasisdossiers war nicht erfolgreich"}, Meldungen)
            Assert.True(Fenster.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ExportSchreibtDieFreigegebenenDatenUndMarktSieAlsExportiert()
        ' P1 ist ein gültiges Einzelmittel, P2 ohne Stoff wird beim Export auf Neu zurückgesetzt.
        Ausfuehren(mDatenbank, "INSERT INTO STOFF_BEZEICHNUNG (STB_ID, STB_NAME) VALUES (?, ?)", "B1", "Arnica")
        ' Master data for the valid preparation: substance S1 named Arnica with one
        ' STOFF_MELDEVERFAHREN entry, and dossier F1 with master dossier M1 at MDS_ID 2.
        Ausfuehren(mDatenbank, "INSERT INTO STOFF (STF_ID, STB_ID, STS_ID, THR_ID, STF_MD_REQUIRED) VALUES (?, ?, ?, ?, ?)", "S1", "B1", 1, 2, 0)
        Ausfuehren(mDatenbank, "INSERT INTO STOFF_MELDEVERFAHREN (STFMLD_ID, STF_ID, GAF_ID, POT_ID, STFMLD_POT_HOEHE) VALUES (?, ?, ?, ?, ?)", "SM1", "S1", 1, 2, 6)
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_FBD (FBD_ID, FBD_NUMMER) VALUES (?, ?)", "F1", "123456")
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_MDO (MDO_ID, MDO_NUMMER, MDO_BENENN, FBD_ID, MDT_ID, MDS_ID) VALUES (?, ?, ?, ?, ?, ?)", "M1", "123456.0001", "Potenzierung", "F1", 3, 2)
        For Each P As String() In {({"P1", "S1", "Arnica D12"}), ({"P2", Nothing, "Ohne Stoff"})}
            ' P1 and P2 both start with PST_ID 2. If turns the missing substance of P2 into
            ' DBNull.Value, so that column is stored as NULL.
            Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_PRP (PRP_ID, STF_ID, PRP_SACHBEZ, FBD_ID, PRT_ID, THR_ID, GAF_ID, PST_ID) VALUES (?, ?, ?, ?, ?, ?, ?, ?)", P(0), If(P(1), DBNull.Value), P(2), "F1", 1, 2, 1, 2)
        Next
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_PRAEP_GFS (PRP_GAF_ID, PRP_ID, GAF_ID) VALUES (?, ?, ?)", "G1", "P1", 101)
        Ausfuehren(mDatenbank, "INSERT INTO OFFLINE_ZUS (ZUS_ID, PRP_ID, STF_ID, POT_ID, ZUS_POT_HOEHE, ZUS_MENGE, ZUE_ID, QUA_ID, HVF_ID) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)",
                   "Z1", "P1", "S1", 2, 12, 0, 0, 1, 1)
        Dim Datei As String = Path.Combine(mOrdner, "Export.xml")
        Dim Meldungen As New List(Of String)
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            ' Abbrechen im Speichern-Dialog: nichts wird exportiert.
            Using d As New Dialoge()
                ' First run, queued in dialog order: OK on the message naming 'Ohne Stoff', Cancel
                ' in the save dialog, then OK on the message that nothing was exported.
                d.Mit(Antwort("OK", Meldungen)).Knopf("Cancel").Mit(Antwort("OK", Meldungen))
                HauptmenueTests.Datei(Fenster, "Freigegebene Daten exportieren")
                ' Second run: the save dialog gets Export.xml in the test folder, then OK on the
                ' count message, which becomes Meldungen(2).
                d.Mit(Waehle(Datei)).Mit(Antwort("OK", Meldungen))
                HauptmenueTests.Datei(Fenster, "Freigegebene Daten exportieren")
                Assert.True(d.AlleBeantwortet)
            End Using
            Assert.Contains("'Ohne Stoff'", Meldungen(0))
            Assert.Equal("Präparatmeldungen wurden nicht exportiert!", Meldungen(1))
            Assert.Equal("Es wurden 1 Präparate und " & vbNewLine & "1 Masterdossiers exportiert! ", Meldungen(2))
        End Using
        Dim Export As New DataSet
        Export.ReadXml(Datei)
        ' The export holds only P1 and its related rows: master dossier M1, dossier 123456 and
        ' composition Z1.
        Assert.Equal({"P1"}, From r As DataRow In Export.Tables("OFFLINE_PRP").Rows Select r("PRP_ID"))
        Assert.Equal({"M1"}, From r As DataRow In Export.Tables("OFFLINE_MDO").Rows Select r("MDO_ID"))
        Assert.Equal({"123456"}, From r As DataRow In Export.Tables("OFFLINE_FBD").Rows Select r("FBD_NUMMER"))
        Assert.Equal({"Z1"}, From r As DataRow In Export.Tables("OFFLINE_ZUS").Rows Select r("ZUS_ID"))
        ' IS NOT NULL yields 1 or 0. P1 got PST_ID 3 and a PRP_FIRST_EXPORTED value, while P2 was
        ' reset to 0 without one. The inner ORDER BY fixes the order that group_concat sees.
        Assert.Equal("P1 3 1, P2 0 0", Abfrage(mDatenbank, "SELECT group_concat(PRP_ID || ' ' || PST_ID || ' ' || (PRP_FIRST_EXPORTED IS NOT NULL), ', ') FROM (SELECT * FROM OFFLINE_PRP ORDER BY PRP_ID)"))
        ' The master dossier with MDO_LAST_EXPORTED set now has MDS_ID 3 instead of the 2 inserted
        ' above.
        Assert.Equal(3, CInt(Abfrage(mDatenbank, "SELECT MDS_ID FROM OFFLINE_MDO WHERE MDO_LAST_EXPORTED IS NOT NULL")))
    End Sub

#Region "Hilfen"
    ''' <summary>Schreibt eine XML-Datei mit diesen Tabellenzeilen in den Ordner der Testdatenbank.</summary>
    Private Function XmlDatei(ByVal Name As String, ByVal Zeilen As String) As String
        Dim Datei As String = Path.Combine(mOrdner, Name)
        ' NewDataSet is the root element DataSet.WriteXml uses for an unnamed DataSet, so each
        ' element inside it is read as a row of the table with its name.
        File.WriteAllText(Datei, "<?xml version=""1.0"" standalone=""yes""?><NewDataSet>" & Zeilen & "</NewDataSet>")
        Return Datei
    End Function

    ''' <summary>Ein Einzelmittel von F9 in der Form der Importdatei: Einnahme innerlich, Status Neu.</summary>
    Private Shared Function Praeparat(ByVal PRP_ID As String, ByVal Sachbezeichnung As String, ByVal THR_ID As Integer) As String
        Return "<OFFLINE_PRP><PRP_ID>" & PRP_ID & "</PRP_ID><PRP_SACHBEZ>" & Sachbezeichnung & "</PRP_SACHBEZ><FBD_ID>F9</FBD_ID>" &
               "<PRT_ID>1</PRT_ID><THR_ID>" & THR_ID & "</THR_ID><GAF_ID>1</GAF_ID><PST_ID>0</PST_ID></OFFLINE_PRP>"
    End Function

    ''' <summary>Ein deutscher Anzeigetext in der Form der Importdatei.</summary>
    Private Shared Function Text(ByVal MSG_ID As Integer, ByVal MSG_KEY As String, ByVal Anzeige As String) As String
        Return "<MSG_DISPLAY><MSG_ID>" & MSG_ID & "</MSG_ID><MSG_LANGUAGE_ID>de</MSG_LANGUAGE_ID><MSG_KEY>" & MSG_KEY & "</MSG_KEY>" &
               "<MSG_DISPLAY_TEXT>" & Anzeige & "</MSG_DISPLAY_TEXT></MSG_DISPLAY>"
    End Function

    ''' <summary>
    ''' Beantwortet einen Datei-Dialog (unter Mono ein Formular): in den Ordner der Datei wechseln, Dateiname eintragen,
    ''' Öffnen bzw. Speichern. Mono öffnet den Dialog im zuletzt benutzten Ordner (in ~/.mono gemerkt) und lehnt jede
    ''' Datei ab, solange dieser Ordner fehlt.
    ''' </summary>
    Private Shared Function Waehle(ByVal Datei As String) As Func(Of Form, Boolean)
        Return Function(f)
                   ' The file view is found by its type name and switched by reflection, with
                   ' Nothing as the first argument. The file name then goes into the editable
                   ' combo box.
                   Dim Ansicht As Control = f.Controls.Cast(Of Control)().Single(Function(c) c.GetType().Name = "MWFFileView")
                   Ansicht.GetType().GetMethod("ChangeDirectory", {GetType(Object), GetType(String)}).Invoke(Ansicht, {Nothing, Path.GetDirectoryName(Datei)})
                   f.Controls.OfType(Of ComboBox)().Single(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Datei
                   ' OrElse tries Save only when no Open button was pressed. Returning False keeps
                   ' this answer at the head of the queue, so Dialoge tries again at the next
                   ' tick.
                   Return Dialoge.Druecke(f, "Open") OrElse Dialoge.Druecke(f, "Save")
               End Function
    End Function

    ''' <summary>Merkt sich den Text einer MessageBox und drückt ihren Knopf.</summary>
    Private Shared Function Antwort(ByVal Knopf As String, ByVal Meldungen As List(Of String)) As Func(Of Form, Boolean)
        Return Function(f)
                   ' The text is taken before the button is pressed, while the message box is
                   ' still open.
                   Meldungen.Add(HauptmenueTests.Meldung(f))
                   Return Dialoge.Druecke(f, Knopf)
               End Function
    End Function
#End Region

End Class
