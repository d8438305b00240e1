''' <summary>Der Start, wie WelvoRia ihn macht, und das Hauptmenü.</summary>
Public Class StartTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own database, because xUnit creates a new instance of the class for every
    ''' test.
    ''' </summary>
    Private ReadOnly mDatenbank As String = NeueDatenbank()

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposes every form still open after a test. The ToList snapshot is needed because
        ' disposing a form removes it from Application.OpenForms while the loop is running.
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

    <Fact>
    Public Sub EinZweiterStartEndetSofortWaehrendDasProgrammLaeuft()
        Dim Ordner As String = NeuerProgrammordner()
        SchreibeEinstellungen(mDatenbank)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "KPAOfflineIni.xml"), Path.Combine(Ordner, "KPAOfflineIni.xml"))
        Using Erster As Process = Process.Start(New ProcessStartInfo("mono", "WelvoRia.exe") With {.WorkingDirectory = Ordner, .UseShellExecute = False})
            Try
                ' Der erste Start ist an seiner Prüfung vorbei, bevor der zweite beginnt; ohne sie endet der zweite nicht.
                Threading.Thread.Sleep(5000)
                ' A second start in the same folder must end on its own with exit code 0 while the
                ' first process keeps running.
                Assert.Equal(0, Starte(Ordner, "WelvoRia.exe", ""))
                Assert.False(Erster.HasExited)
            Finally
                ' Kill sits in Finally, so the first process is stopped even when an assertion
                ' fails.
                Erster.Kill()
            End Try
        End Using
        Directory.Delete(Ordner, True)
    End Sub

End Class
