' Merges and saves master data, and resets offline preparations, for the ZalteNia class.
' GetStammdatenUpdateChanges first checks that an import DataSet has the same tables and columns
' as the original. It then adds, updates and deletes rows in the original, so the changes show up
' as row states. DisplayUpdateChanges counts those pending row states and asks the user to
' confirm, so it must run before the changes are accepted. UpdateStoffListOfNames writes the
' changed STOFF rows through the adapter that matches mDBType. Each method catches its own errors,
' shows them with localized texts and returns False instead of throwing.
Imports System.Text
Imports System.Windows.Forms
Imports KPAGlobals.KPAGlobals

Partial Public Class ZalteNia

    ' Typen der Datenbanken, die als Backend verwendet werden können
    Enum DBTypeEnumeration
        ''' <summary>
        ''' OracleDB, Oracle and ODBC all have the value 0, and AccessDB and Access have 1, so a
        ''' Case OracleDB also matches Oracle and ODBC.
        ''' </summary>
        OracleDB = 0
        AccessDB = 1
        Oracle = 0
        Access = 1
        ODBC = 0
    End Enum

    ' Einstellung, welcher DB-Provider verwendet wird
    ' DataAdapter, die von klassenfremden Routinen verwendet werden: Typabhängig
    ' Modulname für Fehlermeldungen

    Public Enum KonzentrationsGrenzwertEnumeration
        KEINERGEBNIS = 0
        ZULAESSIG = 1
        NICHTZULAESSIG = 2
        MDERFORDERLICH = 3
        ''' <summary>
        ''' FEHLER and none are aliases of KEINERGEBNIS (0), so an error cannot be told apart from
        ''' "no result" by value. The other aliases map onto 1, 2 and 3 in the same way.
        ''' </summary>
        FEHLER = KEINERGEBNIS
        none = KEINERGEBNIS
        Normal = ZULAESSIG
        UeberMasterdossier = MDERFORDERLICH
        UeberVerbot = NICHTZULAESSIG
    End Enum

