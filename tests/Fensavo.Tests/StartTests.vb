''' <summary>Der Start, wie WelvoRia ihn macht, und das Hauptmenü.</summary>
Public Class StartTests
    Implements IDisposable

    Private ReadOnly mDatenbank As String = NeueDatenbank()

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Offen As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Offen.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub StartOeffnetDasHauptfensterMitVersionImTitel()
        Using Fenster As KPAMain.KPAMainForm = Hauptfenster(mDatenbank)
            Assert.Equal("Fensavo v." & Fenster.KPAGlobals.FensavoVersion & " (Stoffliste v. 0)", Fenster.Text)
        End Using
    End Sub

End Class
