' Manages the composition list of a preparation on this edit form: adding a substance or potency,
' editing an existing one, and checking the form's required inputs before a save. The add and edit
' paths both open a KPAStoffeEditForm dialog on an OFFLINE_ZUS row. Each hands the dialog the
' composition grid's CurrencyManager and values from the current preparation row, and on OK fills
' the row's display columns through ZalteNia lookups. Adding needs a saved preparation, so
' NeuerStoff may first run EingabePruefen and PraeparatSpeichern. For a single remedy
' (Einzelmittel) each composition row is a potency of the preparation's own substance; otherwise
' rows are separate substances.
Imports ZalteNia.ZalteNia
Imports KPAGlobals.KPAGlobals
Imports KPAEncryption

Imports FenroNo.KPAStoffeEditForm

Partial Public Class KPAPraeparateEditForm
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Adds a composition row. The row is created in OFFLINE_ZUS, prefilled from the preparation
    ''' and from the first existing composition row, then edited in the substance dialog. The row is
    ''' kept on OK and deleted on cancel or on any exception.
    ''' </summary>
    Private Sub NeuerStoff()
        Dim ProcName As String = "'" & mModuleName & "NeuerStoff'"
        Dim NeueZeile As DataRow = Nothing
        Dim ZusManager As BindingManagerBase
        Dim StoffForm As FenroNo.KPAStoffeEditForm
        Dim PrpZeile As DataRow
        Dim Meldung, Titel, StfID As String
        Dim StoffThrID, PrpThrID As Integer
        Dim StoffThrName, PrpThrName As String
        Dim Index As Integer
        Dim Gesamt As Decimal

        Try
            If NeuesPraeparat AndAlso Not PraeparatGespeichert Then
                If Einzelmittel Then
                    Meldung = MLString.ml_string(72, "Vor dem Hinzufügen einer Potenz muss das Präparat gespeichert werden!") & vbCrLf & MLString.ml_string(62, "Soll das Präparat jetzt gespeichert werden?")
                    Titel = MLString.ml_string(73, "Potenz hinzufügen")
                Else
                    Meldung = MLString.ml_string(74, "Vor dem Hinzufügen eines Stoffes muss das Präparat gespeichert werden!") & vbCrLf & MLString.ml_string(62, "Soll das Präparat jetzt gespeichert werden?")
                    Titel = MLString.ml_string(20, "Stoff hinzufügen")
                End If
                ' The And-Also chain runs left to right. Validation runs only after the user
                ' answers Yes, and saving runs only if validation passes. The failure box
                ' therefore appears only when a save was actually attempted; a failed validation
                ' has already shown its own message.
                If MessageBox.Show(Meldung, Titel, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes AndAlso EingabePruefen(True) AndAlso Not PraeparatSpeichern() Then
                    MessageBox.Show(MLString.ml_string(85, "Speichern fehlgeschlagen!"), MLString.ml_string(63, "Präparat speichern"), MessageBoxButtons.OK, MessageBoxIcon.Hand)
                End If
            End If
            ' The same test is repeated after the prompt. Declining, failing validation or failing
            ' to save all end the method here unless PraeparatGespeichert has become true
            ' meanwhile.
            If NeuesPraeparat AndAlso Not PraeparatGespeichert Then
                Return
            End If

            ' For a single remedy, the preparation's substance must fit the preparation's therapy
            ' direction. The check runs before any row is created, so stopping here leaves no
            ' trace.
            If Einzelmittel Then
                PrpThrID = CInt(CType(BindingManager.Current, DataRowView).Row("thr_id"))
                PrpThrName = CStr(Me.ZalteNia.GetTherapierichtungName(PrpThrID))
                StfID = CStr(CType(BindingManager.Current, DataRowView).Row("STF_ID"))
                If Me.ZalteNia.GetStoffTherapierichtungID(StfID) IsNot DBNull.Value Then
                    StoffThrID = CInt(Me.ZalteNia.GetStoffTherapierichtungID(StfID))
                    ' A mismatch between the substance's direction and the preparation's direction
                    ' shows the message, clears the form's DialogResult and leaves the method.
                    If StoffThrID <> PrpThrID Then
                        StoffThrName = CStr(Me.ZalteNia.GetTherapierichtungName(StoffThrID))
                        If MessageBox.Show(MLString.ml_string(75, "Der ausgewählt Stoff ist nur für die Therapierichtung '") & StoffThrName & MLString.ml_string(76, "' zulässig!") & vbCrLf & MLString.ml_string(77, "Es ist aber die Therapierichtung '") & PrpThrName & MLString.ml_string(78, "' ausgewählt."), MLString.ml_string(122, "Stoff/Therapierichtung"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1) <> DialogResult.Yes Then
                            Me.DialogResult = DialogResult.None
                            Return
                        End If
                    End If
                ElseIf PrpThrID = 3 AndAlso MessageBox.Show(MLString.ml_string(129, "Der ausgewählt Stoff darf nicht für die Therapierichtung '") & PrpThrName & MLString.ml_string(130, "' verwendet werden."), MLString.ml_string(122, "Stoff/Therapierichtung"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1) <> DialogResult.Yes Then
                    Me.DialogResult = DialogResult.None
                    Return
                End If
            End If

            StoffForm = New FenroNo.KPAStoffeEditForm(mZalteNia, Me.KPAGlobals, ReadOnlyModus)
            ' This is the same CurrencyManager the grid uses. Moving its Position later also moves
            ' the grid's current row, and the dialog binds to it too.
            ZusManager = CType(Me.BindingContext(ZusammensetzungGrid.DataSource, ZusammensetzungGrid.DataMember), CurrencyManager)
            StoffForm.BindingManager = ZusManager
            ' The row is added to the table at once, but the existing comment further down shows
            ' it joins the composition list only at EndEdit. Until then ZusManager.Count excludes
            ' it, so a count of zero means this is the first entry.
            NeueZeile = Me.ZalteNia.MainDataSet.Tables("OFFLINE_ZUS").NewRow()
            Me.ZalteNia.MainDataSet.Tables("OFFLINE_ZUS").Rows.Add(NeueZeile)
            StoffForm.Einzelmittel = Einzelmittel
            StoffForm.NeuerStoff = True
            StoffForm.GAF_ID = CType(CInt(CType(BindingManager.Current, DataRowView).Row("GAF_ID")), ApplikationsArtEnumeration)
            PrpZeile = CType(BindingManager.Current, DataRowView).Row
            If Not IsDBNull(PrpZeile("STF_ID")) Then
                StoffForm.STF_ID = CStr(PrpZeile("STF_ID"))
            End If
            StoffForm.Sachbeizeichnung = CStr(CType(BindingManager.Current, DataRowView).Row("PRP_SACHBEZ"))
            If CType(BindingManager.Current, DataRowView).Row("THR_ID") IsNot DBNull.Value Then
                StoffForm.THR_ID = CInt(CType(BindingManager.Current, DataRowView).Row("thr_id"))
            End If
            ' The explicit-potency setting comes from the therapy direction selected in the combo
            ' box, not from the row's THR_ID.
            StoffForm.ExplizitePotenzen = Me.ZalteNia.GetTherapierichtungExplizitePotenzen(CInt(TherapierichtungComboBox.SelectedValue))
            If ZusManager.Count = 0 Then
                If Einzelmittel Then
                    StoffForm.ErstePotenz = True
                Else
                    StoffForm.ErsterStoff = True
                End If
            Else
                StoffForm.ErstePotenz = False
                StoffForm.ErsterStoff = False
            End If

            NeueZeile.BeginEdit()
            NeueZeile("ZUS_ID") = Me.KPAGlobals.KPAEncryption.CreateGUID()
            ' The preparation row is taken by binding position from the OFFLINE_PRP table. This
            ' relies on the table's row order matching the binding list's order.
            NeueZeile("PRP_ID") = Me.ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position)("PRP_ID")
            If Einzelmittel Then
                NeueZeile("STF_ID") = CType(BindingManager.Current, DataRowView).Row("STF_ID")
                NeueZeile("STB_NAME") = CType(BindingManager.Current, DataRowView).Row("STB_NAME")
                ' Later potencies copy the quality monograph, production method and both precision
                ' texts from the first potency, so they start with the same values.
                If Not StoffForm.ErstePotenz Then
                    NeueZeile("QUA_ID") = CType(CType(ZusManager, CurrencyManager).List(0), DataRowView).Row("QUA_ID")
                    NeueZeile("HVF_ID") = CType(CType(ZusManager, CurrencyManager).List(0), DataRowView).Row("HVF_ID")
                    NeueZeile("ZUS_PRAEZIS") = CType(CType(ZusManager, CurrencyManager).List(0), DataRowView).Row("ZUS_PRAEZIS")
                    NeueZeile("ZUS_PRAEZIS_2") = CType(CType(ZusManager, CurrencyManager).List(0), DataRowView).Row("ZUS_PRAEZIS_2")
                End If
            ElseIf Not StoffForm.ErsterStoff Then
                NeueZeile("ZUE_ID") = CType(CType(ZusManager, CurrencyManager).List(0), DataRowView).Row("ZUE_ID")
                Dim ZusRowView As DataRowView
                For Index = 0 To CType(ZusManager, CurrencyManager).List.Count - 1
                    ZusRowView = CType(CType(ZusManager, CurrencyManager).List(Index), DataRowView)
                    Gesamt = Gesamt + CDec(ZusRowView("ZUS_Menge"))
                    StoffForm.GesamtKonzentration = Gesamt
                Next
            End If
            ' The row joins the composition list here. Mono's DataGrid fails for the rest of the
            ' session when its empty list gets a first row (it moves onto the row before it has made
            ' room for it), so the grid lets go of the list meanwhile.
            ZusammensetzungGrid.SetDataBinding(Nothing, ZusammensetzungGrid.DataMember)
            NeueZeile.EndEdit()
            ZusammensetzungGrid.SetDataBinding(mZalteNia.MainDataSet, ZusammensetzungGrid.DataMember)
            ' The new row now sits last in the list, so the grid and the dialog are put on it.
            ZusManager.Position = ZusManager.Count - 1

            StoffForm.DoDataBindings()
            StoffForm.FormatForm()
            StoffForm.EditRow = NeueZeile
            ' A fresh edit is opened after the EndEdit above. The dialog's changes are then
            ' committed only in the OK branch.
            NeueZeile.BeginEdit()
            If StoffForm.ShowDialog() = DialogResult.OK Then
                ' The dialog stores only IDs. The display columns shown in the grid are filled
                ' here from those IDs through ZalteNia lookups.
                NeueZeile("POT_CODE") = Me.ZalteNia.GetPotCode(CInt(NeueZeile("POT_ID")))
                If Not Einzelmittel Then
                    NeueZeile("ZUE_NAME") = Me.ZalteNia.GetZUSEinheitName(CInt(NeueZeile("ZUE_ID")))
                End If
                NeueZeile("STB_NAME") = Me.ZalteNia.GetStoffName(CStr(NeueZeile("STF_ID")))
                NeueZeile("STF_PFLANZENTEIL") = Me.ZalteNia.GetStoffPflanzenteil(CStr(NeueZeile("STF_ID")))
                NeueZeile("QUA_NAME") = Me.ZalteNia.GetQualtitaetsmonographieName(CInt(NeueZeile("QUA_ID")))
                NeueZeile("HVF_NAME") = Me.ZalteNia.GetHVFName(CInt(NeueZeile("HVF_ID")))
                NeueZeile("HVF_MD_REQUIRED") = Me.ZalteNia.GetHVFMDRequired(CInt(NeueZeile("HVF_ID")))
                NeueZeile("STF_MD_REQUIRED") = Me.ZalteNia.GetStoffMDRequired(CStr(NeueZeile("STF_ID")))
                NeueZeile("STF_TSE_FORM") = Me.ZalteNia.GetStoffTSEFormular(CStr(NeueZeile("STF_ID")))
                NeueZeile("STS_NAME") = Me.ZalteNia.GetStoffStatusName(CStr(NeueZeile("STF_ID")))
                NeueZeile("THR_ID") = Me.ZalteNia.GetStoffTherapierichtungID(CStr(NeueZeile("STF_ID")))
                ' THR_NAME is looked up only when the substance has a therapy direction; otherwise
                ' it is left as it is.
                If NeueZeile("THR_ID") IsNot DBNull.Value Then
                    NeueZeile("THR_NAME") = Me.ZalteNia.GetTherapierichtungName(CInt(NeueZeile("THR_ID")))
                End If
                ' Both precision texts are cut to their first 65536 characters. A 70000-character
                ' entry keeps its first 65536 characters; shorter or null values are left as they
                ' are.
                If NeueZeile("ZUS_PRAEZIS_2") IsNot Nothing AndAlso NeueZeile("ZUS_PRAEZIS_2") IsNot DBNull.Value Then
                    Dim Praezis2 As String = CStr(NeueZeile("ZUS_PRAEZIS_2"))
                    If Praezis2.Length > 65536 Then
                        Praezis2 = Strings.Left(Praezis2, 65536)
                        NeueZeile("ZUS_PRAEZIS_2") = Praezis2
                    End If
                End If
                If NeueZeile("ZUS_PRAEZIS") IsNot Nothing AndAlso NeueZeile("ZUS_PRAEZIS") IsNot DBNull.Value Then
                    Dim Praezis As String = CStr(NeueZeile("ZUS_PRAEZIS"))
                    If Praezis.Length > 65536 Then
                        Praezis = Strings.Left(Praezis, 65536)
                        NeueZeile("ZUS_PRAEZIS") = Praezis
                    End If
                End If
                NeueZeile.EndEdit()
            Else
                ' Mono's DataGrid keeps its current row when the current last row goes (the list
                ' moves back without notice), so the list moves to the row before first.
                ZusManager.Position = ZusManager.Count - 2
                NeueZeile.Delete()
            End If

            ' For a single remedy the substance can be chosen only while no potency exists. Once
            ' rows exist they carry the preparation's STF_ID, copied when they were added.
            If Einzelmittel Then
                If ZusManager.Count = 0 Then
                    StoffAuswahlButton.Enabled = True
                Else
                    StoffAuswahlButton.Enabled = False
                End If
            End If
        Catch ex As Exception
            ' NeueZeile is still Nothing if the failure came before the row was created. Delete
            ' then throws, and the inner Try swallows that so the original message is still shown.
            Try
                NeueZeile.Delete()
            Catch ex2 As Exception
            End Try
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the substance dialog on the current composition row. On OK it refreshes the row's
    ''' looked-up display columns and the required-documents list, and it resizes the grids whatever
    ''' the dialog returned.
    ''' </summary>
    Private Sub StoffBearbeiten()
        Dim ProcName As String = "'" & mModuleName & "StoffBearbeiten'"
        Dim StoffForm As FenroNo.KPAStoffeEditForm = New FenroNo.KPAStoffeEditForm(Me.ZalteNia, Me.KPAGlobals, ReadOnlyModus)

        Try
            Dim ZusZeile As DataRow
            Dim ZusManager As CurrencyManager = CType(Me.BindingContext(ZusammensetzungGrid.DataSource, ZusammensetzungGrid.DataMember), CurrencyManager)
            ' An empty composition has no current row to edit, so the method returns before the
            ' dialog is shown.
            If ZusManager.List.Count = 0 Then
                Return
            End If
            ZusZeile = CType(ZusManager.Current, DataRowView).Row
            StoffForm.ExplizitePotenzen = Me.ZalteNia.GetTherapierichtungExplizitePotenzen(CInt(TherapierichtungComboBox.SelectedValue))
            StoffForm.Einzelmittel = Einzelmittel
            StoffForm.NeuerStoff = False
            StoffForm.GAF_ID = CType(CInt(Me.ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position)("GAF_ID")), ApplikationsArtEnumeration)
            StoffForm.STF_ID = CType(BindingManager.Current, DataRowView).Row("STF_ID").ToString()
            StoffForm.Sachbeizeichnung = CStr(Me.ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position)("PRP_SACHBEZ"))
            If Me.ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position)("THR_ID") IsNot DBNull.Value Then
                StoffForm.THR_ID = CInt(Me.ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position)("THR_ID"))
            End If
            ' ErstePotenz or ErsterStoff is true when the edited row is the only one in the list.
            ' With no rows the method has already returned, so one of the two branches always
            ' applies.
            If Einzelmittel Then
                If ZusManager.List.Count > 1 Then
                    StoffForm.ErstePotenz = False
                ElseIf ZusManager.List.Count = 1 Then
                    StoffForm.ErstePotenz = True
                End If
            ElseIf ZusManager.List.Count > 1 Then
                StoffForm.ErsterStoff = False
            ElseIf ZusManager.List.Count = 1 Then
                StoffForm.ErsterStoff = True
            End If
            ' In read-only mode no edit is opened, so the row is not changed.
            If Not ReadOnlyModus Then
                ZusZeile.BeginEdit()
            End If
            StoffForm.EditRow = ZusZeile
            StoffForm.BindingManager = ZusManager
            ' The dialog shares this form's BindingContext. Its bindings therefore use the same
            ' currency managers and the same current row as the grids here.
            StoffForm.BindingContext = Me.BindingContext
            StoffForm.DoDataBindings()
            StoffForm.FormatForm()
            If Not ReadOnlyModus Then
                ZusZeile.BeginEdit()
            End If
            If StoffForm.ShowDialog(Me) = DialogResult.OK Then
                ' The dialog stores only IDs. Each display column is looked up again here, since
                ' the user may have changed the potency, unit, quality, production method or
                ' substance.
                ZusZeile("POT_CODE") = Me.ZalteNia.GetPotCode(CInt(ZusZeile("POT_ID")))
                If Not Einzelmittel Then
                    ZusZeile("ZUE_NAME") = Me.ZalteNia.GetZUSEinheitName(CInt(ZusZeile("ZUE_ID")))
                End If
                ZusZeile("QUA_NAME") = Me.ZalteNia.GetQualtitaetsmonographieName(CInt(ZusZeile("QUA_ID")))
                ZusZeile("HVF_NAME") = Me.ZalteNia.GetHVFName(CInt(ZusZeile("HVF_ID")))
                ZusZeile("HVF_MD_REQUIRED") = Me.ZalteNia.GetHVFMDRequired(CInt(ZusZeile("HVF_ID")))
                ZusZeile("STF_MD_REQUIRED") = Me.ZalteNia.GetStoffMDRequired(CStr(ZusZeile("STF_ID")))
                ZusZeile("STF_TSE_FORM") = Me.ZalteNia.GetStoffTSEFormular(CStr(ZusZeile("STF_ID")))
                ZusZeile("STS_NAME") = Me.ZalteNia.GetStoffStatusName(CStr(ZusZeile("STF_ID")))
                ZusZeile("THR_ID") = Me.ZalteNia.GetStoffTherapierichtungID(CStr(ZusZeile("STF_ID")))
                If ZusZeile("THR_ID") IsNot DBNull.Value Then
                    ZusZeile("THR_NAME") = Me.ZalteNia.GetTherapierichtungName(CInt(ZusZeile("THR_ID")))
                End If
                Dim Praezis As String
                ' The precision texts are capped at their first 65536 characters, just as when a
                ' row is added.
                If ZusZeile("ZUS_PRAEZIS") IsNot Nothing AndAlso ZusZeile("ZUS_PRAEZIS") IsNot DBNull.Value Then
                    Praezis = CStr(ZusZeile("ZUS_PRAEZIS"))
                    If Praezis.Length > 65536 Then
                        Praezis = Strings.Left(Praezis, 65536)
                        ZusZeile("ZUS_PRAEZIS") = Praezis
                    End If
                End If
                Dim Praezis2 As String
                If ZusZeile("ZUS_PRAEZIS_2") IsNot Nothing AndAlso ZusZeile("ZUS_PRAEZIS_2") IsNot DBNull.Value Then
                    Praezis2 = CStr(ZusZeile("ZUS_PRAEZIS_2"))
                    If Praezis2.Length > 65536 Then
                        Praezis2 = Strings.Left(Praezis2, 65536)
                        ZusZeile("ZUS_PRAEZIS_2") = Praezis2
                    End If
                End If
                ZusZeile.EndEdit()
                Dim ZusCM As CurrencyManager = CType(Me.BindingContext(ZusammensetzungGrid.DataSource, ZusammensetzungGrid.DataMember), CurrencyManager)
                Dim GafPraezCM As CurrencyManager = CType(Me.BindingContext(GAFPraezGrid.DataSource, GAFPraezGrid.DataMember), CurrencyManager)
                ' The documents required for the preparation are recomputed from its row, its
                ' composition and its dosage-form precisions, because production method and
                ' substance may have changed.
                Me.ZalteNia.UpdateNotwendigeMD(mZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position), ZusCM, GafPraezCM)
            End If
            ' Column widths are adjusted after every dialog, whether or not its changes were
            ' accepted.
            AutoSizeDataGrid(ZusammensetzungGrid, "ZUS_PRAEZIS")
            AutoSizeDataGrid(NotwendigeMDGrid, "REFERENZ")
        Catch ex As Exception
            MessageBox.Show(MLString.ml_string(49, "Unerwarteter Fehler in ") & ProcName & vbCrLf & ex.Message, MLString.ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the required fields and, for an existing preparation, whether the first composition
    ''' row's production method is still active. Returns False if any check fails and lists all
    ''' failures in one message unless DisplayMessage is False.
    ''' </summary>
    Private Function EingabePruefen(Optional ByVal DisplayMessage As Boolean = True) As Boolean
        Dim Ok As Boolean = True
        Dim Anzahl As Integer = 0
        ' Fehler is filled from index 1. Each failure grows the array by one with ReDim Preserve,
        ' and index 0 stays unused. With both Sachbezeichnung and Therapierichtung empty, Anzahl
        ' ends at 2 and Fehler(1) and Fehler(2) hold the two names.
        Dim Fehler() As String = Nothing

        If Einzelmittel AndAlso StoffnameTextBox.Text = "" Then
            Anzahl = Anzahl + 1
            Ok = False
            ReDim Preserve Fehler(Anzahl)
            Fehler(Anzahl) = MLString.ml_string(79, "Stoffname")
        End If
        If SachbezeichnungTextBox.Text = "" Then
            Anzahl = Anzahl + 1
            Ok = False
            ReDim Preserve Fehler(Anzahl)
            Fehler(Anzahl) = MLString.ml_string(80, "Sachbezeichnung")
        End If
        If FirmenbasisDossierComboBox.Text = "" Then
            Anzahl = Anzahl + 1
            Ok = False
            ReDim Preserve Fehler(Anzahl)
            Fehler(Anzahl) = MLString.ml_string(54, "Firmenbasisdossier Nr.")
        End If
        If TherapierichtungComboBox.Text = "" Then
            Anzahl = Anzahl + 1
            Ok = False
            ReDim Preserve Fehler(Anzahl)
            Fehler(Anzahl) = MLString.ml_string(81, "Therapierichtung")
        End If
        If GalenischeFormComboBox.Text = "" Then
            Anzahl = Anzahl + 1
            Ok = False
            ReDim Preserve Fehler(Anzahl)
            Fehler(Anzahl) = MLString.ml_string(120, "Applikationsart")
        End If

        ' Only the first composition row's production method is checked, as NeuerStoff copies it
        ' to later potencies. A new preparation skips the check.
        If Not mNeuesPraeparat Then
            Dim HvfView As DataView = CType(Me.ZalteNia.GetActiveHerstllerverfahren(), DataView)
            Dim HvfID As Integer
            Dim ZusManager As CurrencyManager = CType(Me.BindingContext(ZusammensetzungGrid.DataSource, ZusammensetzungGrid.DataMember), CurrencyManager)
            If ZusManager.Count > 0 Then
                HvfID = CInt(CType(ZusManager.List(0), DataRowView).Row("HVF_ID"))
                ' DataView.Find searches on the sort key, so the sort must be set to HVF_ID first.
                ' A negative result means the ID is not among the active production methods.
                HvfView.Sort = "HVF_ID"
                If HvfView.Find(HvfID) < 0 Then
                    Anzahl = Anzahl + 1
                    Ok = False
                    ReDim Preserve Fehler(Anzahl)
                    Fehler(Anzahl) = MLString.ml_string(162, "Das gewählte Herstellverfahren ist nicht mehr aktiv!")
                End If
            End If
        End If

        If Not Ok Then
            Dim Meldung As String = MLString.ml_string(82, "Folgende Eingaben fehlen oder sind nicht korrekt: ") & vbCrLf
            Dim i As Integer
            ' The loop runs from 1 to Anzahl, matching the 1-based filling of Fehler, so every
            ' recorded failure is listed.
            For i = 1 To Anzahl
                Meldung = Meldung & " - " & Fehler(i) & vbCrLf
            Next
            If DisplayMessage Then
                MessageBox.Show(Meldung, MLString.ml_string(63, "Präparat speichern"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If
        Return Ok
    End Function
End Class