#Region "ChangeStammdaten"

    ' Übergibt die Stammdatentabellen, die geändert werden sollen
    ' ImportDataSet:@ Dataset mit Stammdatentbalelln, die geändert werden sollen
    ' Result: True, wennn Änderungen erfolgreich
    Public Function UpdateStoffListOfNames(ByVal ImportDataSet As DataSet) As Boolean

        Dim ErrorOccured As Boolean = False
        ' The name starts with a single quote, followed by mModuleName and the method name, and is
        ' only used in the error message box.
        Dim ModulName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name

        Dim OAdapter As OracleClient.OracleDataAdapter
        Dim MsAdapter As OleDb.OleDbDataAdapter

        ' Both adapters are replaced by the cast below. If mDBType matches neither case, nothing
        ' is written and the method returns True.
        OAdapter = New OracleClient.OracleDataAdapter
        MsAdapter = New OleDb.OleDbDataAdapter

        Try

            Select Case mDBType
                Case DBTypeEnumeration.OracleDB
                    ' The cast needs mStoffExImpAdapter to really be of the Oracle adapter type;
                    ' otherwise the InvalidCastException ends up in the Catch. GetChanges returns
                    ' Nothing when STOFF has no pending changes, so the database call is skipped.
                    OAdapter = CType(mStoffExImpAdapter, OracleClient.OracleDataAdapter)
                    Dim StoffChanges As DataTable = ImportDataSet.Tables("STOFF").GetChanges
                    If StoffChanges IsNot Nothing Then
                        OAdapter.Update(StoffChanges)
                    End If
                Case DBTypeEnumeration.AccessDB
                    MsAdapter = CType(mStoffExImpAdapter, OleDb.OleDbDataAdapter)
                    Dim StoffChanges As DataTable = ImportDataSet.Tables("STOFF").GetChanges
                    If StoffChanges IsNot Nothing Then
                        MsAdapter.Update(StoffChanges)
                    End If
            End Select

        Catch ex As Exception

            ' A missing STOFF table or a database error ends up here and makes the method return
            ' False after the message.
            ErrorOccured = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModulName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Stop)

        End Try

        Return Not ErrorOccured

    End Function

    ' Liest die geänderten Daten von Stammdatentabellen aus dem Import-DataSet und
    ' schreibt sie in analogen Stammdatentabellen des Original-DataSets
    ' OrgDataSet: Original-DataSet
    ' ImpDataSet: Import-DataSet
    ' Result: True, falls keine Probleme aufgetreten
    Public Function GetStammdatenUpdateChanges(ByVal OrgDataSet As DataSet, ByVal ImpDataSet As DataSet) As Boolean

        Dim ErrorOccured As Boolean = False
        Dim ModulName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name

        Try
            ' Sind die DataSets identisch?
            If OrgDataSet.Tables.Count <> ImpDataSet.Tables.Count Then
                Throw New Exception(ml_string(47, "Unterschiedliche Anzahl Tabellen"))
            End If

            Dim CurrentTable As DataTable
            For Each CurrentTable In ImpDataSet.Tables
                If Not OrgDataSet.Tables.Contains(CurrentTable.TableName) Then
                    Throw New Exception(ml_string(48, "Die Importdaten enthält mindestens eine Tabelle, die nicht in der Datenbank vorhanden ist!"))
                End If
            Next

            For Each CurrentTable In OrgDataSet.Tables
                If Not ImpDataSet.Tables.Contains(CurrentTable.TableName) Then
                    Throw New Exception(ml_string(49, "Dim Importdaten enthalten nicht alle notwendigen Tabellen der Datenbank!"))
                End If
            Next
            ' Sind die Tabellenstrukturen der Importdaten vorhanden?
            For Each CurrentTable In ImpDataSet.Tables
                Dim CurrentColumn As DataColumn
                For Each CurrentColumn In CurrentTable.Columns
                    If Not OrgDataSet.Tables(CurrentTable.TableName).Columns.Contains(CurrentColumn.ColumnName) Then
                        Throw New Exception(ml_string(50, "Die Datenstruktur der Importdaten stimmt nicht mit der Datenbank überein!"))
                    End If
                Next
            Next
            For Each CurrentTable In OrgDataSet.Tables
                Dim CurrentColumn As DataColumn
                For Each CurrentColumn In CurrentTable.Columns
                    If Not ImpDataSet.Tables(CurrentTable.TableName).Columns.Contains(CurrentColumn.ColumnName) Then
                        Throw New Exception(ml_string(50, "Die Datenstruktur der Importdaten stimmt nicht mit der Datenbank überein!"))
                    End If
                Next
            Next

            ' für alle Tabellen durchgehen
            Dim CurrentKeys(1) As String
            Dim ColumnName As String
            Dim CurrentOrgDataRow, CurrentImpDataRow, NewOrgDataRow As DataRow
            Dim CurrentOrgDataRows() As DataRow
            For Each CurrentImpDataTable As DataTable In ImpDataSet.Tables

                CurrentKeys(0) = Nothing
                ' Unterscheidung, welches Primärschlüsselfeld vorhanden ist
                Select Case CurrentImpDataTable.TableName
                    ' Single key column per table, used by the standard path below. STOFF_SYNONYMS
                    ' is matched on STF_ID alone.
                    Case "STOFF" : ColumnName = "STF_ID"
                    Case "STOFF_BEZEICHNUNG" : ColumnName = "STB_ID"
                    Case "STOFF_MELDEVERFAHREN" : ColumnName = "STFMLD_ID"
                    Case "STOFF_SYNONYMS" : ColumnName = "STF_ID"
                    Case "FENSAVO_PARAMS" : ColumnName = "PARAM_NAME"
                        '* Liste Stoff-Schuzlistennachweis
                    Case "STOFF_SYNONYM" : CurrentKeys(0) = "STF_ID" : CurrentKeys(1) = "STB_ID"
                    Case "TERI_GAFO" : CurrentKeys(0) = "TEGA_THR_ID" : CurrentKeys(1) = "TEGA_GAF_ID"
                    Case Else : ColumnName = ("Not_found")
                End Select

                If Not IsNothing(CurrentKeys(0)) Then

                    For Each CurrentImpDataRow In CurrentImpDataTable.Rows
                        Dim ValueString As String = ""
                        For Each CurrentFields As String In CurrentKeys

                            If ValueString.Length > 0 Then
                                ValueString &= " AND "
                            End If
                            ' Builds a filter from every key column, for example " STF_ID = '12'
                            ' AND  STB_ID = '7'". All values are compared as quoted strings.
                            ValueString &= " " & CurrentFields & " = '" & CurrentImpDataRow(CurrentFields) & "'"
                        Next

                        CurrentOrgDataRows = OrgDataSet.Tables(CurrentImpDataTable.TableName).Select(ValueString)
                        ' liefert eine Zeile zurück: Ist die Zeile vorhanden?
                        If CurrentOrgDataRows.Length = 0 Then
                            ' Zeile nicht vorhanden: Neu anfügen
                            NewOrgDataRow = OrgDataSet.Tables(CurrentImpDataTable.TableName).NewRow()
                            ' Wert aktualisieren
                            Dim columnNames As DataColumn
                            ' Copies the values by import column name. This relies on the
                            ' structure checks above, which ensure the original table has every
                            ' one of these columns.
                            For Each columnNames In CurrentImpDataTable.Columns
                                NewOrgDataRow(columnNames.ColumnName) = CurrentImpDataRow(columnNames.ColumnName)
                            Next
                            ' Zeile hinzufügen
                            OrgDataSet.Tables(CurrentImpDataTable.TableName).Rows.Add(NewOrgDataRow)
                        End If
                    Next

                    ' Second pass: each original row whose key combination no longer appears in
                    ' the import is marked deleted. Rows added in the first pass always match, so
                    ' they are kept.
                    For Each CurrentOrgDataRow In OrgDataSet.Tables(CurrentImpDataTable.TableName).Rows
                        ' gibt es die Zeile im Import
                        Dim ValueString As String = ""
                        For Each CurrentFields As String In CurrentKeys
                            If ValueString.Length > 0 Then
                                ValueString &= " AND "
                            End If
                            ValueString &= " " & CurrentFields & " = '" & CurrentOrgDataRow(CurrentFields) & "'"
                        Next
                        If CurrentImpDataTable.Select(ValueString).Length = 0 Then
                            ' nicht mehr vorhanden: Löschen
                            CurrentOrgDataRow.Delete()
                        End If
                    Next
                    ' Skips the standard single-key handling for this table.
                    Continue For
                End If
                ' ========== Standard-Bearbeitung ============

                For Each CurrentImpDataRow In CurrentImpDataTable.Rows

                    ' Filter on the single key, for example "STF_ID = '42'". If there are several
                    ' matches, only the first one is updated.
                    CurrentOrgDataRows = OrgDataSet.Tables(CurrentImpDataTable.TableName).Select(ColumnName & " = '" & CurrentImpDataRow(ColumnName) & "'")

                    ' liefert eine Zeile zurück: Ist die Zeile vorhanden?
                    If CurrentOrgDataRows.Length = 0 Then
                        ' Zeile nicht vorhanden: Neu anfügen
                        NewOrgDataRow = OrgDataSet.Tables(CurrentImpDataTable.TableName).NewRow()
                        ' Wert aktualisieren
                        Dim columnNames As DataColumn
                        For Each columnNames In CurrentImpDataTable.Columns
                            NewOrgDataRow(columnNames.ColumnName) = CurrentImpDataRow(columnNames.ColumnName)
                        Next
                        ' Zeile hinzufügen
                        OrgDataSet.Tables(CurrentImpDataTable.TableName).Rows.Add(NewOrgDataRow)
                    Else
                        ' vorhanden: Daten updaten
                        CurrentOrgDataRow = CurrentOrgDataRows(0)
                        Dim columnNames As DataColumn
                        For Each columnNames In CurrentImpDataTable.Columns
                            ' UpdateDataColumn shows its own message on error and returns False.
                            ' The exception thrown here then produces a second message in the
                            ' Catch.
                            If Not UpdateDataColumn(CurrentImpDataRow, CurrentOrgDataRow, columnNames.ColumnName) Then
                                Throw New Exception(ml_string(51, "Fehler beim Update der Daten"))
                            End If
                        Next
                    End If

                Next

                ' gprüft, ob eine Zeile des Original-DataSets im Import-DataSet vorhanden ist
                For Each CurrentOrgDataRow In OrgDataSet.Tables(CurrentImpDataTable.TableName).Rows
                    ' gibt es die Zeile im Import
                    If CurrentImpDataTable.Select(ColumnName & " = '" & CurrentOrgDataRow(ColumnName) & "'").Length = 0 Then
                        ' nicht mehr vorhanden: Löschen
                        CurrentOrgDataRow.Delete()
                    End If
                Next

            Next

        Catch ex As Exception

            ' Rows already added, changed or deleted in OrgDataSet before the exception stay that
            ' way; nothing is rolled back.
            ErrorOccured = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModulName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Stop)

        End Try

        Return Not ErrorOccured

    End Function

    ' Liest die geänderten Daten von Stammdatentabellen aus dem Import-DataSet und
    ' schreibt sie in analogen Stammdatentabellen des Original-DataSets
    ' ImpDataRow: Import-Zeile
    ' OrgDataRow: Originalzeile, wird übergeben bzw. zurückgegeben
    ' ColumnName: Spaltenname, der gemasst werden soll
    ' Result: True, falls keine Probleme aufgetreten
    Private Function UpdateDataColumn(ByVal ImpDataRow As DataRow, ByRef OrgDataRow As DataRow, ByVal ColumnName As String) As Boolean

        Dim ErrorOccured As Boolean = False
        Dim ModulName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name

        Try

            ' A null import value clears the original only if the original is not already null. A
            ' non-null import value is written when the original is null or when the string forms
            ' of the two values differ. Otherwise the column is not assigned at all.
            If ImpDataRow(ColumnName) Is DBNull.Value Or ImpDataRow(ColumnName) Is Nothing Then
                If Not (OrgDataRow(ColumnName) Is DBNull.Value Or OrgDataRow(ColumnName) Is Nothing) Then
                    OrgDataRow(ColumnName) = DBNull.Value
                End If
            Else
                If OrgDataRow(ColumnName) Is DBNull.Value Or OrgDataRow(ColumnName) Is Nothing Then
                    OrgDataRow(ColumnName) = ImpDataRow(ColumnName)
                Else
                    ' Compares the text forms, so for example an original Double 2.0 and an
                    ' imported "2" both give "2" and no assignment is made.
                    If CStr(OrgDataRow(ColumnName)) <> CStr(ImpDataRow(ColumnName)) Then
                        OrgDataRow(ColumnName) = ImpDataRow(ColumnName)
                    End If
                End If
            End If

        Catch ex As Exception
            ErrorOccured = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModulName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try
        Return Not ErrorOccured

    End Function

