' Validates a preparation row against its ingredient, precision and master-dossier rows in
' MainDataSet, copies a preparation together with its child rows, and checks each ingredient for
' inactive status, concentration limits and, for complex remedies, uniform units and total amount.
' UeberpruefePraepart is the entry point: it calls UeberpruefeStoffe and several other checks,
' which hand back result tables and flags through ByRef parameters, then turns each finding into
' message text. Whenever a CurrencyManager is passed, the rows bound to it are checked; otherwise
' rows are selected from the offline tables by PRP_ID. Each method catches its own exceptions,
' shows a message box and reports failure through its Boolean result.
Option Strict Off
Option Explicit On

Imports System.Data.OracleClient
Imports System.Text
Imports System.Windows.Forms

Partial Public Class ZalteNia

#Region "Member"
#End Region

#Region "Artikeldaten"
    ''' <summary>
    ''' Runs every check without stopping at the first failure, so MessageText collects all
    ''' findings, each followed by a blank line; returns True only when no check set ReturnValue to
    ''' False. A helper that returns False, or any other exception, ends in the Catch: the error box
    ''' is shown and the result is False, while MessageText keeps the Nothing set below because it
    ''' is only assigned near the end.
    ''' </summary>
    Public Function UeberpruefePraepart(ByVal PraeparateRow As System.Data.DataRow, ByVal CM_ZUS As CurrencyManager, ByVal CM_GAF As CurrencyManager, ByVal CM_MDO As CurrencyManager, ByVal ShowMessage As Boolean, ByRef MessageText As String) As Boolean

        Dim ReturnValue As Boolean = True
        Dim ThisMethod As String = "'" & Me.mModuleName & System.Reflection.MethodInfo.GetCurrentMethod.Name
        Dim MessageBuilder As New StringBuilder
        Try

            ' Cleared first so that a caller reading MessageText after an exception gets Nothing
            ' rather than a stale text.
            MessageText = Nothing

            Dim PraeparatID As String

            Dim Value As Object = PraeparateRow("PRP_ID")
            ' A missing PRP_ID is not a validation finding; the exception goes straight to the
            ' Catch and the method returns False.
            If (Not Value Is Nothing) And (Not Value Is DBNull.Value) Then
                PraeparatID = CStr(PraeparateRow("PRP_ID"))
            Else
                Throw New Exception(MLString.ml_string(15, "Präparat ID kann nicht ermittelt werden!"))
            End If

            ' **** Hat das Präparat mindestens einen Stoff (PPW)
            Dim PraeparatZusRows() As DataRow
            ' The ingredient-count rule reads OFFLINE_ZUS directly, even when CM_ZUS is supplied,
            ' so unsaved bound rows that are not in that table are not counted. The ID is quoted
            ' into the filter and compared as a string.
            PraeparatZusRows = MainDataSet.Tables("OFFLINE_ZUS").Select("PRP_ID = '" & PraeparatID & "'")
            Dim HatStoff As Boolean = (PraeparatZusRows.Length > 0)

            If Not HatStoff Then
                ReturnValue = False
                MessageBuilder.Append(MLString.ml_string(16, "Das Präparat benötigt mindestens 1 zugeordneten Stoff/Potenz"))
                MessageBuilder.Append(vbCrLf)
                MessageBuilder.Append(vbCrLf)
            End If

            ' **** Hat das Präparat eine Applikationsart oral -> Präzisierung ist Pflicht
            Dim PraeparatGFSRows() As DataRow

            ' **** NEU: Applikationsatr 'oral' -> Präzisierung
            If (CInt(PraeparateRow("GAF_ID")) = 1) Then
                ' GAF_ID 1, the case the comment above calls oral, requires at least one
                ' OFFLINE_PRAEP_GFS row for the preparation; any number of rows from one upward
                ' passes.
                PraeparatGFSRows = MainDataSet.Tables("OFFLINE_PRAEP_GFS").Select("PRP_ID = '" & PraeparatID & "'")
                Dim HatPraezisierung As Boolean = (PraeparatGFSRows.Length > 0)

                If Not HatPraezisierung Then
                    ReturnValue = False
                    MessageBuilder.Append(MLString.ml_string(17, "Die Applikationsart 'oral' benötigt mindestens 1 Präzisierung"))
                    MessageBuilder.Append(vbCrLf)
                    MessageBuilder.Append(vbCrLf)
                End If
            End If

            ' **** NEU: Applikationsart 'extern' -> Präzisierung
            If (CInt(PraeparateRow("GAF_ID")) = 3) Then
                ' Same rule for GAF_ID 3, labelled extern above, with its own message; the two
                ' branches are exclusive because GAF_ID holds one value.
                PraeparatGFSRows = MainDataSet.Tables("OFFLINE_PRAEP_GFS").Select("PRP_ID = '" & PraeparatID & "'")
                Dim HatPraezisierung As Boolean = (PraeparatGFSRows.Length > 0)

                If Not HatPraezisierung Then
                    ReturnValue = False
                    MessageBuilder.Append(MLString.ml_string(18, "Die Applikationsart 'extern' benötigt mindestens 1 Präzisierung"))
                    MessageBuilder.Append(vbCrLf)
                    MessageBuilder.Append(vbCrLf)
                End If
            End If

            ' *** Präparat Masterdossier

            Dim ActPraepMDTable As System.Data.DataTable = MainDataSet.Tables("OFFLINE_MDO").Clone

            Dim ActPraepMDRows() As DataRow

            ' With CM_MDO, the dossiers currently bound to it, including edits not yet in the
            ' table, are used; without it, the assigned rows come from OFFLINE_PRAEP_MDS by
            ' PRP_ID.
            If CM_MDO IsNot Nothing Then

                ' With an empty list this becomes a zero-length array, so the copy loop below does
                ' not run.
                ReDim ActPraepMDRows(CM_MDO.List.Count - 1)

                For i As Integer = 0 To (CM_MDO.List.Count - 1)
                    ActPraepMDRows(i) = DirectCast(CM_MDO.List.Item(i), DataRowView).Row
                Next i
            Else
                ActPraepMDRows = MainDataSet.Tables("OFFLINE_PRAEP_MDS").Select("PRP_ID = '" & PraeparatID & "'")
            End If

            ' Builds a working table with the OFFLINE_MDO schema (Clone copies columns only, no
            ' rows) holding each assigned MDO_ID and its type from GetMDOTypID. The later checks
            ' count these rows by MDT_ID: 1 for ingredients, 2 for application type and 3 for
            ' manufacturing, as their comments name them.
            For i As Integer = 0 To ActPraepMDRows.Length - 1
                Dim _newRow As System.Data.DataRow = ActPraepMDTable.NewRow
                _newRow("MDO_ID") = ActPraepMDRows(i)("MDO_ID")
                _newRow("MDT_ID") = GetMDOTypID(CStr(ActPraepMDRows(i)("MDO_ID")))
                ActPraepMDTable.Rows.Add(_newRow)
            Next i

            '- Überprüfung: Stoff/Potenz mit Masterdossier (?)
            '- Überprüfung: Potenz meldefähig
            'Überprüfung aller Stoffe (POTENZ /Stoff / Konzentration / Minimaldosis )

            Dim Rows_StoffMitMD As System.Data.DataTable
            Dim Rows_Nichtzulaessig As System.Data.DataTable

            Dim FehlerGesamtMenge As Boolean
            Dim UnterschiedlicheEinheiten As Boolean

            Dim Rows_InaktiveStoffe As System.Data.DataTable

            ' UeberpruefeStoffe returns False only after catching an exception and showing its own
            ' error box, so this throw leads to a second box from this method's Catch.
            If Not UeberpruefeStoffe(PraeparateRow, CM_ZUS, Rows_Nichtzulaessig, Rows_InaktiveStoffe, Rows_StoffMitMD, UnterschiedlicheEinheiten, FehlerGesamtMenge) Then
                Throw New Exception(MLString.ml_string(10, "Überprüfung der Stoffe fehlgeschlagen!"))
            End If

            ' *** Inaktive Stoffe
            If Rows_InaktiveStoffe.Rows.Count > 0 Then
                ReturnValue = False
                ' Each inactive ingredient is listed by STB_NAME on its own indented line starting
                ' with a dash.
                MessageBuilder.Append(MLString.ml_string(66, "Foldende Stoffe sind inaktiv: "))
                MessageBuilder.Append(vbCrLf)
                Dim _row As DataRow
                For Each _row In Rows_InaktiveStoffe.Rows
                    MessageBuilder.Append("  ")
                    MessageBuilder.Append("- ")
                    MessageBuilder.Append(_row("STB_NAME"))
                    MessageBuilder.Append(vbCrLf)
                Next
                MessageBuilder.Append(vbCrLf)
            End If

            ' *** Nicht zulässige Stoffe /Potenzen
            If Rows_Nichtzulaessig.Rows.Count > 0 Then
                ReturnValue = False
                MessageBuilder.Append(MLString.ml_string(11, "Folgende Stoffe/Potenzen sind nicht meldefähig: "))
                MessageBuilder.Append(vbCrLf)
                Dim _row As DataRow
                For Each _row In Rows_Nichtzulaessig.Rows
                    MessageBuilder.Append("  ")
                    MessageBuilder.Append("- ")
                    MessageBuilder.Append(_row("STB_NAME"))
                    MessageBuilder.Append(" (")
                    MessageBuilder.Append(_row("POT_CODE"))


                    ' Code and height are joined with no separator, so a code X with height 6
                    ' prints as (X6). For POT_ID 6 the height goes through a pattern with up to 31
                    ' optional decimals, so a small value such as 0.00001 appears as a plain
                    ' decimal without exponent or trailing zeros.
                    If CInt(_row("POT_ID")) <> 6 Then

                        MessageBuilder.Append(_row("ZUS_POT_HOEHE"))
                    Else

                        MessageBuilder.Append(Format(_row("ZUS_POT_HOEHE"), "0.###############################"))
                    End If

                    MessageBuilder.Append(")")
                    MessageBuilder.Append(vbCrLf)
                Next
                MessageBuilder.Append(vbCrLf)
            End If

            ' *** Stoffe /Potenzen mit Masterdossier
            Dim AnzahlMasterdossier As Integer
            ' Zuerst mal die Anzahl Masterdossiers, die benötigt werden, ermitteln
            AnzahlMasterdossier = Rows_StoffMitMD.Rows.Count
            ' AnzahlMasterdossier is the number of ingredient rows that UeberpruefeStoffe rated as
            ' needing a dossier.
            If AnzahlMasterdossier > 0 Then

                ' Dann die Anzahl Masterdossiers, welche die Stoff/Potenz Präparate haben, ermitteln
                Dim AnzahlFehlendeMD As Integer
                ' Despite its name, the count holds assigned dossiers of type 1. The error appears
                ' only when there are none, so one such dossier satisfies any number of
                ' ingredients. For example, three rows needing a dossier and one type-1 dossier
                ' produce no message. This differs from the manufacturing and application checks,
                ' which compare the two counts.
                AnzahlFehlendeMD = ActPraepMDTable.Select("MDT_ID = 1").Length
                If AnzahlFehlendeMD = 0 Then

                    ReturnValue = False
                    MessageBuilder.Append(MLString.ml_string(19, "Es gibt"))
                    MessageBuilder.Append(" ")
                    MessageBuilder.Append(AnzahlMasterdossier.ToString)
                    MessageBuilder.Append(" ")
                    MessageBuilder.Append(MLString.ml_string(20, "Stoff(e)/Potenz(en)"))
                    MessageBuilder.Append(" ")
                    MessageBuilder.Append(MLString.ml_string(21, "die ein Masterdossier benötigen:"))
                    MessageBuilder.Append(vbCrLf)

                    Dim _row As DataRow
                    For Each _row In Rows_StoffMitMD.Rows
                        MessageBuilder.Append("  ")
                        MessageBuilder.Append("- ")
                        MessageBuilder.Append(_row("STB_NAME"))
                        MessageBuilder.Append(" (")
                        MessageBuilder.Append(_row("POT_CODE"))

                        ' Same potency formatting as in the non-reportable list above.
                        If CInt(_row("POT_ID")) <> 6 Then

                            MessageBuilder.Append(_row("ZUS_POT_HOEHE"))
                        Else

                            MessageBuilder.Append(Format(_row("ZUS_POT_HOEHE"), "0.###############################"))
                        End If

                        MessageBuilder.Append(")")
                        MessageBuilder.Append(vbCrLf)
                    Next
                    MessageBuilder.Append(MLString.ml_string(22, "aber keine dem Präparat vom Typ 'Stoff'"))
                    MessageBuilder.Append(" ")
                    MessageBuilder.Append(MLString.ml_string(23, "zugeordnete Masterdossiers"))
                    MessageBuilder.Append(vbCrLf)
                    MessageBuilder.Append(vbCrLf)

                End If
            End If

            ' *** Komplexmittel: Einheiten und Gesamtmenge der Stoffe
            If CInt(PraeparateRow("PRT_ID")) = 2 Then
                ' PRT_ID 2 is the complex-remedy case. The two findings exclude each other: the
                ' total amount is reported only when all units agree, matching UeberpruefeStoffe,
                ' which only evaluates the total in that case. For other preparation types both
                ' flags stay at their default False.
                If UnterschiedlicheEinheiten Then
                    ReturnValue = False
                    MessageBuilder.Append(MLString.ml_string(59, "Das Präparat enthält Stoffe mit unterschiedlichen Einheiten."))
                    MessageBuilder.Append(vbCrLf)
                    MessageBuilder.Append(MLString.ml_string(60, "Dies ist bei Komplexmitteln nicht erlaubt!"))
                    MessageBuilder.Append(vbCrLf)
                    MessageBuilder.Append(vbCrLf)
                End If
                If Not UnterschiedlicheEinheiten Then
                    If FehlerGesamtMenge Then
                        ReturnValue = False
                        MessageBuilder.Append(MLString.ml_string(61, "Die Gesamtmenge der Stoffe ist nicht zulässig!"))
                        MessageBuilder.Append(vbCrLf)
                        MessageBuilder.Append(vbCrLf)
                    End If
                End If
            End If

            ' *** Überprüfung vom Therapierichtung und Stoff
            ' Muss die Therapierichtung überhaupt überprüft werden ?
            If (CInt(PraeparateRow("THR_ID")) = 10) AndAlso (CInt(PraeparateRow("PRT_ID")) = 1) Then
                ' THR_ID 10 together with PRT_ID 1 is always a finding. The message names the
                ' therapy direction through GetTherapierichtungName.
                ReturnValue = False
                MessageBuilder.Append(MLString.ml_string(24, "Die Therapierichtung '"))
                MessageBuilder.Append(GetTherapierichtungName(CInt(PraeparateRow("THR_ID"))))
                MessageBuilder.Append("' ")
                MessageBuilder.Append(MLString.ml_string(25, "ist nur für Komplexmittel zulässig."))
                MessageBuilder.Append(vbCrLf)
                MessageBuilder.Append(vbCrLf)
            End If

            Dim StoffAuswahlTHRNichtZulaessigRows As System.Data.DataTable
            ' Fills a table of ingredients not allowed for the chosen therapy direction. A False
            ' result is turned into an exception, and so into an overall False.
            If Not UeberpruefeStoffTherapierichtung(PraeparateRow, CM_ZUS, StoffAuswahlTHRNichtZulaessigRows) Then
                Throw New Exception(MLString.ml_string(26, "Überprüfung Therapierichtung fehlgeschlagen!"))
            End If

            ' *** Stoffe, die für die Therapierichtung nicht zugelassen sind
            AnzahlMasterdossier = StoffAuswahlTHRNichtZulaessigRows.Rows.Count
            ' AnzahlMasterdossier is reused here as a plain row count of disallowed ingredients;
            ' no dossier is involved.
            If AnzahlMasterdossier > 0 Then

                ReturnValue = False
                ' Each listed ingredient shows its STB_NAME and the THR_NAME carried in its row,
                ' after a heading naming the preparation's own direction.
                Dim TherapieRichtung As String = CStr(GetTherapierichtungName(CInt(PraeparateRow("THR_ID"))))

                MessageBuilder.Append(MLString.ml_string(27, "Folgende Stoffe sind für die ausgewählte Therapierichtung"))
                MessageBuilder.Append(vbCrLf)
                MessageBuilder.Append("(")
                MessageBuilder.Append(TherapieRichtung)
                MessageBuilder.Append(MLString.ml_string(29, ") nicht zugelassen:"))
                MessageBuilder.Append(vbCrLf)

                Dim _row As DataRow
                For Each _row In StoffAuswahlTHRNichtZulaessigRows.Rows
                    MessageBuilder.Append("  ")
                    MessageBuilder.Append("- ")
                    MessageBuilder.Append(_row("STB_NAME"))
                    MessageBuilder.Append(" (")
                    MessageBuilder.Append(_row("THR_NAME"))
                    MessageBuilder.Append(")")
                    MessageBuilder.Append(vbCrLf)
                Next
                MessageBuilder.Append(vbCrLf)
                MessageBuilder.Append(vbCrLf)
            End If


            ' *** Überprüfung Herstellverfahren 
            Dim HerstellverfahrenRows As System.Data.DataTable
            ' Returns a table of rows whose manufacturing method needs a dossier. It is computed
            ' from PraeparateRow and CM_ZUS.
            If Not UeberpruefeHerstellverfahren(PraeparateRow, CM_ZUS, HerstellverfahrenRows) Then
                Throw New Exception(MLString.ml_string(14, "Überprüfung Herstellverfahren fehlgeschlagen!"))
            End If

            ' *** Masterdossier für Herstellverfahren 
            AnzahlMasterdossier = HerstellverfahrenRows.Rows.Count
            If AnzahlMasterdossier > 0 Then

                ' Gibt es mindestens ein Masterdossier, welches dem Präparat vom Typ "Herstellung" zugeordnet ist ?
                Dim AnzahlVorhandeneMD As Integer
                AnzahlVorhandeneMD = ActPraepMDTable.Select("MDT_ID = 3").Length
                ' Unlike the ingredient rule, this compares counts: two rows needing one and one
                ' type-3 dossier gives a finding, while one and one passes.
                If AnzahlMasterdossier > AnzahlVorhandeneMD Then
                    ReturnValue = False
                    MessageBuilder.Append(MLString.ml_string(30, "Das Herstellverfahren benötigt ein Masterdossier"))
                    MessageBuilder.Append(vbCrLf)
                    MessageBuilder.Append(vbCrLf)
                End If

            End If

            ' *** Aktives Herstellverfahren 
            If UeberpruefeAktiveHerstellverfahren(PraeparateRow) = False Then
                ' Das Herstellverfahren ist nicht mehr gültig!
                ReturnValue = False
                ' This check and the two that follow return no table; a False result is reported
                ' as a finding, not as an exception.
                MessageBuilder.Append(MLString.ml_string(76, "Das gewählte Herstellverfahren ist nicht mehr aktiv!"))
                MessageBuilder.Append(vbCrLf)
                MessageBuilder.Append(vbCrLf)
            End If


            ' ###############################################
            ' #####   Galenische Form / Präzisierung
            ' *** Galenische Form / Präzisierung ist gültig?
            If UeberpruefeGalenischeForm(PraeparateRow) = False Then
                ' Die Darreichungsform oder Präzisierung ist ungültig, weil sie mit der Therapierichtung nicht vereinbar ist!
                ReturnValue = False
                ' A False result from UeberpruefeGalenischeForm means the form or precision does
                ' not fit the therapy direction, according to the comment above.
                MessageBuilder.Append(MLString.ml_string(71, "Die Darreichungsform oder Präzisierung ist für die gewählte Therapierichtung ungültig!"))
                MessageBuilder.Append(vbCrLf)
                MessageBuilder.Append(vbCrLf)
            End If


            ' *** Potenzen gültig?
            If UeberpruefePotenzen(PraeparateRow) = False Then
                ' Mindestens eine Potenz ist abgelaufen, weil die Therapierichtung keine Potenzen mehr erlaubt!
                ReturnValue = False
                ' Reported once, however many potencies fail UeberpruefePotenzen.
                MessageBuilder.Append(MLString.ml_string(74, "Mindestens eine der gemeldeten Potenzen ist für die gewählte Therapierichtung nicht mehr gültig!"))
                MessageBuilder.Append(vbCrLf)
                MessageBuilder.Append(vbCrLf)
            End If


            ' *** Überprüfung galenischer Formen / Masterdossier für Applikationsart
            Dim GalenischeFormRows As System.Data.DataTable
            ' Uses CM_GAF, so the bound dosage-form rows are checked rather than stored ones.
            If Not UeberpruefeGalenischeFormen(PraeparateRow, CM_GAF, GalenischeFormRows) Then

                Throw New Exception(MLString.ml_string(12, "Überprüfung galenische Formen fehlgeschlagen!"))

            End If

            ' *** Masterdossier für Applikationsart
            AnzahlMasterdossier = GalenischeFormRows.Rows.Count
            If AnzahlMasterdossier > 0 Then

                ' Gibt es mindestens ein Masterdossier, welches dem Präparat vom Typ "Applikationsart" zugeordnet ist ?
                Dim AnzahlVorhandeneMD As Integer
                AnzahlVorhandeneMD = ActPraepMDTable.Select("MDT_ID = 2").Length
                ' Same count comparison as for manufacturing, against dossiers of type 2. For
                ' example, one row needing a dossier and zero type-2 dossiers gives a finding.
                If AnzahlMasterdossier > AnzahlVorhandeneMD Then
                    ReturnValue = False
                    MessageBuilder.Append(MLString.ml_string(34, "Die gewählte Applikationsart benötigt ein Masterdossier"))
                    MessageBuilder.Append(vbCrLf)
                    MessageBuilder.Append(vbCrLf)
                End If

            End If

            ' Assigned on every path that reaches here, so a fully valid preparation yields an
            ' empty string rather than Nothing.
            MessageText = MessageBuilder.ToString
            ' Not binds tighter than And, so the box appears only when a check failed and the
            ' caller asked for it; callers passing False show their own text.
            If Not ReturnValue And ShowMessage Then
                MessageBox.Show(MessageText, MLString.ml_string(13, "Validierung Präparat"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        Catch ex As Exception
            ' Any exception, including those thrown on purpose above, yields False and a stop box
            ' naming the method.
            ReturnValue = False
            MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & ThisMethod & vbCrLf & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try

        ' Assigning to the function name sets the value returned when the function ends.
        UeberpruefePraepart = ReturnValue
    End Function

    ''' <summary>
    ''' Duplicates one preparation and its OFFLINE_ZUS, OFFLINE_PRAEP_GFS and OFFLINE_PRAEP_MDS rows
    ''' under a new Guid, then calls PraeparatSpeichern. The result is False only when an exception
    ''' was caught.
    ''' </summary>
    Public Function KopierePraeparat(ByVal praeparatID As String) As Boolean
        ' Here ReturnValue is an error flag, the reverse of the other methods. It is set only in
        ' the Catch and inverted on return.
        Dim ReturnValue As Boolean = False
        Dim ThisMethod As String = "'" & Me.mModuleName & System.Reflection.MethodInfo.GetCurrentMethod.Name

        Try
            Dim I As Integer

            '## Kopieren: Präparat
            Dim PraeparateRows() As System.Data.DataRow = MainDataSet.Tables("OFFLINE_PRP").Select("PRP_ID = '" & praeparatID & "'")
            ' Only the first matching row is copied. No match throws into the Catch, so the caller
            ' sees an error box and False.
            If PraeparateRows.Length > 0 Then
                Dim sourcePraeparateDataRow As System.Data.DataRow = PraeparateRows(0)
                ' NewRow gives a detached row with the source table's schema; CopyDataRow fills
                ' it, and the key and status columns are then overwritten.
                Dim targetPraeparateDataRow As System.Data.DataRow = sourcePraeparateDataRow.Table.NewRow
                CopyDataRow(sourcePraeparateDataRow, targetPraeparateDataRow)
                ' The new Guid is read back from this row for every child copy below, which ties
                ' them to the new preparation.
                targetPraeparateDataRow("PRP_ID") = Guid.NewGuid 'Neue PraeparatID generieren
                targetPraeparateDataRow("PRP_FIRST_EXPORTED") = DBNull.Value 'erstmals gemeldet laut RFC 14829
                targetPraeparateDataRow("PRP_LAST_EXPORTED") = DBNull.Value 'letzte Meldung laut RFC 14829 
                targetPraeparateDataRow("PRP_LAST_SAVED") = Date.Now 'letzte Änderung, Kopiervorgang laut RFC 14829 
                ' The copy restarts as a new entry; the status name is looked up so it matches
                ' PST_ID, and PRP_VALIDIERT is cleared so the copy must pass validation again.
                targetPraeparateDataRow("PST_ID") = Global.KPAGlobals.KPAGlobals.PraeparatStatusEnumeration.NEUERFASSUNG
                targetPraeparateDataRow("PST_NAME") = CStr(GetPraeparatStatusName(Global.KPAGlobals.KPAGlobals.PraeparatStatusEnumeration.NEUERFASSUNG))
                targetPraeparateDataRow("PRP_VALIDIERT") = False
                MainDataSet.Tables("OFFLINE_PRP").Rows.Add(targetPraeparateDataRow)

                '## Kopieren: Zusammensetzung
                Dim ZutatenRows() As System.Data.DataRow = MainDataSet.Tables("OFFLINE_ZUS").Select("PRP_ID = '" & praeparatID & "'")
                ' The children were selected by the source ID before any copies were added, so the
                ' loop never meets its own new rows.
                For I = 0 To ZutatenRows.Length - 1
                    Dim sourceZutatenDataRow As System.Data.DataRow = ZutatenRows(I)
                    Dim targetZutatenDataRow As System.Data.DataRow = sourceZutatenDataRow.Table.NewRow
                    CopyDataRow(sourceZutatenDataRow, targetZutatenDataRow)
                    targetZutatenDataRow("PRP_ID") = targetPraeparateDataRow("PRP_ID")
                    ' Each ingredient copy gets a fresh ZUS_ID so it does not share the source
                    ' row's key.
                    targetZutatenDataRow("ZUS_ID") = System.Guid.NewGuid
                    MainDataSet.Tables("OFFLINE_ZUS").Rows.Add(targetZutatenDataRow)
                Next

                '## Kopieren: Präparat Galenische Formen / Präzisierung
                Dim PraeparatGFSRows() As System.Data.DataRow = MainDataSet.Tables("OFFLINE_PRAEP_GFS").Select("PRP_ID = '" & praeparatID & "'")
                For I = 0 To PraeparatGFSRows.Length - 1
                    Dim sourcePraeparatGFSDataRow As System.Data.DataRow = PraeparatGFSRows(I)
                    Dim targetPraeparatGFSDataRow As System.Data.DataRow = sourcePraeparatGFSDataRow.Table.NewRow
                    CopyDataRow(sourcePraeparatGFSDataRow, targetPraeparatGFSDataRow)
                    targetPraeparatGFSDataRow("PRP_ID") = targetPraeparateDataRow("PRP_ID")
                    ' The precision rows likewise get a new PRP_GAF_ID.
                    targetPraeparatGFSDataRow("PRP_GAF_ID") = System.Guid.NewGuid
                    MainDataSet.Tables("OFFLINE_PRAEP_GFS").Rows.Add(targetPraeparatGFSDataRow)
                Next

                '## Kopieren: Präparat Masterdossier
                Dim PraeparatMDSRows() As System.Data.DataRow = MainDataSet.Tables("OFFLINE_PRAEP_MDS").Select("PRP_ID = '" & praeparatID & "'")
                For I = 0 To PraeparatMDSRows.Length - 1
                    Dim sourcePraeparatMDSDataRow As System.Data.DataRow = PraeparatMDSRows(I)
                    Dim targetPraeparatMDSDataRow As System.Data.DataRow = sourcePraeparatMDSDataRow.Table.NewRow
                    ' Only PRP_ID is replaced here, so each copied assignment keeps the source's
                    ' other column values, including MDO_ID, and points at the same dossiers.
                    CopyDataRow(sourcePraeparatMDSDataRow, targetPraeparatMDSDataRow)
                    targetPraeparatMDSDataRow("PRP_ID") = targetPraeparateDataRow("PRP_ID")
                    MainDataSet.Tables("OFFLINE_PRAEP_MDS").Rows.Add(targetPraeparatMDSDataRow)
                Next

                ' AcceptChanges runs only if saving returns True. It marks every pending change in
                ' these four tables as unchanged, not just the copied rows; otherwise the new rows
                ' stay in the Added state.
                If PraeparatSpeichern() Then
                    MainDataSet.Tables("OFFLINE_PRP").AcceptChanges()
                    MainDataSet.Tables("OFFLINE_ZUS").AcceptChanges()
                    MainDataSet.Tables("OFFLINE_PRAEP_GFS").AcceptChanges()
                    MainDataSet.Tables("OFFLINE_PRAEP_MDS").AcceptChanges()
                End If
            Else
                Throw New Exception("Kein Präparat mit der ID '" & praeparatID & "' gefunden!")
            End If

        Catch ex As Exception
            ' This flag is inverted by the return, so an exception yields False.
            ReturnValue = True
            MessageBox.Show(MLString.ml_string(69, "Unerwarteter Fehler in '") & ThisMethod & "'" & vbCrLf & ex.Message, MLString.ml_string(70, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try

        Return Not ReturnValue
    End Function

    ''' <summary>
    ''' Sorts the preparation's ingredients into three result tables: inactive, not reportable and
    ''' needing a dossier. For complex remedies it also sets the unit and total-amount flags. The
    ''' result is True unless an exception was caught and shown. The flags are set only for complex
    ''' remedies, so for other types they keep whatever the caller passed in.
    ''' </summary>
    Public Function UeberpruefeStoffe(ByVal PraeparateRow As System.Data.DataRow, ByVal CM_ZUS As CurrencyManager, ByRef NichtzulässigeStoffeTable As System.Data.DataTable, ByRef InaktiveStoffeTable As System.Data.DataTable, ByRef StoffeMitMDTable As System.Data.DataTable, ByRef UnterschiedlicheEinheiten As Boolean, ByRef FehlerGesamtMenge As Boolean) As Boolean
        ' GesamtMenge starts at 0 and MaximaleMenge at 0; ErsteEinheit keeps the enum's default
        ' value when there are no ingredient rows.
        Dim GesamtMenge As Decimal
        Dim MaximaleMenge As Double
        Dim ErsteEinheit As Global.KPAGlobals.KPAGlobals.KonzentrationsEinheitEnumeration
        Dim HatFehler As Boolean = False
        Dim ThisMethod As String = "'" & Me.mModuleName & System.Reflection.MethodInfo.GetCurrentMethod.Name
        Try
            ' The three tables are created first, so the caller always receives tables, empty if
            ' nothing was found or the loop returned early.
            NichtzulässigeStoffeTable = MainDataSet.Tables("OFFLINE_ZUS").Clone
            InaktiveStoffeTable = MainDataSet.Tables("OFFLINE_ZUS").Clone
            StoffeMitMDTable = MainDataSet.Tables("OFFLINE_ZUS").Clone

            Dim Value As Object = PraeparateRow("PRP_ID")
            Dim PraeparatID As String
            If (Not Value Is Nothing) And (Not Value Is DBNull.Value) Then
                PraeparatID = CStr(PraeparateRow("PRP_ID"))
            Else
                ' The exception is caught below, so the method returns False and the caller aborts
                ' with its own error.
                Throw New Exception(MLString.ml_string(15, "Präparat ID kann nicht ermittelt werden!"))
            End If

            Dim Column As System.Data.DataColumn
            Dim NewRow As System.Data.DataRow
            Dim ZutatenRows() As DataRow
            Dim Grenzwert As KonzentrationsGrenzwertEnumeration
            Dim Einheit As Global.KPAGlobals.KPAGlobals.KonzentrationsEinheitEnumeration

            ' *** Komplexmittel: Einheiten und Gesamtmenge überprüfen
            Dim IstKomplexmittel As Boolean
            ' PRT_ID 2 marks a complex remedy; this drives unit tracking, summing and the longer
            ' UeberpruefeStoffKonzentration overload.
            If CInt(PraeparateRow("PRT_ID")) = 2 Then
                IstKomplexmittel = True
            Else
                IstKomplexmittel = False
            End If

            If IstKomplexmittel Then
                UnterschiedlicheEinheiten = False
                FehlerGesamtMenge = False
            End If

            ' Same source choice as for dossiers: the bound CM_ZUS rows when given, otherwise
            ' stored OFFLINE_ZUS rows for the preparation.
            If CM_ZUS IsNot Nothing Then
                ReDim ZutatenRows(CM_ZUS.List.Count - 1)
                For i As Integer = 0 To CM_ZUS.List.Count - 1
                    ZutatenRows(i) = DirectCast(CM_ZUS.List.Item(i), DataRowView).Row
                Next i
            Else
                ZutatenRows = MainDataSet.Tables("OFFLINE_ZUS").Select("PRP_ID = '" & PraeparatID & "'")
            End If

            If IstKomplexmittel AndAlso ZutatenRows.Length > 0 Then
                ' The first ingredient's unit is the reference; one differing row is enough to set
                ' UnterschiedlicheEinheiten.
                ErsteEinheit = CType(ZutatenRows(0)("ZUE_ID"), Global.KPAGlobals.KPAGlobals.KonzentrationsEinheitEnumeration)
            End If

            For Each ZutatRow As DataRow In ZutatenRows
                ' Ohne Applikationsart ist keine Überprüfung möglich
                If PraeparateRow("GAF_ID") Is DBNull.Value Then
                    ' This is reached on the first ingredient when GAF_ID is null and returns True
                    ' with all tables still empty and the total unchecked. With no ingredient rows
                    ' the loop never runs, so this return is not taken.
                    Return True
                End If

                ' *** Inaktive Stoffe
                If CStr(GetStoffStatusID(CStr(ZutatRow("STF_ID")))) = "2" Then
                    NewRow = InaktiveStoffeTable.NewRow
                    For Each Column In InaktiveStoffeTable.Columns
                        ' Copying column by column by name works because the target is a clone of
                        ' OFFLINE_ZUS; a bound row must carry every one of these columns.
                        NewRow(Column.ColumnName) = ZutatRow(Column.ColumnName)
                    Next
                    InaktiveStoffeTable.Rows.Add(NewRow)
                End If

                If IstKomplexmittel Then
                    Einheit = CType(ZutatRow("ZUE_ID"), Global.KPAGlobals.KPAGlobals.KonzentrationsEinheitEnumeration)
                    If ErsteEinheit <> Einheit Then
                        UnterschiedlicheEinheiten = True
                    End If
                    If IstKomplexmittel Then
                        ' Amounts are summed across all rows whatever their unit; the sum is only
                        ' compared when all units match.
                        GesamtMenge = GesamtMenge + CDec(ZutatRow("ZUS_Menge"))
                    End If
                End If

                ' The explicit-potency setting depends on THR_ID only, yet it is looked up for
                ' every ingredient.
                Dim ExplizitePotenzen As Boolean = GetTherapierichtungExplizitePotenzen(CInt(PraeparateRow("THR_ID")))
                If Not IstKomplexmittel Then
                    ' Single remedies are rated by substance, application type and potency.
                    ' Complex remedies also pass amount and unit.
                    Grenzwert = UeberpruefeStoffKonzentration(ExplizitePotenzen, CStr(ZutatRow("STF_ID")), CType(PraeparateRow("GAF_ID"), Global.KPAGlobals.KPAGlobals.ApplikationsArtEnumeration), CType(ZutatRow("POT_ID"), Global.KPAGlobals.KPAGlobals.PotenzierungsartEnumeration), CDbl(ZutatRow("ZUS_POT_HOEHE")))
                Else
                    Grenzwert = UeberpruefeStoffKonzentration(ExplizitePotenzen, CStr(ZutatRow("STF_ID")), CType(PraeparateRow("GAF_ID"), Global.KPAGlobals.KPAGlobals.ApplikationsArtEnumeration), CType(ZutatRow("POT_ID"), Global.KPAGlobals.KPAGlobals.PotenzierungsartEnumeration), CDbl(ZutatRow("ZUS_POT_HOEHE")), CDbl(ZutatRow("ZUS_MENGE")), CType(ZutatRow("ZUE_ID"), Global.KPAGlobals.KPAGlobals.KonzentrationsEinheitEnumeration))
                End If

                ' FEHLER ends the whole check through the Catch instead of being treated as a
                ' rating.
                If Grenzwert = KonzentrationsGrenzwertEnumeration.FEHLER Then
                    Throw New Exception(MLString.ml_string(35, "Überprüfung Konzentrationswert fehlgeschlagen!"))
                End If

                ' Any other rating adds no row, so the ingredient counts as acceptable.
                Select Case Grenzwert
                    Case KonzentrationsGrenzwertEnumeration.NICHTZULAESSIG
                        NewRow = NichtzulässigeStoffeTable.NewRow
                        For Each Column In NichtzulässigeStoffeTable.Columns
                            NewRow(Column.ColumnName) = ZutatRow(Column.ColumnName)
                        Next
                        NichtzulässigeStoffeTable.Rows.Add(NewRow)
                    Case KonzentrationsGrenzwertEnumeration.MDERFORDERLICH
                        NewRow = StoffeMitMDTable.NewRow
                        For Each Column In StoffeMitMDTable.Columns
                            NewRow(Column.ColumnName) = ZutatRow(Column.ColumnName)
                        Next
                        StoffeMitMDTable.Rows.Add(NewRow)
                End Select
            Next

            ' *** Gesamtmenge bei einheitlicher Einheit überprüfen
            If IstKomplexmittel And Not UnterschiedlicheEinheiten Then
                ' Each unit has a ceiling for the total: 1000 for MG_PRO_G, 1 for G_PRO_G and
                ' ML_PRO_ML, and 100 for PROZENT. For example, three mg/g ingredients of 400, 350
                ' and 300 sum to 1050, which exceeds 1000.
                Select Case ErsteEinheit
                    Case Global.KPAGlobals.KPAGlobals.KonzentrationsEinheitEnumeration.MG_PRO_G
                        MaximaleMenge = 1000
                    Case Global.KPAGlobals.KPAGlobals.KonzentrationsEinheitEnumeration.G_PRO_G, Global.KPAGlobals.KPAGlobals.KonzentrationsEinheitEnumeration.ML_PRO_ML
                        MaximaleMenge = 1
                    Case Global.KPAGlobals.KPAGlobals.KonzentrationsEinheitEnumeration.PROZENT
                        MaximaleMenge = 100
                End Select
                ' ANDERE is never limited. The comparison is strictly greater, so a total exactly
                ' at the ceiling, such as 100 percent, passes.
                If ErsteEinheit <> Global.KPAGlobals.KPAGlobals.KonzentrationsEinheitEnumeration.ANDERE AndAlso CDbl(GesamtMenge) > MaximaleMenge Then
                    FehlerGesamtMenge = True
                End If
            End If

        Catch ex As Exception
            ' The error box is shown here, and the caller also raises its own exception on the
            ' False result.
            HatFehler = True
            MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & ThisMethod & vbCrLf & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try

        Return Not HatFehler
    End Function

#End Region


End Class
