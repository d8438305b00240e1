' Builds the data adapters that the ZalteNia class keeps in its m...Adapter fields for substance
' details, substance reporting procedures, manufacturing procedures, units, FENSAVO parameters,
' TERI_GAFO links and preparation dosage forms. Most Create methods choose an Oracle or an Access
' branch from DBType, point each command at the class's connection and store the adapter in its
' field; CreateHerstellverfahrenImportAdapter builds an Access adapter without checking DBType.
' Nothing is opened, filled or saved here, so the matching Create method must run before a caller
' uses a field for Fill or Update. Adapters with insert, update or delete commands take their
' parameter values from DataRow columns through SourceColumn when Update runs. Each method catches
' any exception, shows it in a message box and returns False.
Option Explicit On 

Imports KPA = KPAGlobals
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports KPAGlobals
Partial Public Class ZalteNia

    ''' <summary>
    ''' Stores a select-only adapter over the V_STOFF_DETAILS view in mStoffDetailsAdapter. No
    ''' insert, update or delete command is set, so a table filled through it cannot be written back
    ''' with this adapter.
    ''' </summary>
    Public Function CreateStoffDetailsAdapter() As Boolean
        ' Stays False unless the Catch block runs; the function returns its negation, so True also
        ' comes back when DBType matched no case.
        Dim hasException As Boolean = False
        ' Quoted method name with the mModuleName prefix, used only in the error message box.
        Dim cMethodName As String = "'" & mModuleName & "CreateStoffDetailsAdapter'"

        ' Both adapter kinds are built before the branch, but only the one matching DBType is
        ' stored in the field.
        Dim oraAdapter As OracleClient.OracleDataAdapter = New OracleClient.OracleDataAdapter
        Dim OleDbAdapter As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter

        Try

            ' When DBType is neither OracleDB nor AccessDB, no case runs, mStoffDetailsAdapter
            ' keeps whatever it held before, and the function still returns True.
            Select Case DBType

                Case DBTypeEnumeration.OracleDB

                    ' infos füllen
                    oraAdapter.SelectCommand = New OracleClient.OracleCommand

                    ' The command keeps the connection object that is present at this moment;
                    ' assigning a different object to OracleConnection later does not reach this
                    ' adapter.
                    oraAdapter.SelectCommand.Connection = OracleConnection

                    ' The Oracle list lacks STF_SYNS_INC and STF_SYNS_EXC, which the Access query
                    ' includes, so code reading those columns from the filled table has to allow
                    ' for them being absent under Oracle.
                    oraAdapter.SelectCommand.CommandText = "Select STF_ID, STB_NAME, STF_MD_REQUIRED, STF_TSE_FORM, " & _
                                                           "STF_COMMENT, STF_KONTRA_IND, STF_UAW, STS_ID, STS_NAME, " & _
                                                           "THR_ID, THR_NAME, STF_PFLANZENTEIL, THR_ID from V_STOFF_DETAILS"

                    mStoffDetailsAdapter = oraAdapter

                Case DBTypeEnumeration.AccessDB
                    OleDbAdapter.SelectCommand = New OleDb.OleDbCommand
                    OleDbAdapter.SelectCommand.Connection = AccessConnection
                    ' No WHERE clause, as in the Oracle branch, so every row of V_STOFF_DETAILS is
                    ' read regardless of the current language.
                    OleDbAdapter.SelectCommand.CommandText = "Select STF_ID, STB_NAME, STF_MD_REQUIRED, STF_TSE_FORM, " & _
                                                           "STF_COMMENT, STF_KONTRA_IND, STF_UAW, STS_ID, STS_NAME, " & _
                                                           "THR_ID, THR_NAME, STF_SYNS_INC, STF_SYNS_EXC, STF_PFLANZENTEIL, " & _
                                                           "THR_ID from V_STOFF_DETAILS"

                    mStoffDetailsAdapter = OleDbAdapter

            End Select

        Catch ex As Exception
            ' Fehler aufgetreten
            hasException = True

            ' The caption and the message prefix come from MLString.ml_string by number, with the
            ' German text passed as the second argument; the exception text follows the method
            ' name on a new line.
            MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & cMethodName & vbNewLine & ex.Message, _
                            MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        ' Callers learn only success or failure here, not which DBType branch ran.
        Return Not hasException

    End Function

    ''' <summary>
    ''' Select-only adapter for substance reporting procedures, stored in
    ''' mStoffMeldeverfahrenAdapter; like the substance-details adapter it sets no write commands.
    ''' </summary>
    Public Function CreateStoffMeldeverfahrenAdapter() As Boolean

        Dim hasException As Boolean = False
        Dim cMethodName As String = "'" & mModuleName & "CreateStoffMeldeverfahrenAdapter'"

        Dim oraAdapter As OracleClient.OracleDataAdapter = New OracleClient.OracleDataAdapter
        Dim OleDbAdapter As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter

        Try

            Select Case DBType

                Case DBTypeEnumeration.OracleDB
                    oraAdapter.SelectCommand = New OracleClient.OracleCommand
                    oraAdapter.SelectCommand.Connection = OracleConnection

                    mStoffMeldeverfahrenAdapter = oraAdapter

                Case DBTypeEnumeration.AccessDB
                    OleDbAdapter.SelectCommand = New OleDb.OleDbCommand
                    OleDbAdapter.SelectCommand.Connection = AccessConnection
                    ' Reads every STOFF_MELDEVERFAHREN row without a filter, so rows for all
                    ' substances are loaded together; STF_ID, POT_ID and GAF_ID come back as plain
                    ' key columns.
                    OleDbAdapter.SelectCommand.CommandText = "Select STFMLD_ID, STFMLD_POT_HOEHE, POT_ID, GAF_ID, STF_ID " & _
                                                              "FROM STOFF_MELDEVERFAHREN"


                    mStoffMeldeverfahrenAdapter = OleDbAdapter
            End Select

        Catch ex As Exception
            ' Fehler aufgetreten
            hasException = True

            MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & cMethodName & vbNewLine & ex.Message, _
                            MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not hasException

    End Function
    ''' <summary>
    ''' Select-only adapter for manufacturing procedures. The branches differ in source and shape:
    ''' Oracle reads the HERSTELLVERFAHREN table with no filter or sort, Access reads
    ''' V_HERSTELLVERFAHREN limited to the current language, sorted by HVF_SOR_IDX and with an extra
    ''' HVS_MSGKEY column.
    ''' </summary>
    Public Function CreateHerstellverfahrenAdapter() As Boolean
        Dim hasException As Boolean = False
        Dim cMethodName As String = "'" & mModuleName & "CreateHerstellverfahrenAdapter'"

        Dim oraAdapter As OracleClient.OracleDataAdapter = New OracleClient.OracleDataAdapter
        Dim OleDbAdapter As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter

        Try

            Select Case DBType

                Case DBTypeEnumeration.OracleDB
                    oraAdapter.SelectCommand = New OracleClient.OracleCommand
                    oraAdapter.SelectCommand.Connection = OracleConnection
                    oraAdapter.SelectCommand.CommandText = "Select HVF_ID, HVF_NAME, HVF_MD_REQUIRED from HERSTELLVERFAHREN"
                    mHerstellverfahrenAdapter = oraAdapter

                Case DBTypeEnumeration.AccessDB
                    OleDbAdapter.SelectCommand = New OleDb.OleDbCommand
                    OleDbAdapter.SelectCommand.Connection = AccessConnection
                    ' The single ? placeholder is filled by position from the one parameter added
                    ' next; OleDb text commands do not bind parameters by name.
                    OleDbAdapter.SelectCommand.CommandText = "Select HVF_ID, HVF_NAME, HVF_MD_REQUIRED, HVS_MSGKEY from V_HERSTELLVERFAHREN where HVF_LANGUAGE_ID = ? ORDER BY HVF_SOR_IDX"
                    ' AddWithValue stores the language code as it is now, so the adapter keeps
                    ' filtering by the language that was current at creation; after SprachCode
                    ' changes, this parameter's value has to be reset or the adapter rebuilt to
                    ' follow it.
                    OleDbAdapter.SelectCommand.Parameters.AddWithValue("HVF_LANGUAGE_ID", "" & KPAGlobals.SprachCode)
                    mHerstellverfahrenAdapter = OleDbAdapter
            End Select

        Catch ex As Exception
            ' Fehler aufgetreten
            hasException = True

            MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & cMethodName & vbNewLine & ex.Message, _
                            MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not hasException

    End Function
    ''' <summary>
    ''' Builds an adapter for the full HERSTELLVERFAHREN table that can read rows and write them
    ''' back through insert and update commands. It sets no delete command, so rows marked deleted
    ''' cannot be saved through it.
    ''' </summary>
    Public Function CreateHerstellverfahrenImportAdapter() As Boolean
        Dim hasException As Boolean = False
        Dim cMethodName As String = "'" & mModuleName & "CreateHerstellverfahrenImportAdapter'"

        ' Only an OleDb adapter is made, and it goes into mHerstellverfahrenImportAdapter whatever
        ' DBType is.
        Dim OleDbAdapter As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter

        Try

            OleDbAdapter.SelectCommand = New OleDb.OleDbCommand
            OleDbAdapter.SelectCommand.Connection = AccessConnection
            ' The select lists the same six columns, in the same order, that the insert writes, so
            ' a table filled by this adapter has every column the insert parameters read from.
            OleDbAdapter.SelectCommand.CommandText = "Select HVF_ID, HVF_NAME, HVF_MSGKEY, HVF_MD_REQUIRED, " & _
                                               "HVF_SOR_IDX, HVF_HVS_ID from HERSTELLVERFAHREN"

            OleDbAdapter.InsertCommand = New OleDb.OleDbCommand
            OleDbAdapter.InsertCommand.Connection = AccessConnection
            ' Six ? placeholders in column order; OleDb fills them by position, so the six Add
            ' calls below must stay in exactly this order.
            OleDbAdapter.InsertCommand.CommandText = "Insert into HERSTELLVERFAHREN (HVF_ID, HVF_NAME, HVF_MSGKEY, " & _
                                                  "HVF_MD_REQUIRED, HVF_SOR_IDX, HVF_HVS_ID) " & _
                                                  "Values (?, ?, ?, ?, ?, ?)"
            ' The last argument is the SourceColumn: during Update the adapter copies each new
            ' row's Current HVF_ID into this parameter.
            OleDbAdapter.InsertCommand.Parameters.Add(New OleDbParameter("HVF_ID", OleDbType.Numeric, 0, "HVF_ID"))
            OleDbAdapter.InsertCommand.Parameters.Add(New OleDbParameter("HVF_NAME", OleDbType.VarChar, 50, "HVF_NAME"))
            OleDbAdapter.InsertCommand.Parameters.Add(New OleDbParameter("HVF_MSGKEY", OleDbType.VarChar, 255, "HVF_MSGKEY"))
            OleDbAdapter.InsertCommand.Parameters.Add(New OleDbParameter("HVF_MD_REQUIRED", OleDbType.Numeric, 0, "HVF_MD_REQUIRED"))
            ' This parameter's name differs from its column, but only its position and its
            ' SourceColumn HVF_SOR_IDX decide what is inserted.
            OleDbAdapter.InsertCommand.Parameters.Add(New OleDbParameter("HVF_ID_SOR_IDX", OleDbType.Numeric, 0, "HVF_SOR_IDX"))
            OleDbAdapter.InsertCommand.Parameters.Add(New OleDbParameter("HVF_HVS_ID", OleDbType.Numeric, 0, "HVF_HVS_ID"))

            OleDbAdapter.UpdateCommand = New OleDb.OleDbCommand
            OleDbAdapter.UpdateCommand.Connection = AccessConnection
            ' Optimistic concurrency: the WHERE clause compares the stored record with the row's
            ' Original values, those loaded by Fill or last accepted, so the update only reaches a
            ' record nobody changed in the meantime. If no record matches, the adapter reports
            ' zero affected rows as a DBConcurrencyException for that row.
            OleDbAdapter.UpdateCommand.CommandText = "UPDATE HERSTELLVERFAHREN SET HVF_ID = @HVF_ID, HVF_NAME = @HVF_NAME, HVF_MSGKEY = @HVF_MSGKEY, HVF_MD_REQUIRED = @HVF_MD_REQUIRED, HVF_SOR_IDX  = @HVF_SOR_IDX, HVF_HVS_ID  = @HVF_HVS_ID " & _
                                                      "WHERE (HVF_ID = @HVF_ID) AND (HVF_NAME = @Original_HVF_NAME OR @Original_HVF_NAME IS NULL AND HVF_NAME IS NULL) " & _
                                                      "AND (HVF_MSGKEY = @Original_HVF_MSGKEY OR @Original_HVF_MSGKEY IS NULL AND HVF_MSGKEY IS NULL) " & _
                                                      "AND (HVF_MD_REQUIRED = @Original_HVF_MD_REQUIRED OR @Original_HVF_MD_REQUIRED IS NULL AND HVF_MD_REQUIRED IS NULL) " & _
                                                      "AND (HVF_SOR_IDX = @Original_HVF_SOR_IDX OR @Original_HVF_SOR_IDX IS NULL AND HVF_SOR_IDX IS NULL) " & _
                                                      "AND (HVF_HVS_ID = @Original_HVF_HVS_ID OR @Original_HVF_HVS_ID IS NULL AND HVF_HVS_ID IS NULL)"

            ' No row version is given, so the SET values come from DataRowVersion.Current, the
            ' edited values.
            OleDbAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@HVF_ID", OleDbType.Numeric, 0, "HVF_ID"))
            OleDbAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@HVF_NAME", OleDbType.VarChar, 50, "HVF_NAME"))
            OleDbAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@HVF_MSGKEY", OleDbType.VarChar, 255, "HVF_MSGKEY"))
            ' Long constructor form: Input direction, isNullable False, precision 19, scale 0,
            ' source column HVF_MD_REQUIRED, Current version and no preset value; the real value
            ' is read from the row when Update runs.
            OleDbAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@HVF_MD_REQUIRED", OleDbType.Numeric, 0, ParameterDirection.Input _
                                                                            , False, CType(19, Byte), CType(0, Byte) _
                                                                            , "HVF_MD_REQUIRED", DataRowVersion.Current, Nothing))
            OleDbAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@HVF_SOR_IDX", OleDbType.Numeric, 0, ParameterDirection.Input _
                                                                            , False, CType(19, Byte), CType(0, Byte) _
                                                                            , "HVF_SOR_IDX", DataRowVersion.Current, Nothing))
            OleDbAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@HVF_HVS_ID", OleDbType.Numeric, 0, ParameterDirection.Input _
                                                                             , False, CType(19, Byte), CType(0, Byte) _
                                                                             , "HVF_HVS_ID", DataRowVersion.Current, Nothing))
            ' The Original values feed the OR branches of the WHERE clause. Because NULL = NULL is
            ' not true in SQL, X = @Original OR @Original IS NULL AND X IS NULL is what matches a
            ' column that was NULL when loaded, and AND binds tighter than OR. Example: if
            ' HVF_NAME was loaded as NULL, the first test is unknown and the second is true only
            ' while HVF_NAME is still NULL.
            OleDbAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_HVF_NAME", OleDbType.VarChar, 50, ParameterDirection.Input _
                                                                              , False, CType(0, Byte), CType(0, Byte) _
                                                                              , "HVF_NAME", DataRowVersion.Original, Nothing))
            OleDbAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_HVF_MSGKEY", OleDbType.VarChar, 255, ParameterDirection.Input _
                                                                              , False, CType(0, Byte), CType(0, Byte) _
                                                                              , "HVF_MSGKEY", DataRowVersion.Original, Nothing))
            OleDbAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_HVF_MD_REQUIRED", OleDbType.Numeric, 0, ParameterDirection.Input _
                                                                              , False, CType(19, Byte), CType(0, Byte) _
                                                                              , "HVF_MD_REQUIRED", DataRowVersion.Original, Nothing))
            OleDbAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_HVF_SOR_IDX", OleDbType.Numeric, 0, ParameterDirection.Input _
                                                                              , False, CType(19, Byte), CType(0, Byte) _
                                                                              , "HVF_SOR_IDX", DataRowVersion.Original, Nothing))
            OleDbAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_HVF_HVS_ID", OleDbType.Numeric, 0, ParameterDirection.Input _
                                                                              , False, CType(19, Byte), CType(0, Byte) _
                                                                              , "HVF_HVS_ID", DataRowVersion.Original, Nothing))

            ' The field is assigned only after every command is built; if any step above throws,
            ' the field keeps its previous adapter.
            mHerstellverfahrenImportAdapter = OleDbAdapter

        Catch ex As Exception
            ' Fehler aufgetreten
            hasException = True

            MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & cMethodName & vbNewLine & ex.Message, _
                            MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not hasException

    End Function
    ''' <summary>
    ''' Select-only adapter for units whose columns depend on DBType. Oracle returns UNIT_ID,
    ''' UNIT_CODE and UNIT_MSGKEY from UNIT. Access returns ZUE_ID, ZUE_NAME and ZUE_LANGUAGE_ID
    ''' from V_ZUS_EINHEIT for the current language. Code reading the filled table has to use the
    ''' column names of the active database.
    ''' </summary>
    Public Function CreateUnitAdapter() As Boolean
        Dim hasException As Boolean = False
        Dim cMethodName As String = "'" & mModuleName & "CreateUnitAdapter'"

        Dim oraAdapter As OracleClient.OracleDataAdapter = New OracleClient.OracleDataAdapter
        Dim OleDbAdapter As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter


        Try

            Select Case DBType

                Case DBTypeEnumeration.OracleDB

                    oraAdapter.SelectCommand = New OracleClient.OracleCommand

                    oraAdapter.SelectCommand.Connection = OracleConnection
                    oraAdapter.SelectCommand.CommandText = "Select UNIT_ID, UNIT_CODE, UNIT_MSGKEY from UNIT"

                    mUnitAdapter = oraAdapter

                Case DBTypeEnumeration.AccessDB
                    OleDbAdapter.SelectCommand = New OleDb.OleDbCommand
                    OleDbAdapter.SelectCommand.Connection = AccessConnection
                    ' ZUE_LANGUAGE_ID is selected even though the WHERE clause fixes it, so every
                    ' returned row carries the same language value.
                    OleDbAdapter.SelectCommand.CommandText = "Select ZUE_ID, ZUE_NAME, ZUE_LANGUAGE_ID " & _
                        "from V_ZUS_EINHEIT WHERE ZUE_LANGUAGE_ID = ?"
                    ' Filled by position into the one ? above; its value is fixed when the adapter
                    ' is created, like the language filter of the manufacturing-procedure adapter.
                    OleDbAdapter.SelectCommand.Parameters.AddWithValue("ZUE_LANGUAGE_ID", "" & KPAGlobals.SprachCode)
                    mUnitAdapter = OleDbAdapter

            End Select

        Catch ex As Exception

            ' Fehler aufgetreten
            hasException = True

            MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & cMethodName & vbNewLine & ex.Message, _
                            MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not hasException

    End Function
    'fensavo
    Public Function CreateFensavoParameterAdapter() As Boolean
        ' Builds a read, insert, update and delete adapter for FENSAVO_PARAMS on Access. Returns
        ' False only after a shown error.
        Dim hasException As Boolean = False
        Dim cMethodName As String = "'" & mModuleName & "CreateFensavoParameterAdapter'"

        Dim oraAdapter As OracleClient.OracleDataAdapter = New OracleClient.OracleDataAdapter
        Dim OleDbAdapter As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter

        Try

            ' Only the Access branch builds write commands; the Oracle branch stores an adapter
            ' with a select command alone.
            Select Case DBType

                Case DBTypeEnumeration.OracleDB
                    oraAdapter.SelectCommand = New OracleClient.OracleCommand
                    oraAdapter.SelectCommand.Connection = OracleConnection

                    oraAdapter.SelectCommand.CommandText = ""

                    mFensavoParameterAdapter = oraAdapter

                Case DBTypeEnumeration.AccessDB
                    OleDbAdapter.SelectCommand = New OleDb.OleDbCommand
                    OleDbAdapter.SelectCommand.Connection = AccessConnection
                    OleDbAdapter.SelectCommand.CommandText = "Select PARAM_NAME, PARAM_VALUE from FENSAVO_PARAMS"

                    OleDbAdapter.UpdateCommand = New OleDb.OleDbCommand
                    OleDbAdapter.UpdateCommand.Connection = AccessConnection
                    ' PARAM_NAME is both the key in the WHERE clause and a settable column, so a
                    ' row can be renamed: the WHERE clause uses the Original name and the SET
                    ' clause the Current one. Example: renaming A to B writes B into the record
                    ' whose PARAM_NAME is A, provided PARAM_VALUE still equals the loaded value.
                    OleDbAdapter.UpdateCommand.CommandText = "Update FENSAVO_PARAMS Set PARAM_NAME = @PARAM_NAME, PARAM_VALUE = @PARAM_VALUE WHERE (PARAM_NAME = @Original_PARAM_NAME) " & _
                                                             "AND (PARAM_VALUE = @Original_PARAM_VALUE OR @Original_PARAM_VALUE IS NULL AND PARAM_VALUE IS NULL)"
                    ' No version is given for these two, so they carry the row's Current values.
                    OleDbAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@PARAM_NAME", OleDbType.VarChar, 255, "PARAM_NAME"))
                    OleDbAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@PARAM_VALUE", OleDbType.VarChar, 255, "PARAM_VALUE"))

                    OleDbAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_PARAM_NAME", OleDbType.VarChar, 255, ParameterDirection.Input _
                                                                                    , False, CType(0, Byte), CType(0, Byte) _
                                                                                    , "PARAM_NAME", DataRowVersion.Original, Nothing))
                    ' A stored NULL value is found through the IS NULL branch of the WHERE clause,
                    ' since PARAM_VALUE = NULL is never true.
                    OleDbAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_PARAM_VALUE", OleDbType.VarChar, 255, ParameterDirection.Input _
                                                                                    , False, CType(0, Byte), CType(0, Byte) _
                                                                                    , "PARAM_VALUE", DataRowVersion.Original, Nothing))
                    OleDbAdapter.InsertCommand = New OleDb.OleDbCommand
                    OleDbAdapter.InsertCommand.Connection = mAccessConnection
                    ' Two ? placeholders filled by position, so the name parameter must be added
                    ' before the value parameter; the colon in the parameter names plays no part
                    ' in binding.
                    OleDbAdapter.InsertCommand.CommandText = "Insert into FENSAVO_PARAMS(PARAM_NAME, PARAM_VALUE) Values (?, ?)"

                    OleDbAdapter.InsertCommand.Parameters.Add(New OleDbParameter(":PARAM_NAME", OleDbType.VarChar, 255, "PARAM_NAME"))
                    OleDbAdapter.InsertCommand.Parameters.Add(New OleDbParameter(":PARAM_VALUE", OleDbType.VarChar, 255, "PARAM_VALUE"))

                    OleDbAdapter.DeleteCommand = New OleDb.OleDbCommand

                    OleDbAdapter.DeleteCommand.Connection = mAccessConnection
                    ' Deletes by name alone without comparing the value, so a deleted row removes
                    ' the stored parameter even if its value was changed elsewhere in the
                    ' meantime.
                    OleDbAdapter.DeleteCommand.CommandText = "DELETE FROM FENSAVO_PARAMS WHERE (PARAM_NAME = :PARAM_NAME)"

                    ' Created without a source column; the column and row version are set on the
                    ' next two lines.
                    Dim DeletePARAM_NAMEParam As OleDbParameter = OleDbAdapter.DeleteCommand.Parameters.Add(New OleDbParameter("@PARAM_NAME", OleDbType.VarChar, 255))

                    DeletePARAM_NAMEParam.SourceColumn = "PARAM_NAME"
                    ' Original is needed because a row marked deleted has no Current version, and
                    ' reading Current from it would throw.
                    DeletePARAM_NAMEParam.SourceVersion = DataRowVersion.Original

                    mFensavoParameterAdapter = OleDbAdapter
            End Select

        Catch ex As Exception
            ' Fehler aufgetreten
            hasException = True

            MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & cMethodName & vbNewLine & ex.Message, _
                            MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not hasException

    End Function
    'new Imports
    Public Function CreateTeriGafoImpAdapter() As Boolean
        ' Builds the adapter for TERI_GAFO rows, each pairing a TEGA_THR_ID with a TEGA_GAF_ID
        ' under the key TEGA_ID. Under Access it gets select, update, insert and delete commands;
        ' under Oracle it gets a select command only.
        Dim hasException As Boolean = False
        Dim cMethodName As String = "'" & mModuleName & "CreateTeriGafoImpAdapter'"

        Dim oraAdapter As OracleClient.OracleDataAdapter = New OracleClient.OracleDataAdapter
        Dim OleDbAdapter As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter

        Try

            Select Case DBType

                Case DBTypeEnumeration.OracleDB
                    oraAdapter.SelectCommand = New OracleClient.OracleCommand
                    oraAdapter.SelectCommand.Connection = OracleConnection

                    oraAdapter.SelectCommand.CommandText = ""

                    mTeriGafoImpAdapter = oraAdapter

                Case DBTypeEnumeration.AccessDB
                    OleDbAdapter.SelectCommand = New OleDb.OleDbCommand
                    OleDbAdapter.SelectCommand.Connection = AccessConnection
                    ' Reads all TERI_GAFO rows without a filter; TEGA_ID is the key that the
                    ' update and delete commands use to find records.
                    OleDbAdapter.SelectCommand.CommandText = "Select TEGA_ID, TEGA_THR_ID, TEGA_GAF_ID from TERI_GAFO"

                    OleDbAdapter.UpdateCommand = New OleDb.OleDbCommand
                    OleDbAdapter.UpdateCommand.Connection = AccessConnection
                    ' TEGA_ID is not in the SET list, so Update never changes the key; the record
                    ' is located by its Original TEGA_ID and its Original pair of values.
                    OleDbAdapter.UpdateCommand.CommandText = "Update TERI_GAFO Set TEGA_THR_ID = @TEGA_THR_ID, TEGA_GAF_ID = @TEGA_GAF_ID " & _
                                                                    "WHERE (TEGA_ID = @Original_TEGA_ID) " & _
                                                                    "AND (TEGA_THR_ID = @Original_TEGA_THR_ID OR @Original_TEGA_THR_ID IS NULL AND TEGA_THR_ID IS NULL) " & _
                                                                    "AND (TEGA_GAF_ID = @Original_TEGA_GAF_ID OR @Original_TEGA_GAF_ID IS NULL AND TEGA_GAF_ID IS NULL)"
                    ' These take the Current pair values for the SET clause.
                    OleDbAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@TEGA_THR_ID", OleDbType.Numeric, 0, "TEGA_THR_ID"))
                    OleDbAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@TEGA_GAF_ID", OleDbType.Numeric, 0, "TEGA_GAF_ID"))
                    OleDbAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_TEGA_ID", OleDbType.Numeric, 0, ParameterDirection.Input _
                                                                                            , False, CType(0, Byte), CType(0, Byte) _
                                                                                            , "TEGA_ID", DataRowVersion.Original, Nothing))
                    OleDbAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_TEGA_THR_ID", OleDbType.Numeric, 0, ParameterDirection.Input _
                                                                                            , False, CType(0, Byte), CType(0, Byte) _
                                                                                            , "TEGA_THR_ID", DataRowVersion.Original, Nothing))
                    OleDbAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_TEGA_GAF_ID", OleDbType.Numeric, 0, ParameterDirection.Input _
                                                                                            , False, CType(0, Byte), CType(0, Byte) _
                                                                                            , "TEGA_GAF_ID", DataRowVersion.Original, Nothing))
                    OleDbAdapter.InsertCommand = New OleDb.OleDbCommand
                    OleDbAdapter.InsertCommand.Connection = mAccessConnection
                    ' Written as INSERT ... SELECT from GALENISCHEFORM, so a record is created
                    ' only if the GAF_ID exists there. Example: with a TEGA_GAF_ID that is missing
                    ' from GALENISCHEFORM, the SELECT yields no row, nothing is inserted, and the
                    ' adapter reports zero affected rows as a concurrency violation. TEGA_ID is
                    ' not supplied and no key is read back, so a new DataRow keeps its local
                    ' TEGA_ID until the table is filled again.
                    OleDbAdapter.InsertCommand.CommandText = "Insert into TERI_GAFO(TEGA_THR_ID, TEGA_GAF_ID) select @TEGA_THR_ID, GAF_ID FROM GALENISCHEFORM where GAF_ID = @TEGA_GAF_ID "

                    ' Added in the same order as the placeholders, THR first and GAF second, since
                    ' OleDb binds them by position.
                    OleDbAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@TEGA_THR_ID", OleDbType.Numeric, 0, "TEGA_THR_ID"))
                    OleDbAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@TEGA_GAF_ID", OleDbType.Numeric, 0, "TEGA_GAF_ID"))

                    OleDbAdapter.DeleteCommand = New OleDb.OleDbCommand

                    OleDbAdapter.DeleteCommand.Connection = AccessConnection
                    OleDbAdapter.DeleteCommand.CommandText = "DELETE FROM TERI_GAFO WHERE (TEGA_ID = @TEGA_ID)"

                    Dim DeleteTEGA_IDParam As OleDbParameter = OleDbAdapter.DeleteCommand.Parameters.Add(New OleDbParameter("@TEGA_ID", OleDbType.Numeric, 0))
                    DeleteTEGA_IDParam.SourceColumn = "TEGA_ID"
                    ' As with FENSAVO_PARAMS, the key comes from the Original version so that
                    ' deleted rows can still supply it.
                    DeleteTEGA_IDParam.SourceVersion = DataRowVersion.Original

                    mTeriGafoImpAdapter = OleDbAdapter
            End Select

        Catch ex As Exception
            ' Fehler aufgetreten
            hasException = True

            MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & cMethodName & vbNewLine & ex.Message, _
                            MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not hasException

    End Function
    ''' <summary>
    ''' Builds the adapter for dosage forms linked to preparations. It reads from the V_PRAEP_GFS
    ''' view but inserts into and deletes from OFFLINE_PRAEP_GFS, and it has no update command, so
    ''' changing a link means deleting one row and adding another. Only PRP_ID, GAF_ID and
    ''' PRP_GAF_ID are written; GAF_NAME, GAF_MD_REQUIRED and GAF_ID_PARENT are only read.
    ''' </summary>
    Public Function CreatePraeparatGalenischeFormAdapter() As Boolean

        Dim hasException As Boolean = False
        Dim cMethodName As String = "'" & mModuleName & "CreatePraeparatGalenischeFormAdapter'"

        Dim oraAdapter As OracleClient.OracleDataAdapter = New OracleClient.OracleDataAdapter
        Dim OleDbAdapter As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter
        Try

            Select Case DBType

                Case DBTypeEnumeration.OracleDB


                    oraAdapter.SelectCommand = New OracleClient.OracleCommand

                    oraAdapter.SelectCommand.Connection = mOracleConnection
                    ' The Oracle query has no language filter and returns the view's rows for
                    ' every language.
                    oraAdapter.SelectCommand.CommandText = "SELECT PRP_GAF_ID, PRP_ID, GAF_ID, GAF_NAME, " & _
                        "GAF_MD_REQUIRED, GAF_ID_PARENT FROM V_PRAEP_GFS"
                    oraAdapter.InsertCommand = New OracleClient.OracleCommand
                    oraAdapter.InsertCommand.Connection = mOracleConnection
                    ' The Oracle client matches parameters to the :name placeholders by name, so
                    ' the order of the Add calls does not matter in this branch, unlike the OleDb
                    ' branch below.
                    oraAdapter.InsertCommand.CommandText = "Insert into OFFLINE_PRAEP_GFS(PRP_ID, GAF_ID, PRP_GAF_ID) " & _
                        "values (:PRP_ID, :GAF_ID, :PRP_GAF_ID)"
                    oraAdapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":PRP_ID", OracleClient.OracleType.VarChar, 36, "PRP_ID"))
                    oraAdapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":GAF_ID", OracleClient.OracleType.Number, 0, "GAF_ID"))
                    oraAdapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":PRP_GAF_ID", OracleClient.OracleType.VarChar, 36, "PRP_GAF_ID"))

                    oraAdapter.DeleteCommand = New OracleClient.OracleCommand
                    oraAdapter.DeleteCommand.Connection = mOracleConnection
                    ' Deletes by PRP_GAF_ID alone, so each deleted DataRow removes exactly the
                    ' link record with that id, whatever its PRP_ID and GAF_ID.
                    oraAdapter.DeleteCommand.CommandText = "DELETE FROM OFFLINE_PRAEP_GFS WHERE (PRP_GAF_ID = :PRP_GAF_ID)"

                    Dim DeletePRP_GAF_IDParam As OracleClient.OracleParameter = oraAdapter.DeleteCommand.Parameters.Add(New OracleClient.OracleParameter(":PRP_GAF_ID", OracleClient.OracleType.VarChar, 36))
                    DeletePRP_GAF_IDParam.SourceColumn = "PRP_GAF_ID"
                    DeletePRP_GAF_IDParam.SourceVersion = DataRowVersion.Original

                    mPraeparatGalenischeFormAdapter = oraAdapter

                Case DBTypeEnumeration.AccessDB
                    OleDbAdapter.SelectCommand = New OleDb.OleDbCommand
                    OleDbAdapter.SelectCommand.Connection = mAccessConnection
                    ' Unlike the Oracle query, this one keeps only rows whose GAF_LANGUAGE_ID
                    ' equals the language code captured when the adapter is created.
                    OleDbAdapter.SelectCommand.CommandText = "SELECT PRP_GAF_ID, PRP_ID, GAF_ID, GAF_NAME, " & _
                        "GAF_MD_REQUIRED, GAF_ID_PARENT FROM V_PRAEP_GFS " & _
                        "WHERE GAF_LANGUAGE_ID = ?"
                    OleDbAdapter.SelectCommand.Parameters.AddWithValue("GAF_LANGUAGE_ID", "" & KPAGlobals.SprachCode)

                    OleDbAdapter.InsertCommand = New OleDb.OleDbCommand
                    OleDbAdapter.InsertCommand.Connection = AccessConnection
                    ' Three ? placeholders filled by position, so PRP_ID, GAF_ID and PRP_GAF_ID
                    ' must be added in exactly this order.
                    OleDbAdapter.InsertCommand.CommandText = "Insert into OFFLINE_PRAEP_GFS(PRP_ID, GAF_ID, PRP_GAF_ID) " & _
                       "values (?, ?, ?)"

                    OleDbAdapter.InsertCommand.Parameters.Add(New OleDb.OleDbParameter("PRP_ID", OleDb.OleDbType.VarChar, 36, "PRP_ID"))
                    OleDbAdapter.InsertCommand.Parameters.Add(New OleDb.OleDbParameter("GAF_ID", OleDb.OleDbType.Numeric, 0, "GAF_ID"))
                    OleDbAdapter.InsertCommand.Parameters.Add(New OleDb.OleDbParameter("PRP_GAF_ID", OleDb.OleDbType.VarChar, 36, "PRP_GAF_ID"))

                    OleDbAdapter.DeleteCommand = New OleDb.OleDbCommand
                    OleDbAdapter.DeleteCommand.Connection = AccessConnection
                    OleDbAdapter.DeleteCommand.CommandText = "DELETE FROM OFFLINE_PRAEP_GFS WHERE (PRP_GAF_ID = ?)"

                    ' The name carries no colon here because OleDb ignores parameter names and
                    ' fills the single ? by position.
                    Dim DeletePRP_GAF_IDParam As OleDbParameter = OleDbAdapter.DeleteCommand.Parameters.Add(New OleDbParameter("PRP_GAF_ID", OleDbType.VarChar, 36))
                    DeletePRP_GAF_IDParam.SourceColumn = "PRP_GAF_ID"
                    DeletePRP_GAF_IDParam.SourceVersion = DataRowVersion.Original

                    ' As in the other methods, the field changes only if every command above was
                    ' built without an exception.
                    mPraeparatGalenischeFormAdapter = OleDbAdapter
            End Select

        Catch ex As Exception
            ' Fehler aufgetreten
            hasException = True

            MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & cMethodName & vbNewLine & ex.Message, _
                            MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not hasException

    End Function

End Class
