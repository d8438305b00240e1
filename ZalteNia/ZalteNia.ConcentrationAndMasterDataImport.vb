' Converts substance concentrations between potentiation scales and imports master data from an
' XML file into the database. TransformStoffKonzentration is the core converter;
' GetEffektiveStoffKonzentration and TransformStoffKonzentration itself (for a Q source) route
' through it, working with heights as base-10 exponents. UpdateStammdatenTabellen opens the
' connection chosen by mDBType and binds one transaction to the shared adapter fields. It then
' fills a DataSet from the database, compares it with the file and writes the changes, committing
' only when no step has set its error flag. Each of the UpdateStoff methods pushes the pending
' changes of one table of a caller's DataSet through the matching shared adapter. The methods with
' a Try block show errors in a message box and return False or NaN instead of throwing.
Option Strict Off
Option Explicit On 

Imports KPAGlobals.KPAGlobals
Imports System

Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports System.Windows.Forms


Partial Public Class ZalteNia

    
#Region "Declarations"
    
    ' *************************************************************************************************************
    ' Datatype for the variable that indicates whether the Access or the Oracle DB is used
    ' *************************************************************************************************************

    ' ********************************************************************************************
    ' Declarations of the instances of the Dataadapters 
    ' ********************************************************************************************

    ' ********************************************************************************************
    ' The name of this class module, which is used in error messages
    ' ********************************************************************************************


