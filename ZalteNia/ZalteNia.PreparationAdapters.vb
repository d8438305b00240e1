' Builds the data adapters that read and write preparation records and read preparation types,
' choosing either an Oracle client or an OleDb (Access) implementation from DBType.
' CreatePraeparateAdapter fills mPraeparatAdapter with select, insert, update and delete commands:
' rows are read from the view v_praeparat, and changes are written to the table OFFLINE_PRP, with
' each update guarded by the row's original values. CreatePraeparatTypAdapter fills
' mPraeparatTypAdapter with a select-only adapter for the type lookup. Both methods attach
' whatever connection object mOracleConnection or mAccessConnection holds at the time of the call,
' so those fields need to be set first. Both return True on success and False after showing an
' error box.
Imports KPAGlobals.KPAGlobals
Imports System.Data.OracleClient
Imports System.Math


Partial Public Class ZalteNia

#Region "Variables"

#End Region


    ''' <summary>
    ''' Builds the full read/write adapter for preparation rows and stores it in mPraeparatAdapter.
    ''' Callers test the Boolean result, which is True when the adapter was built and False when an
    ''' exception was caught and reported.
    ''' </summary>
    Private Function CreatePraeparateAdapter() As Boolean
        ' The return value is built inverted: it starts as False, is set to True only in the Catch
        ' block, and is then negated at the end. A clean run therefore returns True and a failure
        ' returns False.
        CreatePraeparateAdapter = False
        Dim lErrorString As String
        ' Text naming this method inside the module, quoted, so the error box can show where the
        ' failure happened.
        lErrorString = "'" & mModuleName & "CreatePraeparateAdapter'"

        ' Both adapter objects are created up front whatever DBType is, but only the one matching
        ' DBType gets commands and is stored. The other one is simply left unused.
        Dim lOracleDataAdapter As New OracleClient.OracleDataAdapter
        Dim lAccessDataAdapter As New System.Data.OleDb.OleDbDataAdapter

        Try
            ' When DBType matches neither case, no adapter is assigned, no exception occurs, and
            ' the method still returns True. mPraeparatAdapter then keeps its previous value.
            Select Case DBType
                Case DBTypeEnumeration.OracleDB
                    'select command
                    lOracleDataAdapter.SelectCommand = New OracleClient.OracleCommand
                    lOracleDataAdapter.SelectCommand.Connection = mOracleConnection
                    ' The view returns display columns such as STB_NAME, FBD_NUMMER, THR_NAME,
                    ' GAF_NAME, PRT_NAME, PST_NAME and GAF_MD_REQUIRED alongside the keys. The
                    ' insert and update commands below write only the OFFLINE_PRP columns, so
                    ' these display columns are read for showing and are never written back.
                    lOracleDataAdapter.SelectCommand.CommandText = "SELECT PRP_ID, STF_ID, PRP_SACHBEZ, STB_NAME, FBD_ID, FBD_NUMMER, THR_ID, THR_NAME, PRP_ART_NR, GAF_ID, GAF_NAME, PRT_ID, PRT_NAME, GAF_MD_REQUIRED, PST_ID, PRP_FIRST_EXPORTED, PRP_LAST_EXPORTED, PRP_LAST_SAVED, PST_NAME FROM v_praeparat"

                    'insert command
                    lOracleDataAdapter.InsertCommand = New OracleClient.OracleCommand
                    lOracleDataAdapter.InsertCommand.Connection = mOracleConnection
                    ' The Oracle client binds parameters by name, so each placeholder such as
                    ' :PRP_ID is filled from the parameter of that name. Here the order of the Add
                    ' calls does not have to follow the column list.
                    lOracleDataAdapter.InsertCommand.CommandText = "Insert into OFFLINE_PRP(PRP_ID, STF_ID, PRP_SACHBEZ, PRP_ART_NR, PRP_FIRST_EXPORTED, PRP_LAST_EXPORTED, PRP_LAST_SAVED, FBD_ID, PRT_ID, THR_ID, GAF_ID, PST_ID) Values (:PRP_ID, :STF_ID, :PRP_SACHBEZ, :PRP_ART_NR, :PRP_FIRST_EXPORTED, :PRP_LAST_EXPORTED, :PRP_LAST_SAVED, :FBD_ID, :PRT_ID, :THR_ID, :GAF_ID, :PST_ID)"
                    ' The four-argument constructor gives name, database type, size and the
                    ' DataTable source column. During Update the adapter copies the row's current
                    ' value of that column into the parameter.
                    lOracleDataAdapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":PRP_ID", OracleClient.OracleType.VarChar, 36, "PRP_ID"))
                    lOracleDataAdapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":STF_ID", OracleClient.OracleType.VarChar, 36, "STF_ID"))
                    ' The timestamp parameters carry size 6. All three timestamp columns are
                    ' inserted exactly as they stand in the row.
                    lOracleDataAdapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":PRP_FIRST_EXPORTED", OracleClient.OracleType.Timestamp, 6, "PRP_FIRST_EXPORTED"))
                    lOracleDataAdapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":PRP_LAST_EXPORTED", OracleClient.OracleType.Timestamp, 6, "PRP_LAST_EXPORTED"))
                    lOracleDataAdapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":PRP_LAST_SAVED", OracleClient.OracleType.Timestamp, 6, "PRP_LAST_SAVED"))
                    lOracleDataAdapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":PRP_SACHBEZ", OracleClient.OracleType.VarChar, 255, "PRP_SACHBEZ"))
                    lOracleDataAdapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":PRP_ART_NR", OracleClient.OracleType.VarChar, 255, "PRP_ART_NR"))
                    lOracleDataAdapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":FBD_ID", OracleClient.OracleType.VarChar, 36, "FBD_ID"))
                    ' The numeric foreign keys (PRT_ID, THR_ID, GAF_ID, PST_ID) are sent as Oracle
                    ' NUMBER values with size 19.
                    lOracleDataAdapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":PRT_ID", OracleClient.OracleType.Number, 19, "PRT_ID"))
                    lOracleDataAdapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":THR_ID", OracleClient.OracleType.Number, 19, "THR_ID"))
                    lOracleDataAdapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":GAF_ID", OracleClient.OracleType.Number, 19, "GAF_ID"))
                    lOracleDataAdapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":PST_ID", OracleClient.OracleType.Number, 19, "PST_ID"))

                    'update command
                    lOracleDataAdapter.UpdateCommand = New OracleClient.OracleCommand
                    lOracleDataAdapter.UpdateCommand.Connection = OracleConnection
                    ' The SET part writes the row's current values, and the WHERE part matches the
                    ' row as it was when it was loaded. If another writer changed the stored row
                    ' in the meantime, no row matches, and the DataAdapter reports a concurrency
                    ' error instead of overwriting. Because AND binds tighter than OR, each
                    ' nullable test reads as "col = original OR (original IS NULL AND col IS
                    ' NULL)". For example, an original PRP_ART_NR of NULL matches a stored NULL
                    ' through the second branch, whereas a plain equality would be unknown and
                    ' never match.
                    lOracleDataAdapter.UpdateCommand.CommandText = "UPDATE OFFLINE_PRP SET PRP_ID = :PRP_ID, PRP_SACHBEZ = :PRP_SACHBEZ, STF_ID = :STF_ID, " & _
                    "PRP_ART_NR = :PRP_ART_NR, PRP_FIRST_EXPORTED = :PRP_FIRST_EXPORTED, PRP_LAST_EXPORTED = :PRP_LAST_EXPORTED, " & _
                    "PRP_LAST_SAVED = :PRP_LAST_SAVED, PRT_ID = :PRT_ID, FBD_ID = :FBD_ID, THR_ID = :THR_ID, GAF_ID = :GAF_ID, PST_ID = :PST_ID " & _
                    "WHERE (PRP_ID = :Original_PRP_ID) AND (FBD_ID = :Original_FBD_ID) AND (GAF_ID = :Original_GAF_ID) " & _
                    "AND (PRP_ART_NR = :Original_PRP_ART_NR OR :Original_PRP_ART_NR IS NULL AND PRP_ART_NR IS NULL) " & _
                    "AND (PRP_FIRST_EXPORTED = :Original_PRP_FIRST_EXPORTED OR :Original_PRP_FIRST_EXPORTED IS NULL AND PRP_FIRST_EXPORTED IS NULL) " & _
                    "AND (PRP_LAST_EXPORTED = :Original_PRP_LAST_EXPORTED OR :Original_PRP_LAST_EXPORTED IS NULL AND PRP_LAST_EXPORTED IS NULL) " & _
                    "AND (PRP_LAST_SAVED = :Original_PRP_LAST_SAVED OR :Original_PRP_LAST_SAVED IS NULL AND PRP_LAST_SAVED IS NULL) " & _
                    "AND (PRP_SACHBEZ = :Original_PRP_SACHBEZ OR :Original_PRP_SACHBEZ IS NULL AND PRP_SACHBEZ IS NULL) " & _
                    "AND (STF_ID = :Original_STF_ID OR :Original_STF_ID IS NULL AND STF_ID IS NULL) " & _
                    "AND (PRT_ID = :Original_PRT_ID) " & _
                    "AND (PST_ID = :Original_PST_ID) " & _
                    "AND (THR_ID = :Original_THR_ID)"

                    ' The parameters for the SET part take DataRowVersion.Current, either by
                    ' default in this short constructor or explicitly below, so they carry the
                    ' edited values.
                    lOracleDataAdapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":PRP_ID", OracleClient.OracleType.VarChar, 36, "PRP_ID"))
                    lOracleDataAdapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":PRP_SACHBEZ", OracleClient.OracleType.VarChar, 255, "PRP_SACHBEZ"))
                    lOracleDataAdapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":STF_ID", OracleClient.OracleType.VarChar, 36, "STF_ID"))
                    lOracleDataAdapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":PRP_ART_NR", OracleClient.OracleType.VarChar, 255, "PRP_ART_NR"))
                    lOracleDataAdapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":PRP_FIRST_EXPORTED", OracleClient.OracleType.Timestamp, 6, "PRP_FIRST_EXPORTED"))
                    lOracleDataAdapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":PRP_LAST_EXPORTED", OracleClient.OracleType.Timestamp, 6, "PRP_LAST_EXPORTED"))
                    lOracleDataAdapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":PRP_LAST_SAVED", OracleClient.OracleType.Timestamp, 6, "PRP_LAST_SAVED"))
                    ' This long constructor form spells out direction Input, not nullable,
                    ' precision 19, scale 0, source column PRT_ID and the Current row version.
                    ' Size 0 leaves the length to the numeric type.
                    lOracleDataAdapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":PRT_ID", OracleClient.OracleType.Number, 0, System.Data.ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "PRT_ID", System.Data.DataRowVersion.Current, Nothing))
                    lOracleDataAdapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":FBD_ID", OracleClient.OracleType.VarChar, 36, "FBD_ID"))
                    lOracleDataAdapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":THR_ID", OracleClient.OracleType.Number, 0, System.Data.ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "THR_ID", System.Data.DataRowVersion.Current, Nothing))
                    lOracleDataAdapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":GAF_ID", OracleClient.OracleType.Number, 0, System.Data.ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "GAF_ID", System.Data.DataRowVersion.Current, Nothing))
                    lOracleDataAdapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":PST_ID", OracleClient.OracleType.Number, 0, System.Data.ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "PST_ID", System.Data.DataRowVersion.Current, Nothing))
                    ' Each Original_ parameter reads the same source column as its SET counterpart
                    ' but takes DataRowVersion.Original. This gives the value loaded from the
                    ' database, which the WHERE clause uses to find the unchanged row.
                    lOracleDataAdapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":Original_PRP_ID", OracleClient.OracleType.VarChar, 36, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PRP_ID", System.Data.DataRowVersion.Original, Nothing))
                    lOracleDataAdapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":Original_FBD_ID", OracleClient.OracleType.VarChar, 36, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FBD_ID", System.Data.DataRowVersion.Original, Nothing))
                    ' PRP_ID, FBD_ID, GAF_ID, PRT_ID, PST_ID and THR_ID are compared in the WHERE
                    ' clause with plain equality only. If the original value of any of them is
                    ' NULL, the comparison is never true, and the update affects no row.
                    lOracleDataAdapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":Original_GAF_ID", OracleClient.OracleType.Number, 0, System.Data.ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "GAF_ID", System.Data.DataRowVersion.Original, Nothing))
                    lOracleDataAdapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":Original_PRP_ART_NR", OracleClient.OracleType.VarChar, 255, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PRP_ART_NR", System.Data.DataRowVersion.Original, Nothing))
                    lOracleDataAdapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":Original_PRP_FIRST_EXPORTED", OracleClient.OracleType.Timestamp, 6, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PRP_FIRST_EXPORTED", System.Data.DataRowVersion.Original, Nothing))
                    lOracleDataAdapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":Original_PRP_LAST_EXPORTED", OracleClient.OracleType.Timestamp, 6, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PRP_LAST_EXPORTED", System.Data.DataRowVersion.Original, Nothing))
                    lOracleDataAdapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":Original_PRP_LAST_SAVED", OracleClient.OracleType.Timestamp, 6, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PRP_LAST_SAVED", System.Data.DataRowVersion.Original, Nothing))
                    lOracleDataAdapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":Original_PRP_SACHBEZ", OracleClient.OracleType.VarChar, 255, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PRP_SACHBEZ", System.Data.DataRowVersion.Original, Nothing))
                    lOracleDataAdapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":Original_STF_ID", OracleClient.OracleType.VarChar, 36, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STF_ID", System.Data.DataRowVersion.Original, Nothing))
                    lOracleDataAdapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":Original_PRT_ID", OracleClient.OracleType.Number, 0, System.Data.ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "PRT_ID", System.Data.DataRowVersion.Original, Nothing))
                    lOracleDataAdapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":Original_PST_ID", OracleClient.OracleType.Number, 0, System.Data.ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "PST_ID", System.Data.DataRowVersion.Original, Nothing))
                    lOracleDataAdapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":Original_THR_ID", OracleClient.OracleType.Number, 0, System.Data.ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "THR_ID", System.Data.DataRowVersion.Original, Nothing))

                    'delete command
                    lOracleDataAdapter.DeleteCommand = New OracleClient.OracleCommand
                    lOracleDataAdapter.DeleteCommand.Connection = mOracleConnection
                    ' A delete is keyed on PRP_ID alone. Unlike the update, it does not check the
                    ' other original values before removing the row.
                    lOracleDataAdapter.DeleteCommand.CommandText = "DELETE FROM OFFLINE_PRP WHERE (PRP_ID = :PRP_ID)"
                    Dim param As OracleClient.OracleParameter = lOracleDataAdapter.DeleteCommand.Parameters.Add(New OracleClient.OracleParameter(":PRP_ID", OracleClient.OracleType.VarChar, 36))
                    param.SourceColumn = "PRP_ID"
                    ' A deleted DataRow has no Current version, so the key has to come from the
                    ' Original version. Otherwise the adapter could not read the key of a row
                    ' marked for deletion.
                    param.SourceVersion = DataRowVersion.Original

                    ' The fully configured Oracle adapter becomes the shared adapter that later
                    ' fill and update calls use.
                    mPraeparatAdapter = lOracleDataAdapter
                Case DBTypeEnumeration.AccessDB
                    'select command
                    lAccessDataAdapter.SelectCommand = New System.Data.OleDb.OleDbCommand
                    lAccessDataAdapter.SelectCommand.Connection = mAccessConnection
                    ' The Access variant also reads PRP_VALIDIERT and restricts the view to rows
                    ' whose GAF_LANGUAGE_ID equals the current language code.
                    lAccessDataAdapter.SelectCommand.CommandText = "SELECT PRP_ID, STF_ID, PRP_SACHBEZ, STB_NAME, FBD_ID, FBD_NUMMER, THR_ID, THR_NAME, PRP_ART_NR, GAF_ID, GAF_NAME, PRT_ID, PRT_NAME, GAF_MD_REQUIRED, PST_ID, PRP_FIRST_EXPORTED, PRP_LAST_EXPORTED, PRP_LAST_SAVED, PST_NAME, PRP_VALIDIERT FROM v_praeparat WHERE GAF_LANGUAGE_ID = ?"
                    ' AddWithValue stores the value of KPAGlobals.SprachCode as it is at this
                    ' moment, and concatenating with "" turns it into a String. If the language
                    ' changes later, the adapter has to be rebuilt to pick up the new filter.
                    lAccessDataAdapter.SelectCommand.Parameters.AddWithValue("@GAF_LANGUAGE_ID", "" & KPAGlobals.SprachCode)

                    'insert command
                    lAccessDataAdapter.InsertCommand = New System.Data.OleDb.OleDbCommand
                    lAccessDataAdapter.InsertCommand.Connection = mAccessConnection
                    ' OleDb ignores parameter names and fills each ? strictly by position. The Add
                    ' calls that follow must therefore stay in the same order as this column list,
                    ' from PRP_ID through PRP_VALIDIERT.
                    lAccessDataAdapter.InsertCommand.CommandText = "Insert into OFFLINE_PRP(PRP_ID, STF_ID, PRP_SACHBEZ, PRP_ART_NR, PRP_FIRST_EXPORTED, PRP_LAST_EXPORTED, PRP_LAST_SAVED, FBD_ID, PRT_ID, THR_ID, GAF_ID, PST_ID, PRP_VALIDIERT) Values (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
                    ' These names start with a colon but are never matched by name, because only
                    ' their position counts for the ? placeholders.
                    lAccessDataAdapter.InsertCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter(":PRP_ID", System.Data.OleDb.OleDbType.VarChar, 36, "PRP_ID"))
                    lAccessDataAdapter.InsertCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter(":STF_ID", System.Data.OleDb.OleDbType.VarChar, 36, "STF_ID"))
                    lAccessDataAdapter.InsertCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter(":PRP_SACHBEZ", System.Data.OleDb.OleDbType.VarChar, 255, "PRP_SACHBEZ"))
                    lAccessDataAdapter.InsertCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter(":PRP_ART_NR", System.Data.OleDb.OleDbType.VarChar, 255, "PRP_ART_NR"))
                    ' Date columns are sent as OleDbType.Date. The size 6 given here is kept for
                    ' symmetry with the Oracle timestamps.
                    lAccessDataAdapter.InsertCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter(":PRP_FIRST_EXPORTED", System.Data.OleDb.OleDbType.Date, 6, "PRP_FIRST_EXPORTED"))
                    lAccessDataAdapter.InsertCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter(":PRP_LAST_EXPORTED", System.Data.OleDb.OleDbType.Date, 6, "PRP_LAST_EXPORTED"))
                    lAccessDataAdapter.InsertCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter(":PRP_LAST_SAVED", System.Data.OleDb.OleDbType.Date, 6, "PRP_LAST_SAVED"))
                    lAccessDataAdapter.InsertCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter(":FBD_ID", System.Data.OleDb.OleDbType.VarChar, 36, "FBD_ID"))
                    ' The numeric keys use OleDbType.Numeric with size 19, matching the NUMBER
                    ' width on the Oracle side.
                    lAccessDataAdapter.InsertCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter(":PRT_ID", System.Data.OleDb.OleDbType.Numeric, 19, "PRT_ID"))
                    lAccessDataAdapter.InsertCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter(":THR_ID", System.Data.OleDb.OleDbType.Numeric, 19, "THR_ID"))
                    lAccessDataAdapter.InsertCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter(":GAF_ID", System.Data.OleDb.OleDbType.Numeric, 19, "GAF_ID"))
                    lAccessDataAdapter.InsertCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter(":PST_ID", System.Data.OleDb.OleDbType.Numeric, 19, "PST_ID"))
                    ' PRP_VALIDIERT exists only in the Access variant of this adapter and is
                    ' written as a numeric value of size 2.
                    lAccessDataAdapter.InsertCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter(":PRP_VALIDIERT", System.Data.OleDb.OleDbType.Numeric, 2, "PRP_VALIDIERT"))

                    'update command
                    lAccessDataAdapter.UpdateCommand = New System.Data.OleDb.OleDbCommand
                    lAccessDataAdapter.UpdateCommand.Connection = mAccessConnection
                    ' This is the same optimistic concurrency scheme as the Oracle update,
                    ' extended by PRP_VALIDIERT in both the SET list and a null-tolerant WHERE
                    ' test. Here the @names are labels in the text, and values are supplied by the
                    ' OleDb provider from the Parameters collection.
                    lAccessDataAdapter.UpdateCommand.CommandText = "UPDATE OFFLINE_PRP SET PRP_ID = @PRP_ID, PRP_SACHBEZ = @PRP_SACHBEZ, STF_ID = @STF_ID, PRP_ART_NR = @PRP_ART_NR, PRP_FIRST_EXPORTED = @PRP_FIRST_EXPORTED, PRP_LAST_EXPORTED = @PRP_LAST_EXPORTED, PRP_LAST_SAVED = @PRP_LAST_SAVED, PRT_ID = @PRT_ID, FBD_ID = @FBD_ID, THR_ID = @THR_ID, GAF_ID = @GAF_ID, PST_ID = @PST_ID, PRP_VALIDIERT = @PRP_VALIDIERT WHERE (PRP_ID = @Original_PRP_ID) AND (FBD_ID = @Original_FBD_ID) AND (GAF_ID = @Original_GAF_ID) AND (PRP_ART_NR = @Original_PRP_ART_NR OR @Original_PRP_ART_NR IS NULL AND PRP_ART_NR IS NULL) AND (PRP_FIRST_EXPORTED = @Original_PRP_FIRST_EXPORTED OR @Original_PRP_FIRST_EXPORTED IS NULL AND PRP_FIRST_EXPORTED IS NULL) AND (PRP_LAST_EXPORTED = @Original_PRP_LAST_EXPORTED OR @Original_PRP_LAST_EXPORTED IS NULL AND PRP_LAST_EXPORTED IS NULL) AND (PRP_LAST_SAVED = @Original_PRP_LAST_SAVED OR @Original_PRP_LAST_SAVED IS NULL AND PRP_LAST_SAVED IS NULL) AND (PRP_SACHBEZ = @Original_PRP_SACHBEZ OR @Original_PRP_SACHBEZ IS NULL AND PRP_SACHBEZ IS NULL) AND (STF_ID = @Original_STF_ID OR @Original_STF_ID IS NULL AND STF_ID IS NULL) AND (PRT_ID = @Original_PRT_ID) AND (PST_ID = @Original_PST_ID) AND (THR_ID = @Original_THR_ID) AND (PRP_VALIDIERT = @Original_PRP_VALIDIERT OR @Original_PRP_VALIDIERT IS NULL AND PRP_VALIDIERT IS NULL)"

                    ' The SET parameters are added in the same sequence as the SET list: PRP_ID,
                    ' PRP_SACHBEZ, STF_ID, PRP_ART_NR, the three dates, PRT_ID, FBD_ID, THR_ID,
                    ' GAF_ID, PST_ID and PRP_VALIDIERT.
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@PRP_ID", System.Data.OleDb.OleDbType.VarChar, 36, "PRP_ID"))
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@PRP_SACHBEZ", System.Data.OleDb.OleDbType.VarChar, 255, "PRP_SACHBEZ"))
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@STF_ID", System.Data.OleDb.OleDbType.VarChar, 36, "STF_ID"))
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@PRP_ART_NR", System.Data.OleDb.OleDbType.VarChar, 255, "PRP_ART_NR"))
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@PRP_FIRST_EXPORTED", System.Data.OleDb.OleDbType.Date, 6, "PRP_FIRST_EXPORTED"))
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@PRP_LAST_EXPORTED", System.Data.OleDb.OleDbType.Date, 6, "PRP_LAST_EXPORTED"))
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@PRP_LAST_SAVED", System.Data.OleDb.OleDbType.Date, 6, "PRP_LAST_SAVED"))
                    ' Precision 19 and scale 0 describe whole numbers up to 19 digits. The Current
                    ' row version supplies the edited key.
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@PRT_ID", System.Data.OleDb.OleDbType.Numeric, 0, System.Data.ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "PRT_ID", System.Data.DataRowVersion.Current, Nothing))
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@FBD_ID", System.Data.OleDb.OleDbType.VarChar, 36, "FBD_ID"))
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@THR_ID", System.Data.OleDb.OleDbType.Numeric, 0, System.Data.ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "THR_ID", System.Data.DataRowVersion.Current, Nothing))
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@GAF_ID", System.Data.OleDb.OleDbType.Numeric, 0, System.Data.ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "GAF_ID", System.Data.DataRowVersion.Current, Nothing))
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@PST_ID", System.Data.OleDb.OleDbType.Numeric, 0, System.Data.ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "PST_ID", System.Data.DataRowVersion.Current, Nothing))
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@PRP_VALIDIERT", System.Data.OleDb.OleDbType.Numeric, 2, "PRP_VALIDIERT"))
                    ' From here on every parameter reads DataRowVersion.Original, so the WHERE
                    ' clause compares against the values loaded from the database and not against
                    ' the user's edits.
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@Original_PRP_ID", System.Data.OleDb.OleDbType.VarChar, 36, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PRP_ID", System.Data.DataRowVersion.Original, Nothing))
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@Original_FBD_ID", System.Data.OleDb.OleDbType.VarChar, 36, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FBD_ID", System.Data.DataRowVersion.Original, Nothing))
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@Original_GAF_ID", System.Data.OleDb.OleDbType.Numeric, 0, System.Data.ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "GAF_ID", System.Data.DataRowVersion.Original, Nothing))
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@Original_PRP_ART_NR", System.Data.OleDb.OleDbType.VarChar, 255, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PRP_ART_NR", System.Data.DataRowVersion.Original, Nothing))
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@Original_PRP_FIRST_EXPORTED", System.Data.OleDb.OleDbType.Date, 6, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PRP_FIRST_EXPORTED", System.Data.DataRowVersion.Original, Nothing))
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@Original_PRP_LAST_EXPORTED", System.Data.OleDb.OleDbType.Date, 6, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PRP_LAST_EXPORTED", System.Data.DataRowVersion.Original, Nothing))
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@Original_PRP_LAST_SAVED", System.Data.OleDb.OleDbType.Date, 6, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PRP_LAST_SAVED", System.Data.DataRowVersion.Original, Nothing))
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@Original_PRP_SACHBEZ", System.Data.OleDb.OleDbType.VarChar, 255, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PRP_SACHBEZ", System.Data.DataRowVersion.Original, Nothing))
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@Original_STF_ID", System.Data.OleDb.OleDbType.VarChar, 36, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STF_ID", System.Data.DataRowVersion.Original, Nothing))
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@Original_PRT_ID", System.Data.OleDb.OleDbType.Numeric, 0, System.Data.ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "PRT_ID", System.Data.DataRowVersion.Original, Nothing))
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@Original_PST_ID", System.Data.OleDb.OleDbType.Numeric, 0, System.Data.ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "PST_ID", System.Data.DataRowVersion.Original, Nothing))
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@Original_THR_ID", System.Data.OleDb.OleDbType.Numeric, 0, System.Data.ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "THR_ID", System.Data.DataRowVersion.Original, Nothing))
                    ' A NULL original PRP_VALIDIERT matches a NULL stored value through the IS
                    ' NULL branch of its WHERE test.
                    lAccessDataAdapter.UpdateCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@Original_PRP_VALIDIERT", System.Data.OleDb.OleDbType.Numeric, 2, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PRP_VALIDIERT", System.Data.DataRowVersion.Original, Nothing))

                    'delete command
                    lAccessDataAdapter.DeleteCommand = New System.Data.OleDb.OleDbCommand
                    lAccessDataAdapter.DeleteCommand.Connection = mAccessConnection
                    lAccessDataAdapter.DeleteCommand.CommandText = "DELETE FROM OFFLINE_PRP WHERE (PRP_ID = :PRP_ID)"
                    Dim param As System.Data.OleDb.OleDbParameter = lAccessDataAdapter.DeleteCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@PRP_ID", System.Data.OleDb.OleDbType.VarChar, 36))
                    param.SourceColumn = "PRP_ID"
                    ' The delete key comes from the Original version, because a row marked for
                    ' deletion has no Current version to read.
                    param.SourceVersion = System.Data.DataRowVersion.Original

                    ' The OleDb adapter is stored in the same field as the Oracle one, so later
                    ' code works with either through the shared field.
                    mPraeparatAdapter = lAccessDataAdapter

            End Select
        Catch ex As Exception
            ' Marks failure. The negation after End Try turns this into a False return value.
            CreatePraeparateAdapter = True
            ' Shows the failure to the user in a modal error box, built from localised text, the
            ' quoted method name and the exception message. The exception is not rethrown, so the
            ' caller only sees the False result.
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & lErrorString & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' Inverts the flag: an untouched False becomes True on success, and True set in the Catch
        ' block becomes False.
        CreatePraeparateAdapter = Not CreatePraeparateAdapter
    End Function

    ''' <summary>
    ''' Builds a read-only adapter that lists preparation types as PRT_ID and PRT_NAME pairs and
    ''' stores it in mPraeparatTypAdapter. It returns True on success and False after an error was
    ''' shown.
    ''' </summary>
    Public Function CreatePraeparatTypAdapter() As Boolean

        ' The same inverted-flag pattern as CreatePraeparateAdapter: False now, True only in the
        ' Catch block, then negated at the end.
        CreatePraeparatTypAdapter = False
        Dim lErrorString As String
        lErrorString = "'" & mModuleName & "CreatePraeparatTypAdapter'"

        ' Both adapters are created, but only the one matching DBType is configured and stored.
        ' For any other DBType, the field is left unchanged and the method returns True.
        Dim lOracleDataAdapter As New OracleClient.OracleDataAdapter
        Dim lAccessDataAdapter As New System.Data.OleDb.OleDbDataAdapter


        Try
            Select Case DBType
                Case DBTypeEnumeration.OracleDB
                    'select command
                    lOracleDataAdapter.SelectCommand = New OracleClient.OracleCommand
                    lOracleDataAdapter.SelectCommand.Connection = mOracleConnection
                    ' Only a SelectCommand is set, so this adapter can fill a table but cannot
                    ' write changes back.
                    lOracleDataAdapter.SelectCommand.CommandText = "SELECT PRT_ID, PRT_NAME from PRAEP_TYP"

                    mPraeparatTypAdapter = lOracleDataAdapter
                Case DBTypeEnumeration.AccessDB
                    'select command
                    lAccessDataAdapter.SelectCommand = New System.Data.OleDb.OleDbCommand
                    lAccessDataAdapter.SelectCommand.Connection = mAccessConnection
                    ' The Access variant reads the view V_PRAEP_TYP, filtered to the current
                    ' language through the single positional ? parameter.
                    lAccessDataAdapter.SelectCommand.CommandText = "SELECT PRT_ID, PRT_NAME from V_PRAEP_TYP WHERE PRT_LANGUAGE_ID = ?"
                    ' The language code is captured as a String value when the adapter is built. A
                    ' later language change needs a new call to this method.
                    lAccessDataAdapter.SelectCommand.Parameters.AddWithValue("@PRT_LANGUAGE_ID", "" & KPAGlobals.SprachCode)

                    ' Publishes the OleDb adapter through the shared field, just as the Oracle
                    ' branch does.
                    mPraeparatTypAdapter = lAccessDataAdapter

            End Select
        Catch ex As Exception
            ' Flags the failure before the message box, so that the negation below yields False.
            CreatePraeparatTypAdapter = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & lErrorString & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' Turns the failure flag into the success result: True if nothing was caught, False
        ' otherwise.
        CreatePraeparatTypAdapter = Not CreatePraeparatTypAdapter

    End Function

End Class
