' Builds the data adapters for substance synonym, substance notification-procedure, substance
' name-list, import-log and message-display tables, then loads lookup and product tables into a
' DataSet. Each Create function fills one module-level adapter field and picks the Oracle or OleDb
' (Access) branch from DBType. The Fill functions read those fields later, so the matching Create
' functions must run before any fill. Every function returns True on success and False after
' catching an exception. The per-table functions show a localized error box; the DataSet-level
' fill functions return False without showing their own message.
#Region "Imports"

Imports System.Data.OracleClient
Imports System.Data.OleDb
Imports System.Reflection
Imports System.Windows.Forms

#End Region


Partial Public Class ZalteNia

#Region "Properties"

#Region "MEMBERVARIABLES"
#End Region

#Region "ModuleName"
#End Region

#End Region

#Region "Create Update Adapters"
    ''' <summary>
    ''' Sets mStoffSynonymExImpAdapter for STOFF_SYNONYM. It returns True when the adapter is built,
    ''' and also when DBType matches neither case, which leaves the field unchanged. It returns
    ''' False only after an exception has been reported in a message box.
    ''' </summary>
    Public Function CreateStoffSynonymExImpAdapter() As Boolean
        Dim blnError As Boolean = False
        ' mComment is used only in the error text: an apostrophe, then the module name, then this
        ' method's name, for example "'" & mModuleName & "CreateStoffSynonymExImpAdapter".
        Dim mComment As String = "'" & mModuleName & MethodInfo.GetCurrentMethod.Name

        ' Both adapter objects are created before the branch, but only the one matching DBType is
        ' stored in the field. The other one is simply left unused.
        Dim mOracleDataAdapter As New OracleDataAdapter
        Dim mOleDbDataAdapter As New OleDbDataAdapter

        Try
            Select Case DBType
                Case DBTypeEnumeration.OracleDB
                    ' The Oracle adapter gets only a SelectCommand, so it can fill tables but has
                    ' no insert, update or delete command to write rows back.
                    mOracleDataAdapter.SelectCommand = New OracleCommand()
                    mOracleDataAdapter.SelectCommand.Connection = mOracleConnection
                    mOracleDataAdapter.SelectCommand.CommandText = "SELECT STF_ID, STB_ID " & _
                    "FROM STOFF_SYNONYM"
                    mStoffSynonymExImpAdapter = mOracleDataAdapter

                Case DBTypeEnumeration.AccessDB
                    mOleDbDataAdapter.SelectCommand = New OleDbCommand()
                    mOleDbDataAdapter.SelectCommand.Connection = mAccessConnection
                    mOleDbDataAdapter.SelectCommand.CommandText = "SELECT STF_ID, STB_ID " & _
                    "FROM STOFF_SYNONYM"

                    ' The update uses optimistic concurrency. The WHERE clause compares each
                    ' column with the value it had when loaded, so a row changed by someone else
                    ' in the meantime matches nothing. The adapter then raises a concurrency error
                    ' for that row.
                    mOleDbDataAdapter.UpdateCommand = New OleDbCommand()
                    mOleDbDataAdapter.UpdateCommand.Connection = mAccessConnection
                    ' Each nullable column is compared as "col = @orig OR @orig IS NULL AND col IS
                    ' NULL", because AND binds tighter than OR. A plain "=" would never match when
                    ' the original value was NULL.
                    mOleDbDataAdapter.UpdateCommand.CommandText = "UPDATE STOFF_SYNONYM SET " & _
                    "STF_ID = @STF_ID, STB_ID = @STB_ID " & _
                    "WHERE (STF_ID = @Original_STF_ID) AND (STB_ID = @Original_STB_ID OR @Original_STB_ID IS NULL AND STB_ID IS NULL)"
                    ' OleDb binds parameters by position, not by name, so the order of these Add
                    ' calls must match the order in which the names first appear in the command
                    ' text. The short constructor defaults the source version to Current, which
                    ' supplies the new value for the SET clause.
                    mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@STF_ID", OleDbType.VarChar, 36, "STF_ID"))
                    ' The long constructor's arguments are: name, type, size, direction,
                    ' isNullable, precision, scale, source column, source row version and value.
                    ' Precision 0 and scale 0 leave them unset for this text column.
                    mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@STB_ID", OleDbType.VarChar, 36, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STB_ID", DataRowVersion.Current, Nothing))
                    ' DataRowVersion.Original takes the value the row had when it was filled or
                    ' last accepted. This is the value the WHERE clause needs to find the stored
                    ' row.
                    mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_STF_ID", OleDbType.VarChar, 36, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STF_ID", DataRowVersion.Original, Nothing))
                    mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_STB_ID", OleDbType.VarChar, 36, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STB_ID", DataRowVersion.Original, Nothing))

                    ' The insert parameters use the row's current values, and each VarChar is
                    ' limited to 36 characters.
                    mOleDbDataAdapter.InsertCommand = New OleDbCommand()
                    mOleDbDataAdapter.InsertCommand.Connection = AccessConnection
                    mOleDbDataAdapter.InsertCommand.CommandText = "Insert into STOFF_SYNONYM(" & _
                    "STF_ID, STB_ID " & _
                    ") VALUES (" & _
                    "@STF_ID, @STB_ID" & _
                    ") "
                    mOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@STF_ID", OleDbType.VarChar, 36, "STF_ID"))
                    mOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@STB_ID", OleDbType.VarChar, 36, "STB_ID"))

                    mOleDbDataAdapter.DeleteCommand = New OleDbCommand()
                    mOleDbDataAdapter.DeleteCommand.Connection = AccessConnection
                    ' The delete matches on STF_ID and STB_ID, so it removes only the chosen
                    ' synonym row of that substance.
                    mOleDbDataAdapter.DeleteCommand.CommandText = "DELETE FROM STOFF_SYNONYM " & _
                    "WHERE (STF_ID = @STF_ID) AND (STB_ID = @STB_ID OR @STB_ID IS NULL AND STB_ID IS NULL)"
                    ' The delete parameters read the Original version, because a row marked as
                    ' deleted has no current values to read.
                    Dim mParam = mOleDbDataAdapter.DeleteCommand.Parameters.Add(New OleDbParameter("@STF_ID", OleDbType.VarChar, 36))
                    mParam.SourceColumn = "STF_ID"
                    mParam.SourceVersion = DataRowVersion.Original
                    ' @STB_ID appears twice in the delete text but is added only once, so both
                    ' occurrences use this single Original STB_ID value.
                    mOleDbDataAdapter.DeleteCommand.Parameters.Add(New OleDbParameter("@STB_ID", OleDbType.VarChar, 36, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STB_ID", DataRowVersion.Original, Nothing))
                    mStoffSynonymExImpAdapter = mOleDbDataAdapter
            End Select

        Catch ex As Exception
            blnError = True
            ' The message is made of localized text entries 3 and 4, with the German strings as
            ' fallbacks, followed by mComment and the exception message. After it is closed, the
            ' function returns False.
            MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & mComment & vbNewLine & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Not blnError
    End Function

    ''' <summary>
    ''' Sets mStoffMeldeverfahrenExImpAdapter for STOFF_MELDEVERFAHREN. It follows the same pattern
    ''' as the synonym adapter: an Oracle select only, or a full Access adapter.
    ''' </summary>
    Public Function CreateStoffMeldeverfahrenExImpAdapter() As Boolean
        Dim blnError As Boolean = False
        Dim mComment As String = "'" & mModuleName & MethodInfo.GetCurrentMethod.Name

        Dim mOracleDataAdapter As New OracleDataAdapter
        Dim mOleDbDataAdapter As New OleDbDataAdapter

        Try
            Select Case DBType
                Case DBTypeEnumeration.OracleDB
                    mOracleDataAdapter.SelectCommand = New OracleCommand()
                    mOracleDataAdapter.SelectCommand.Connection = mOracleConnection
                    ' The Oracle select also reads CONCURRENCY_VERSION, while the Access select
                    ' and commands below do not. Tables filled through the two branches therefore
                    ' differ by that column.
                    mOracleDataAdapter.SelectCommand.CommandText = "SELECT STFMLD_ID, CONCURRENCY_VERSION, STFMLD_POT_HOEHE, POT_ID, GAF_ID, STF_ID " & _
                    "FROM STOFF_MELDEVERFAHREN"
                    mStoffMeldeverfahrenExImpAdapter = mOracleDataAdapter

                Case DBTypeEnumeration.AccessDB
                    mOleDbDataAdapter.SelectCommand = New OleDbCommand()
                    mOleDbDataAdapter.SelectCommand.Connection = mAccessConnection
                    mOleDbDataAdapter.SelectCommand.CommandText = "SELECT STFMLD_ID, STFMLD_POT_HOEHE, POT_ID, GAF_ID, STF_ID " & _
                    "FROM STOFF_MELDEVERFAHREN"

                    mOleDbDataAdapter.UpdateCommand = New OleDbCommand()
                    mOleDbDataAdapter.UpdateCommand.Connection = mAccessConnection
                    ' Every column except the key STFMLD_ID is compared null-aware with its
                    ' original value. For example, if POT_ID was NULL when loaded and another user
                    ' has since set it to 5, the POT_ID clause is false and the row is not
                    ' updated.
                    mOleDbDataAdapter.UpdateCommand.CommandText = "UPDATE STOFF_MELDEVERFAHREN SET " & _
                    "STFMLD_ID = @STFMLD_ID, STFMLD_POT_HOEHE = @STFMLD_POT_HOEHE, POT_ID = @POT_ID, GAF_ID = @GAF_ID, STF_ID = @STF_ID " & _
                    "WHERE (STFMLD_ID = @Original_STFMLD_ID) AND (STFMLD_POT_HOEHE = @Original_STFMLD_POT_HOEHE OR @Original_STFMLD_POT_HOEHE IS NULL AND STFMLD_POT_HOEHE IS NULL) AND (POT_ID = @Original_POT_ID OR @Original_POT_ID IS NULL AND POT_ID IS NULL) AND (GAF_ID = @Original_GAF_ID OR @Original_GAF_ID IS NULL AND GAF_ID IS NULL) AND (STF_ID = @Original_STF_ID OR @Original_STF_ID IS NULL AND STF_ID IS NULL)"
                    mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@STFMLD_ID", OleDbType.VarChar, 36, "STFMLD_ID"))
                    ' STFMLD_POT_HOEHE is sent as a Double, and size 0 is accepted because
                    ' fixed-size types need no length.
                    mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@STFMLD_POT_HOEHE", OleDbType.Double, 0, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STFMLD_POT_HOEHE", DataRowVersion.Current, Nothing))
                    ' Precision 19 with scale 0 describes whole numbers of up to 19 digits for the
                    ' POT_ID and GAF_ID foreign keys. The same settings are repeated for their
                    ' Original counterparts.
                    mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@POT_ID", OleDbType.Numeric, 0, ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "POT_ID", DataRowVersion.Current, Nothing))
                    mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@GAF_ID", OleDbType.Numeric, 0, ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "GAF_ID", DataRowVersion.Current, Nothing))
                    mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@STF_ID", OleDbType.VarChar, 36, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STF_ID", DataRowVersion.Current, Nothing))
                    mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_STFMLD_ID", OleDbType.VarChar, 36, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STFMLD_ID", DataRowVersion.Original, Nothing))
                    mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_STFMLD_POT_HOEHE", OleDbType.Double, 0, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STFMLD_POT_HOEHE", DataRowVersion.Original, Nothing))
                    mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_POT_ID", OleDbType.Numeric, 0, ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "POT_ID", DataRowVersion.Original, Nothing))
                    mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_GAF_ID", OleDbType.Numeric, 0, ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "GAF_ID", DataRowVersion.Original, Nothing))
                    mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_STF_ID", OleDbType.VarChar, 36, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STF_ID", DataRowVersion.Original, Nothing))


                    mOleDbDataAdapter.InsertCommand = New OleDbCommand()
                    mOleDbDataAdapter.InsertCommand.Connection = AccessConnection
                    mOleDbDataAdapter.InsertCommand.CommandText = "Insert into STOFF_MELDEVERFAHREN(" & _
                    "STFMLD_ID, STFMLD_POT_HOEHE, POT_ID, GAF_ID, STF_ID " & _
                    ")VALUES (" & _
                    "@STFMLD_ID, @STFMLD_POT_HOEHE, @POT_ID, @GAF_ID, @STF_ID" & _
                    ") "
                    ' The insert supplies all five columns, including STFMLD_ID. The key is
                    ' therefore expected to be set in the DataRow before Update runs.
                    mOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@STFMLD_ID", OleDbType.VarChar, 36, "STFMLD_ID"))
                    mOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@STFMLD_POT_HOEHE", OleDbType.Double, 0, "STFMLD_POT_HOEHE"))
                    ' The insert uses the short constructor, so 19 is passed here as the size
                    ' rather than as the precision.
                    mOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@POT_ID", OleDbType.Numeric, 19, "POT_ID"))
                    mOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@GAF_ID", OleDbType.Numeric, 19, "GAF_ID"))
                    mOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@STF_ID", OleDbType.VarChar, 36, "STF_ID"))

                    mOleDbDataAdapter.DeleteCommand = New OleDbCommand()
                    mOleDbDataAdapter.DeleteCommand.Connection = AccessConnection
                    ' The delete matches only on the key. A row is therefore removed even if its
                    ' other columns were changed in the database after loading.
                    mOleDbDataAdapter.DeleteCommand.CommandText = "DELETE FROM STOFF_MELDEVERFAHREN " & _
                    "WHERE (STFMLD_ID = @STFMLD_ID)"
                    Dim mParam = mOleDbDataAdapter.DeleteCommand.Parameters.Add(New OleDbParameter("@STFMLD_ID", OleDbType.VarChar, 36))
                    mParam.SourceColumn = "STFMLD_ID"
                    mParam.SourceVersion = DataRowVersion.Original
                    mStoffMeldeverfahrenExImpAdapter = mOleDbDataAdapter
            End Select
        Catch ex As Exception
            blnError = True
            MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & mComment & vbNewLine & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Not blnError
    End Function


    ''' <summary>
    ''' Sets mStoffListOfNamesExImpAdapter for STOFF_SYNONYMS, where each STF_ID row holds two text
    ''' columns, STF_SYNS_INC and STF_SYNS_EXC.
    ''' </summary>
    Public Function CreateStoffListOfNamesExImpAdapter() As Boolean
        Dim blnError As Boolean = False
        Dim mComment As String = "'" & mModuleName & MethodInfo.GetCurrentMethod.Name

        Dim mOracleDataAdapter As New OracleDataAdapter
        Dim mOleDbDataAdapter As New OleDbDataAdapter

        Try
            Select Case DBType
                Case DBTypeEnumeration.OracleDB
                    mOracleDataAdapter.SelectCommand = New OracleCommand()
                    mOracleDataAdapter.SelectCommand.Connection = mOracleConnection
                    ' The Oracle branch builds the same select text through a local variable
                    ' before assigning it. The resulting command is identical to the Access
                    ' select.
                    Dim mSelectSQLString As String = "SELECT STF_ID, STF_SYNS_INC, STF_SYNS_EXC FROM STOFF_SYNONYMS"
                    mOracleDataAdapter.SelectCommand.CommandText = mSelectSQLString
                    mStoffListOfNamesExImpAdapter = mOracleDataAdapter

                Case DBTypeEnumeration.AccessDB
                    mOleDbDataAdapter.SelectCommand = New OleDbCommand()
                    mOleDbDataAdapter.SelectCommand.Connection = mAccessConnection
                    mOleDbDataAdapter.SelectCommand.CommandText = "SELECT STF_ID, STF_SYNS_INC, STF_SYNS_EXC FROM STOFF_SYNONYMS"

                    mOleDbDataAdapter.UpdateCommand = New OleDbCommand()
                    mOleDbDataAdapter.UpdateCommand.Connection = mAccessConnection
                    ' STF_ID is the key in the WHERE clause, and both text columns are compared
                    ' null-aware with their loaded values. Editing either text column therefore
                    ' fails as a concurrency conflict if that column was changed in the database
                    ' in the meantime.
                    mOleDbDataAdapter.UpdateCommand.CommandText = "UPDATE STOFF_SYNONYMS SET " & _
                    "STF_ID = @STF_ID, STF_SYNS_INC = @STF_SYNS_INC, STF_SYNS_EXC = @STF_SYNS_EXC " & _
                    "WHERE (STF_ID = @Original_STF_ID) AND (STF_SYNS_INC = @Original_STF_SYNS_INC OR @Original_STF_SYNS_INC IS NULL AND STF_SYNS_INC IS NULL) AND (STF_SYNS_EXC = @Original_STF_SYNS_EXC OR @Original_STF_SYNS_EXC IS NULL AND STF_SYNS_EXC IS NULL)"
                    mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@STF_ID", OleDbType.VarChar, 36, "STF_ID"))
                    ' The text columns are declared as VarChar of up to 2000 characters. This same
                    ' size is used in the update, original-value and insert parameters.
                    mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@STF_SYNS_INC", OleDbType.VarChar, 2000, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STF_SYNS_INC", DataRowVersion.Current, Nothing))
                    mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@STF_SYNS_EXC", OleDbType.VarChar, 2000, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STF_SYNS_EXC", DataRowVersion.Current, Nothing))
                    mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_STF_ID", OleDbType.VarChar, 36, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STF_ID", DataRowVersion.Original, Nothing))
                    mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_STF_SYNS_INC", OleDbType.VarChar, 2000, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STF_SYNS_INC", DataRowVersion.Original, Nothing))
                    mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_STF_SYNS_EXC", OleDbType.VarChar, 2000, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STF_SYNS_EXC", DataRowVersion.Original, Nothing))


                    mOleDbDataAdapter.InsertCommand = New OleDbCommand()
                    mOleDbDataAdapter.InsertCommand.Connection = AccessConnection
                    mOleDbDataAdapter.InsertCommand.CommandText = "Insert into STOFF_SYNONYMS(" & _
                    "STF_ID, STF_SYNS_INC, STF_SYNS_EXC" & _
                    ") VALUES (" & _
                    "@STF_ID, @STF_SYNS_INC, @STF_SYNS_EXC" & _
                    ") "
                    mOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@STF_ID", OleDbType.VarChar, 36, "STF_ID"))
                    mOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@STF_SYNS_INC", OleDbType.VarChar, 2000, "STF_SYNS_INC"))
                    mOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@STF_SYNS_EXC", OleDbType.VarChar, 2000, "STF_SYNS_EXC"))

                    mOleDbDataAdapter.DeleteCommand = New OleDbCommand()
                    mOleDbDataAdapter.DeleteCommand.Connection = AccessConnection
                    ' The delete removes the single STOFF_SYNONYMS row for the substance's
                    ' original STF_ID.
                    mOleDbDataAdapter.DeleteCommand.CommandText = "DELETE FROM STOFF_SYNONYMS " & _
                    "WHERE (STF_ID = @STF_ID)"
                    Dim mParam = mOleDbDataAdapter.DeleteCommand.Parameters.Add(New OleDbParameter("@STF_ID", OleDbType.VarChar, 36))
                    mParam.SourceColumn = "STF_ID"
                    mParam.SourceVersion = DataRowVersion.Original
                    mStoffListOfNamesExImpAdapter = mOleDbDataAdapter
            End Select

        Catch ex As Exception
            blnError = True
            MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & mComment & vbNewLine & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Not blnError
    End Function


    ''' <summary>
    ''' Sets mChangeFBDImportAdapter without checking DBType, so it always uses OleDb and
    ''' mAccessConnection. Only select and insert are configured, so Update with this adapter can
    ''' add rows; modified or deleted rows make Update throw.
    ''' </summary>
    Public Function CreateChangeFBDImportAdapter() As Boolean
        Dim blnError As Boolean = False
        Dim mComment As String = "'" & mModuleName & MethodInfo.GetCurrentMethod.Name

        Dim mOleDbDataAdapter As New OleDbDataAdapter

        Try
            mOleDbDataAdapter.SelectCommand = New OleDbCommand()
            mOleDbDataAdapter.SelectCommand.Connection = mAccessConnection
            mOleDbDataAdapter.SelectCommand.CommandText = "SELECT ChangeFBDImportID, ImportDate FROM ChangeFBDImport"

            mOleDbDataAdapter.InsertCommand = New OleDbCommand()
            mOleDbDataAdapter.InsertCommand.Connection = mAccessConnection
            ' This command uses "?" placeholders. Binding is positional, so the names given below
            ' are only labels, and the two Add calls must keep the column order ChangeFBDImportID,
            ' ImportDate.
            mOleDbDataAdapter.InsertCommand.CommandText = "Insert into ChangeFBDImport(ChangeFBDImportID, ImportDate) Values (?, ?)"

            mOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter(":ChangeFBDImportID", OleDbType.VarChar, 36, "ChangeFBDImportID"))
            ' ImportDate is passed as OleDbType.Date and comes from the row's ImportDate column.
            mOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter(":ImportDate", OleDbType.Date, 6, "ImportDate"))

            mChangeFBDImportAdapter = mOleDbDataAdapter

        Catch ex As Exception
            blnError = True
            MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & mComment & vbNewLine & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return Not blnError
    End Function

    ''' <summary>
    ''' Sets mMessageDisplayAdapter for MSG_DISPLAY on the Access connection regardless of DBType.
    ''' No DeleteCommand is set, so rows removed from the table cannot be written back through this
    ''' adapter.
    ''' </summary>
    Public Function CreateMessageDisplayAdapter() As Boolean
        Dim blnError As Boolean = False
        Dim mComment As String = "'" & mModuleName & MethodInfo.GetCurrentMethod.Name

        Dim mOleDbDataAdapter As New OleDbDataAdapter

        Try
            mOleDbDataAdapter.SelectCommand = New OleDbCommand()
            mOleDbDataAdapter.SelectCommand.Connection = mAccessConnection
            mOleDbDataAdapter.SelectCommand.CommandText = "SELECT MSG_ID, MSG_LANGUAGE_ID, MSG_KEY, MSG_DISPLAY FROM MSG_DISPLAY"

            mOleDbDataAdapter.UpdateCommand = New OleDbCommand()
            mOleDbDataAdapter.UpdateCommand.Connection = mAccessConnection
            ' The WHERE clause checks only the original MSG_ID. An update therefore overwrites the
            ' language, key and display text even if another user changed them after loading.
            mOleDbDataAdapter.UpdateCommand.CommandText = "UPDATE MSG_DISPLAY " & _
            "SET MSG_ID = @MSG_ID, MSG_LANGUAGE_ID = @MSG_LANGUAGE_ID, MSG_KEY = @MSG_KEY, MSG_DISPLAY = @MSG_DISPLAY " & _
            "WHERE (MSG_ID = @Original_MSG_ID)"

            ' MSG_ID uses OleDbType.Integer in the update parameters, while the insert below
            ' declares it as VarChar of up to 36 characters.
            mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@MSG_ID", OleDbType.Integer, 0, "MSG_ID"))
            ' MSG_LANGUAGE_ID is limited to 2 characters, and MSG_KEY and MSG_DISPLAY to 50
            ' characters each.
            mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@MSG_LANGUAGE_ID", OleDbType.VarChar, 2, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "MSG_LANGUAGE_ID", DataRowVersion.Current, Nothing))
            mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@MSG_KEY", OleDbType.VarChar, 50, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "MSG_KEY", DataRowVersion.Current, Nothing))
            mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@MSG_DISPLAY", OleDbType.VarChar, 50, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "MSG_DISPLAY", DataRowVersion.Current, Nothing))
            mOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_MSG_ID", OleDbType.Integer, 0, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "MSG_ID", DataRowVersion.Original, Nothing))

            mOleDbDataAdapter.InsertCommand = New OleDbCommand()
            mOleDbDataAdapter.InsertCommand.Connection = AccessConnection
            mOleDbDataAdapter.InsertCommand.CommandText = "Insert into MSG_DISPLAY(" & _
            "MSG_ID, MSG_LANGUAGE_ID, MSG_KEY, MSG_DISPLAY " & _
            ")VALUES (" & _
            "@MSG_ID, @MSG_LANGUAGE_ID, @MSG_KEY, @MSG_DISPLAY" & _
            ") "
            mOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@MSG_ID", OleDbType.VarChar, 36, "MSG_ID"))
            mOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@MSG_LANGUAGE_ID", OleDbType.VarChar, 2, "MSG_LANGUAGE_ID"))
            mOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@MSG_KEY", OleDbType.VarChar, 50, "MSG_KEY"))
            mOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@MSG_DISPLAY", OleDbType.VarChar, 50, "MSG_DISPLAY"))

            mMessageDisplayAdapter = mOleDbDataAdapter
        Catch ex As Exception
            blnError = True
            MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & mComment & vbNewLine & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return Not blnError
    End Function
#End Region


#Region "Fill DataSet"

    ''' <summary>
    ''' Loads all tables needed for the main work into fillDS in a fixed order. Each Fill function
    ''' adds its own named table and returns False on failure. The first failure throws, which skips
    ''' the remaining fills and makes this function return False.
    ''' </summary>
    Public Function FillDataSet(ByVal fillDS As DataSet) As Boolean
        Dim blnError As Boolean

        Try
            ' An empty exception only redirects control to the Catch block, and its message is
            ' never shown. Tables added before the failing step stay in fillDS, because nothing is
            ' removed on failure.
            If Not Me.FillGalenischeFormTable(fillDS) Then Throw New Exception
            If Not Me.FillGalenischeFormParentTable(fillDS) Then Throw New Exception
            If Not Me.FillGalenischeFormPraezTable(fillDS) Then Throw New Exception
            If Not Me.FillTherapieRichtungTable(fillDS) Then Throw New Exception
            If Not Me.FillUnitTable(fillDS) Then Throw New Exception
            If Not Me.FillPotenzierungsArtTable(fillDS) Then Throw New Exception
            If Not Me.FillQualtaetsMonographieTable(fillDS) Then Throw New Exception
            If Not Me.FillMasterdossierArtTable(fillDS) Then Throw New Exception
            If Not Me.FillMasterdossierStatusTable(fillDS) Then Throw New Exception
            If Not Me.FillMasterdossierTable(fillDS) Then Throw New Exception
            If Not Me.FillFirmenBasisDossierTable(fillDS) Then Throw New Exception
            If Not Me.FillPraeparatTable(fillDS) Then Throw New Exception
            If Not Me.FillPraeparatTypTable(fillDS) Then Throw New Exception
            If Not Me.FillPraeparatStatusTable(fillDS) Then Throw New Exception
            If Not Me.FillPraeparatMasterdossierTable(fillDS) Then Throw New Exception
            If Not Me.FillPreaparatZusammensetzungTable(fillDS) Then Throw New Exception
            If Not Me.FillSpezifischePotenzTable(fillDS) Then Throw New Exception
            If Not Me.FillStoffSynonymeTable(fillDS) Then Throw New Exception
            If Not Me.FillStoffDetailsTable(fillDS) Then Throw New Exception
            If Not Me.FillStoffMeldeverfahrenTable(fillDS) Then Throw New Exception

            ' The production-method and product-dosage-form tables come after the substance
            ' tables. The settings table is loaded last, before the extra table is created.
            If Not Me.FillHerstellverfahrenTable(fillDS) Then Throw New Exception
            If Not Me.FillPraeparatGalenischeFormTable(fillDS) Then Throw New Exception

            If Not Me.FillFensavoParameterTable(fillDS) Then Throw New Exception

            ' NOTWENDIGEMDO is created empty, with three columns, MDT_ID, TYP and REFERENZ.
            ' Because no type is given, each column has the default String type.
            Dim myTable As New DataTable
            myTable.TableName = "NOTWENDIGEMDO"
            myTable.Columns.Add("MDT_ID")
            myTable.Columns.Add("TYP")
            myTable.Columns.Add("REFERENZ")
            ' This table is added to MainDataSet, not to fillDS. If MainDataSet already contains a
            ' table with this name, Tables.Add throws and the function returns False.
            MainDataSet.Tables.Add(myTable)

        Catch ex As Exception
            ' No message is shown here. Any message comes from the individual Fill function that
            ' failed, if that function shows one.
            blnError = True
        End Try

        Return Not blnError
    End Function

    ''' <summary>
    ''' Loads the smaller set of tables for the ChangeFBD import: the import log first, then
    ''' product, composition, product dosage-form and base-dossier tables. It uses the same
    ''' stop-on-first-failure handling as FillDataSet.
    ''' </summary>
    Public Function FillChangeFBDImportDataSet(ByVal fillDS As DataSet) As Boolean
        Dim blnError As Boolean

        Try

            ' Calling this after FillDataSet on the same DataSet would add tables such as
            ' OFFLINE_PRP a second time. Tables.Add rejects duplicate names, so this function
            ' would then return False.
            If Not Me.FillChangeFBDImportTable(fillDS) Then Throw New Exception

            If Not Me.FillPraeparatTable(fillDS) Then Throw New Exception
            If Not Me.FillPreaparatZusammensetzungTable(fillDS) Then Throw New Exception
            If Not Me.FillPraeparatGalenischeFormTable(fillDS) Then Throw New Exception
            If Not Me.FillFirmenBasisDossierTable(fillDS) Then Throw New Exception

        Catch ex As Exception
            blnError = True
        End Try

        Return Not blnError
    End Function
    ''' <summary>
    ''' Reads products through mPraeparatAdapter into a new table named OFFLINE_PRP. The adapter
    ''' must have been created for the current DBType beforehand.
    ''' </summary>
    Public Function FillPraeparatTable(ByVal FillDS As DataSet) As Boolean
        Dim blnError As Boolean
        Dim mComment As String = "'" & mModuleName & MethodInfo.GetCurrentMethod.Name

        Try
            Select Case DBType
                Case DBTypeEnumeration.OracleDB
                    Dim tmpTable As New DataTable
                    ' The cast requires mPraeparatAdapter to hold an OracleDataAdapter. Any other
                    ' type throws an InvalidCastException, which is caught and reported. Fill
                    ' builds the columns from the query result.
                    CType(mPraeparatAdapter, OracleDataAdapter).Fill(tmpTable)
                    tmpTable.TableName = "OFFLINE_PRP"
                    FillDS.Tables.Add(tmpTable)
                Case DBTypeEnumeration.AccessDB
                    Dim tmpTable As New DataTable
                    ' In the Access branch the adapter is cast once and reused, so both tables
                    ' below are filled by the same select.
                    Dim createdAdapter As OleDbDataAdapter = CType(mPraeparatAdapter, OleDbDataAdapter)
                    createdAdapter.Fill(tmpTable)
                    tmpTable.TableName = "OFFLINE_PRP"
                    FillDS.Tables.Add(tmpTable)
                    ' Continue the same as we are looking for the problem
                    tmpTable = New DataTable
                    ' The second Fill runs the query again into a separate DataTable.
                    ' OFFLINE_PRP_BACKUP therefore holds its own copy of the rows, and edits to
                    ' OFFLINE_PRP do not change it.
                    createdAdapter.Fill(tmpTable)
                    tmpTable.TableName = "OFFLINE_PRP_BACKUP"
                    ' Tables.Add throws if FillDS already has a table with this name. A second
                    ' call on the same DataSet therefore fails with the error box and returns
                    ' False.
                    FillDS.Tables.Add(tmpTable)
            End Select
        Catch ex As Exception
            blnError = True
            MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & mComment & vbNewLine & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' The function returns True only when every Fill and Tables.Add call for the current
        ' DBType completed without an exception.
        Return Not blnError
    End Function

#End Region


End Class
