''' <summary>
''' Die Umgebung, die ein Setup dem Programm schafft, für Tests im Prozess: eine frische Datenbank aus
''' Datenbank/Fensavo.sql und die Einstellungsdatei KPAOfflineIni.xml neben dem Programm (tests/bin/).
''' </summary>
Public Module Testumgebung

    ''' <summary>Die Wurzel des Projekts (der Ordner über tests/).</summary>
    Public Function ProjektOrdner() As String
        Return Path.GetDirectoryName(BinOrdner())
    End Function

    ''' <summary>Macht mit sqlite3 eine neue Datenbank aus dem Skript in einem neuen temporären Ordner.</summary>
    Public Function NeueDatenbank() As String
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "fensavo-db-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Ordner)
        Dim Datei As String = Path.Combine(Ordner, "Fensavo.mdb")
        Dim Info As New ProcessStartInfo("sqlite3", """" & Datei & """")
        Info.UseShellExecute = False
        Info.RedirectStandardInput = True
        Using Prozess As Process = Process.Start(Info)
            Prozess.StandardInput.Write(File.ReadAllText(Path.Combine(ProjektOrdner(), "Datenbank", "Fensavo.sql")))
            Prozess.StandardInput.Close()
            Prozess.WaitForExit()
            If Prozess.ExitCode <> 0 Then Throw New InvalidOperationException("sqlite3 endete mit " & Prozess.ExitCode)
        End Using
        Return Datei
    End Function

    ''' <summary>
    ''' Schreibt KPAOfflineIni.xml neben das Programm: die Vorlage, mit dieser Datenbank und diesem Datenbanktyp, und
    ''' legt wie install.sh den Exportordner an, den sie nennt.
    ''' </summary>
    Public Sub SchreibeEinstellungen(ByVal DBPfad As String, Optional ByVal DatenbankTyp As String = "Access")
        Dim Ziel As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "KPAOfflineIni.xml")
        File.Copy(Path.Combine(ProjektOrdner(), "KPAOfflineIni_New.xml"), Ziel, True)
        Dim Ini As New XMLInIReader.XMLIniReader(Ziel)
        Ini.SetCustomIniAttribute("DBVerbindung", "AccessDBPfad", "value", DBPfad)
        Ini.SetCustomIniAttribute("DBVerbindung", "DatenbankTyp", "value", DatenbankTyp)
        Ini.Save()
        Directory.CreateDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Export"))
    End Sub

End Module
