' Event handlers for the preparation edit form: buttons that close, cancel, save and validate a
' preparation, add and remove substances and master dossier assignments, and start or finish
' editing galenic forms, plus grid mouse handlers and combo box change handlers. Nearly every
' handler works on the current OFFLINE_PRP row, found through BindingManager.Position. They also
' use the composition, galenic form and assigned master dossier lists, reached as CurrencyManagers
' through the form's BindingContext. The close and save buttons first run EingabePruefen, then set
' PRP_VALIDIERT from UeberpruefePraepart, and only then call PraeparatSpeichern. A new preparation
' must be saved before a master dossier or galenic form can be added. Moving to another screen is
' done by assigning KPAGlobals.MainMode.
Imports System.Reflection
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports KPAGlobals.KPAGlobals
Imports KPAGlobals
Imports C1.Win.C1Input
Imports ZalteNia.ZalteNia

Partial Public Class KPAPraeparateEditForm
    Inherits System.Windows.Forms.Form

#Region "Eventhandler"

#Region "Präparateverwaltung"

    ''' <summary>
    ''' Close button. In read-only mode it returns straight to preparation management with no checks
    ''' or save. Otherwise it checks the input, records the validation state and saves, and it
    ''' leaves the form only when the save succeeds.
    ''' </summary>
    Private Sub SchliessenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SchliessenButton.Click
        ' In read-only mode no row is touched, so nothing needs to be checked or written back.
        If ReadOnlyModus Then
            KPAGlobals.MainMode = MainModeEnumeration.Praeparateverwaltung
        Else
            ' When EingabePruefen returns False the handler stops, and the form stays open in edit
            ' mode.
            If Not EingabePruefen(True) Then
                Exit Sub
            Else
                'wahr wenn Eingabe korrekt
                LastFBDID = CStr(FirmenbasisDossierComboBox.SelectedValue)
                ' The three managers are looked up by each grid's DataSource and DataMember. They
                ' give UeberpruefePraepart the composition, galenic form and assigned master
                ' dossier lists of the current preparation.
                Dim ZusammensetzungBM As CurrencyManager = CType(Me.BindingContext(ZusammensetzungGrid.DataSource, ZusammensetzungGrid.DataMember), CurrencyManager)
                Dim GAFPraezBM As CurrencyManager = CType(Me.BindingContext(GAFPraezGrid.DataSource, GAFPraezGrid.DataMember), CurrencyManager)
                Dim ZugeordneteMDBM As CurrencyManager = CType(Me.BindingContext(ZugeordneteMDGrid.DataSource, ZugeordneteMDGrid.DataMember), CurrencyManager)
                ' BindingManager.Position is used directly as an index into OFFLINE_PRP.Rows. The
                ' list behind BindingManager must therefore keep the table's own row order, or the
                ' wrong preparation is checked and flagged.
                Dim PraeparateRow As DataRow = ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position)
                Dim ValidierungsMeldung As String = Nothing
                ' Passing False as the fifth argument differs from the Validieren button, which
                ' passes True. The result only sets the flag; the save below runs whether
                ' validation passes or not.
                If ZalteNia.UeberpruefePraepart(PraeparateRow, ZusammensetzungBM, GAFPraezBM, ZugeordneteMDBM, False, ValidierungsMeldung) Then
                    'Den Validierungsstatus in die Datenbank übertragen
                    PraeparateRow.Item("PRP_VALIDIERT") = 1
                Else
                    PraeparateRow.Item("PRP_VALIDIERT") = 0
                End If
                ' PRP_VALIDIERT is set before the save, so the stored row carries the outcome of
                ' this validation. On failure the form stays in edit mode and shows an error.
                If Not PraeparatSpeichern() Then
                    MessageBox.Show(MLString.ml_string(85, "Speichern fehlgeschlagen!"), MLString.ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    ' MainMode is switched to the management screen only after a successful save,
                    ' and the preparation list is then re-sorted through the global delegate.
                    KPAGlobals.MainMode = MainModeEnumeration.Praeparateverwaltung
                    If NeuesPraeparat Then
                        KPAGlobals.ResortPraeparateSpreadDelegateInvoked.Invoke()
                    Else
                        KPAGlobals.ResortPraeparateSpreadDelegateInvoked.Invoke()
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub AbbrechenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbbrechenButton.Click
        ' Cancel leaves the edit mode first, so the therapy direction and company base dossier
        ' handlers do not take the list's move off a rejected new preparation for a change of the
        ' row it lands on; then it discards the form's changes without asking and clears PRP_ID.
        KPAGlobals.MainMode = MainModeEnumeration.Praeparateverwaltung
        PraeparatRejectChanges()
        PRP_ID = Nothing
        KPAGlobals.FormatPraeparatMainFormDelegateInvoked.Invoke(False, False)
    End Sub

    ''' <summary>
    ''' Adds a substance, then recomputes the required master dossiers and locks or unlocks the
    ''' fields that depend on an empty composition.
    ''' </summary>
    Private Sub StoffHinzufügenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StoffHinzufügenButton.Click
        NeuerStoff()
        Dim ZusammensetzungBM As CurrencyManager = CType(Me.BindingContext(ZusammensetzungGrid.DataSource, ZusammensetzungGrid.DataMember), CurrencyManager)
        Dim GAFPraezBM As CurrencyManager = CType(Me.BindingContext(GAFPraezGrid.DataSource, GAFPraezGrid.DataMember), CurrencyManager)
        Dim ZugeordneteMDBM As CurrencyManager = CType(Me.BindingContext(ZugeordneteMDGrid.DataSource, ZugeordneteMDGrid.DataMember), CurrencyManager)
        ' NeuerStoff runs first, so UpdateNotwendigeMD already sees the new composition entry when
        ' it works from the current row and the composition and galenic form lists.
        ZalteNia.UpdateNotwendigeMD(CType(BindingManager.Current, DataRowView).Row, ZusammensetzungBM, GAFPraezBM)
        AutoSizeDataGrid(NotwendigeMDGrid, "REFERENZ")
        ' Therapy direction and galenic form can be changed only while the composition is empty.
        ' For example, with one substance the count is 1 and all three controls are disabled; with
        ' none they are enabled again.
        If CType(Me.BindingContext(ZusammensetzungGrid.DataSource, ZusammensetzungGrid.DataMember), CurrencyManager).Count = 0 Then
            TherapierichtungComboBox.Enabled = True
            GAFPraezMainPanel.Enabled = True
            GalenischeFormPanel.Enabled = True
        Else
            TherapierichtungComboBox.Enabled = False
            GAFPraezMainPanel.Enabled = False
            GalenischeFormPanel.Enabled = False
        End If
    End Sub

    Private Sub StoffBearbeitenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StoffBearbeitenButton.Click
        StoffBearbeiten()
    End Sub

    ''' <summary>
    ''' Removes the selected composition rows, then refreshes the required master dossiers and the
    ''' controls that depend on whether the composition is empty.
    ''' </summary>
    Private Sub StoffEntfernenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StoffEntfernenButton.Click
        'zum Löschen von Zeilen in System.Windows.Forms.DataTable muss man über die
        'DefaultView Löschen der Datarows durchführen
        Dim ZusammensetzungBM As CurrencyManager = CType(Me.BindingContext(ZusammensetzungGrid.DataSource, ZusammensetzungGrid.DataMember), CurrencyManager)
        ' The selected row indexes come from the global delegate and refer to positions in
        ' ZusammensetzungBM.List.
        Dim SelectedRows As ArrayList = mKPAGlobals.GetSelectedRowsDelegateInvoked.Invoke(Me.BindingContext, ZusammensetzungGrid)
        Dim i As Integer

        ' Mono's DataGrid keeps its current row when the current last row goes (the list moves back
        ' without notice), so the list moves to the first row before the removal.
        ZusammensetzungBM.Position = 0

        ' Removal runs from the last entry of SelectedRows back to the first. If the indexes are
        ' stored in ascending order, every removal leaves the lower indexes still pending in
        ' place; for example, selections 1 and 3 remove row 3 and then row 1.
        For i = SelectedRows.Count - 1 To 0 Step -1
            ZusammensetzungBM.List.RemoveAt(CInt(SelectedRows(i)))
        Next

        Dim ZusammensetzungNeuBM As CurrencyManager = CType(Me.BindingContext(ZusammensetzungGrid.DataSource, ZusammensetzungGrid.DataMember), CurrencyManager)
        Dim GAFPraezBM As CurrencyManager = CType(Me.BindingContext(GAFPraezGrid.DataSource, GAFPraezGrid.DataMember), CurrencyManager)
        ' After the removal, the required master dossiers are recomputed from the same OFFLINE_PRP
        ' row, indexed by position, and the reduced composition list.
        ZalteNia.UpdateNotwendigeMD(mZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position), ZusammensetzungNeuBM, GAFPraezBM)
        AutoSizeDataGrid(ZusammensetzungGrid, "ZUS_PRAEZIS")
        AutoSizeDataGrid(NotwendigeMDGrid, "REFERENZ")
        'möglicherweise soll ein neuer Stoff erfasst, oder aber ein anderer ausgewählt werden
        If Einzelmittel Then
            If ZusammensetzungBM.Count = 0 Then
                StoffAuswahlButton.Enabled = True
            Else
                StoffAuswahlButton.Enabled = False
            End If
        End If
        If ZusammensetzungBM.Count = 0 Then
            TherapierichtungComboBox.Enabled = True
            GAFPraezMainPanel.Enabled = True
            GalenischeFormPanel.Enabled = True
        Else
            TherapierichtungComboBox.Enabled = False
            GAFPraezMainPanel.Enabled = False
            GalenischeFormPanel.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Save button. It follows the same check, flag and save order as the close button but stays on
    ''' the form, and any exception is shown with the method name.
    ''' </summary>
    Private Sub SpeichernButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpeichernButton.Click
        ' The running method's name is taken through reflection and prefixed with mModuleName,
        ' giving a text like 'ModuleSpeichernButton_Click' for the error message.
        Dim ModulName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name
        Dim MethodenName As String = "'" & mModuleName & ModulName & "'"
        Try
            If Not EingabePruefen(True) Then
                Exit Sub
            Else
                'wahr wenn Eingabe korrekt
                Dim ZusammensetzungBM As CurrencyManager = CType(Me.BindingContext(ZusammensetzungGrid.DataSource, ZusammensetzungGrid.DataMember), CurrencyManager)
                Dim GAFPraezBM As CurrencyManager = CType(Me.BindingContext(GAFPraezGrid.DataSource, GAFPraezGrid.DataMember), CurrencyManager)
                Dim ZugeordneteMDBM As CurrencyManager = CType(Me.BindingContext(ZugeordneteMDGrid.DataSource, ZugeordneteMDGrid.DataMember), CurrencyManager)
                Dim PraeparateRow As DataRow = ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position)
                Dim ValidierungsMeldung As String = Nothing
                If ZalteNia.UeberpruefePraepart(PraeparateRow, ZusammensetzungBM, GAFPraezBM, ZugeordneteMDBM, False, ValidierungsMeldung) Then
                    'Den Validierungsstatus in die Datenbank übertragen
                    PraeparateRow.Item("PRP_VALIDIERT") = 1
                Else
                    PraeparateRow.Item("PRP_VALIDIERT") = 0
                End If

                ' A failed save is reported, and the form remains in edit mode with its changes in
                ' place.
                If Not PraeparatSpeichern() Then
                    MessageBox.Show(MLString.ml_string(85, "Speichern fehlgeschlagen!"), MLString.ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
        Catch Exp As Exception
            ' The message is assembled as prefix, quoted method name, line break, then the
            ' exception text.
            MessageBox.Show(String.Format("{0}{1}{2}{3}", MLString.ml_string(49, "Unerwarteter Fehler in "), MethodenName, vbNewLine, Exp.Message), MLString.ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the screen for adding a master dossier. A preparation that is new and not yet saved is
    ''' offered a save first.
    ''' </summary>
    Private Sub MasterdossierHinzufuegenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MasterdossierHinzufuegenButton.Click
        Dim MethodenName As String = "'" & mModuleName & "MasterdossierHinzufuegenButton_Click'"
        Try
            ' The user is asked to save. Answering No, failing EingabePruefen or a failed save all
            ' leave PraeparatGespeichert unchanged.
            If NeuesPraeparat AndAlso Not PraeparatGespeichert Then
                Dim Message As String = MLString.ml_string(61, "Vor dem Hinzufügen eines Masterdossiers muss das Präparat gespeichert werden!") & vbNewLine & MLString.ml_string(62, "Soll das Präparat jetzt gespeichert werden?")
                Dim mbCaption = MLString.ml_string(24, "Masterdossier hinzufügen")
                If MessageBox.Show(Message, mbCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                    ' The empty branch does nothing for invalid input; the repeated check below
                    ' then stops the handler.
                    If Not EingabePruefen(True) Then
                    Else
                        'wahr wenn Eingabe korrekt
                        If Not PraeparatSpeichern() Then
                            MessageBox.Show("Speichern fehlgeschlagen!", "Präparat speichern", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    End If
                End If
            End If
            ' The same condition is checked again, so the handler goes on only when the
            ' preparation is not new or PraeparatGespeichert is now True.
            If NeuesPraeparat AndAlso Not PraeparatGespeichert Then Exit Sub
            ' The list of available master dossiers is refreshed and the add form formatted before
            ' MainMode switches to it, so that screen opens with current data.
            UpdateVerfuegbareMDO()
            MDOHinzufuegenForm.FormatForm()
            KPAGlobals.MainMode = MainModeEnumeration.MasterdossierHinzufügen
        Catch Exp As Exception
            MessageBox.Show(MLString.ml_string(49, "Unerwarteter Fehler in ") & MethodenName & vbNewLine & Exp.Message, MLString.ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "Stoff suchen, hinzufügen, bearbeiten"
    ''' <summary>
    ''' Opens the substance list as a modal dialog, filtered by the preparation's therapy direction,
    ''' and copies the chosen substance into the current row.
    ''' </summary>
    Private Sub StoffAuswahlButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StoffAuswahlButton.Click
        Dim MethodenName As String = "'" & mModuleName & "StoffAuswahlButton_Click'"
        Try
            Dim StoffListeF As FenroNo.KPAStoffListeForm = CType(KPAGlobals.GetStofflisteFormDelegateInvoked.Invoke, FenroNo.KPAStoffListeForm)
            Dim StoffBezeichnung As String

            ' A missing THR_ID is passed to the list form as 0.
            If ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position)("THR_ID") Is DBNull.Value Then
                StoffListeF.THR_ID = 0
            Else
                StoffListeF.THR_ID = CInt(ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position)("THR_ID"))
            End If

            StoffListeF.ShowDialog(Me)
            ' The row is changed only when the dialog reports StoffUebernehmen; closing it any
            ' other way leaves the preparation as it was.
            If StoffListeF.StoffUebernehmen Then
                ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position)("STF_ID") = StoffListeF.StoffID
                ' The display name is the first STOFFSYNONYME row whose STB_ID matches the chosen
                ' designation. If no row matches, GetValue(0) throws, the catch block shows the
                ' error, and STB_NAME and PRP_SACHBEZ stay unchanged even though STF_ID was
                ' already written.
                StoffBezeichnung = CStr(CType(ZalteNia.MainDataSet.Tables("STOFFSYNONYME").Select("STB_ID = '" & StoffListeF.StoffBezeichnungID & "'").GetValue(0), DataRow).Item("STB_NAME"))
                ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position)("STB_NAME") = StoffBezeichnung
                ' The factual designation is set to the same text as the substance name,
                ' overwriting what was in PRP_SACHBEZ.
                ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position)("PRP_SACHBEZ") = StoffBezeichnung
                ' The rows were written directly, so the pending edit behind the name text box is
                ' committed here, and both text boxes read the new names (Mono does not refresh
                ' them from a row written directly).
                StoffnameTextBox.DataBindings.Item("Text").BindingManagerBase.EndCurrentEdit()
                StoffnameTextBox.DataBindings.Item("Text").ReadValue()
                SachbezeichnungTextBox.DataBindings.Item("Text").ReadValue()
            End If
        Catch exc As Exception
            MessageBox.Show(MLString.ml_string(49, "Unerwarteter Fehler in ") & MethodenName & vbNewLine & exc.Message, MLString.ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The cursor is reset in Finally, so it comes back even after an error.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    '~~~~~~~~~~~~~~~~~~Galenische Formen und Praezisierungen~~~~~~~~~~~~~~~~~~~~~
    Private Sub GAFBearbeitenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GAFBearbeitenButton.Click
        ' Starts galenic form editing. A new preparation must be saved first, in the same way as
        ' for master dossiers; the other panels are then locked so that only the galenic form
        ' grids can be used.
        Dim Message As String
        If NeuesPraeparat AndAlso Not PraeparatGespeichert Then
            Message = MLString.ml_string(64, "Vor dem Hinzufügen einer Darreichungsform muss das Präparat gespeichert werden!") & vbNewLine & MLString.ml_string(62, "Soll das Präparat jetzt gespeichert werden?")
            Dim mbCaption = MLString.ml_string(65, "Darreichungsform hinzufügen")
            If MessageBox.Show(Message, mbCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                If Not EingabePruefen(True) Then
                Else
                    'wahr wenn Eingabe korrekt
                    If Not PraeparatSpeichern() Then
                        MessageBox.Show(MLString.ml_string(85, "Speichern fehlgeschlagen!"), MLString.ml_string(63, "Präparat speichern"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            End If
        End If
        ' The condition is checked again after the optional save; an unsaved new preparation never
        ' reaches edit mode.
        If NeuesPraeparat AndAlso Not PraeparatGespeichert Then Exit Sub
        ' This block is the mirror image of GAFUebernehmenButton_Click. Any panel locked here has
        ' to be released there, or it stays disabled after editing.
        GAFVerfuegbareMainPanel.Visible = True
        GAFBearbeitenButton.Visible = False
        GAFUebernehmenButton.Visible = True
        NotwendigeMDMainPanel.Enabled = False
        ZugeordneteMDMainPanel.Enabled = False
        AllgemeinPanel.Enabled = False
        BezeichnungPanel.Enabled = False
        StoffMainPanel.Enabled = False
        StoffeBearbeitenInnerPanel.Enabled = False
        BearbeitenPanel.Enabled = False
        GAFPraezGrid.Enabled = True
        AutoSizeDataGrid(ZugeordneteMDGrid, "MDO_BESCHREIB")
        AutoSizeDataGrid(NotwendigeMDGrid, "REFERENZ")
    End Sub

    ''' <summary>
    ''' Ends galenic form editing: it hides the available forms, releases the panels locked on entry
    ''' and recomputes the required master dossiers from the changed form list.
    ''' </summary>
    Private Sub GAFUebernehmenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GAFUebernehmenButton.Click
        GAFVerfuegbareMainPanel.Visible = False
        GAFBearbeitenButton.Visible = True
        GAFUebernehmenButton.Visible = False
        NotwendigeMDMainPanel.Enabled = True
        ZugeordneteMDMainPanel.Enabled = True
        AllgemeinPanel.Enabled = True
        BezeichnungPanel.Enabled = True
        StoffMainPanel.Enabled = True
        ' The inner substance panel is not simply enabled; Enable_StoffeBearbeitenInnerPanel
        ' decides its state.
        Enable_StoffeBearbeitenInnerPanel()
        BearbeitenPanel.Enabled = True
        GAFPraezBearbeitenPanel.Enabled = True
        GAFPraezGrid.Enabled = False
        Dim ZusammensetzungBM As CurrencyManager = CType(Me.BindingContext(ZusammensetzungGrid.DataSource, ZusammensetzungGrid.DataMember), CurrencyManager)
        Dim GAFPraezBM As CurrencyManager = CType(Me.BindingContext(GAFPraezGrid.DataSource, GAFPraezGrid.DataMember), CurrencyManager)
        ' The required master dossiers are recomputed only here, once editing ends, not after each
        ' click in the galenic form grids.
        ZalteNia.UpdateNotwendigeMD(mZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position), ZusammensetzungBM, GAFPraezBM)
        AutoSizeDataGrid(ZugeordneteMDGrid, "MDO_BESCHREIB")
        AutoSizeDataGrid(NotwendigeMDGrid, "REFERENZ")
    End Sub

    '~~~~~~~~~~~~~~~~~~~~~~Zuordnung Mastertdossiers~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    Private Sub MasterdossierEntfernenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MasterdossierEntfernenButton.Click
        ' Removes the selected master dossier assignments, using the same backward walk over the
        ' selected indexes as substance removal.
        Dim ZugeordneteMDBM As CurrencyManager = CType(Me.BindingContext(ZugeordneteMDGrid.DataSource, ZugeordneteMDGrid.DataMember), CurrencyManager)
        Dim SelectedRows As ArrayList = mKPAGlobals.GetSelectedRowsDelegateInvoked.Invoke(Me.BindingContext, ZugeordneteMDGrid)
        Dim i As Integer
        For i = SelectedRows.Count - 1 To 0 Step -1
            ZugeordneteMDBM.List.RemoveAt(CInt(SelectedRows(i)))
        Next
    End Sub
#End Region

#Region "Validierung"

    ''' <summary>
    ''' Runs a full validation with True as the fifth argument and reports only success. A failed
    ''' validation shows no message from this handler.
    ''' </summary>
    Private Sub ValidierenButton_Click(sender As Object, e As EventArgs) Handles ValidierenButton.Click
        ' Incomplete input stops validation before UeberpruefePraepart runs.
        If Not EingabePruefen(True) Then
            MessageBox.Show(MLString.ml_string(123, "Eingaben unvollständig") & vbNewLine & MLString.ml_string(124, "Validieren des Präparates ist nicht möglich!"), MLString.ml_string(107, "Hinweis"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        Else
            Dim ZusammensetzungBM As CurrencyManager = CType(Me.BindingContext(ZusammensetzungGrid.DataSource, ZusammensetzungGrid.DataMember), CurrencyManager)
            Dim GAFPraezBM As CurrencyManager = CType(Me.BindingContext(GAFPraezGrid.DataSource, GAFPraezGrid.DataMember), CurrencyManager)
            Dim ZugeordneteMDBM As CurrencyManager = CType(Me.BindingContext(ZugeordneteMDGrid.DataSource, ZugeordneteMDGrid.DataMember), CurrencyManager)
            Dim ValidierungsMeldung As String = Nothing
            If ZalteNia.UeberpruefePraepart(mZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position), ZusammensetzungBM, GAFPraezBM, ZugeordneteMDBM, True, ValidierungsMeldung) Then
                MessageBox.Show(MLString.ml_string(125, "Präparat kann freigegeben werden!"), MLString.ml_string(66, "Validierung Präparat"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

#End Region


#End Region

#Region "Events"

    ''' <summary>
    ''' FormatForm runs before the composition grid is sized, so the grid is sized for the data
    ''' FormatForm shows.
    ''' </summary>
    Private Sub KPAPraeparateEditForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormatForm()

        AutoSizeDataGrid(ZusammensetzungGrid, "ZUS_PRAEZIS")
    End Sub

    ''' <summary>
    ''' A mouse release on the grid selects the row under the pointer through the shared global
    ''' delegate; the composition and galenic form grids do the same.
    ''' </summary>
    Private Sub ZugeordneteMDGrid_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ZugeordneteMDGrid.MouseUp
        Dim SenderGrid As DataGrid = CType(sender, DataGrid)
        'sollte das DatenGrid nicht leer sein, dann wird die Zeile selektiert
        mKPAGlobals.SelectMSGridRowDelegateInvoked.Invoke(SenderGrid, e)
    End Sub

    Private Sub ZusammensetzungGrid_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ZusammensetzungGrid.MouseUp
        Dim SenderGrid As DataGrid = CType(sender, DataGrid)
        'sollte das DatenGrid nicht leer sein, dann wird die Zeile selektiert
        mKPAGlobals.SelectMSGridRowDelegateInvoked.Invoke(SenderGrid, e)
    End Sub

    Private Sub GAFPraezGrid_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GAFPraezGrid.MouseUp
        Dim SenderGrid As DataGrid = CType(sender, DataGrid)
        'sollte das DatenGrid nicht leer sein, dann wird die Zeile selektiert
        mKPAGlobals.SelectMSGridRowDelegateInvoked.Invoke(SenderGrid, e)
    End Sub

    ''' <summary>
    ''' When the galenic form changes while a preparation is being added, assigned forms from an
    ''' earlier choice are discarded, the available forms are reloaded and the required master
    ''' dossiers recomputed.
    ''' </summary>
    Private Sub GalenischeFormComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GalenischeFormComboBox.SelectedIndexChanged
        Try
            ' The new combo value is committed to the bound row first, so the code below reads the
            ' changed form (EndCurrentEdit alone does not write it under Mono).
            GalenischeFormComboBox.DataBindings("SelectedValue").WriteValue()
            GalenischeFormComboBox.DataBindings("SelectedValue").BindingManagerBase.EndCurrentEdit()

            ' GFIsTopic is passed to ShowGAFPraezisierung. Form values 1 and 3 make it True; for
            ' example, 3 gives True and 2 gives False.
            Dim GFIsTopic As Boolean

            Dim newRow As DataRow
            Dim SelectedGalenicForm As Integer
            ' A missing or DBNull selection leaves SelectedGalenicForm at 0 and GFIsTopic at
            ' False, so the deletion block below is skipped.
            If GalenischeFormComboBox.SelectedValue Is Nothing Or GalenischeFormComboBox.SelectedValue Is DBNull.Value Then
            Else
                SelectedGalenicForm = CInt(GalenischeFormComboBox.SelectedValue)
                If SelectedGalenicForm = 1 Or SelectedGalenicForm = 3 Then
                    GFIsTopic = True
                Else
                    GFIsTopic = False
                End If
            End If

            ' Only in the add-preparation mode does a change rebuild the dependent data; in other
            ' modes the handler just resizes the grids.
            If KPAGlobals.MainMode = MainModeEnumeration.Praeparat_hinzufügen Then
                'darf nur ausgeführt werden, wenn die PRP_ID bereits vorhanden ist, sprich, wenn auch die
                'fristgerechte Datenübernahme geschehen ist
                If Not PRP_ID Is Nothing Then
                    'aus den Daten der GalenischenFormComboBox und der PraeparatePropertyFrame.DataSource eine neue Zeile
                    'der Datatable OFFLINE_PRAEP_GFS erzeugen, um eine Abhängigkeit im Grid der Zeilen einzurichten
                    If SelectedGalenicForm > 0 Then
                        ' OFFLINE_PRAEP_GFS rows of this preparation are deleted only when a
                        ' different, non-zero form was chosen before. For example, going from 2 to
                        ' 4 deletes them, but the first choice, where OldSelectedGalenicForm is 0,
                        ' deletes nothing.
                        If OldSelectedGalenicForm > 0 And OldSelectedGalenicForm <> SelectedGalenicForm Then
                            For Each _row In ZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_GFS").Select("PRP_ID = '" & PRP_ID & "'")
                                _row.Delete()
                            Next
                        End If
                        ' The current form is remembered so that the next change can be compared
                        ' against it.
                        OldSelectedGalenicForm = SelectedGalenicForm
                    End If

                    'eventuell bereits zugeordnete GAF wieder incl. Praez auslesen
                    UpdateVerfuegbareGAF()
                    'wenn sich die PRP_GAF_ID in der Tabelle OFFLINE_PRP geändert hat, dann alle abhängigen Einträge übertragen
                    If Not BindingManager Is Nothing AndAlso GalenischeFormComboBox.SelectedIndex <> -1 Then
                        'erst soll das Substanzgrid incl. DataSource aktualisiert werden!!
                        Dim ZusammensetzungBM As CurrencyManager = CType(Me.BindingContext(ZusammensetzungGrid.DataSource, ZusammensetzungGrid.DataMember), CurrencyManager)
                        Dim GAFPraezBM As CurrencyManager = CType(Me.BindingContext(GAFPraezGrid.DataSource, GAFPraezGrid.DataMember), CurrencyManager)
                        newRow = ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position)
                        ' UpdateNotwendigeMD is called only for a row that already has a PRP_ID.
                        If Not newRow.Item("PRP_ID") Is DBNull.Value And Not newRow.Item("PRP_ID") Is Nothing Then
                            ZalteNia.UpdateNotwendigeMD(ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position), ZusammensetzungBM, GAFPraezBM)
                        End If
                    End If
                    ShowGAFPraezisierung(GFIsTopic)
                End If
                If PRP_ID <> Nothing Then
                    GalenischeFormComboBox.DataBindings("SelectedValue").BindingManagerBase.EndCurrentEdit()
                End If
            End If
            AutoSizeDataGrid(ZugeordneteMDGrid, "MDO_BESCHREIB")
            AutoSizeDataGrid(NotwendigeMDGrid, "REFERENZ")
        Catch ex As Exception
            'nothing
        End Try
    End Sub

    ''' <summary>
    ''' Once a PRP_ID exists, a change of therapy direction commits the pending edit on the binding
    ''' manager behind the galenic form combo.
    ''' </summary>
    Private Sub TherapierichtungComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TherapierichtungComboBox.SelectedIndexChanged
        If PRP_ID <> Nothing Then
            GalenischeFormComboBox.DataBindings("SelectedValue").BindingManagerBase.EndCurrentEdit()
        End If
    End Sub

    Private Sub ArtikelNummerTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArtikelNummerTextBox.TextChanged
        If PRP_ID <> Nothing Then
            'lesson learned: hier um ein Haar eine Endlosschleife kassiert
        End If
    End Sub

    ''' <summary>
    ''' Clicking an available galenic form assigns it to the current preparation by adding an
    ''' OFFLINE_PRAEP_GFS row. Clicking a form that is already assigned adds nothing, and the
    ''' available list is reloaded in both cases.
    ''' </summary>
    Private Sub GAFVerfuegbarePraezGrid_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GAFVerfuegbarePraezGrid.MouseDown
        Dim newRow As DataRow
        Dim GAF_ID As ApplikationsArtEnumeration
        Dim SelectedRowIndex As Integer
        Dim MethodenName As String = "'" & mModuleName & "GAFVerfuegbarePraezGrid_MouseDown'"
        Try
            ' The delegate returns the index of the row hit, and -1 is treated as a click on no
            ' row.
            SelectedRowIndex = mKPAGlobals.SelectMSGridRowDelegateInvoked.Invoke(GAFVerfuegbarePraezGrid, e)
            If SelectedRowIndex <> -1 Then
                Dim selectedPRP_ID As String = Nothing
                selectedPRP_ID = CStr(CType(BindingManager.Current, DataRowView).Row.Item("PRP_ID"))

                Dim rowsOFFLINE_PRAEP_GFS() As DataRow

                ' The preparation's existing assignments are found with a string-built filter on
                ' its PRP_ID.
                rowsOFFLINE_PRAEP_GFS = ZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_GFS").Select("PRP_ID = '" & selectedPRP_ID & "'")

                ' Column 0 of the clicked row holds the galenic form id; columns 1 and 2 supply
                ' the name and the master dossier flag for the new row.
                GAF_ID = CType(GAFVerfuegbarePraezGrid.Item(SelectedRowIndex, 0), ApplikationsArtEnumeration)
                Dim GAFPraezExists As Boolean = False
                ' The duplicate check compares GAF_ID only, so each form can be assigned to a
                ' preparation at most once through this grid.
                For Each row As DataRow In rowsOFFLINE_PRAEP_GFS
                    'auf jeden Fall verhindern, dass ein Paar GAF_ID, PRAEZIS_ID mehrfach erfasst wird.
                    If CInt(row.Item("GAF_ID")) = GAF_ID Then
                        GAFPraezExists = True
                        Exit For
                    End If
                Next
                If Not GAFPraezExists Then
                    newRow = ZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_GFS").NewRow

                    newRow.Item("PRP_ID") = ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position)("PRP_ID")
                    ' Each assignment gets its own new GUID as PRP_GAF_ID, while PRP_ID links it
                    ' to the current OFFLINE_PRP row.
                    newRow.Item("PRP_GAF_ID") = mKPAGlobals.KPAEncryption.CreateGUID
                    newRow.Item("GAF_ID") = GAFVerfuegbarePraezGrid.Item(SelectedRowIndex, 0)
                    newRow.Item("GAF_NAME") = GAFVerfuegbarePraezGrid.Item(SelectedRowIndex, 1)
                    newRow.Item("GAF_MD_REQUIRED") = GAFVerfuegbarePraezGrid.Item(SelectedRowIndex, 2)
                    ZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_GFS").Rows.Add(newRow)
                End If
                UpdateVerfuegbareGAF()
            End If
        Catch Exp As Exception
            MessageBox.Show(MLString.ml_string(49, "Unerwarteter Fehler in ") & MethodenName & vbNewLine & Exp.Message, MLString.ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' A single click on an assigned galenic form removes it at once, without asking, and reloads
    ''' the available forms so that it can be chosen again.
    ''' </summary>
    Private Sub GAFPraezGrid_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GAFPraezGrid.MouseDown
        Dim MethodenName As String = "'" & mModuleName & "GAFPraezGrid_MouseDown'"
        Try
            Dim SelectedRowIndex As Integer
            Dim GAFPraezBM As CurrencyManager = CType(Me.BindingContext(GAFPraezGrid.DataSource, GAFPraezGrid.DataMember), CurrencyManager)
            SelectedRowIndex = mKPAGlobals.SelectMSGridRowDelegateInvoked.Invoke(GAFPraezGrid, e)
            If SelectedRowIndex <> -1 Then
                ' The index returned by the selection delegate is used directly as the position in
                ' GAFPraezBM.List.
                GAFPraezBM.List.RemoveAt(SelectedRowIndex)
                UpdateVerfuegbareGAF()
            End If
        Catch Exp As Exception
            MessageBox.Show(MLString.ml_string(49, "Unerwarteter Fehler in ") & MethodenName & vbNewLine & Exp.Message, MLString.ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' A mouse release on the available forms grid only selects the row under the pointer; adding a
    ''' form is handled on mouse down.
    ''' </summary>
    Private Sub GAFVerfuegbarePraezGrid_MouseUp(sender As Object, e As MouseEventArgs) Handles GAFVerfuegbarePraezGrid.MouseUp
        Dim MethodenName As String = "'" & mModuleName & "GAFVerfuegbarePraezGrid_MouseUp'"
        Try
            Dim SenderGrid As DataGrid = CType(sender, DataGrid)
            mKPAGlobals.SelectMSGridRowDelegateInvoked.Invoke(SenderGrid, e)
        Catch Exp As Exception
            MessageBox.Show(MLString.ml_string(49, "Unerwarteter Fehler in ") & MethodenName & vbNewLine & Exp.Message, MLString.ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

End Class
