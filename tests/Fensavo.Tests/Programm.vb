''' <summary>
''' Das Programm, wie WelvoRia es startet (StartFensavo auf einem frisch installierten Ordner), und was ein
''' Benutzer im Hauptfenster tut: Menü wählen, Knöpfe drücken.
''' </summary>
Public Module Programm

    ''' <summary>Schreibt die Einstellungen für diese Datenbank und startet wie WelvoRia.StartFensavo.</summary>
    Public Function ProgrammGestartet(ByVal DBPfad As String, Optional ByVal DatenbankTyp As String = "Access") As Boolean
        SchreibeEinstellungen(DBPfad, DatenbankTyp)
        Return CBool(WelvoRiaModul.GetMethod("StartFensavo").Invoke(Nothing, Nothing))
    End Function

    ''' <summary>Startet auf dieser Datenbank und zeigt das Hauptfenster.</summary>
    Public Function Hauptfenster(ByVal DBPfad As String) As KPAMain.KPAMainForm
        Assert.True(ProgrammGestartet(DBPfad))
        Dim Fenster As KPAMain.KPAMainForm = CType(WelvoRiaModul.GetProperty("MINEMEXMainForm").GetValue(Nothing), KPAMain.KPAMainForm)
        Fenster.Show()
        Application.DoEvents()
        Return Fenster
    End Function

    Private Function WelvoRiaModul() As Type
        Return Type.GetType("WelvoRia.WelvoRia, WelvoRia", True)
    End Function

    ''' <summary>Wählt im Hauptmenü den Eintrag mit diesen Aufschriften (ohne "&amp;" und "...").</summary>
    Public Sub Menue(ByVal Fenster As Form, ByVal ParamArray Pfad() As String)
        Dim Eintraege As ToolStripItemCollection = Element(Of MenuStrip)(Fenster, "MainMenu").Items
        Dim Eintrag As ToolStripMenuItem = Nothing
        For Each Aufschrift As String In Pfad
            Eintrag = Eintraege.OfType(Of ToolStripMenuItem)().First(Function(i) i.Available AndAlso i.Text.Replace("&", "").Replace("...", "").Trim() = Aufschrift)
            Eintraege = Eintrag.DropDownItems
        Next
        Eintrag.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Das Steuerelement dieses Namens in einem Fenster oder Behälter.</summary>
    Public Function Element(Of T As Control)(ByVal Behaelter As Control, ByVal Name As String) As T
        Return CType(Behaelter.Controls.Find(Name, True).First(), T)
    End Function

    ''' <summary>Ein Klick der linken Maustaste an dieser Stelle des Steuerelements.</summary>
    Public Sub Mausklick(ByVal Ziel As Control, ByVal X As Integer, ByVal Y As Integer)
        Dim Maus As New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0)
        For Each Ereignis In {"OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(Ereignis, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ziel, {Maus})
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>Drückt den Knopf dieses Namens.</summary>
    Public Sub Druecke(ByVal Behaelter As Control, ByVal Name As String)
        Element(Of Button)(Behaelter, Name).PerformClick()
        Application.DoEvents()
    End Sub

End Module