#End Region

#Region "IMPORT_Zurücksetzen_Präparate"
    ''' <summary>
    ''' Builds a per-table summary of Added, Deleted and Modified row counts and asks for
    ''' confirmation. It returns True only when the user answers Yes; No returns False, the same as
    ''' an error.
    ''' </summary>
    Private Function DisplayUpdateChanges(ByVal orgDataSet As DataSet, ByVal stoffBezeichnungen() As String) As Boolean
        Dim errorOccured As Boolean = False
        Dim ModulName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name

        Dim col, tableInfo As Integer
        Dim currentTable As DataTable
        Dim sb As New System.Text.StringBuilder
        Try
            For Each currentTable In orgDataSet.Tables
                sb.Append(ml_string(52, "Tabelle: "))
                sb.Append(currentTable.TableName)
                sb.Append(vbNewLine)
                sb.Append(ml_string(53, "Neue Daten: "))
                ' GetChanges with a state filter returns Nothing when no row is in that state,
                ' which is counted as 0.
                If currentTable.GetChanges(DataRowState.Added) IsNot Nothing Then
                    tableInfo = currentTable.GetChanges(DataRowState.Added).Rows.Count
                Else
                    tableInfo = 0
                End If
                sb.Append(tableInfo.ToString)
                sb.Append(vbNewLine)
                sb.Append(ml_string(54, "Gelöschte Daten: "))
                If currentTable.GetChanges(DataRowState.Deleted) IsNot Nothing Then
                    tableInfo = currentTable.GetChanges(DataRowState.Deleted).Rows.Count
                Else
                    tableInfo = 0
                End If
                sb.Append(tableInfo.ToString)
                sb.Append(vbNewLine)
                If currentTable.TableName = "STOFF_BEZEICHNUNG" Then
                    ' Index 0 of stoffBezeichnungen is never shown; names are listed from index 1.
                    ' For example, {"", "A", "B"} lists A and B, and an array with one element
                    ' adds no list.
                    If stoffBezeichnungen.Length > 1 Then
                        ' 11.02.2019
                        sb.Append(ml_string(67, "Folgende Stoff-Bezeichnungen dürfen nicht gelöscht werden, da sie von einem oder mehreren Stoffen als Default-Name verwendet werden:"))
                        sb.Append(vbNewLine)
                        For col = 1 To stoffBezeichnungen.Length - 1
                            sb.Append("-")
                            sb.Append(stoffBezeichnungen(col))
                            sb.Append(vbNewLine)
                        Next
                        sb.Append(ml_string(68, "Diese Löschung(en)werden nicht durchgeführt!"))
                        sb.Append(vbNewLine)
                    End If
                End If
                sb.Append(ml_string(55, "Modifizierte Daten: "))
                If currentTable.GetChanges(DataRowState.Modified) IsNot Nothing Then
                    tableInfo = currentTable.GetChanges(DataRowState.Modified).Rows.Count
                Else
                    tableInfo = 0
                End If
                sb.Append(tableInfo.ToString)
                sb.Append(vbNewLine)
                sb.Append(vbNewLine)
            Next

            ' Sets the result from the user's answer alone; the counts above do not affect it.
            If MessageBox.Show(sb.ToString & vbNewLine & vbNewLine & ml_string(56, "Sollen die Änderungen übernommen werden?"), ml_string(57, "Update Stammdaten"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                errorOccured = False
            Else
                errorOccured = True
            End If

        Catch ex As Exception
            errorOccured = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModulName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try

        Return Not errorOccured
    End Function

    ''' <summary>
    ''' Checks every OFFLINE_PRP row with status BEREIT through UeberpruefePraepart. Each row that
    ''' fails is set back to NEU with the matching status name and saved with UpdatePraeparat.
    ''' messageText receives the list of reset preparations, or Nothing if none were reset.
    ''' </summary>
    Public Function UpdatePraeparateOnRestart(ByRef messageText As String) As Boolean
        Dim successful As Boolean
        Dim errorOccured As Boolean = False
        Dim ModulName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name

        Dim rowPrp As DataRow
        Dim sb As New System.Text.StringBuilder
        Dim errorMessage As String
        Dim errorFound As Boolean = False

        Try
            ' The status is compared as a number, without quotes.
            Dim praeparateBereit() As DataRow = MainDataSet.Tables("OFFLINE_PRP").Select("PST_ID = " & CInt(PraeparatStatusEnumeration.BEREIT))

            sb.Append(ml_string(64, "Der Status von folgenden Präparaten wurde von "))
            sb.Append(vbNewLine)
            sb.Append(ml_string(65, "'Bereit f. Export' auf 'Neu' zurückgesetzt:"))

            For Each rowPrp In praeparateBereit
                ' Only the pass/fail result is used here; errorMessage is not read afterwards.
                If Not UeberpruefePraepart(rowPrp, Nothing, Nothing, Nothing, False, errorMessage) Then
                    errorFound = True
                    sb.Append(vbNewLine)
                    sb.Append(" - ")
                    sb.Append(rowPrp("PRP_SACHBEZ"))

                    ' BeginEdit and EndEdit group the status ID and status name changes into one
                    ' edit of the row.
                    rowPrp.BeginEdit()
                    rowPrp("PST_ID") = PraeparatStatusEnumeration.NEU
                    rowPrp("PST_NAME") = CStr(GetPraeparatStatusName(CInt(PraeparatStatusEnumeration.NEU)))
                    rowPrp.EndEdit()
                    ' After a successful save, the changes are accepted so the reset does not stay
                    ' pending. The table-wide AcceptChanges also accepts every other pending
                    ' change in OFFLINE_PRP.
                    If UpdatePraeparat() Then
                        rowPrp.AcceptChanges()
                        MainDataSet.Tables("OFFLINE_PRP").AcceptChanges()
                    Else
                        ' successful has not been set yet, so this returns False and leaves
                        ' messageText unchanged.
                        Exit Function
                    End If
                End If

            Next

            If errorFound Then
                messageText = sb.ToString
            Else
                messageText = Nothing
            End If
        Catch ex As Exception
            errorOccured = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModulName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try

        successful = Not errorOccured

        Return successful
    End Function

