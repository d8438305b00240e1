' Starts the program: it quits silently if another copy is running, then shows the splash modally
' with StartFensavo as the splash's startup delegate. The splash calls StartFensavo once it is
' visible. StartFensavo builds the main form into the module field, shows the version on the
' splash and prepares the database in a fixed order: connection, test, adapters, filling,
' relations. It then applies a pending preparation update, binds and formats the forms and sets
' the title. Main shows the main form only if StartFensavo returned True.
Imports KPAMain.KPAMainForm


Module WelvoRia

#Region " Forms "

    ''' <summary>
    ''' Created when the module initializes; the one instance is shared by Main and StartFensavo,
    ''' which writes its version label and TopMost.
    ''' </summary>
    Public MINEMEXSplashForm As MINEMEXSplashForm = New MINEMEXSplashForm
    Private mMINEMEXMainForm As KPAMain.KPAMainForm

    Public Property MINEMEXMainForm() As KPAMain.KPAMainForm
        Get
            MINEMEXMainForm = mMINEMEXMainForm
        End Get
        Set(ByVal Value As KPAMain.KPAMainForm)
            mMINEMEXMainForm = Value
        End Set
    End Property

#End Region

    <STAThread()> Sub Main()

        Try

            If FensavoIsRunning() Then
                Exit Sub
            End If

            ' The splash's timer invokes this delegate, so it has to be set before ShowDialog.
            MINEMEXSplashForm.StartFensavoDelegateInvoke = AddressOf StartFensavo

            ' mMINEMEXMainForm is created in StartFensavo, and the main form opens only when the
            ' splash returns OK.
            If MINEMEXSplashForm.ShowDialog() = DialogResult.OK Then
                mMINEMEXMainForm.ShowDialog()

            End If

        Catch ex As Exception
            ' Only the resource text for the ID is shown; the German argument is ignored by
            ' ml_string.
            MessageBox.Show(ml_string(17, "Unerwarteter Fehler in 'WelvoRia.WelvoRia.Main'") & vbCrLf & ex.Message, ml_string(5, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Public Function StartFensavo() As Boolean

        ' Set only in the Catch; the early Exit Function paths return the Boolean default False on
        ' their own.
        Dim bExc As Boolean = False

        Try

            ' create the MINEMEXMainForm
            mMINEMEXMainForm = New KPAMain.KPAMainForm

            ' add the version to the MINEMEXSplashForm
            MINEMEXSplashForm.VersionLabel.Text = "v." & MINEMEXMainForm.KPAGlobals.FensavoVersion
            MINEMEXSplashForm.VersionLabel.Refresh()
            ' Mono paints only from the message loop, not on Refresh.
            Application.DoEvents()

            MINEMEXMainForm.KPAGlobals.AdjustRoundingError = 0.000001

            ' setup the Connection
            If Not MINEMEXMainForm.ZalteNia.CreateConnection() Then
                ' Each step follows the same pattern: on False it shows a localized message and
                ' exits with False, so the splash ends with Cancel and Main never opens the main
                ' form.
                MessageBox.Show(ml_string(6, "Fehler beim Erstellen der DB-Verbindung") & vbCrLf & ml_string(7, "Die Anwendung wird beendet!"), ml_string(8, "Unerwarteter Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End If

            ' make a Test of DBConnection
            If Not MINEMEXMainForm.ZalteNia.TestDBConnection() Then
                MessageBox.Show(ml_string(9, "Test der DB-Verbindung fehlgeschlagen") & vbCrLf & ml_string(7, "Die Anwendung wird beendet!"), ml_string(8, "Unerwarteter Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End If

            ' Setup the DataAdapter
            If Not MINEMEXMainForm.ZalteNia.CreateDataAdapters() Then
                MessageBox.Show(ml_string(10, "Fehler beim Erstellen der Data-Adapter") & vbCrLf & ml_string(7, "Die Anwendung wird beendet!"), ml_string(8, "Unerwarteter Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End If

            ' fill the tables
            If Not MINEMEXMainForm.ZalteNia.FillDataSet(MINEMEXMainForm.ZalteNia.MainDataSet) Then
                MessageBox.Show(ml_string(11, "Fehler beim Auslesen der Daten") & vbCrLf & ml_string(7, "Die Anwendung wird beendet!"), ml_string(8, "Unerwarteter Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End If

            ' DataRelations
            If Not MINEMEXMainForm.ZalteNia.CreateRelations() Then
                MessageBox.Show(ml_string(12, "Fehler beim Erstellen von Relationen") & vbCrLf & ml_string(7, "Die Anwendung wird beendet!"), ml_string(8, "Unerwarteter Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End If

            ' update Praeparate if necessary
            If CheckUpdatePraeparate() Then
                Dim sText As String = ""
                ' Messages come back through sText; a False result throws a bare Exception so the
                ' Catch reports it and returns False.
                If Not mMINEMEXMainForm.ZalteNia.UpdatePraeparateOnRestart(sText) Then
                    Throw New Exception
                End If
                ' show the messages if necessary
                If sText <> Nothing Then
                    ' In VB a String compared with Nothing counts as empty, so this dialog appears
                    ' only when sText has text.
                    Dim fUpdateFensavoForm As UpdateFensavoForm = New UpdateFensavoForm(sText)
                    ' The splash leaves topmost and goes behind so the update dialog is visible
                    ' over it; it is raised again afterwards.
                    MINEMEXSplashForm.TopMost = False
                    MINEMEXSplashForm.SendToBack()
                    fUpdateFensavoForm.ShowDialog()
                    MINEMEXSplashForm.TopMost = True
                    MINEMEXSplashForm.Refresh()
                End If
                ' set the parameter to false
                Dim rows As DataRow() = mMINEMEXMainForm.ZalteNia.MainDataSet.Tables("FENSAVO_PARAMS").Select("PARAM_NAME = 'CheckPraeparate'")
                ' Only the first matching row is reset, and the adapter then writes the table back
                ' so the update is not repeated on the next start.
                If rows.Length <> 0 Then
                    rows(0).BeginEdit()
                    rows(0)("PARAM_VALUE") = "FALSE"
                    rows(0).EndEdit()

                    MINEMEXMainForm.ZalteNia.mFensavoParameterAdapter.Update(MINEMEXMainForm.ZalteNia.MainDataSet.Tables("FENSAVO_PARAMS"))
                End If
            End If

            ' DataBinding for all Forms
            If Not MINEMEXMainForm.DoDataBindings() Then
                MessageBox.Show(ml_string(13, "Fehler beim Databinding der Fenster") & vbCrLf & ml_string(7, "Die Anwendung wird beendet!"), ml_string(8, "Unerwarteter Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End If

            ' get the version of the HAS
            MINEMEXMainForm.KPAGlobals.HASVersion = MINEMEXMainForm.ZalteNia.GetHASVersion()

            ' add some information to the Text of the MainForm
            MINEMEXMainForm.Text = "Fensavo v." & MINEMEXMainForm.KPAGlobals.FensavoVersion & ml_string(15, " (Stoffliste v. ") & MINEMEXMainForm.KPAGlobals.HASVersion & ")"

            ' this should format the kunden and stammdaten-form after restart
            MINEMEXMainForm.FormatForms()

        Catch ex As Exception
            ' The Catch also receives the exception thrown for a failed preparation update.
            bExc = True
            MessageBox.Show(ml_string(4, "Unerwarteter Fehler in 'WelvoRia.WelvoRia.Main'") & vbCrLf & ex.Message, ml_string(5, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        ' True only when every step passed, because a caught exception makes bExc True.
        Return Not bExc

    End Function

#Region " Private Helper Functions "

    Private Function FensavoIsRunning() As Boolean
        ' Matches processes by the executable's name without extension, which includes the current
        ' process when it runs natively.
        Dim processes() As Process = Process.GetProcessesByName(System.IO.Path.GetFileNameWithoutExtension(Application.ExecutablePath))
        ' Under Mono the other copies are named after the runtime (mono-sgen); their command line names the program.
        Dim Programm As String = System.IO.Path.GetFileName(Application.ExecutablePath)
        ' /proc/<pid>/cmdline holds the arguments separated by NUL characters; the Exists check
        ' skips processes that have no such file.
        processes = processes.Concat(Process.GetProcessesByName("mono-sgen").Where(Function(p) System.IO.File.Exists("/proc/" & p.Id & "/cmdline") AndAlso _
            System.IO.File.ReadAllText("/proc/" & p.Id & "/cmdline").Split(ControlChars.NullChar).Any(Function(a) System.IO.Path.GetFileName(a) = Programm))).ToArray()

        ' The current process is itself in the combined list, so one other running copy gives a
        ' count of 2 and returns True.
        If processes.Length > 1 Then
            Return True
        End If

        Return False
    End Function

#End Region

    ''' <summary>
    ''' Reads FENSAVO_PARAMS from the filled dataset, so it only works after FillDataSet; no
    ''' CheckPraeparate row means no update.
    ''' </summary>
    Private Function CheckUpdatePraeparate() As Boolean
        Dim rows As DataRow()
        Dim bRet As Boolean = False
        rows = mMINEMEXMainForm.ZalteNia.MainDataSet.Tables("FENSAVO_PARAMS").Select("PARAM_NAME = 'CheckPraeparate'")
        If rows.Length <> 0 Then
            ' The comparison is exact and case-sensitive, so "true" means no update. A DBNull
            ' value makes CStr throw, which StartFensavo catches.
            If CStr(rows(0)("PARAM_VALUE")) = "TRUE" Then
                bRet = True
            Else
                bRet = False
            End If
        Else
            bRet = False
        End If
        Return bRet
    End Function

End Module
