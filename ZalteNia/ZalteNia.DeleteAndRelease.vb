' Deletes and releases preparation records and checks substance concentrations, working on the
' in-memory tables of MainDataSet and writing them back through data adapters to Access via OleDb
' or to Oracle, depending on mDBType. For deletion and release, the code opens the connection,
' begins one transaction and attaches it to the adapter commands. It then marks or changes rows in
' the DataSet and calls the Update helpers. On success it commits and accepts the changes; on any
' failure it rolls back and rejects them, so the DataSet and the database stay in step. The
' concentration checks compare a potency against the limit returned by GetStoffGrenzwert, and one
' overload first converts a quantity with a unit.
Imports System.Data.OleDb
Imports System.Data.OracleClient
Imports System.Windows.Forms
Imports KPAGlobals.KPAGlobals

Partial Public Class ZalteNia

#Region "Module level variables"
#End Region

#Region "Hauptklasse"

#Region "Präparat und Masterdossier"
    ''' <summary>
    ''' Deletes a preparation row and its dependent galenic-form, master-dossier link and
    ''' composition rows in one database transaction, returning True on success and False otherwise;
    ''' this method shows no message itself, but the three delete helpers show their own on failure.
    ''' </summary>
    Public Function PraeparatLoeschen(ByVal PraeparatRow As DataRow) As Boolean
        Dim Cancel As Boolean
        ' Variables for both providers are declared, but only the one matching mDBType is opened
        ' and used; the other stays Nothing.
        Dim myOleDbTransaction As OleDbTransaction
        Dim myOracleTransaction As OracleTransaction

        ' The connection opened here is closed in Finally, and the Update helpers called below run
        ' on it through the transaction bound to the adapter commands.
        Try
            If mDBType = DBTypeEnumeration.AccessDB Then
                AccessConnection.Open()
                myOleDbTransaction = AccessConnection.BeginTransaction()
            Else
                OracleConnection.Open()
                myOracleTransaction = OracleConnection.BeginTransaction()
            End If

            'für Präparat
            If mDBType = DBTypeEnumeration.AccessDB Then
                ' ADO.NET requires every command run on a connection with a pending local
                ' transaction to carry that transaction, otherwise the adapter's Update throws, so
                ' each command the adapters may execute is bound first.
                CType(mPraeparatAdapter, OleDbDataAdapter).InsertCommand.Transaction = myOleDbTransaction
                CType(mPraeparatAdapter, OleDbDataAdapter).UpdateCommand.Transaction = myOleDbTransaction
                CType(mPraeparatAdapter, OleDbDataAdapter).DeleteCommand.Transaction = myOleDbTransaction
            Else
                CType(mPraeparatAdapter, OracleDataAdapter).InsertCommand.Transaction = myOracleTransaction
                CType(mPraeparatAdapter, OracleDataAdapter).UpdateCommand.Transaction = myOracleTransaction
                CType(mPraeparatAdapter, OracleDataAdapter).DeleteCommand.Transaction = myOracleTransaction
            End If

            'für PraeparatMasterdossier
            If mDBType = DBTypeEnumeration.AccessDB Then
                ' For the two link tables only the insert and delete commands are given the
                ' transaction; this method only produces deletions in them.
                CType(mPraeparatMasterdossierAdapter, OleDbDataAdapter).InsertCommand.Transaction = myOleDbTransaction
                CType(mPraeparatMasterdossierAdapter, OleDbDataAdapter).DeleteCommand.Transaction = myOleDbTransaction
            Else
                CType(mPraeparatMasterdossierAdapter, OracleDataAdapter).InsertCommand.Transaction = myOracleTransaction
                CType(mPraeparatMasterdossierAdapter, OracleDataAdapter).DeleteCommand.Transaction = myOracleTransaction
            End If

            'für ZusammensetzungAdapter
            If mDBType = DBTypeEnumeration.AccessDB Then
                CType(mPraeparatZusammensetzungAdapter, OleDbDataAdapter).InsertCommand.Transaction = myOleDbTransaction
                CType(mPraeparatZusammensetzungAdapter, OleDbDataAdapter).UpdateCommand.Transaction = myOleDbTransaction
                CType(mPraeparatZusammensetzungAdapter, OleDbDataAdapter).DeleteCommand.Transaction = myOleDbTransaction
            Else
                CType(mPraeparatZusammensetzungAdapter, OracleDataAdapter).InsertCommand.Transaction = myOracleTransaction
                CType(mPraeparatZusammensetzungAdapter, OracleDataAdapter).UpdateCommand.Transaction = myOracleTransaction
                CType(mPraeparatZusammensetzungAdapter, OracleDataAdapter).DeleteCommand.Transaction = myOracleTransaction
            End If

            'für GalenischeFormAdapter
            If mDBType = DBTypeEnumeration.AccessDB Then
                CType(mPraeparatGalenischeFormAdapter, OleDbDataAdapter).InsertCommand.Transaction = myOleDbTransaction
                CType(mPraeparatGalenischeFormAdapter, OleDbDataAdapter).DeleteCommand.Transaction = myOleDbTransaction
            Else
                CType(mPraeparatGalenischeFormAdapter, OracleDataAdapter).InsertCommand.Transaction = myOracleTransaction
                CType(mPraeparatGalenischeFormAdapter, OracleDataAdapter).DeleteCommand.Transaction = myOracleTransaction
            End If

            Dim PraeparatID As String
            ' The key is read before PraeparatRow.Delete, because a row marked deleted no longer
            ' returns its current values.
            PraeparatID = CStr(PraeparatRow("PRP_ID"))

            ' Child rows are marked deleted before the parent row, and a False from any helper
            ' becomes an exception so control reaches the rollback path.
            If Not DeletePraeparatGAF(PraeparatID) Then Throw New Exception
            If Not DeletePraeparatMDO(PraeparatID) Then Throw New Exception
            If Not DeletePraeparatZus(PraeparatID) Then Throw New Exception

            ' Delete only marks the row as Deleted in the DataTable; the DELETE statement is
            ' issued later by UpdatePraeparat inside the transaction.
            PraeparatRow.Delete()

            ' Writing order is galenic form, master-dossier link, composition and finally the
            ' preparation, so dependent rows leave the database before the row they refer to.
            If Not UpdatePraeparatGalenischeForm() Then Throw New Exception
            If Not UpdatePraeparatMasterdossier() Then Throw New Exception
            If Not UpdatePraeparatZusammensetzung() Then Throw New Exception
            If Not UpdatePraeparat() Then Throw New Exception

            If mDBType = DBTypeEnumeration.AccessDB Then
                myOleDbTransaction.Commit()
            Else
                myOracleTransaction.Commit()
            End If
            ' AcceptChanges runs only after the commit, so the in-memory row states are cleared
            ' only once the database really holds the change.
            MainDataSet.Tables("OFFLINE_PRP").AcceptChanges()
            MainDataSet.Tables("OFFLINE_PRAEP_GFS").AcceptChanges()
            MainDataSet.Tables("OFFLINE_PRAEP_MDS").AcceptChanges()
            MainDataSet.Tables("OFFLINE_ZUS").AcceptChanges()
        Catch ex As Exception
            Cancel = True
            If mDBType = DBTypeEnumeration.AccessDB Then
                ' A transaction variable is Nothing when Open or BeginTransaction failed, so
                ' rollback is attempted only for a transaction that was started.
                If myOleDbTransaction IsNot Nothing Then myOleDbTransaction.Rollback()
            Else
                If myOracleTransaction IsNot Nothing Then myOracleTransaction.Rollback()
            End If
            ' RejectChanges restores rows marked deleted, and it discards every pending change in
            ' these four tables, not only those made by this call.
            MainDataSet.Tables("OFFLINE_PRP").RejectChanges()
            MainDataSet.Tables("OFFLINE_PRAEP_GFS").RejectChanges()
            MainDataSet.Tables("OFFLINE_PRAEP_MDS").RejectChanges()
            MainDataSet.Tables("OFFLINE_ZUS").RejectChanges()
        Finally
            ' The state check avoids closing a connection whose Open call failed.
            If mDBType = DBTypeEnumeration.AccessDB Then
                If AccessConnection.State = ConnectionState.Open Then AccessConnection.Close()
            Else
                If OracleConnection.State = ConnectionState.Open Then OracleConnection.Close()
            End If
        End Try

        Return Not Cancel
    End Function

    ''' <summary>
    ''' Moves a preparation in status NeuErfassung to FreigabeWarten and releases each linked master
    ''' dossier still in status Neu, writing both tables in one transaction; in any other status no
    ''' field is changed, but both Update calls still run.
    ''' </summary>
    Public Function PraeparatFreigeben(ByVal PraeparatRow As DataRow) As Boolean
        Dim Cancel As Boolean = False
        ' ModulName starts with a quote and is only used to name this method in the error message.
        Dim ModulName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Dim myAccessTransaction As OleDbTransaction
        Dim myOracleTransaction As OracleTransaction
        Try
            If mDBType = DBTypeEnumeration.AccessDB Then
                AccessConnection.Open()
                myAccessTransaction = AccessConnection.BeginTransaction()
            Else
                OracleConnection.Open()
                myOracleTransaction = OracleConnection.BeginTransaction()
            End If

            'für Präparat
            If mDBType = DBTypeEnumeration.AccessDB Then
                CType(mPraeparatAdapter, OleDbDataAdapter).InsertCommand.Transaction = myAccessTransaction
                CType(mPraeparatAdapter, OleDbDataAdapter).UpdateCommand.Transaction = myAccessTransaction
                CType(mPraeparatAdapter, OleDbDataAdapter).DeleteCommand.Transaction = myAccessTransaction
            Else
                CType(mPraeparatAdapter, OracleDataAdapter).InsertCommand.Transaction = myOracleTransaction
                CType(mPraeparatAdapter, OracleDataAdapter).UpdateCommand.Transaction = myOracleTransaction
                CType(mPraeparatAdapter, OracleDataAdapter).DeleteCommand.Transaction = myOracleTransaction
            End If

            'für Masterdossier
            If mDBType = DBTypeEnumeration.AccessDB Then
                ' Here the adapter of the master-dossier table itself is bound, not the link
                ' adapter, because the status change is made in OFFLINE_MDO.
                CType(mMasterdossierAdapter, OleDbDataAdapter).InsertCommand.Transaction = myAccessTransaction
                CType(mMasterdossierAdapter, OleDbDataAdapter).UpdateCommand.Transaction = myAccessTransaction
                CType(mMasterdossierAdapter, OleDbDataAdapter).DeleteCommand.Transaction = myAccessTransaction
            Else
                CType(mMasterdossierAdapter, OracleDataAdapter).InsertCommand.Transaction = myOracleTransaction
                CType(mMasterdossierAdapter, OracleDataAdapter).UpdateCommand.Transaction = myOracleTransaction
                CType(mMasterdossierAdapter, OracleDataAdapter).DeleteCommand.Transaction = myOracleTransaction
            End If

            Dim PRPMDRow As DataRow
            Dim MDORows As DataRow()
            Dim LastSaved As Date
            ' One timestamp is shared so the preparation and its released dossiers get the same
            ' last-saved value.
            LastSaved = Now
            If CInt(PraeparatRow("PST_ID")) = PraeparatStatusEnumeration.NeuErfassung Then
                PraeparatRow("PST_ID") = PraeparatStatusEnumeration.FreigabeWarten
                PraeparatRow("PST_NAME") = GetPraeparatStatusName(PraeparatStatusEnumeration.FreigabeWarten)
                PraeparatRow("PRP_LAST_SAVED") = LastSaved
                ' Link rows for this PRP_ID supply the MDO_IDs, and each is looked up in
                ' OFFLINE_MDO, using the first match; with two linked dossiers, one Neu and one
                ' already Freigegeben, only the first changes.
                For Each PRPMDRow In MainDataSet.Tables("OFFLINE_PRAEP_MDS").Select("PRP_ID = '" & CStr(PraeparatRow("PRP_ID")) & "'")
                    MDORows = MainDataSet.Tables("OFFLINE_MDO").Select("MDO_ID = '" & CStr(PRPMDRow("MDO_ID")) & "'")
                    If CInt(MDORows(0)("MDS_ID")) = MasterdossierStatusEnumeration.Neu Then
                        MDORows(0)("MDS_ID") = MasterdossierStatusEnumeration.Freigegeben
                        MDORows(0)("MDS_NAME") = GetMDOStatusName(MasterdossierStatusEnumeration.Freigegeben)
                        MDORows(0)("MDO_LAST_SAVED") = LastSaved
                    End If
                Next
            End If

            ' The preparation is written before the master dossiers, and a failure in either rolls
            ' back both.
            If Not UpdatePraeparat() Then Throw New Exception
            If Not UpdateMasterdossier() Then Throw New Exception

            If mDBType = DBTypeEnumeration.AccessDB Then
                myAccessTransaction.Commit()
            Else
                myOracleTransaction.Commit()
            End If
            MainDataSet.Tables("OFFLINE_PRP").AcceptChanges()
            MainDataSet.Tables("OFFLINE_MDO").AcceptChanges()
        Catch ex As Exception
            Cancel = True
            If mDBType = DBTypeEnumeration.AccessDB Then
                If myAccessTransaction IsNot Nothing Then myAccessTransaction.Rollback()
            Else
                If myOracleTransaction IsNot Nothing Then myOracleTransaction.Rollback()
            End If
            ' RejectChanges returns the status, name and last-saved fields to their previous
            ' values.
            MainDataSet.Tables("OFFLINE_PRP").RejectChanges()
            MainDataSet.Tables("OFFLINE_MDO").RejectChanges()
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModulName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If mDBType = DBTypeEnumeration.AccessDB Then
                If AccessConnection.State = ConnectionState.Open Then AccessConnection.Close()
            Else
                If OracleConnection.State = ConnectionState.Open Then OracleConnection.Close()
            End If
        End Try
        Return Not Cancel
    End Function

    ''' <summary>
    ''' Releases a single master-dossier row in status Neu; unlike the other writers, this method
    ''' opens no connection and begins no transaction before calling UpdateMasterdossier.
    ''' </summary>
    Public Function MasterdossierFreigeben(ByVal MDORow As DataRow) As Boolean
        Dim Cancel As Boolean = False
        Dim ModulName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Try
            If CInt(MDORow("MDS_ID")) = MasterdossierStatusEnumeration.Neu Then
                MDORow("MDS_ID") = MasterdossierStatusEnumeration.Freigegeben
                MDORow("MDS_NAME") = GetMDOStatusName(MasterdossierStatusEnumeration.Freigegeben)
                MDORow("MDO_LAST_SAVED") = Now
            End If
            If Not UpdateMasterdossier() Then Throw New Exception

            ' After a successful write the changes are accepted; on failure all pending changes in
            ' OFFLINE_MDO are rejected.
            MainDataSet.Tables("OFFLINE_MDO").AcceptChanges()
        Catch ex As Exception
            Cancel = True
            MainDataSet.Tables("OFFLINE_MDO").RejectChanges()
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModulName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Not Cancel
    End Function

    ''' <summary>
    ''' Marks every OFFLINE_PRAEP_GFS row of the preparation as deleted without touching the
    ''' database; with no matching rows NrOfRows is -1, the loop runs zero times and the result is
    ''' True.
    ''' </summary>
    Public Function DeletePraeparatGAF(ByVal PRP_ID As String) As Boolean
        Dim Cancel As Boolean
        Dim ModulName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name

        Try
            Dim NrOfRows As Integer
            Dim i As Integer
            Dim ZusammensetzungRows As DataRow()
            ' The id is compared as a quoted string literal in the DataTable filter expression.
            ZusammensetzungRows = MainDataSet.Tables("OFFLINE_PRAEP_GFS").Select("PRP_ID = '" & PRP_ID & "'")
            With ZusammensetzungRows
                NrOfRows = .Length - 1
                For i = 0 To NrOfRows
                    ' Deleting inside the loop works because Select returns an array snapshot, not
                    ' a live view of the table.
                    ZusammensetzungRows(i).Delete()
                Next
            End With
        Catch ex As Exception
            Cancel = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModulName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
        Return Not Cancel
    End Function

    ''' <summary>
    ''' Marks only the link rows in OFFLINE_PRAEP_MDS as deleted; the master dossiers in OFFLINE_MDO
    ''' are not touched.
    ''' </summary>
    Public Function DeletePraeparatMDO(ByVal PRP_ID As String) As Boolean
        Dim Cancel As Boolean
        Dim ModulName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name

        Try
            Dim NrOfRows As Integer
            Dim i As Integer
            Dim ZusammensetzungRows As DataRow()
            ZusammensetzungRows = MainDataSet.Tables("OFFLINE_PRAEP_MDS").Select("PRP_ID = '" & PRP_ID & "'")
            With ZusammensetzungRows
                NrOfRows = .Length - 1
                For i = 0 To NrOfRows
                    ZusammensetzungRows(i).Delete()
                Next
            End With
        Catch ex As Exception
            Cancel = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModulName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
        Return Not Cancel
    End Function

    ''' <summary>
    ''' Marks all composition rows of the preparation in OFFLINE_ZUS as deleted, with the same
    ''' zero-row behaviour as the other delete helpers.
    ''' </summary>
    Public Function DeletePraeparatZus(ByVal PRP_ID As String) As Boolean
        Dim Cancel As Boolean
        Dim ModulName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name

        Try
            Dim NrOfRows As Integer
            Dim i As Integer
            Dim ZusammensetzungRows As DataRow()
            ZusammensetzungRows = MainDataSet.Tables("OFFLINE_ZUS").Select("PRP_ID = '" & PRP_ID & "'")
            With ZusammensetzungRows
                NrOfRows = .Length - 1
                For i = 0 To NrOfRows
                    ZusammensetzungRows(i).Delete()
                Next
            End With
        Catch ex As Exception
            Cancel = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModulName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
        Return Not Cancel
    End Function

    ''' <summary>
    ''' Decides whether a substance at the given potency type and height is allowed for the
    ''' application type by comparing it with the limit obtained from GetStoffGrenzwert; any
    ''' exception yields KEINERGEBNIS after a message.
    ''' </summary>
    Public Function UeberpruefeStoffKonzentration(ByVal ExplizitePotenzen As Boolean, ByVal STF_ID As String, _
                                                  ByVal GAF_ID As ApplikationsArtEnumeration, _
                                                  ByVal POT_ID As PotenzierungsartEnumeration, ByVal POT_HOEHE As Double) As KonzentrationsGrenzwertEnumeration
        Dim Cancel As Boolean
        Dim ModulName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Dim Result As KonzentrationsGrenzwertEnumeration

        Try
            Dim GW_POT_ID As PotenzierungsartEnumeration
            Dim GW_POT_HOEHE As Double

            ' GW_POT_ID and GW_POT_HOEHE are passed to GetStoffGrenzwert and read afterwards as
            ' the limit; a False result becomes an exception and ends in KEINERGEBNIS.
            If Not GetStoffGrenzwert(ExplizitePotenzen, STF_ID, GAF_ID, POT_ID, POT_HOEHE, GW_POT_ID, GW_POT_HOEHE) Then
                Throw New Exception("Ermitteln des Stoff Grenzwertes fehlgeschlagen!")
            End If

            ' These three limit outcomes end the check with NICHTZULAESSIG before any comparison;
            ' a Return inside Try still passes Finally, where Cancel is False and the value is
            ' kept.
            If GW_POT_ID = PotenzierungsartEnumeration.NULL And GW_POT_HOEHE = 9999999 Then
                'Unbekannter Stoff
                Return KonzentrationsGrenzwertEnumeration.NICHTZULAESSIG
            ElseIf GW_POT_ID = PotenzierungsartEnumeration.KEINERGEBNIS Then
                'Stoff nicht zugelassen
                Return KonzentrationsGrenzwertEnumeration.NICHTZULAESSIG
            ElseIf GW_POT_ID = PotenzierungsartEnumeration.AUTOMATISCH Then
                'Stoff nicht zugelassen
                Return KonzentrationsGrenzwertEnumeration.NICHTZULAESSIG
            End If

            'Vergleichbarkeit herstellen und prüfen
            If GetComparableStoffKonzentration(CInt(GW_POT_ID), CDbl(GW_POT_HOEHE)) <= GetComparableStoffKonzentration(CInt(POT_ID), CDbl(POT_HOEHE)) + KPAGlobals.AdjustRoundingError Then
                'Stoffkonzentration ist gleich groß oder kleiner
                If GetComparableStoffKonzentration(CInt(POT_ID), CDbl(POT_HOEHE)) < GetComparableStoffKonzentration(CInt(PotenzierungsartEnumeration.NULL), 24) Then
                    'Konzentration kleiner als D12
                    If CBool(GetStoffMDRequired(STF_ID)) Then
                        ' Reached when the limit, brought to the same scale by
                        ' GetComparableStoffKonzentration, is at most the given value plus the
                        ' AdjustRoundingError tolerance and the given value is below the D12
                        ' reference; GetStoffMDRequired then chooses between this and ZULAESSIG.
                        Result = KonzentrationsGrenzwertEnumeration.MDERFORDERLICH
                    Else
                        Result = KonzentrationsGrenzwertEnumeration.ZULAESSIG
                    End If
                Else
                    'Konzentration größer als oder gleich D12
                    Result = KonzentrationsGrenzwertEnumeration.ZULAESSIG
                End If
            Else
                'Stoffkonzentration ist größer
                Result = KonzentrationsGrenzwertEnumeration.NICHTZULAESSIG
            End If

        Catch ex As Exception
            Cancel = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModulName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Only an exception sets Cancel, so only then is the computed result replaced by
            ' KEINERGEBNIS.
            If Cancel Then Result = KonzentrationsGrenzwertEnumeration.KEINERGEBNIS
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Checks a substance with a quantity and unit: the NEGATIVE unit ignores the quantity,
    ''' NICHTDEFINIERT yields KEINERGEBNIS, and a quantity above 1 after conversion is rejected;
    ''' otherwise the potency is passed on to the basic check.
    ''' </summary>
    Public Function UeberpruefeStoffKonzentration(ByVal ExplizitePotenzen As Boolean, ByVal STF_ID As String, _
                                                  ByVal GAF_ID As ApplikationsArtEnumeration, _
                                                  ByVal POT_ID As PotenzierungsartEnumeration, ByVal POT_HOEHE As Double, _
                                                  ByVal ZUS_MENGE As Double, ByVal ZUS_EINHEIT As KonzentrationsEinheitEnumeration) As KonzentrationsGrenzwertEnumeration
        Dim Cancel As Boolean
        Dim ModulName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Dim Result As KonzentrationsGrenzwertEnumeration

        Try
            If ZUS_EINHEIT = KonzentrationsEinheitEnumeration.NEGATIVE Then
                'Bei negativer Konzentrationseinheit wird die Konzentration ignoriert.
                Return UeberpruefeStoffKonzentration(ExplizitePotenzen, STF_ID, GAF_ID, POT_ID, POT_HOEHE)
            End If


            Dim POT_HOEHE_Prozent As Double
            ' A unit not listed in these cases leaves POT_HOEHE_Prozent at 0, which passes the
            ' upper-bound test below.
            Select Case ZUS_EINHEIT
                Case KonzentrationsEinheitEnumeration.NICHTDEFINIERT
                    'Fehler!
                    Return KonzentrationsGrenzwertEnumeration.KEINERGEBNIS
                Case KonzentrationsEinheitEnumeration.PROZENT
                    ' Percent becomes a fraction: 5 Prozent gives 0.05 and 150 Prozent gives 1.5,
                    ' which is rejected below.
                    POT_HOEHE_Prozent = ZUS_MENGE / 100
                Case KonzentrationsEinheitEnumeration.PROMILLE
                    ' Per mille is divided by 1000, so 5 Promille gives 0.005.
                    POT_HOEHE_Prozent = ZUS_MENGE / 1000
                Case KonzentrationsEinheitEnumeration.GRAMM, KonzentrationsEinheitEnumeration.MILLILITER
                    ' Grams and millilitres are taken unchanged, so 0.5 passes and 2 is rejected
                    ' as NICHTZULAESSIG.
                    POT_HOEHE_Prozent = ZUS_MENGE / 1
            End Select

            'Eingetragene Konzentration größer als 1 ist nicht möglich
            If POT_HOEHE_Prozent > 1 Then
                Return KonzentrationsGrenzwertEnumeration.NICHTZULAESSIG
            End If

            ' GetEffektiveStoffKonzentration sees the potency together with quantity and unit
            ' before POT_ID and POT_HOEHE go to the basic check; its return value is not used.
            GetEffektiveStoffKonzentration(POT_ID, POT_HOEHE, ZUS_MENGE, ZUS_EINHEIT)

            Return UeberpruefeStoffKonzentration(ExplizitePotenzen, STF_ID, GAF_ID, POT_ID, POT_HOEHE)

        Catch ex As Exception
            Cancel = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModulName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' As in the basic overload, only a caught exception replaces the result with
            ' KEINERGEBNIS; normal paths leave via Return.
            If Cancel Then Result = KonzentrationsGrenzwertEnumeration.KEINERGEBNIS
        End Try
        Return Result
    End Function

#End Region

#End Region

End Class