#End Region

    ''' <summary>
    ''' Rundet eine Zahl auf die angegebene Anzahl signifikatner Stellen auf
    ''' Rundungslogik: aufrunden ab 0.5
    ''' Zusatz: benötigt die bestimmte Anzahl an Nachkommastellen für Editiermasken
    '''     z.B 396.66 => 2
    '''         0.0963 => 4
    ''' </summary>
    ''' <param name="Number">Zahl, die gerundet werden soll</param>
    ''' <param name="SigDigits">Anzhal signifikanter Stellen nach dem Runden</param>
    ''' <returns>Gerundete Zahl</returns>
    Public Function UpRoundToSigDigits(ByVal Number As Double, ByVal SigDigits As Integer) As Double

        ' Example: 396.66 with 2 digits gives Log10 = 2.598, so Exponent = Int(3.598) = 3 and
        ' Factor = 0.1. Then 39.666 rounds to 40, and 40 / 0.1 = 400. For 0.0963 with 2 digits,
        ' Int(-0.016) floors to -1 and Factor = 1000, so 96.3 rounds to 96, giving 0.096.
        Dim Exponent As Integer
        Dim Factor As Double

        ' Zero is handled first because Log10(0) is negative infinity. The exponent step uses
        ' Math.Log10, which is defined only for positive numbers.
        If Number = 0 Then Return 0
        ' Exactly 1 is returned unchanged, whatever SigDigits is.
        If Number = 1 Then Return 1

        Exponent = Int(Math.Log10(Number) + 1) ' Bestimmung fehlender Stellen vor dem Komma
        Factor = 10 ^ (SigDigits - Exponent) ' Durch diesen Faktor wird gerundet und danach geteilt
        ' AwayFromZero rounds halves up for positive numbers, for example 2.5 becomes 3.
        Return Math.Round(Number * Factor, MidpointRounding.AwayFromZero) / Factor

    End Function


    ''' <summary>
    ''' Gibt das Pflanzenteil einer Rezeptur, für welche Trocknungsverluste deklariert werden sollen, zurück
    ''' </summary>
    ''' <param name="STF_ID">Stoff_id, für welches das Pflanzenteil ermittelt werden soll</param>
    ''' <returns>Pflanzenteil oder Stringempty</returns>
    Public Function GetStoffPflanzenteil(ByVal STF_ID As String) As String
        ' STF_ID is compared as a quoted string. Only the first matching STOFFDETAILS row is used.
        Dim filter As String = "STF_ID = '" & STF_ID & "'"
        Dim rowsFound() As DataRow = MainDataSet.Tables("STOFFDETAILS").Select(filter)
        ' 24.03.2020
        If rowsFound.Length > 0 AndAlso Not IsDBNull(rowsFound(0)("STF_PFLANZENTEIL")) Then
            ' Pflanzenteil gefunden
            GetStoffPflanzenteil = rowsFound(0)("STF_PFLANZENTEIL")
        Else
            ' Both no match and a DBNull plant part give an empty string, so callers cannot tell
            ' these two cases apart.
            GetStoffPflanzenteil = String.Empty
        End If
    End Function

End Class
