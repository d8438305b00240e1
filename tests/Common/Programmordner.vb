''' <summary>
''' Gemeinsame Hilfen der Tests: ein frischer Programmordner mit den Dateien aus bin/ und der Start eines
''' Programms daraus unter Mono, wie ein Setup es aufruft.
''' </summary>
Public Module Programmordner

    ''' <summary>Der Ordner bin/ an der Wurzel des Projekts.</summary>
    Public Function BinOrdner() As String
        Dim Ordner As New DirectoryInfo(Path.GetDirectoryName(GetType(Programmordner).Assembly.Location))
        Do While Ordner IsNot Nothing
            Dim Kandidat As String = Path.Combine(Ordner.FullName, "bin")
            If File.Exists(Path.Combine(Kandidat, "XMLInIReader.dll")) AndAlso Ordner.Name <> "tests" Then Return Kandidat
            Ordner = Ordner.Parent
        Loop
        Throw New DirectoryNotFoundException("bin/ wurde nicht gefunden")
    End Function

    ''' <summary>Ein neuer temporärer Ordner mit den Programmdateien aus bin/ (ohne Einstellungen und Datenbanken).</summary>
    Public Function NeuerProgrammordner() As String
        Dim Ziel As String = Path.Combine(Path.GetTempPath(), "fensavo-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Ziel)
        For Each Datei As String In Directory.GetFiles(BinOrdner())
            If Path.GetFileName(Datei).StartsWith("KPAOfflineIni.", StringComparison.OrdinalIgnoreCase) OrElse
               Path.GetFileName(Datei).StartsWith("KPAOfflineIni_old", StringComparison.OrdinalIgnoreCase) OrElse
               Datei.EndsWith(".mdb", StringComparison.OrdinalIgnoreCase) Then Continue For
            File.Copy(Datei, Path.Combine(Ziel, Path.GetFileName(Datei)))
        Next
        Return Ziel
    End Function

    ''' <summary>Startet ein Programm des Ordners unter Mono und gibt seinen Exit-Code zurück.</summary>
    Public Function Starte(ByVal Ordner As String, ByVal Programm As String, ByVal Argumente As String) As Integer
        Dim Info As New ProcessStartInfo("mono", Programm & " " & Argumente)
        Info.WorkingDirectory = Ordner
        Info.UseShellExecute = False
        Using Prozess As Process = Process.Start(Info)
            If Not Prozess.WaitForExit(120000) Then
                Prozess.Kill()
                Throw New TimeoutException(Programm & " hat nicht geendet")
            End If
            Return Prozess.ExitCode
        End Using
    End Function

End Module
