''' <summary>
''' Das Hauptmenü des gestarteten Programms: jeder Eintrag zeigt seinen Bildschirm, Info die Versionen, Beenden fragt
''' vorher; ein unbekannter Datenbanktyp in den Einstellungen hält den Start mit seiner Meldung an.
''' </summary>
Public Class HauptmenueTests
    Implements IDisposable

    Private ReadOnly mDatenbank As String = NeueDatenbank()

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Offen As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Offen.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub JederMenueeintragZeigtSeinenBildschirm()
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Assert.Null(SichtbarerBildschirm(Fenster))
            ' FormatForm blendet Sprache, Stoff Tabellen exportieren, Exportliste erstellen und FBDPraepExport aus.
            Assert.Equal({"Stammdaten importieren ...", "Herstellvorschriften importieren ...", "Firmenbasisdossiers importieren ...",
                          "Freigegebene Daten exportieren ...", "Beenden"}, DateiEintraege(Fenster).Select(Function(i) i.Text))
            Menue(Fenster, "Firmenbasisdossiers")
            Assert.Same(Fenster.KPAFirmenbasisdossierMainForm, SichtbarerBildschirm(Fenster))
            Menue(Fenster, "Masterdossiers")
            Assert.Same(Fenster.KPAMasterdossierMainForm, SichtbarerBildschirm(Fenster))
            Menue(Fenster, "Präparate")
            Assert.Same(Fenster.SoldeNorForm, SichtbarerBildschirm(Fenster))

            Dim Versionen As String = Nothing
            Using d As New Dialoge()
                d.Mit(Function(f)
                          Versionen = Element(Of Label)(f, "VersionWertLabel").Text & " " & Element(Of Label)(f, "StofflisteWertLabel").Text
                          Return Dialoge.Druecke(f, "Schliessen")
                      End Function)
                Menue(Fenster, "Info")
                Assert.True(d.AlleBeantwortet)
                Assert.Equal({"Info"}, d.Titel)
            End Using
            Assert.Equal("v." & Fenster.KPAGlobals.FensavoVersion & " v. 0", Versionen)
        End Using
    End Sub

    <Fact>
    Public Sub BeendenFragtVorDemSchliessen()
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Using d As New Dialoge()
                d.Knopf("No")
                Datei(Fenster, "Beenden")
                Assert.True(d.AlleBeantwortet)
            End Using
            Assert.True(Fenster.Visible)

            Using d As New Dialoge()
                d.Knopf("Yes")
                Datei(Fenster, "Beenden")
                Assert.True(d.AlleBeantwortet)
            End Using
            Assert.False(Fenster.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub UnbekannterDatenbanktypHaeltDenStartAn()
        Dim Meldungen As New List(Of String)
        Using d As New Dialoge()
            For i As Integer = 1 To 4
                d.Mit(Function(f)
                          Meldungen.Add(Meldung(f))
                          Return Dialoge.Druecke(f, "OK")
                      End Function)
            Next
            Assert.False(ProgrammGestartet(mDatenbank, "Excel"))
            Assert.True(d.AlleBeantwortet)
        End Using
        Assert.Contains("Kein gültiger Datenbanktyp (Access oder Oracle) in ini-File eingetragen!", Meldungen(0))
        Assert.Contains("Die Anwendung wird beendet!", Meldungen(1))
        ' Ohne gültigen Typ versucht ZalteNia Oracle. Monos OracleClient legt dabei einen Verbindungspool an, dessen
        ' Finalizer die Einträge falsch castet und am Ende den Testprozess abbricht: der Pool wird hier geleert.
        Dim Verwalter As Object = Type.GetType("System.Data.OracleClient.OracleConnection, System.Data.OracleClient, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089") _
            .GetField("pools", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        CType(Verwalter.GetType().GetField("pools", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Verwalter), Hashtable).Clear()
    End Sub

    ''' <summary>
    ''' Wählt im Menü Datei den Eintrag mit dieser Aufschrift. Ein Eintrag eines geschlossenen Untermenüs gilt unter
    ''' Mono nie als Visible; ob FormatForm ihn zeigt, sagt Available.
    ''' </summary>
    Friend Shared Sub Datei(ByVal Fenster As Form, ByVal Aufschrift As String)
        Menue(Fenster, "Datei", Aufschrift)
    End Sub

    Private Shared Function DateiEintraege(ByVal Fenster As Form) As IEnumerable(Of ToolStripItem)
        Dim Menue As ToolStripMenuItem = Element(Of MenuStrip)(Fenster, "MainMenu").Items.OfType(Of ToolStripMenuItem)().First(Function(i) i.Text = "Datei")
        Return Menue.DropDownItems.OfType(Of ToolStripMenuItem)().Where(Function(i) i.Available)
    End Function

    ''' <summary>Der Text einer MessageBox (unter Mono ein privates Feld ihres Formulars).</summary>
    Friend Shared Function Meldung(ByVal Box As Form) As String
        Return CStr(Box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Box))
    End Function

    ''' <summary>Der im Hauptfenster sichtbare Bildschirm, Nothing wenn keiner.</summary>
    Private Function SichtbarerBildschirm(ByVal Fenster As KPAMain.KPAMainForm) As Control
        Return Element(Of Panel)(Fenster, "MainPanel").Controls.Cast(Of Control)().SingleOrDefault(Function(c) c.Visible)
    End Function

End Class