#End Region

    ''' <summary>
    ''' Returns the concentration of a potentised substance after it is mixed with an additive of
    ''' ZUS_MENGE in unit ZUS_EINHEIT, on the same scale as POT_ID. The additive's fraction is
    ''' turned into its negative log10, which is added to the height on the ppm scale. The sum is
    ''' then converted back through TransformStoffKonzentration. Undefined or unknown units give
    ''' NaN, and any exception shows a message box and also yields NaN.
    ''' </summary>
    Public Function GetEffektiveStoffKonzentration(ByVal POT_ID As PotenzierungsartEnumeration, ByVal POT_HOEHE As Double, ByVal ZUS_MENGE As Double, ByVal ZUS_EINHEIT As KonzentrationsEinheitEnumeration) As Double

        ' ********************************************************************************************
        ' Created:    05.01.2005
        ' ********************************************************************************************
        Dim ErrMsg As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Dim ConcentrZusatz As Double
        Dim EffPercentConcentration As Double
        Dim EffPotCon As Double

        Try
            ' Converte the potentiamed concentration to percentage concentration
            EffPercentConcentration = TransformStoffKonzentration(POT_ID, POT_HOEHE, PotenzierungsartEnumeration.keine) / 100

            ' Turns the additive amount into a plain fraction: 10 Prozent becomes 0.1 and 500 ppm
            ' becomes 0.0005. A unit value not listed here leaves ConcentrZusatz at 0, and so does
            ' a ZUS_MENGE of 0. In both cases the log below is negative infinity, so the height on
            ' the ppm scale becomes infinite.
            Select Case ZUS_EINHEIT
                Case KonzentrationsEinheitEnumeration.UndefinierteEinheit, KonzentrationsEinheitEnumeration.UnbekannteEinheit
                    Return Double.NaN

                Case KonzentrationsEinheitEnumeration.Prozent
                    ConcentrZusatz = ZUS_MENGE / 100
                Case KonzentrationsEinheitEnumeration.Promille
                    ConcentrZusatz = ZUS_MENGE / 1000
                Case KonzentrationsEinheitEnumeration.ppm
                    ConcentrZusatz = ZUS_MENGE / 1000000
                Case KonzentrationsEinheitEnumeration.ppb
                    ConcentrZusatz = ZUS_MENGE / 1000000000

            End Select

            ' Convert the potentiamed concentration to ppm
            If POT_ID <> PotenzierungsartEnumeration.ppm Then
                ' Heights already on the ppm scale are used as they are. Any other scale is first
                ' moved onto the ppm scale so the additive's log10 can be added to it.
                EffPotCon = TransformStoffKonzentration(POT_ID, POT_HOEHE, PotenzierungsartEnumeration.ppm)
            Else
                EffPotCon = POT_HOEHE
            End If

            ' Calculate the logarithm of the additive concentration
            EffPotCon += Math.Log10(ConcentrZusatz) * (-1)

            ' Converte the effective potentiamed concentration back to the potenzierungsart 
            ' of the given concentration
            If POT_ID <> PotenzierungsartEnumeration.ppm Then
                ' EffPotCon now includes the negated log10 of the fraction. A 10 Prozent additive
                ' gives 0.1, whose log10 is -1, so the height grows by 1 before it is converted
                ' back to POT_ID's scale.
                GetEffektiveStoffKonzentration = TransformStoffKonzentration(PotenzierungsartEnumeration.ppm, EffPotCon, POT_ID)
            Else
                GetEffektiveStoffKonzentration = EffPotCon
            End If

        Catch ex As Exception
            ' On failure the result is NaN and the error is shown to the user rather than thrown.
            GetEffektiveStoffKonzentration = Double.NaN
            POT_ID = KPAGlobals.PotenzierungsartEnumeration.ppm
            POT_HOEHE = 9999999
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ErrMsg & vbNewLine & ex.Message, _
                 ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        If POT_ID = KPAGlobals.PotenzierungsartEnumeration.unknown Then
            POT_ID = KPAGlobals.PotenzierungsartEnumeration.ppm
            POT_HOEHE = 9999999

        End If

    End Function

    ''' <summary>
    ''' Maps a concentration to a single number that can be compared across scales. A POT_ID of 6
    ''' takes -log10(POT_HOEHE / 100), so 1 gives 2 and 100 gives 0. A POT_ID of 4 is first
    ''' rewritten as 6 + 4 * POT_HOEHE under id 2, the same shift TransformStoffKonzentration uses
    ''' for Q. Every id other than 6 is then multiplied by GetPotLog(POT_ID). Nothing here catches
    ''' errors.
    ''' </summary>
    Public Function GetComparableStoffKonzentration(ByVal POT_ID As Int32, ByVal POT_HOEHE As Double) As Double

        ' ********************************************************************************************
        ' Created:    05.01.2005
        ' ********************************************************************************************
        
        If POT_ID = 6 Then
            ' Convert the percentage concentration to ppm
            Return Math.Log10(POT_HOEHE / 100) * -1
        Else
            ' Convert the concentration with a quotience of 4 to a ppm concentration
            If POT_ID = 4 Then
                ' Example: a height of 2 becomes 14 under id 2, which is then multiplied by
                ' GetPotLog(2).
                POT_HOEHE = 6 + 4 * POT_HOEHE
                POT_ID = 2
            End If

            ' Building the pot values using the Homeopathy potentiation logarithm
            Return CType(GetPotLog(POT_ID), Double) * POT_HOEHE
        End If
        

    End Function

    ''' <summary>
    ''' Converts a height from POT_ID's scale to Calc_POT_ID's scale. The height times log10 of
    ''' GetPotStep(POT_ID) gives a base-10 exponent, which is divided by log10 of the target step. Q
    ''' is handled apart through the fixed relation ppm height = 6 + 4 * Q height. Keine is treated
    ''' as a percentage, tied to the exponent by percent = 100 / 10^x. The method calls itself once
    ''' for a Q source with a target other than ppm. roundPercentage is passed ByRef but only read.
    ''' </summary>
    Public Function TransformStoffKonzentration(ByVal POT_ID As PotenzierungsartEnumeration, ByVal POT_HOEHE As Double, ByVal Calc_POT_ID As PotenzierungsartEnumeration, Optional ByRef roundPercentage As Boolean = False) As Double

        ' ********************************************************************************************
        ' Description: Transforms a concentration from one potenzierungsart to another one
        '
        ' Parameters: 
        '            POT_ID          - the potenzierungsart of the given concentration
        '            POT_HOEHE       - the given concentration
        '            Calc_POT_ID     - the potenzierungsart to convert to
        '            roundPercentage - round a percentage result to significant digits
        '
        ' Returns:   the transformed concentration
        ' ********************************************************************************************
        Dim LogStep As Double
        Dim CalcLogStep As Double
        Dim LogValue As Double
        Dim Result As Double

        ' A height of 0 returns before any log is taken. It stays 0 on every target scale except
        ' keine, which gets 100.
        If POT_HOEHE = 0 Then
            If Calc_POT_ID <> PotenzierungsartEnumeration.keine Then
                Return POT_HOEHE
            Else
                Return 100
            End If
        End If

        ' LogValue is the concentration as a base-10 exponent, and dividing it by CalcLogStep
        ' re-expresses it in steps of the target scale. For instance, with a source step of 10 and
        ' a target step of 100, a height of 6 gives 6 / 2 = 3.
        LogStep = Math.Log10(CDbl(GetPotStep(POT_ID)))
        LogValue = POT_HOEHE * LogStep
        CalcLogStep = Math.Log10(CDbl(GetPotStep(Calc_POT_ID)))

        ' A Q target inverts the ppm relation: a LogValue of 14 gives (14 - 6) / 4 = 2.
        ' CalcLogStep plays no part in this branch.
        Select Case Calc_POT_ID
            Case PotenzierungsartEnumeration.Q
                Result = (LogValue - 6) / 4
            Case Else
                ' A Q source is first placed on the ppm scale, so a height of 2 gives 14. It is
                ' then converted onward by a recursive call, unless ppm is already the target.
                If POT_ID = PotenzierungsartEnumeration.Q Then
                    ' Convert the concentration with a quotience of 4 to ppm first
                    Dim PpmValue As Double = 6 + 4 * POT_HOEHE
                    If Calc_POT_ID <> PotenzierungsartEnumeration.ppm Then
                        Result = TransformStoffKonzentration(PotenzierungsartEnumeration.ppm, PpmValue, Calc_POT_ID)
                    Else
                        Result = PpmValue
                    End If
                Else
                    ' For all other pairs the exponent is rescaled by the ratio of the two step
                    ' logarithms.
                    Result = LogValue / CalcLogStep
                    ' For a keine target the exponent becomes a percentage: 2 gives 100 / 10^2 =
                    ' 1, and 0 gives 100. Results above 100 come from negative exponents and are
                    ' capped at 100.
                    If Calc_POT_ID = PotenzierungsartEnumeration.keine Then
                        ' Convert to a percentage concentration
                        Result = 100 / Math.Pow(10, Result)
                        If roundPercentage Then
                            ' The digit count of the integer part plus one sets the precision.
                            ' 1.234 has one integer digit and is rounded to 2 significant digits,
                            ' while 12.34 is rounded to 3.
                            Dim SigDigits As Int32 = CInt(Result).ToString.Length + 1
                            Result = UpRoundToSigDigits(Result, SigDigits)
                        End If
                        If Result > 100 Then
                            Result = 100
                        End If
                    End If
                    ' For a keine source the rescaled value is replaced by log10(100 / value), the
                    ' inverse of the percentage formula above, so a value of 1 gives 2.
                    If POT_ID = PotenzierungsartEnumeration.keine Then
                        Result = Math.Log10(100 / Result)
                    End If
                End If
        End Select

        Return Result

    End Function

    ''' <summary>
    ''' Copies every column value of OrgDataRow into the column of the same name in NewDataRow.
    ''' NewDataRow's table must contain each of those names and accept the values. The first failure
    ''' stops the loop, keeps the columns copied so far, shows a message and returns False. Columns
    ''' that exist only in NewDataRow are left untouched.
    ''' </summary>
    Public Function CopyDataRow(ByVal OrgDataRow As DataRow, ByRef NewDataRow As DataRow) As Boolean

        ' ********************************************************************************************
        ' Description: Copies the contain of one data row to antother one
        '
        ' Parameters: 
        '            OrgDataRow - the original Datarow as datarow
        '            NewDataRow - the new Datarow as datarow, passed by reference 
        '
        ' Returns:   True or False
        '
        ' Created:    13.06.2008
        ' ********************************************************************************************
        
        Dim blnErrorOccured As Boolean = False
        Dim ErrMsg As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name

        ' Row Update 
        Try

            Dim Column As DataColumn
            For Each Column In OrgDataRow.Table.Columns
                ' Columns are matched by name, not by position, so the two tables may order their
                ' columns differently.
                NewDataRow.Item(Column.ColumnName) = OrgDataRow.Item(Column.ColumnName)
            Next

        Catch ex As Exception
            blnErrorOccured = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ErrMsg & vbNewLine & ex.Message, _
                  ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' ********************************************************************************************
        ' Return the Function result
        ' ********************************************************************************************
        Return Not blnErrorOccured

    End Function


    ''' <summary>
    ''' Imports master data from the XML file at ImportFilePath. Everything from the first fill to
    ''' the last adapter update runs inside one transaction. The Finally block commits it while
    ''' blnErrorOccured is False and rolls it back otherwise. The import stops before writing on an
    ''' unexpected FENSAVO_PARAMS name in the file, on any STOFF deletion, when DisplayUpdateChanges
    ''' returns False or when the user declines the backup prompt. True comes back only after the
    ''' write step has run.
    ''' </summary>
    Public Function UpdateStammdatenTabellen(ByVal ImportFilePath As String) As Boolean

        ' ********************************************************************************************
        ' Parameters: 
        '            ImportFilePath - 
        '
        ' Returns:  Boolean
        '
        ' Created:    06.06.2008
        ' ********************************************************************************************

        Dim blnErrorOccured As Boolean = False
        ' ErrMsg joins a leading quote, mModuleName and the method name, and is shown as the
        ' location in the error message.
        Dim ErrMsg As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        ' Both transaction variables stay Nothing until their connection is opened. The Finally
        ' block relies on that to skip the rollback when opening failed.
        Dim OLDbTa As OleDbTransaction
        Dim OracleTa As OracleTransaction
        Dim RowCount As Int32

        ' ********************************************************************************************
        ' Open the Database connection
        ' ********************************************************************************************
        Try

            ' mDBType picks the connection, and any value other than AccessDB takes the Oracle
            ' connection.
            If Me.mDBType = DBTypeEnumeration.AccessDB Then
                Me.AccessConnection.Open()
                OLDbTa = Me.AccessConnection.BeginTransaction
            Else
                Me.OracleConnection.Open()
                OracleTa = Me.OracleConnection.BeginTransaction
            End If

            ' Init Transaction
            If Me.mDBType = DBTypeEnumeration.AccessDB Then
                ' An OleDb command on a connection with a pending transaction must have that
                ' transaction set. For that reason all four commands of each of the seven adapters
                ' used below are bound to OLDbTa before they run, so the fills and the updates
                ' share the one transaction. This binding is done only on the Access path.
                CType(mStoffExImpAdapter, OleDbDataAdapter).SelectCommand.Transaction = OLDbTa
                CType(mStoffExImpAdapter, OleDbDataAdapter).UpdateCommand.Transaction = OLDbTa
                CType(mStoffExImpAdapter, OleDbDataAdapter).InsertCommand.Transaction = OLDbTa
                CType(mStoffExImpAdapter, OleDbDataAdapter).DeleteCommand.Transaction = OLDbTa

                CType(mStoffMeldeverfahrenExImpAdapter, OleDbDataAdapter).SelectCommand.Transaction = OLDbTa
                CType(mStoffMeldeverfahrenExImpAdapter, OleDbDataAdapter).UpdateCommand.Transaction = OLDbTa
                CType(mStoffMeldeverfahrenExImpAdapter, OleDbDataAdapter).InsertCommand.Transaction = OLDbTa
                CType(mStoffMeldeverfahrenExImpAdapter, OleDbDataAdapter).DeleteCommand.Transaction = OLDbTa

                CType(mStoffBezeichnungExImpAdapter, OleDbDataAdapter).SelectCommand.Transaction = OLDbTa
                CType(mStoffBezeichnungExImpAdapter, OleDbDataAdapter).UpdateCommand.Transaction = OLDbTa
                CType(mStoffBezeichnungExImpAdapter, OleDbDataAdapter).InsertCommand.Transaction = OLDbTa
                CType(mStoffBezeichnungExImpAdapter, OleDbDataAdapter).DeleteCommand.Transaction = OLDbTa

                CType(mStoffSynonymExImpAdapter, OleDbDataAdapter).SelectCommand.Transaction = OLDbTa
                CType(mStoffSynonymExImpAdapter, OleDbDataAdapter).UpdateCommand.Transaction = OLDbTa
                CType(mStoffSynonymExImpAdapter, OleDbDataAdapter).InsertCommand.Transaction = OLDbTa
                CType(mStoffSynonymExImpAdapter, OleDbDataAdapter).DeleteCommand.Transaction = OLDbTa

                CType(mStoffListOfNamesExImpAdapter, OleDbDataAdapter).SelectCommand.Transaction = OLDbTa
                CType(mStoffListOfNamesExImpAdapter, OleDbDataAdapter).UpdateCommand.Transaction = OLDbTa
                CType(mStoffListOfNamesExImpAdapter, OleDbDataAdapter).InsertCommand.Transaction = OLDbTa
                CType(mStoffListOfNamesExImpAdapter, OleDbDataAdapter).DeleteCommand.Transaction = OLDbTa

                CType(mFensavoParameterAdapter, OleDbDataAdapter).SelectCommand.Transaction = OLDbTa
                CType(mFensavoParameterAdapter, OleDbDataAdapter).UpdateCommand.Transaction = OLDbTa
                CType(mFensavoParameterAdapter, OleDbDataAdapter).InsertCommand.Transaction = OLDbTa
                CType(mFensavoParameterAdapter, OleDbDataAdapter).DeleteCommand.Transaction = OLDbTa

                CType(mTeriGafoImpAdapter, OleDbDataAdapter).SelectCommand.Transaction = OLDbTa
                CType(mTeriGafoImpAdapter, OleDbDataAdapter).UpdateCommand.Transaction = OLDbTa
                CType(mTeriGafoImpAdapter, OleDbDataAdapter).InsertCommand.Transaction = OLDbTa
                CType(mTeriGafoImpAdapter, OleDbDataAdapter).DeleteCommand.Transaction = OLDbTa

            End If

            ' OldDataSet receives the current database content, one table per Fill call. Any Fill
            ' that reports failure throws, which sends control to the Catch and then to the
            ' rollback.
            Dim OldDataSet As New DataSet

            ' Define the dataset which contains all data
            If Not FillStoffExImpTable(OldDataSet) Then
                Throw New Exception(ml_string(37, "Fehler beim Füllen des DataSets"))
            End If

            ' Füllen der OldDataSet Datatable Substanzbezeichnung
            If Not FillStoffBezeichnungExImpTable(OldDataSet) Then
                Throw New Exception(ml_string(37, "Fehler beim Füllen des DataSets"))
            End If

            ' Füllen der OldDataSet Datatable Meldeverfahren
            If Not FillStoffMeldeverfahrenExImpTable(OldDataSet) Then
                Throw New Exception(ml_string(37, "Fehler beim Füllen des DataSets"))
            End If

            ' Füllen der OldDataSet Datatable Synonymnamen
            If Not FillStoffSynonymExImpTable(OldDataSet) Then
                Throw New Exception(ml_string(37, "Fehler beim Füllen des DataSets"))
            End If

            If Not FillStoffListOfNamesExImpTable(OldDataSet) Then
                Throw New Exception(ml_string(37, "Fehler beim Füllen des DataSets"))
            End If

            ' Füllen der OldDataSet Datatable HAS Parameter
            If Not FillFensavoParameterTable(OldDataSet) Then
                Throw New Exception(ml_string(37, "Fehler beim Füllen des DataSets"))
            End If

            ' Füllen der OldDataSet Datatable TERI_GAFO
            If Not FillTeriGafoImportTable(OldDataSet) Then
                Throw New Exception(ml_string(37, "Fehler beim Füllen des DataSets"))
            End If

            ' Definition des Primary Keys
            OldDataSet.Tables("STOFF").Constraints.Add("PK", OldDataSet.Tables("STOFF").Columns("STF_ID"), True)
      
            ' Erzwingen der Anwendung der Constraints
            OldDataSet.EnforceConstraints = True

            ' Clone copies OldDataSet's schema, including the STF_ID primary key added above, but
            ' none of its rows. ReadXml therefore loads the file into tables with the same names
            ' and columns as the database tables.
            Dim NewDataSet As New DataSet
            NewDataSet = OldDataSet.Clone
            ' A missing or unreadable file throws here and ends in the rollback.
            NewDataSet.ReadXml(ImportFilePath)


            ' Check if we have a real HAS-Stammdaten file
            For Each Row As DataRow In NewDataSet.Tables("FENSAVO_PARAMS").Rows
                ' Every FENSAVO_PARAMS row in the file must be named CheckPraeparate or
                ' has.version. Any other name, including a null one, rejects the whole file. A
                ' file with no FENSAVO_PARAMS rows passes this check.
                If ("CheckPraeparate").Equals(Row("PARAM_NAME")) Then
                    Continue For
                End If
                If ("has.version").Equals(Row("PARAM_NAME")) Then
                    Continue For
                End If
                Throw New Exception("Es sind keine HAS-Stammdaten!")
            Next


            ' Get all changes between the new and the old dataset
            If Not GetStammdatenUpdateChanges(OldDataSet, NewDataSet) Then
                ' The checks below read Deleted row states and Select results on OldDataSet, so
                ' the differences found here must be recorded as row states on OldDataSet's rows.
                ' NewDataSet only supplies the file's content.
                Throw New Exception(ml_string(38, "Fehler bei der Ermittlung der Veränderungen"))
            End If

            ' STOFF
            ' *********************************************************************************************
            If Not OldDataSet.Tables("STOFF").GetChanges(DataRowState.Deleted) Is Nothing Then
                ' A file that would remove any STOFF row cancels the whole import. The flag is set
                ' and Exit Try jumps straight to the Finally block, which rolls back before
                ' anything is written.
                blnErrorOccured = True
                MessageBox.Show(ml_string(39, "Durch das Update würden Daten aus der Tabelle Stoff gelöscht!") & vbNewLine & vbNewLine & _
                                     ml_string(40, "Das Update wird abgebrochen."), ml_string(41, "Fehlerhaftes Update-Skript"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Exit Try
            End If

            ' STOFF_BEZEICHNUNG
            ' *********************************************************************************************
            Dim dtDeletedSubstanceNames As DataTable
            ' GetChanges returns Nothing when no row of the table is in the Deleted state, which
            ' is why the loop below is guarded by a Nothing check.
            dtDeletedSubstanceNames = OldDataSet.Tables("STOFF_BEZEICHNUNG").GetChanges(DataRowState.Deleted)

            ' STOFF_SYNONYM
            ' *********************************************************************************************
            Dim dtDeletedSynonymNames As DataTable
            dtDeletedSynonymNames = OldDataSet.Tables("STOFF_SYNONYM").GetChanges(DataRowState.Deleted)

            Dim DataRows() As DataRow
            Dim STB_ID As String
            Dim STB_NAME As String
            Dim SubstanceUsedInTeriga As Boolean
            ' The list of names still in use starts with one slot at index 0 that is never filled.
            ' Names are appended after it, so the array always holds one more element than there
            ' are names.
            Dim SubstancesUsedInTeriga(0) As String

            If Not dtDeletedSubstanceNames Is Nothing Then
                For Each TmpRow As DataRow In dtDeletedSubstanceNames.Rows
                    ' Deleted rows keep only their Original version, so the ID and the name must
                    ' be read with DataRowVersion.Original.
                    STB_ID = TmpRow.Item("STB_ID", DataRowVersion.Original)
                    STB_NAME = TmpRow.Item("STB_NAME", DataRowVersion.Original)
                    SubstanceUsedInTeriga = False

                    ' Check if the stoff is still used in any Therieplan
                    DataRows = OldDataSet.Tables("STOFF").Select("STB_ID='" & STB_ID & "'", "STF_ID", DataViewRowState.CurrentRows)
                    ' A current STOFF row that still carries this STB_ID marks the name as in use.
                    ' ReDim Preserve grows the array by one and the name goes into the new last
                    ' slot: a length of 1 becomes 2 and the name lands at index 1.
                    If DataRows.Length > 0 Then
                        SubstanceUsedInTeriga = True
                        ReDim Preserve SubstancesUsedInTeriga(SubstancesUsedInTeriga.Length)
                        SubstancesUsedInTeriga(SubstancesUsedInTeriga.Length - 1) = STB_NAME
                    End If

                    ' Revert the deletion only if the substance is still used in some therieplan
                    If SubstanceUsedInTeriga Then
                        ' Revert the deletion on name level
                        DataRows = OldDataSet.Tables("STOFF_BEZEICHNUNG").Select("STB_ID='" & STB_ID & "'", "STB_ID", DataViewRowState.Deleted)
                        ' TmpRow belongs to the copy made by GetChanges, so the deletion is undone
                        ' on the matching Deleted row found in OldDataSet itself. RejectChanges
                        ' returns that row to its unchanged original, which keeps it out of the
                        ' deletes written later. Only the first match is restored.
                        If DataRows.Length > 0 Then
                            DataRows(0).RejectChanges()
                        End If

                        ' Synonyms are transfered from the STOFF_BEZEICHNUNG table, so no deletion
                        ' of the SYNONYM entries actually occures. Therefore no changes have to 
                        ' be undone if nothing happened in the change table. 
                        ' ====================================================================================

                    End If
                Next
            End If

            ' Give the user the chance to skip the import of any deleted substances!
            ' ===========================================================================================
            Dim DataTableStammAdded As DataSet
            Dim DataTableStammChanged As DataSet
            Dim DataTableStammDeleted As DataSet

            ' Give the user the chance to skip the import of any deleted substances!
            If DisplayUpdateChanges(OldDataSet, SubstancesUsedInTeriga) Then
                Dim CompleteFilePath As String
                Dim FolderPath As String
                Dim BackupFileName As New System.Text.StringBuilder
                ' The folder keeps its trailing backslash, or slash in a path written for Mono. If
                ' AccessDBPath has neither, the folder is empty and the backup is written to the
                ' current directory.
                FolderPath = AccessDBPath.Substring(0, AccessDBPath.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)

                ' The time is read once, so every part of the backup name comes from the same
                ' instant.
                Dim BackupTime As DateTime = Now
                ' Create the backup name.
                BackupFileName.Append("Fensavo_")
                ' The parts are joined without separators: Fensavo_ followed by day, month name,
                ' year, hours, minutes and seconds, then _bak.mdb.
                BackupFileName.Append(Format(BackupTime, "dd"))
                BackupFileName.Append(Format(BackupTime, "MMM"))
                BackupFileName.Append(Format(BackupTime, "yyyy"))
                ' "HH" is the 24-hour clock and "MMM" is the culture's abbreviated month name.
                BackupFileName.Append(Format(BackupTime, "HH"))
                BackupFileName.Append(Format(BackupTime, "mm"))
                BackupFileName.Append(Format(BackupTime, "ss"))
                BackupFileName.Append("_bak.mdb")

                ' Create the total path for the backup file
                CompleteFilePath = FolderPath & BackupFileName.ToString

                ' The dialog defaults to No. Declining returns False from inside the Try, and the
                ' Finally block still runs with blnErrorOccured False. It therefore commits the
                ' transaction, in which nothing has been written yet, and closes the connection.
                If MessageBox.Show(ml_string(42, "Die aktuelle Datenbank ") & vbNewLine & AccessDBPath & vbNewLine & ml_string(43, "wird mit dem Namen ") & vbNewLine & _
                    CompleteFilePath & vbNewLine & ml_string(44, "gesichert!") & vbNewLine & vbNewLine & _
                    ml_string(45, "Den Import der Stammdaten fortsetzen?"), ml_string(46, "Stammdaten importieren"), MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button2) _
                                                                              = System.Windows.Forms.DialogResult.No Then
                    Return False
                End If


                ' Create backup of original Access DB
                System.IO.File.Copy(AccessDBPath, CompleteFilePath)

                ' If uncommited add of a row has occured remove it from dataset 
                DataRows = OldDataSet.Tables("FENSAVO_PARAMS").Select("PARAM_NAME = 'CheckPraeparate'", "PARAM_NAME", DataViewRowState.Deleted)
                ' Any CheckPraeparate row that the comparison marked Deleted is restored, so the
                ' parameter survives an import file that lacks it.
                If DataRows.Length > 0 Then
                    For RowCount = 0 To DataRows.Length - 1
                        DataRows(RowCount).RejectChanges()
                    Next
                End If

                ' If no fensavo params exists then create the needed row
                Dim HomParamRow As DataRow
                ' Select without a row-state filter searches current rows, which now include any
                ' row restored above. The parameter is then set to TRUE either on a new row or on
                ' the first existing one, so CheckPraeparate reads TRUE after the import.
                DataRows = OldDataSet.Tables("FENSAVO_PARAMS").Select("PARAM_NAME = 'CheckPraeparate'")
                If DataRows.Length = 0 Then
                    HomParamRow = OldDataSet.Tables("FENSAVO_PARAMS").NewRow
                    HomParamRow.Item("PARAM_NAME") = "CheckPraeparate"
                    HomParamRow.Item("PARAM_VALUE") = "TRUE"
                    OldDataSet.Tables("FENSAVO_PARAMS").Rows.Add(HomParamRow)
                Else
                    DataRows(0).BeginEdit()
                    DataRows(0).Item("PARAM_VALUE") = "TRUE"
                    DataRows(0).EndEdit()
                End If

                ' Get all changes between the new and the old dataset
                ' ===========================================================================================
                DataTableStammAdded = OldDataSet.GetChanges(DataRowState.Added)
                ' Each GetChanges call returns a copy of OldDataSet with the full table layout but
                ' only the rows of one state, or Nothing when no row has that state. Update by
                ' table name then writes just those rows through the matching adapter.
                DataTableStammChanged = OldDataSet.GetChanges(DataRowState.Modified)
                DataTableStammDeleted = OldDataSet.GetChanges(DataRowState.Deleted)

                ' Inserts and modifications write STOFF_BEZEICHNUNG before STOFF and the synonym
                ' tables. A new name row therefore reaches the database before the rows written
                ' after it.
                If Not DataTableStammAdded Is Nothing Then
                    CType(Me.mStoffBezeichnungExImpAdapter, OleDbDataAdapter).Update(DataTableStammAdded, "STOFF_BEZEICHNUNG")
                    CType(Me.mStoffExImpAdapter, OleDbDataAdapter).Update(DataTableStammAdded, "STOFF")
                    CType(Me.mStoffSynonymExImpAdapter, OleDbDataAdapter).Update(DataTableStammAdded, "STOFF_SYNONYM")
                    CType(Me.mStoffListOfNamesExImpAdapter, OleDbDataAdapter).Update(DataTableStammAdded, "STOFF_SYNONYMS")
                    CType(Me.mStoffMeldeverfahrenExImpAdapter, OleDbDataAdapter).Update(DataTableStammAdded, "STOFF_MELDEVERFAHREN")
                    CType(Me.mFensavoParameterAdapter, OleDbDataAdapter).Update(DataTableStammAdded, "FENSAVO_PARAMS")
                    CType(Me.mTeriGafoImpAdapter, OleDbDataAdapter).Update(DataTableStammAdded, "TERI_GAFO")
                End If

                If Not DataTableStammChanged Is Nothing Then
                    CType(Me.mStoffBezeichnungExImpAdapter, OleDbDataAdapter).Update(DataTableStammChanged, "STOFF_BEZEICHNUNG")
                    CType(Me.mStoffExImpAdapter, OleDbDataAdapter).Update(DataTableStammChanged, "STOFF")
                    CType(Me.mStoffSynonymExImpAdapter, OleDbDataAdapter).Update(DataTableStammChanged, "STOFF_SYNONYM")
                    CType(Me.mStoffListOfNamesExImpAdapter, OleDbDataAdapter).Update(DataTableStammChanged, "STOFF_SYNONYMS")
                    CType(Me.mStoffMeldeverfahrenExImpAdapter, OleDbDataAdapter).Update(DataTableStammChanged, "STOFF_MELDEVERFAHREN")
                    CType(Me.mFensavoParameterAdapter, OleDbDataAdapter).Update(DataTableStammChanged, "FENSAVO_PARAMS")
                    CType(Me.mTeriGafoImpAdapter, OleDbDataAdapter).Update(DataTableStammChanged, "TERI_GAFO")
                End If

                ' Deletes run in the reverse of the insert order for these tables. STOFF_SYNONYMS
                ' and STOFF_SYNONYM come first and STOFF_BEZEICHNUNG follows STOFF, so a name row
                ' is removed only after the rows written before it in the insert pass.
                If Not DataTableStammDeleted Is Nothing Then
                    CType(Me.mStoffListOfNamesExImpAdapter, OleDbDataAdapter).Update(DataTableStammDeleted, "STOFF_SYNONYMS")
                    CType(Me.mStoffSynonymExImpAdapter, OleDbDataAdapter).Update(DataTableStammDeleted, "STOFF_SYNONYM")
                    CType(Me.mStoffExImpAdapter, OleDbDataAdapter).Update(DataTableStammDeleted, "STOFF")
                    CType(Me.mStoffBezeichnungExImpAdapter, OleDbDataAdapter).Update(DataTableStammDeleted, "STOFF_BEZEICHNUNG")
                    CType(Me.mStoffMeldeverfahrenExImpAdapter, OleDbDataAdapter).Update(DataTableStammDeleted, "STOFF_MELDEVERFAHREN")
                    CType(Me.mFensavoParameterAdapter, OleDbDataAdapter).Update(DataTableStammDeleted, "FENSAVO_PARAMS")
                    CType(Me.mTeriGafoImpAdapter, OleDbDataAdapter).Update(DataTableStammDeleted, "TERI_GAFO")
                End If

            Else
                ' DisplayUpdateChanges returning False is treated like an error: the flag makes
                ' the Finally block roll back and the method return False.
                blnErrorOccured = True
            End If


        Catch ex As Exception
            ' Every exception ends here, including the ones thrown above for failed fills, a wrong
            ' file and a failed comparison. The flag then makes the Finally block roll back.
            blnErrorOccured = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ErrMsg & vbNewLine & ex.Message, _
                 ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Processing Function Commit/Rollback
            If Me.DBType = DBTypeEnumeration.AccessDB Then
                ' The rollback is skipped when the transaction was never created, for instance
                ' when opening the connection failed. The connection is closed in each branch.
                If blnErrorOccured Then
                    If Not OLDbTa Is Nothing Then
                        OLDbTa.Rollback()
                    End If
                    Me.AccessConnection.Close()
                Else
                    ' Commit runs only while no step has set the error flag, which includes the
                    ' path where the user declined the backup prompt.
                    OLDbTa.Commit()
                    Me.AccessConnection.Close()
                End If
            Else
                If blnErrorOccured Then
                    If Not OracleTa Is Nothing Then
                        OracleTa.Rollback()
                    End If
                    Me.OracleConnection.Close()
                Else
                    OracleTa.Commit()
                    Me.OracleConnection.Close()
                End If
            End If

        End Try

        ' ********************************************************************************************
        ' Return the Function result
        ' ********************************************************************************************
        Return Not blnErrorOccured

    End Function

    ''' <summary>
    ''' Writes the pending changes of ImportDataSet's STOFF table through the shared
    ''' mStoffExImpAdapter, with the adapter type chosen by mDBType. No connection or transaction is
    ''' set up here. A data adapter opens a closed connection for Update and closes it again
    ''' afterwards. Only a GetChanges copy is sent, so the rows in ImportDataSet keep their Added,
    ''' Modified or Deleted states after a successful call. Errors are shown and give False.
    ''' </summary>
    Public Function UpdateStoff(ByVal ImportDataSet As DataSet) As Boolean

        ' ********************************************************************************************
        ' Parameters: 
        '            ImportDataSet - 
        '
        ' Returns:  Boolean
        '
        ' Created:    06.06.2008
        ' ********************************************************************************************

        Dim blnErrorOccured As Boolean = False
        Dim ErrMsg As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        ' These new adapters are replaced by the shared field in the chosen branch before they are
        ' used.
        Dim OracleDa As New OracleDataAdapter
        Dim OleDataAdapter As New OleDbDataAdapter
        Dim DataTableStammChanges As DataTable


        Try
            ' An mDBType that is neither OracleDB nor AccessDB matches no case, so nothing is
            ' written and the method returns True.
            Select Case mDBType
                Case DBTypeEnumeration.OracleDB

                    OracleDa = Me.mStoffExImpAdapter
                    DataTableStammChanges = ImportDataSet.Tables("STOFF").GetChanges()

                    ' Update 
                    If Not DataTableStammChanges Is Nothing Then
                        ' Update sends each Added, Modified or Deleted row of the copy through the
                        ' adapter's matching insert, update or delete command.
                        OracleDa.Update(DataTableStammChanges)
                    End If

                Case DBTypeEnumeration.AccessDB
                    OleDataAdapter = Me.mStoffExImpAdapter
                    ' Update 
                    DataTableStammChanges = ImportDataSet.Tables("STOFF").GetChanges()
                    If Not DataTableStammChanges Is Nothing Then
                        OleDataAdapter.Update(DataTableStammChanges)
                    End If
            End Select



        Catch ex As Exception
            blnErrorOccured = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ErrMsg & vbNewLine & ex.Message, _
                  ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' ********************************************************************************************
        ' Return the Function result
        ' ********************************************************************************************
        Return Not blnErrorOccured

    End Function


    ''' <summary>
    ''' Same flow as UpdateStoff, for the STOFF_BEZEICHNUNG table and mStoffBezeichnungExImpAdapter.
    ''' Rows in ImportDataSet keep their states because only a GetChanges copy is written.
    ''' </summary>
    Public Function UpdateStoffBezeichnung(ByVal ImportDataSet As DataSet) As Boolean

        ' ********************************************************************************************
        ' Parameters: 
        '            ImportDataSet - 
        '
        ' Returns:  Boolean
        '
        ' Created:    06.06.2008
        ' ********************************************************************************************
        Dim blnErrorOccured As Boolean = False
        Dim ErrMsg As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Dim OracleDa As New OracleDataAdapter
        Dim OleDataAdapter As New OleDbDataAdapter
        Dim DataTableStammChanges As DataTable

        Try
            Select Case mDBType
                Case DBTypeEnumeration.OracleDB

                    OracleDa = Me.mStoffBezeichnungExImpAdapter
                    DataTableStammChanges = ImportDataSet.Tables("STOFF_BEZEICHNUNG").GetChanges()

                    ' Update 
                    If Not DataTableStammChanges Is Nothing Then
                        OracleDa.Update(DataTableStammChanges)
                    End If

                Case DBTypeEnumeration.AccessDB
                    OleDataAdapter = Me.mStoffBezeichnungExImpAdapter
                    ' Update 
                    DataTableStammChanges = ImportDataSet.Tables("STOFF_BEZEICHNUNG").GetChanges()
                    If Not DataTableStammChanges Is Nothing Then
                        OleDataAdapter.Update(DataTableStammChanges)
                    End If
            End Select

        Catch ex As Exception
            blnErrorOccured = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ErrMsg & vbNewLine & ex.Message, _
                  ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' ********************************************************************************************
        ' Return the Function result
        ' ********************************************************************************************
        Return Not blnErrorOccured

    End Function

    ''' <summary>
    ''' Same flow as UpdateStoff, for the STOFF_MELDEVERFAHREN table and
    ''' mStoffMeldeverfahrenExImpAdapter. Nothing is written when the table has no pending changes.
    ''' </summary>
    Public Function UpdateStoffMeldeverfahren(ByVal ImportDataSet As DataSet) As Boolean

        ' ********************************************************************************************
        ' Parameters: 
        '            ImportDataSet - 
        '
        ' Returns:  Boolean
        '
        ' Created:    06.06.2008
        ' ********************************************************************************************
        Dim blnErrorOccured As Boolean = False
        Dim ErrMsg As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Dim OracleDa As New OracleDataAdapter
        Dim OleDataAdapter As New OleDbDataAdapter
        Dim DataTableStammChanges As DataTable

        Try
            Select Case mDBType
                Case DBTypeEnumeration.OracleDB

                    OracleDa = Me.mStoffMeldeverfahrenExImpAdapter
                    DataTableStammChanges = ImportDataSet.Tables("STOFF_MELDEVERFAHREN").GetChanges()

                    ' Update 
                    If Not DataTableStammChanges Is Nothing Then
                        OracleDa.Update(DataTableStammChanges)
                    End If

                Case DBTypeEnumeration.AccessDB
                    OleDataAdapter = Me.mStoffMeldeverfahrenExImpAdapter
                    ' Update 
                    DataTableStammChanges = ImportDataSet.Tables("STOFF_MELDEVERFAHREN").GetChanges()
                    If Not DataTableStammChanges Is Nothing Then
                        OleDataAdapter.Update(DataTableStammChanges)
                    End If
            End Select

        Catch ex As Exception
            blnErrorOccured = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ErrMsg & vbNewLine & ex.Message, _
                  ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' ********************************************************************************************
        ' Return the Function result
        ' ********************************************************************************************
        Return Not blnErrorOccured

    End Function

    ''' <summary>
    ''' Same flow as UpdateStoff, for the STOFF_SYNONYM table and mStoffSynonymExImpAdapter. This is
    ''' a different table from STOFF_SYNONYMS, which UpdateStammdatenTabellen writes through
    ''' mStoffListOfNamesExImpAdapter.
    ''' </summary>
    Public Function UpdateStoffSynonym(ByVal ImportDataSet As DataSet) As Boolean

        ' ********************************************************************************************
        ' Parameters: 
        '            ImportDataSet - 
        '
        ' Returns:  Boolean
        '
        ' Created:    06.06.2008
        ' ********************************************************************************************

        Dim blnErrorOccured As Boolean = False
        Dim ErrMsg As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Dim OracleDa As New OracleDataAdapter
        Dim OleDataAdapter As New OleDbDataAdapter
        Dim DataTableStammChanges As DataTable

        Try
            Select Case mDBType
                Case DBTypeEnumeration.OracleDB

                    OracleDa = Me.mStoffSynonymExImpAdapter
                    DataTableStammChanges = ImportDataSet.Tables("STOFF_SYNONYM").GetChanges()

                    ' Update 
                    If Not DataTableStammChanges Is Nothing Then
                        OracleDa.Update(DataTableStammChanges)
                    End If

                Case DBTypeEnumeration.AccessDB
                    OleDataAdapter = Me.mStoffSynonymExImpAdapter
                    ' Update 
                    DataTableStammChanges = ImportDataSet.Tables("STOFF_SYNONYM").GetChanges()
                    If Not DataTableStammChanges Is Nothing Then
                        OleDataAdapter.Update(DataTableStammChanges)
                    End If
            End Select

        Catch ex As Exception
            blnErrorOccured = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ErrMsg & vbNewLine & ex.Message, _
                  ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


        ' ********************************************************************************************
        ' Return the Function result
        ' ********************************************************************************************
        Return Not blnErrorOccured

    End Function

End Class
