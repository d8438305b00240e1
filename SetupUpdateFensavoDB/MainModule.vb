Imports System.IO
Imports XMLInIReader

Module MainModule
    Private mOldDBPath As String
    Private mNewDBPath As String
    Public Property OldDBPath() As String
        Get
            Return mOldDBPath
        End Get
        Set(ByVal Value As String)
            mOldDBPath = Value
        End Set
    End Property

    Public Property NewDBPath() As String
        Get
            Return mNewDBPath
        End Get
        Set(ByVal Value As String)
            mNewDBPath = Value
        End Set
    End Property

    Sub Main()

        Dim myArgs() As String  ' Wert der Command-Line-Eigenschaft als Array von Argumenten
        Dim myKPFOfflineIni As String   ' Vollständiger Pfad zur neuen "KPFOfflineIni.xml"

        Dim myKPFOfflineIniReader As XMLInIReader.XMLIniReader
        Dim myFensavoDBUpdater As FensavoDBUpdater
        Dim myOldFensavoDBExists As Boolean
        Dim myArgsDisplay As String

        Try
            ' Splitting the arguments (without the program's path) on "/" leaves element 0 empty, so
            ' neither path may contain a slash.
            myArgs = Split(Command(), "/")

            ' Exactly two slash-separated arguments are required: the settings file, then the new
            ' database.
            If myArgs.Length <> 3 Then
                Throw New Exception("Falsche Anzahl an Argumenten")
            End If

            myKPFOfflineIni = myArgs(1)
            NewDBPath = myArgs(2)

            For i As Integer = 0 To myArgs.Length - 1
                myArgsDisplay &= "Param " & CStr(i) & ": " & myArgs(i) & vbCrLf
            Next

            If Not System.IO.File.Exists(myKPFOfflineIni) Then
                Throw New Exception("KPFOfflineIni.xml wurde nicht gefunden:" & vbCrLf & myKPFOfflineIni)
            End If
            myKPFOfflineIniReader = New XMLInIReader.XMLIniReader(myKPFOfflineIni)
            OldDBPath = Trim(myKPFOfflineIniReader.GetInIValue("DBVerbindung", "AccessDBPfad"))

            ' An empty setting falls back to Fensavo.mdb in the application's directory.
            If OldDBPath = "" Then  ' Derzeit gibt es immer einen DB-Pfad. 
                OldDBPath = System.AppDomain.CurrentDomain.BaseDirectory & "Fensavo.mdb"
            End If

            ' A missing old database is not an error; it selects the move branch below.
            If Not System.IO.File.Exists(OldDBPath) Then
                myOldFensavoDBExists = False
            Else
                myOldFensavoDBExists = True
            End If

            If Not System.IO.File.Exists(NewDBPath) Then
                Throw New Exception("Neue Datenbank nicht gefunden:" & vbCrLf & NewDBPath)
            End If

            myFensavoDBUpdater = New FensavoDBUpdater(OldDBPath, NewDBPath)

            ' The steps run in order, and any failure throws before the databases are renamed.
            If myOldFensavoDBExists = True Then
                ' Es gibt eine alte Datenbank. 
                ' Also diese übertragen. 

                If Not myFensavoDBUpdater.CreateDataAdapters() Then
                    Throw New Exception
                End If
                If Not myFensavoDBUpdater.GetDataFromOldDB() Then
                    Throw New Exception
                End If
                If Not myFensavoDBUpdater.WriteDataToNewDB() Then
                    Throw New Exception
                End If

                If Not myFensavoDBUpdater.RenameDataBases() Then
                    Throw New Exception
                End If
            Else
                ' Es gibt keine alte Datenbank. 
                ' Also einfach die neue Datenbank an den Ort 
                ' der alten Datenbank kopieren. 
                System.IO.File.Move(myFensavoDBUpdater.NewDBPath, _
                            myFensavoDBUpdater.OldDBPath)
            End If
        Catch ex As Exception
            ' The message is shown and the exception rethrown so the calling setup still sees the
            ' failure.
            MessageBox.Show("Fehler in 'SetupUpdateFensavoDB.MainModule.Main'" & vbCrLf & ex.Message, _
                            "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Throw ex
        End Try
    End Sub
End Module
