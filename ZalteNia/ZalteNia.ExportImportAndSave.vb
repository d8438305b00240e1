' Exports, imports and saves the preparation and master-dossier data held in MainDataSet through
' the shared m*Adapter fields, picking the OleDb or Oracle variant of each adapter from mDBType.
' ExportTables stamps the export status and dates, writes them back, and then fills an export
' DataSet with the exported rows plus their related dossier, composition, link and galenic-form
' rows. ImportTables reads such a set back from XML. UpdateNotwendigeMD rebuilds the list of
' master dossiers a preparation needs, and PraeparatSpeichern saves one preparation and its child
' tables in its own transaction. Most public methods report a failure in a message box and return
' False rather than throwing; PraeparatSpeichern rolls back and returns False without a message.
Imports KPAGlobals.KPAGlobals
Imports System.Data.OleDb
Imports System.Data.OracleClient

Partial Public Class ZalteNia

#Region "Public interface"
    ''' <summary>
    ''' The caller opens the transaction and passes it in. This method binds it to the adapters but
    ''' neither commits nor rolls it back, so the caller decides the outcome after looking at the
    ''' Boolean result.
    ''' </summary>
    Public Function ExportTables(ByVal ExportDataSet As DataSet, ByVal Trans As Object) As Boolean
        Dim ErrorText As String = "'" + mModuleName + System.Reflection.MethodBase.GetCurrentMethod.Name
        Dim ErrorOccured As Boolean = False
        Dim AccessTrans As OleDbTransaction
        Dim OracleTrans As OracleTransaction
        Dim Firmenbasisdossiers As DataSet

        Try
            ' Trans is typed Object so that one signature serves both providers. The Select casts
            ' it to the matching transaction type and leaves the other variable Nothing.
            Select Case DBType
                Case DBTypeEnumeration.OracleDB
                    OracleTrans = Trans
                Case DBTypeEnumeration.AccessDB
                    AccessTrans = Trans
            End Select
            ' Every command used below must be enlisted in the caller's transaction. That covers
            ' the write commands used by the update steps and the select commands used by the fill
            ' steps, because ADO.NET refuses to run a command without a transaction on a
            ' connection that has a pending local transaction.
            If mDBType = DBTypeEnumeration.AccessDB Then
                CType(mPraeparatAdapter, OleDbDataAdapter).InsertCommand.Transaction = AccessTrans
                CType(mPraeparatAdapter, OleDbDataAdapter).UpdateCommand.Transaction = AccessTrans
                CType(mPraeparatAdapter, OleDbDataAdapter).DeleteCommand.Transaction = AccessTrans
                CType(mMasterdossierAdapter, OleDbDataAdapter).InsertCommand.Transaction = AccessTrans
                CType(mMasterdossierAdapter, OleDbDataAdapter).UpdateCommand.Transaction = AccessTrans
                CType(mMasterdossierAdapter, OleDbDataAdapter).DeleteCommand.Transaction = AccessTrans
                CType(mFirmenBasisDossierAdapter, OleDbDataAdapter).SelectCommand.Transaction = AccessTrans
                CType(mMasterdossierExportAdapter, OleDbDataAdapter).SelectCommand.Transaction = AccessTrans
                CType(mPraeparatExportAdapter, OleDbDataAdapter).SelectCommand.Transaction = AccessTrans
                CType(mPraeparatZusammensetzungExportAdapter, OleDbDataAdapter).SelectCommand.Transaction = AccessTrans
                CType(mPraeparatMasterdossierExportAdapter, OleDbDataAdapter).SelectCommand.Transaction = AccessTrans
                CType(mPraeparatGalenischeFormExportAdapter, OleDbDataAdapter).SelectCommand.Transaction = AccessTrans
            Else
                CType(mPraeparatAdapter, OracleDataAdapter).InsertCommand.Transaction = OracleTrans
                CType(mPraeparatAdapter, OracleDataAdapter).UpdateCommand.Transaction = OracleTrans
                CType(mPraeparatAdapter, OracleDataAdapter).DeleteCommand.Transaction = OracleTrans
                CType(mMasterdossierAdapter, OracleDataAdapter).InsertCommand.Transaction = OracleTrans
                CType(mMasterdossierAdapter, OracleDataAdapter).UpdateCommand.Transaction = OracleTrans
                CType(mMasterdossierAdapter, OracleDataAdapter).DeleteCommand.Transaction = OracleTrans
                CType(mFirmenBasisDossierAdapter, OracleDataAdapter).SelectCommand.Transaction = OracleTrans
                CType(mMasterdossierExportAdapter, OracleDataAdapter).SelectCommand.Transaction = OracleTrans
                CType(mPraeparatExportAdapter, OracleDataAdapter).SelectCommand.Transaction = OracleTrans
                CType(mPraeparatZusammensetzungExportAdapter, OracleDataAdapter).SelectCommand.Transaction = OracleTrans
                CType(mPraeparatMasterdossierExportAdapter, OracleDataAdapter).SelectCommand.Transaction = OracleTrans
                CType(mPraeparatGalenischeFormExportAdapter, OracleDataAdapter).SelectCommand.Transaction = OracleTrans
            End If
            ' The time is taken once so that all rows stamped in this run share one value. A
            ' preparation moving from FreigabeWarten to Exportiert therefore gets identical
            ' PRP_FIRST_EXPORTED and PRP_LAST_EXPORTED values.
            Dim ExportTime As Date = Now
            For Each PraeparatstatusRow As DataRow In MainDataSet.Tables("OFFLINE_PRP").Rows
                Dim aktStatus As PraeparatStatusEnumeration = CInt(PraeparatstatusRow("PST_ID"))
                ' Only released or already exported rows are stamped. Rows in any other status keep
                ' their dates and status.
                If aktStatus = PraeparatStatusEnumeration.FreigabeWarten Or aktStatus = PraeparatStatusEnumeration.Exportiert Then
                    ' A FreigabeWarten row gets its first-export date, status Exportiert and the
                    ' matching status name. A row that is already Exportiert keeps its first date
                    ' and only gets a new last-export date.
                    If aktStatus = PraeparatStatusEnumeration.FreigabeWarten Then
                        PraeparatstatusRow("PRP_FIRST_EXPORTED") = ExportTime
                        PraeparatstatusRow("PST_ID") = PraeparatStatusEnumeration.Exportiert
                        PraeparatstatusRow("PST_NAME") = GetPraeparatStatusName(PraeparatStatusEnumeration.Exportiert)
                    End If
                    PraeparatstatusRow("PRP_LAST_EXPORTED") = ExportTime
                End If
            Next
            ' Master dossiers follow the same rule, with Freigegeben as the status that is
            ' promoted to Exportiert.
            For Each MasterdossierstatusRow As DataRow In MainDataSet.Tables("OFFLINE_MDO").Rows
                Dim aktstatus As MasterdossierStatusEnumeration = CInt(MasterdossierstatusRow("MDS_ID"))
                If aktstatus = MasterdossierStatusEnumeration.Freigegeben Or aktstatus = MasterdossierStatusEnumeration.Exportiert Then
                    If aktstatus = MasterdossierStatusEnumeration.Freigegeben Then
                        MasterdossierstatusRow("MDO_FIRST_EXPORTED") = ExportTime
                        MasterdossierstatusRow("MDS_ID") = MasterdossierStatusEnumeration.Exportiert
                        MasterdossierstatusRow("MDS_NAME") = GetMDOStatusName(MasterdossierStatusEnumeration.Exportiert)
                    End If
                    MasterdossierstatusRow("MDO_LAST_EXPORTED") = ExportTime
                End If
            Next
            ' The stamped rows are written back before any export table is filled. Each helper
            ' returns False on failure, and the empty exception sends that failure to the single
            ' Catch, which skips all later steps.
            If UpdatePraeparat() = False Then Throw New System.Exception()
            If UpdateMasterdossier() = False Then Throw New System.Exception()
            If FillMasterdossierExportTable(ExportDataSet) = False Then Throw New System.Exception()
            If FillPraeparatExportTable(ExportDataSet) = False Then Throw New System.Exception()

            ' Firmenbasisdossiers is a scratch set filled with the related tables. Only rows
            ' referenced by the exported preparations and master dossiers are copied from it into
            ' ExportDataSet below.
            Firmenbasisdossiers = New DataSet
            If FillFirmenBasisDossierTable(Firmenbasisdossiers) = False Then Throw New System.Exception()
            If FillPraeparatMasterdossierExportTable(Firmenbasisdossiers) = False Then Throw New System.Exception()
            If FillPreaparatZusammensetzungExportTable(Firmenbasisdossiers) = False Then Throw New System.Exception()
            If FillPraeparatGalenischeFormExportTable(Firmenbasisdossiers) = False Then Throw New System.Exception()
            Dim i As Integer
            Dim PRP_ID As String
            Dim FBD_ID As String
            ' Clone copies the schema without rows, so the export tables start empty with the same
            ' columns as MainDataSet and can accept ImportRow, which copies values together with
            ' the row state.
            ExportDataSet.Tables.Add(MainDataSet.Tables("OFFLINE_FBD").Clone)
            ExportDataSet.Tables.Add(MainDataSet.Tables("OFFLINE_PRAEP_MDS").Clone)
            ExportDataSet.Tables.Add(MainDataSet.Tables("OFFLINE_ZUS").Clone)
            ExportDataSet.Tables.Add(MainDataSet.Tables("OFFLINE_PRAEP_GFS").Clone)
            For Each PraeparatstatusRow As DataRow In ExportDataSet.Tables("OFFLINE_PRP").Rows
                Dim FirmenbasisRows() As DataRow
                PRP_ID = CStr(PraeparatstatusRow("PRP_ID"))
                FBD_ID = CStr(PraeparatstatusRow("FBD_ID"))
                ' One OFFLINE_FBD row is shared by every preparation with the same FBD_ID. The
                ' check against ExportDataSet adds it once, and an FBD_ID with no row in
                ' Firmenbasisdossiers makes FirmenbasisRows(0) throw, ending the export with
                ' False.
                FirmenbasisRows = Firmenbasisdossiers.Tables("OFFLINE_FBD").Select("FBD_ID = '" + FBD_ID + "'")
                If ExportDataSet.Tables("OFFLINE_FBD").Select("FBD_ID = '" + FBD_ID + "'").Length = 0 Then
                    ExportDataSet.Tables("OFFLINE_FBD").ImportRow(FirmenbasisRows(0))
                End If
                ' Compositions, preparation-master-dossier links and galenic forms are copied per
                ' PRP_ID. A preparation with zero matches in a table simply copies nothing for
                ' that table.
                FirmenbasisRows = Firmenbasisdossiers.Tables("OFFLINE_ZUS").Select("PRP_ID = '" + PRP_ID + "'")
                For i = 0 To FirmenbasisRows.Length - 1
                    ExportDataSet.Tables("OFFLINE_ZUS").ImportRow(FirmenbasisRows(i))
                Next
                FirmenbasisRows = Firmenbasisdossiers.Tables("OFFLINE_PRAEP_MDS").Select("PRP_ID = '" + PRP_ID + "'")
                For i = 0 To FirmenbasisRows.Length - 1
                    ExportDataSet.Tables("OFFLINE_PRAEP_MDS").ImportRow(FirmenbasisRows(i))
                Next
                FirmenbasisRows = Firmenbasisdossiers.Tables("OFFLINE_PRAEP_GFS").Select("PRP_ID = '" + PRP_ID + "'")
                For i = 0 To FirmenbasisRows.Length - 1
                    ExportDataSet.Tables("OFFLINE_PRAEP_GFS").ImportRow(FirmenbasisRows(i))
                Next
            Next
            ' Master dossiers bring only their company base dossier row, again skipping an FBD_ID
            ' that is already present from the preparation pass.
            For Each MasterdossierstatusRow As DataRow In ExportDataSet.Tables("OFFLINE_MDO").Rows
                Dim FirmenbasisRows() As DataRow
                FBD_ID = CStr(MasterdossierstatusRow("FBD_ID"))
                FirmenbasisRows = Firmenbasisdossiers.Tables("OFFLINE_FBD").Select("FBD_ID = '" + FBD_ID + "'")
                If ExportDataSet.Tables("OFFLINE_FBD").Select("FBD_ID = '" + FBD_ID + "'").Length = 0 Then
                    ExportDataSet.Tables("OFFLINE_FBD").ImportRow(FirmenbasisRows(0))
                End If
            Next
        Catch Ex As Exception
            ' The message joins the localized lead text, the module and method name from
            ' ErrorText, and the exception text; the function then returns False.
            ErrorOccured = True
            Dim Msgstr As String = ml_string(3, "Unerwarteter Fehler in ") + ErrorText + vbNewLine + Ex.Message
            MessageBox.Show(Msgstr, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return Not ErrorOccured
    End Function
    ''' <summary>
    ''' Builds an export for preparations tied to a changed company base dossier, with no status
    ''' stamping and no transaction. Only composition and galenic-form rows are copied per
    ''' preparation, so the OFFLINE_FBD and OFFLINE_PRAEP_MDS tables added below stay empty.
    ''' </summary>
    Public Function ExportChangeFBDTables(ByVal exportDataSet As DataSet) As Boolean
        Dim ErrorText As String = "'" + mModuleName + System.Reflection.MethodBase.GetCurrentMethod.Name
        Dim ErrorOccured As Boolean = False

        Try
            CreateChangeFBDPraeparatExportAdapter()
            ' The loop below reads exportDataSet.Tables("OFFLINE_PRP"), the table this fill step
            ' is expected to supply.
            If FillFBDPraeparatExportTable(exportDataSet) = False Then Throw New System.Exception()
            Dim daten As DataSet
            daten = New DataSet
            If FillPreaparatZusammensetzungExportTable(daten) = False Then Throw New System.Exception()
            If FillPraeparatGalenischeFormExportTable(daten) = False Then Throw New System.Exception()

            Dim i As Integer
            Dim spotRows() As DataRow
            Dim praeId As String

            exportDataSet.Tables.Add(MainDataSet.Tables("OFFLINE_FBD").Clone)
            exportDataSet.Tables.Add(MainDataSet.Tables("OFFLINE_PRAEP_MDS").Clone)
            exportDataSet.Tables.Add(MainDataSet.Tables("OFFLINE_ZUS").Clone)
            exportDataSet.Tables.Add(MainDataSet.Tables("OFFLINE_PRAEP_GFS").Clone)

            For Each praeparatstatusRow As DataRow In exportDataSet.Tables("OFFLINE_PRP").Rows
                praeId = CStr(praeparatstatusRow("PRP_ID"))
                spotRows = daten.Tables("OFFLINE_ZUS").Select("PRP_ID = '" + praeId + "'")
                For i = 0 To spotRows.Length - 1
                    exportDataSet.Tables("OFFLINE_ZUS").ImportRow(spotRows(i))
                Next
                spotRows = daten.Tables("OFFLINE_PRAEP_GFS").Select("PRP_ID = '" + praeId + "'")
                For i = 0 To spotRows.Length - 1
                    exportDataSet.Tables("OFFLINE_PRAEP_GFS").ImportRow(spotRows(i))
                Next
            Next

        Catch Ex As Exception
            ErrorOccured = True
            Dim Msgstr As String = ml_string(3, "Unerwarteter Fehler in ") + ErrorText + vbNewLine + Ex.Message
            MessageBox.Show(Msgstr, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return Not ErrorOccured
    End Function
    ''' <summary>
    ''' ReadXml loads the file into the caller's DataSet. An unreadable or malformed file is shown
    ''' as a message and returns False, leaving whatever ReadXml loaded before the failure.
    ''' </summary>
    Public Function ImportTables(ByVal ImportDataSet As DataSet, ByVal ImportFilePath As String) As Boolean
        Dim ErrorText As String = "'" + mModuleName + System.Reflection.MethodBase.GetCurrentMethod.Name
        Dim ErrorOccured As Boolean = False

        Try
            ImportDataSet.ReadXml(ImportFilePath)
        Catch Ex As Exception
            ErrorOccured = True
            Dim Msgstr As String = ml_string(3, "Unerwarteter Fehler in ") + ErrorText + vbNewLine + Ex.Message
            MessageBox.Show(Msgstr, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return Not ErrorOccured
    End Function
    ''' <summary>
    ''' Each call clears NOTWENDIGEMDO and refills it with one row per required substance,
    ''' manufacturing process and galenic form of the given preparation. If a later check fails, the
    ''' rows already added by earlier checks stay in the table.
    ''' </summary>
    Public Function UpdateNotwendigeMD(ByVal PraeparateRow As DataRow, ByVal CM_ZUS As CurrencyManager, ByVal CM_GAF As CurrencyManager) As Boolean
        Dim ErrorText As String = "'" + mModuleName + System.Reflection.MethodBase.GetCurrentMethod.Name
        Dim ErrorOccured As Boolean = False
        Dim StoffeRows As DataTable
        Dim HerstellverfahrenRows As DataTable
        Dim GalenischeFormenRows As DataTable

        Try
            MainDataSet.Tables("NOTWENDIGEMDO").Clear()
            ' The check returns its rows through the ByRef StoffeRows argument. A False result
            ' raises an exception carrying the localized text, which then appears in the error
            ' message.
            If UeberpruefeStoffe(PraeparateRow, CM_ZUS, Nothing, Nothing, StoffeRows, False, False) = False Then Throw New System.Exception(ml_string(10, "Überprüfung der Stoffe fehlgeschlagen!"))
            For Each StoffRow As DataRow In StoffeRows.Rows
                Dim nmDSRow As DataRow = MainDataSet.Tables("NOTWENDIGEMDO").NewRow
                ' Each loop writes its own MDT_ID (1 here, 3 for processes, 2 for galenic forms),
                ' and TYP is always derived from that value through GetMDOTypName so the two
                ' columns agree.
                nmDSRow("MDT_ID") = 1
                nmDSRow("TYP") = GetMDOTypName(nmDSRow("MDT_ID"))
                ' Substances store a name looked up from STF_ID, whereas the other two loops copy
                ' a name column directly from their result rows.
                nmDSRow("Referenz") = GetStoffName(CStr(StoffRow("STF_ID")))
                MainDataSet.Tables("NOTWENDIGEMDO").Rows.Add(nmDSRow)
            Next
            If UeberpruefeHerstellverfahren(PraeparateRow, CM_ZUS, HerstellverfahrenRows) = False Then Throw New System.Exception(ml_string(14, "Überprüfung Herstellverfahren fehlgeschlagen!"))
            For Each HerstellverfahrenRow As DataRow In HerstellverfahrenRows.Rows
                Dim nmDSRow As DataRow = MainDataSet.Tables("NOTWENDIGEMDO").NewRow
                nmDSRow("MDT_ID") = 3
                nmDSRow("TYP") = GetMDOTypName(nmDSRow("MDT_ID"))
                nmDSRow("Referenz") = HerstellverfahrenRow("HVF_NAME")
                MainDataSet.Tables("NOTWENDIGEMDO").Rows.Add(nmDSRow)
            Next
            If UeberpruefeGalenischeFormen(PraeparateRow, CM_GAF, GalenischeFormenRows) = False Then Throw New System.Exception(ml_string(12, "Überprüfung galenische Formen fehlgeschlagen!"))
            For Each GalenischeFormRow As DataRow In GalenischeFormenRows.Rows
                Dim nmDSRow As DataRow = MainDataSet.Tables("NOTWENDIGEMDO").NewRow
                nmDSRow("MDT_ID") = 2
                nmDSRow("TYP") = GetMDOTypName(nmDSRow("MDT_ID"))
                nmDSRow("Referenz") = GalenischeFormRow("GAF_NAME")
                MainDataSet.Tables("NOTWENDIGEMDO").Rows.Add(nmDSRow)
            Next
        Catch Ex As Exception
            ErrorOccured = True
            Dim Msgstr As String = ml_string(3, "Unerwarteter Fehler in ") + ErrorText + vbNewLine + Ex.Message
            MessageBox.Show(Msgstr, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Not ErrorOccured
    End Function
    ''' <summary>
    ''' Unlike ExportTables, this method owns its connection and transaction: it opens both, commits
    ''' only after all four updates succeed, and on any failure rolls back and returns False without
    ''' showing a message.
    ''' </summary>
    Public Function PraeparatSpeichern() As Boolean
        Dim AccessTrans As OleDbTransaction
        Dim OracleTrans As OracleTransaction
        Dim ErrorOccured As Boolean = False

        Try
            If mDBType = DBTypeEnumeration.AccessDB Then
                AccessConnection.Open()
                AccessTrans = AccessConnection.BeginTransaction
            Else
                OracleConnection.Open()
                OracleTrans = OracleConnection.BeginTransaction
            End If
            ' Each adapter command that the update steps below use is bound to the transaction
            ' just started.
            If mDBType = DBTypeEnumeration.AccessDB Then
                CType(mPraeparatAdapter, OleDbDataAdapter).InsertCommand.Transaction = AccessTrans
                CType(mPraeparatAdapter, OleDbDataAdapter).UpdateCommand.Transaction = AccessTrans
                CType(mPraeparatAdapter, OleDbDataAdapter).DeleteCommand.Transaction = AccessTrans
                CType(mPraeparatMasterdossierAdapter, OleDbDataAdapter).InsertCommand.Transaction = AccessTrans
                CType(mPraeparatMasterdossierAdapter, OleDbDataAdapter).DeleteCommand.Transaction = AccessTrans
                CType(mPraeparatZusammensetzungAdapter, OleDbDataAdapter).InsertCommand.Transaction = AccessTrans
                CType(mPraeparatZusammensetzungAdapter, OleDbDataAdapter).UpdateCommand.Transaction = AccessTrans
                CType(mPraeparatZusammensetzungAdapter, OleDbDataAdapter).DeleteCommand.Transaction = AccessTrans
                CType(mPraeparatGalenischeFormAdapter, OleDbDataAdapter).InsertCommand.Transaction = AccessTrans
                CType(mPraeparatGalenischeFormAdapter, OleDbDataAdapter).DeleteCommand.Transaction = AccessTrans
            Else
                CType(mPraeparatAdapter, OracleDataAdapter).InsertCommand.Transaction = OracleTrans
                CType(mPraeparatAdapter, OracleDataAdapter).UpdateCommand.Transaction = OracleTrans
                CType(mPraeparatAdapter, OracleDataAdapter).DeleteCommand.Transaction = OracleTrans
                CType(mPraeparatMasterdossierAdapter, OracleDataAdapter).InsertCommand.Transaction = OracleTrans
                CType(mPraeparatMasterdossierAdapter, OracleDataAdapter).DeleteCommand.Transaction = OracleTrans
                CType(mPraeparatZusammensetzungAdapter, OracleDataAdapter).InsertCommand.Transaction = OracleTrans
                CType(mPraeparatZusammensetzungAdapter, OracleDataAdapter).UpdateCommand.Transaction = OracleTrans
                CType(mPraeparatZusammensetzungAdapter, OracleDataAdapter).DeleteCommand.Transaction = OracleTrans
                CType(mPraeparatGalenischeFormAdapter, OracleDataAdapter).InsertCommand.Transaction = OracleTrans
                CType(mPraeparatGalenischeFormAdapter, OracleDataAdapter).DeleteCommand.Transaction = OracleTrans
            End If
            ' Preparation rows are written before the three child tables that refer to them
            ' through PRP_ID. A False from any step skips the commit and jumps to the rollback.
            If UpdatePraeparat() = False Then Throw New System.Exception()
            If UpdatePraeparatMasterdossier() = False Then Throw New System.Exception()
            If UpdatePraeparatZusammensetzung() = False Then Throw New System.Exception()
            If UpdatePraeparatGalenischeForm() = False Then Throw New System.Exception()
            If mDBType = DBTypeEnumeration.AccessDB Then
                AccessTrans.Commit()
            Else
                OracleTrans.Commit()
            End If
        Catch Ex As Exception
            ' The transaction variable is Nothing when Open or BeginTransaction itself failed. In
            ' that case nothing is rolled back, and only the Finally block runs.
            ErrorOccured = True
            If mDBType = DBTypeEnumeration.AccessDB Then
                If AccessTrans IsNot Nothing Then AccessTrans.Rollback()
            Else
                If OracleTrans IsNot Nothing Then OracleTrans.Rollback()
            End If
        Finally
            ' The connection is closed after both commit and rollback, but only if it actually
            ' reached the Open state.
            If mDBType = DBTypeEnumeration.AccessDB Then
                If AccessConnection.State = ConnectionState.Open Then
                    AccessConnection.Close()
                End If
            ElseIf OracleConnection.State = ConnectionState.Open Then
                OracleConnection.Close()
            End If
        End Try
        Return Not ErrorOccured
    End Function
    ''' <summary>
    ''' Returns the largest number after the dot in MDO_NUMMER among the master dossiers of FBD_ID.
    ''' For example, "7.3" and "7.10" give 3 and 10, so the result is 10. The result is 0 when there
    ''' are no dossiers and -1, with a False return, on any error.
    ''' </summary>
    Public Function GetMaxMDONumberForFBD(ByVal FBD_ID As String, ByRef MaxMDONumber As Integer) As Boolean
        Dim ErrorText As String = "'" + mModuleName + System.Reflection.MethodBase.GetCurrentMethod.Name
        Dim ErrorOccured As Boolean = False
        Dim MaxNumber As Integer = 0

        Try
            Dim Number As Integer
            ' The lookup result is an Object; Nothing or DBNull means no dossiers, and otherwise
            ' it is treated as a DataRow array.
            Dim MDORows As Object = GetMDOFirmenbasisdossiers(FBD_ID)
            If Not (MDORows Is Nothing Or MDORows Is DBNull.Value) Then
                For Each MDORow As DataRow In CType(MDORows, DataRow())
                    ' Split yields the text after the first dot. A value without a dot has no
                    ' element 1, so the indexing throws and the method returns -1.
                    Number = CInt(Split(CStr(MDORow("MDO_NUMMER")), ".")(1))
                    If Number > MaxNumber Then
                        MaxNumber = Number
                    End If
                Next
            End If
            MaxMDONumber = MaxNumber
        Catch Ex As Exception
            ErrorOccured = True
            MaxMDONumber = -1
            Dim Msgstr As String = ml_string(3, "Unerwarteter Fehler in ") + ErrorText + vbNewLine + Ex.Message
            MessageBox.Show(Msgstr, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return Not ErrorOccured
    End Function
#End Region

#Region "Private Funktionen"
    ''' <summary>
    ''' Shows one message box listing each parameter of the command on its own line, as
    ''' tab-separated name, source column, source version and value.
    ''' </summary>
    Private Sub DisplayParameter(ByVal Command As OracleCommand)
        Dim Param As OracleParameter
        Dim Input As String
        For Each Param In Command.Parameters
            ' Input starts as Nothing, which VB string concatenation treats as an empty string.
            Input = Input + Param.ParameterName + vbTab + Param.SourceColumn + vbTab + CStr(Param.SourceVersion) + vbTab
            Try
                ' A value that cannot be converted to String is written as "Error", and the
                ' listing continues with the next parameter.
                Input = Input + CType(Param.Value, String)
            Catch Ex As Exception
                Input = Input + "Error"
            Finally
                Input = Input + vbNewLine
            End Try
        Next
        MessageBox.Show(Input)
    End Sub
#End Region
End Class
