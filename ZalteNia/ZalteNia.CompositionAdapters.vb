' Builds the ADO.NET data adapters for three datasets (a preparation's composition lines,
' substance synonyms and specific potencies) and stores each in a member field for later Fill and
' Update calls. Each Create method reads the shared DBType setting and wires commands either to
' the Access connection through OleDb or to the Oracle connection through OracleClient. Only the
' composition adapter gets Insert, Update and Delete commands, all aimed at the OFFLINE_ZUS table.
' The other two adapters are read-only selects. The connections and DBType must be set before any
' Create method runs, and each method reports its own errors in a message box and returns False
' instead of throwing.
Partial Public Class ZalteNia
    ' DataAdapter für das Dataset der Zusammensetzungen

    ' DataAdapter für das Dataset der Stoffsynonyme

    ' DataAdapter für das Dataset der spezifischen Potenzen

    Public Function CreatePraeparatZusammensetzungAdapter() As Boolean
        ' RET_VAL is a failure flag: it starts False, becomes True only in the Catch block, and
        ' the method returns its negation. So the caller gets True on success and False when an
        ' exception occurred. If DBType matches neither case, nothing is assigned,
        ' mPraeparatZusammensetzungAdapter keeps whatever it held before, and the method still
        ' returns True.
        Dim RET_VAL As Boolean = False

        ' The quoted module-plus-method name is used only in the error message box shown by the
        ' Catch block.
        Dim lMethodName As String = "'" + mModuleName + "CreatePraeparatZusammensetzungAdapter'"

        ' Both adapter kinds are created on every call, but only the one matching DBType is
        ' configured and stored in the field. The other goes out of scope unused when the method
        ' ends.
        Dim Adapter As OracleClient.OracleDataAdapter = New OracleClient.OracleDataAdapter
        Dim OleApapter As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter

        Try
            ' DBType decides both the provider and the SQL dialect: '@' placeholders for
            ' OleDb/Access and ':' placeholders for OracleClient.
            Select Case DBType
                Case DBTypeEnumeration.AccessDB
#Region "Access Offline Version"
                    ' The select reads the joined view V_ZUSAMMENSETZUNG, which also carries
                    ' display columns (STB_NAME, POT_CODE, QUA_NAME, HVF_NAME and so on). The
                    ' insert, update and delete commands below write only the base columns of
                    ' OFFLINE_ZUS, so changes to those display columns are never written back.
                    OleApapter.SelectCommand = New OleDb.OleDbCommand
                    OleApapter.SelectCommand.Connection = Me.AccessConnection
                    OleApapter.SelectCommand.CommandText &= "Select ZUS_ID, STF_ID, STB_NAME, POT_ID, POT_CODE, ZUS_POT_HOEHE, ZUS_MENGE,"
                    OleApapter.SelectCommand.CommandText &= " ZUE_ID, ZUE_NAME, QUA_ID, QUA_NAME, HVF_ID, HVF_NAME,"
                    OleApapter.SelectCommand.CommandText &= " ZUS_PRAEZIS, PRP_ID, HVF_MD_REQUIRED, STF_MD_REQUIRED, STF_TSE_FORM,"
                    OleApapter.SelectCommand.CommandText &= " STS_NAME, THR_ID, THR_NAME, ZUS_PRAEZIS_2, STF_PFLANZENTEIL"
                    OleApapter.SelectCommand.CommandText &= " from V_ZUSAMMENSETZUNG WHERE QUA_LANGUAGE_ID = @QUA_LANGUAGE_ID"
                    ' If(KPAGlobals.SprachCode, "") substitutes an empty string when SprachCode is
                    ' Nothing, so the parameter always gets a non-null string value at fill time.
                    OleApapter.SelectCommand.Parameters.AddWithValue("@QUA_LANGUAGE_ID", If(KPAGlobals.SprachCode, ""))

                    ' The insert names eleven columns, and ZUS_ID is supplied from the DataRow
                    ' rather than generated by the database. The row must therefore already hold
                    ' its ZUS_ID before Update is called.
                    OleApapter.InsertCommand = New OleDb.OleDbCommand
                    OleApapter.InsertCommand.Connection = AccessConnection
                    OleApapter.InsertCommand.CommandText &= "Insert into OFFLINE_ZUS(ZUS_ID, ZUS_POT_HOEHE, "
                    OleApapter.InsertCommand.CommandText &= "ZUS_MENGE, ZUE_ID, ZUS_PRAEZIS, ZUS_PRAEZIS_2, PRP_ID, "
                    OleApapter.InsertCommand.CommandText &= "POT_ID, QUA_ID, HVF_ID, STF_ID) "
                    OleApapter.InsertCommand.CommandText &= "values (@ZUS_ID, @ZUS_POT_HOEHE, "
                    OleApapter.InsertCommand.CommandText &= "@ZUS_MENGE, @ZUE_ID, @ZUS_PRAEZIS, @ZUS_PRAEZIS_2, @PRP_ID, "
                    OleApapter.InsertCommand.CommandText &= "@POT_ID, @QUA_ID, @HVF_ID, @STF_ID) "

                    ' OleDb binds parameters by position, not by name, so these Add calls must
                    ' stay in exactly the order the placeholders appear in the INSERT text; they
                    ' currently do. The four-argument constructor leaves SourceVersion at Current,
                    ' so the row's present values are inserted.
                    OleApapter.InsertCommand.Parameters.Add(New OleDb.OleDbParameter("@ZUS_ID", OleDb.OleDbType.VarChar, 36, "ZUS_ID"))
                    OleApapter.InsertCommand.Parameters.Add(New OleDb.OleDbParameter("@ZUS_POT_HOEHE", OleDb.OleDbType.Double, 0, "ZUS_POT_HOEHE"))
                    OleApapter.InsertCommand.Parameters.Add(New OleDb.OleDbParameter("@ZUS_MENGE", OleDb.OleDbType.Double, 0, "ZUS_MENGE"))
                    OleApapter.InsertCommand.Parameters.Add(New OleDb.OleDbParameter("@ZUE_ID", OleDb.OleDbType.Numeric, 10, "ZUE_ID"))
                    ' VarChar with size 65536 gives the two free-text columns room for long
                    ' values. A shorter size here would make the parameter truncate longer text.
                    OleApapter.InsertCommand.Parameters.Add(New OleDb.OleDbParameter("@ZUS_PRAEZIS", OleDb.OleDbType.VarChar, 65536, "ZUS_PRAEZIS"))
                    OleApapter.InsertCommand.Parameters.Add(New OleDb.OleDbParameter("@ZUS_PRAEZIS_2", OleDb.OleDbType.VarChar, 65536, "ZUS_PRAEZIS_2"))
                    OleApapter.InsertCommand.Parameters.Add(New OleDb.OleDbParameter("@PRP_ID", OleDb.OleDbType.VarChar, 36, "PRP_ID"))
                    OleApapter.InsertCommand.Parameters.Add(New OleDb.OleDbParameter("@POT_ID", OleDb.OleDbType.Numeric, 19, "POT_ID"))
                    OleApapter.InsertCommand.Parameters.Add(New OleDb.OleDbParameter("@QUA_ID", OleDb.OleDbType.Numeric, 19, "QUA_ID"))
                    OleApapter.InsertCommand.Parameters.Add(New OleDb.OleDbParameter("@HVF_ID", OleDb.OleDbType.Numeric, 19, "HVF_ID"))
                    OleApapter.InsertCommand.Parameters.Add(New OleDb.OleDbParameter("@STF_ID", OleDb.OleDbType.VarChar, 36, "STF_ID"))

                    ' Rows are deleted by key only, so a delete succeeds even if other columns
                    ' changed in the database since the fill.
                    OleApapter.DeleteCommand = New OleDb.OleDbCommand
                    OleApapter.DeleteCommand.Connection = Me.AccessConnection
                    OleApapter.DeleteCommand.CommandText = "DELETE FROM OFFLINE_ZUS WHERE (ZUS_ID = @ZUS_ID)"
                    Dim Param1 As OleDb.OleDbParameter
                    ' Deleted DataRows only have an Original version; binding to Current would
                    ' fail when the adapter reads the value of a deleted row.
                    Param1 = OleApapter.DeleteCommand.Parameters.Add(New OleDb.OleDbParameter("@ZUS_ID", OleDb.OleDbType.VarChar, 36))
                    Param1.SourceColumn = "ZUS_ID"
                    Param1.SourceVersion = DataRowVersion.Original


                    ' The update uses optimistic concurrency. SET writes every column from the
                    ' row's Current values, while WHERE requires every column to still equal its
                    ' Original value. If another writer changed the row, zero rows are affected,
                    ' and DataAdapter.Update then raises a DBConcurrencyException for that row.
                    OleApapter.UpdateCommand = New OleDb.OleDbCommand
                    OleApapter.UpdateCommand.Connection = Me.AccessConnection
                    ' ZUS_ID appears in SET as well, so a changed key is written. The row is
                    ' located through @Original_ZUS_ID, not the new value.
                    OleApapter.UpdateCommand.CommandText = "UPDATE OFFLINE_ZUS"
                    OleApapter.UpdateCommand.CommandText &= " SET ZUS_ID = @ZUS_ID, ZUS_POT_HOEHE = @ZUS_POT_HOEHE,"
                    OleApapter.UpdateCommand.CommandText &= " ZUS_MENGE = @ZUS_MENGE, ZUE_ID = @ZUE_ID,"
                    OleApapter.UpdateCommand.CommandText &= " ZUS_PRAEZIS = @ZUS_PRAEZIS, ZUS_PRAEZIS_2 = @ZUS_PRAEZIS_2,"
                    OleApapter.UpdateCommand.CommandText &= " PRP_ID = @PRP_ID, POT_ID = @POT_ID,"
                    OleApapter.UpdateCommand.CommandText &= " QUA_ID = @QUA_ID, HVF_ID = @HVF_ID, STF_ID = @STF_ID"
                    OleApapter.UpdateCommand.CommandText &= " WHERE (ZUS_ID = @Original_ZUS_ID)"
                    ' Each test is NULL-safe because plain equality is never true for NULL. For
                    ' example, with an original HVF_ID of NULL and a stored HVF_ID of NULL, the
                    ' first part is unknown but the second part is true, so the row still matches.
                    ' With original 5 and stored 5, the first part matches.
                    OleApapter.UpdateCommand.CommandText &= " AND (HVF_ID = @Original_HVF_ID OR @Original_HVF_ID IS NULL AND HVF_ID IS NULL)"
                    OleApapter.UpdateCommand.CommandText &= " AND (POT_ID = @Original_POT_ID OR @Original_POT_ID IS NULL AND POT_ID IS NULL)"
                    OleApapter.UpdateCommand.CommandText &= " AND (PRP_ID = @Original_PRP_ID OR @Original_PRP_ID IS NULL AND PRP_ID IS NULL)"
                    OleApapter.UpdateCommand.CommandText &= " AND (QUA_ID = @Original_QUA_ID OR @Original_QUA_ID IS NULL AND QUA_ID IS NULL)"
                    OleApapter.UpdateCommand.CommandText &= " AND (STF_ID = @Original_STF_ID OR @Original_STF_ID IS NULL AND STF_ID IS NULL)"
                    ' The same NULL-safe pattern covers the value columns. A Double ZUS_MENGE must
                    ' compare exactly equal to its original, so any rounding between fill and
                    ' update makes the row miss.
                    OleApapter.UpdateCommand.CommandText &= " AND (ZUS_MENGE     = @Original_ZUS_MENGE     OR @Original_ZUS_MENGE     IS NULL AND ZUS_MENGE     IS NULL)"
                    OleApapter.UpdateCommand.CommandText &= " AND (ZUE_ID        = @Original_ZUE_ID        OR @Original_ZUE_ID        IS NULL AND ZUE_ID        IS NULL)"
                    OleApapter.UpdateCommand.CommandText &= " AND (ZUS_POT_HOEHE = @Original_ZUS_POT_HOEHE OR @Original_ZUS_POT_HOEHE IS NULL AND ZUS_POT_HOEHE IS NULL)"
                    OleApapter.UpdateCommand.CommandText &= " AND (ZUS_PRAEZIS   = @Original_ZUS_PRAEZIS   OR @Original_ZUS_PRAEZIS   IS NULL AND ZUS_PRAEZIS   IS NULL)"
                    OleApapter.UpdateCommand.CommandText &= " AND (ZUS_PRAEZIS_2 = @Original_ZUS_PRAEZIS_2 OR @Original_ZUS_PRAEZIS_2 IS NULL AND ZUS_PRAEZIS_2 IS NULL)"


                    ' The first eleven parameters feed the SET clause in its textual order. The
                    ' positional OleDb binding requires that order to stay aligned with the SQL.
                    OleApapter.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@ZUS_ID", OleDb.OleDbType.VarChar, 36, "ZUS_ID"))
                    ' The long constructor spells out direction Input, isNullable False,
                    ' precision, scale, source column, row version and value. Only precision and
                    ' version vary between the calls.
                    OleApapter.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@ZUS_POT_HOEHE", OleDb.OleDbType.Double, 0, System.Data.ParameterDirection.Input, _
                        False, CType(0, Byte), CType(0, Byte), "ZUS_POT_HOEHE", DataRowVersion.Current, Nothing))
                    OleApapter.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@ZUS_MENGE", OleDb.OleDbType.Double, 0, System.Data.ParameterDirection.Input, _
                        False, CType(0, Byte), CType(0, Byte), "ZUS_MENGE", DataRowVersion.Current, Nothing))
                    ' ZUE_ID is declared with precision 10, while the other numeric IDs use 19.
                    OleApapter.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@ZUE_ID", OleDb.OleDbType.Numeric, 0, System.Data.ParameterDirection.Input, _
                        False, CType(10, Byte), CType(0, Byte), "ZUE_ID", DataRowVersion.Current, Nothing))
                    OleApapter.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@ZUS_PRAEZIS", OleDb.OleDbType.VarChar, 65536, System.Data.ParameterDirection.Input, _
                        False, CType(0, Byte), CType(0, Byte), "ZUS_PRAEZIS", DataRowVersion.Current, Nothing))
                    OleApapter.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@ZUS_PRAEZIS_2", OleDb.OleDbType.VarChar, 65536, System.Data.ParameterDirection.Input, _
                        False, CType(0, Byte), CType(0, Byte), "ZUS_PRAEZIS_2", DataRowVersion.Current, Nothing))
                    ' Like the other SET parameters, PRP_ID is bound to the Current version, so
                    ' a changed PRP_ID in the DataRow is written back.
                    OleApapter.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@PRP_ID", OleDb.OleDbType.VarChar, 36, System.Data.ParameterDirection.Input, _
                        False, CType(0, Byte), CType(0, Byte), "PRP_ID", DataRowVersion.Current, Nothing))
                    OleApapter.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@POT_ID", OleDb.OleDbType.Numeric, 0, System.Data.ParameterDirection.Input, _
                        False, CType(19, Byte), CType(0, Byte), "POT_ID", DataRowVersion.Current, Nothing))
                    OleApapter.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@QUA_ID", OleDb.OleDbType.Numeric, 0, System.Data.ParameterDirection.Input, _
                        False, CType(19, Byte), CType(0, Byte), "QUA_ID", DataRowVersion.Current, Nothing))
                    OleApapter.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@HVF_ID", OleDb.OleDbType.Numeric, 0, System.Data.ParameterDirection.Input, _
                        False, CType(19, Byte), CType(0, Byte), "HVF_ID", DataRowVersion.Current, Nothing))
                    OleApapter.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@STF_ID", OleDb.OleDbType.VarChar, 36, System.Data.ParameterDirection.Input, _
                        False, CType(0, Byte), CType(0, Byte), "STF_ID", DataRowVersion.Current, Nothing))
                    ' The eleven Original_ parameters read DataRowVersion.Original and follow the
                    ' order of the WHERE clause: ZUS_ID, HVF, POT, PRP, QUA, STF, ZUS_MENGE,
                    ' ZUE_ID, ZUS_POT_HOEHE, ZUS_PRAEZIS, ZUS_PRAEZIS_2.
                    OleApapter.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@Original_ZUS_ID", OleDb.OleDbType.VarChar, 36, System.Data.ParameterDirection.Input, _
                        False, CType(0, Byte), CType(0, Byte), "ZUS_ID", DataRowVersion.Original, Nothing))
                    OleApapter.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@Original_HVF_ID", OleDb.OleDbType.Numeric, 0, System.Data.ParameterDirection.Input, _
                        False, CType(19, Byte), CType(0, Byte), "HVF_ID", DataRowVersion.Original, Nothing))
                    OleApapter.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@Original_POT_ID", OleDb.OleDbType.Numeric, 0, System.Data.ParameterDirection.Input, _
                        False, CType(19, Byte), CType(0, Byte), "POT_ID", DataRowVersion.Original, Nothing))
                    OleApapter.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@Original_PRP_ID", OleDb.OleDbType.VarChar, 36, System.Data.ParameterDirection.Input, _
                        False, CType(0, Byte), CType(0, Byte), "PRP_ID", DataRowVersion.Original, Nothing))
                    OleApapter.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@Original_QUA_ID", OleDb.OleDbType.Numeric, 0, System.Data.ParameterDirection.Input, _
                        False, CType(19, Byte), CType(0, Byte), "QUA_ID", DataRowVersion.Original, Nothing))
                    OleApapter.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@Original_STF_ID", OleDb.OleDbType.VarChar, 36, System.Data.ParameterDirection.Input, _
                        False, CType(0, Byte), CType(0, Byte), "STF_ID", DataRowVersion.Original, Nothing))
                    OleApapter.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@Original_ZUS_MENGE", OleDb.OleDbType.Double, 0, System.Data.ParameterDirection.Input, _
                        False, CType(0, Byte), CType(0, Byte), "ZUS_MENGE", DataRowVersion.Original, Nothing))
                    OleApapter.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@Original_ZUE_ID", OleDb.OleDbType.Numeric, 0, System.Data.ParameterDirection.Input, _
                        False, CType(10, Byte), CType(0, Byte), "ZUE_ID", DataRowVersion.Original, Nothing))
                    OleApapter.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@Original_ZUS_POT_HOEHE", OleDb.OleDbType.Double, 0, System.Data.ParameterDirection.Input, _
                        False, CType(0, Byte), CType(0, Byte), "ZUS_POT_HOEHE", DataRowVersion.Original, Nothing))
                    OleApapter.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@Original_ZUS_PRAEZIS", OleDb.OleDbType.VarChar, 65536, System.Data.ParameterDirection.Input, _
                        False, CType(0, Byte), CType(0, Byte), "ZUS_PRAEZIS", DataRowVersion.Original, Nothing))
                    OleApapter.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@Original_ZUS_PRAEZIS_2", OleDb.OleDbType.VarChar, 65536, System.Data.ParameterDirection.Input, _
                        False, CType(0, Byte), CType(0, Byte), "ZUS_PRAEZIS_2", DataRowVersion.Original, Nothing))

                    ' Storing the adapter in the field is the last step of the branch, so an
                    ' exception raised earlier leaves the field unchanged.
                    Me.mPraeparatZusammensetzungAdapter = OleApapter
#End Region 'Access Offline Version
                ' The Oracle branch repeats the same table and concurrency scheme with ':'
                ' placeholders. OracleClient matches parameters by name, so its Add order does not
                ' have to follow the SQL.
                Case DBTypeEnumeration.OracleDB
#Region "Ora"
                    Adapter.SelectCommand = New OracleClient.OracleCommand
                    Adapter.SelectCommand.Connection = OracleConnection
                    ' This select takes no language parameter and has no WHERE clause, so it
                    ' returns every row of the view. It also does not list ZUE_ID or ZUE_NAME, so
                    ' a table filled here has no ZUE_ID column.
                    Adapter.SelectCommand.CommandText = "Select ZUS_ID, STF_ID, STB_NAME, POT_ID, POT_CODE, ZUS_POT_HOEHE, ZUS_MENGE,"
                    Adapter.SelectCommand.CommandText &= " QUA_ID, QUA_NAME, HVF_ID, HVF_NAME,"
                    Adapter.SelectCommand.CommandText &= " ZUS_PRAEZIS, ZUS_PRAEZIS_2, PRP_ID, HVF_MD_REQUIRED, STF_MD_REQUIRED, STF_TSE_FORM,"
                    Adapter.SelectCommand.CommandText &= " STS_NAME, THR_ID, THR_NAME, STF_PFLANZENTEIL"
                    Adapter.SelectCommand.CommandText &= " from V_ZUSAMMENSETZUNG"

                    Adapter.InsertCommand = New OracleClient.OracleCommand
                    Adapter.InsertCommand.Connection = OracleConnection
                    ' This insert writes ten columns and leaves ZUE_ID out, matching the select,
                    ' which does not provide it.
                    Adapter.InsertCommand.CommandText &= "Insert into OFFLINE_ZUS(ZUS_ID, ZUS_POT_HOEHE, "
                    Adapter.InsertCommand.CommandText &= "ZUS_MENGE, ZUS_PRAEZIS, ZUS_PRAEZIS_2, PRP_ID, "
                    Adapter.InsertCommand.CommandText &= "POT_ID, QUA_ID, HVF_ID, STF_ID) "
                    Adapter.InsertCommand.CommandText &= "values (:ZUS_ID, :ZUS_POT_HOEHE, "
                    Adapter.InsertCommand.CommandText &= ":ZUS_MENGE, :ZUS_PRAEZIS, :ZUS_PRAEZIS_2, :PRP_ID, "
                    Adapter.InsertCommand.CommandText &= ":POT_ID, :QUA_ID, :HVF_ID, :STF_ID) "

                    ' Each parameter name must match its placeholder text, because OracleClient
                    ' binds by name. The four-argument constructor binds to the Current row
                    ' version.
                    Adapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":ZUS_ID", OracleClient.OracleType.VarChar, 36, "ZUS_ID"))
                    ' The two measure columns are bound as Number with size 10 here, while the
                    ' Access branch binds them as Double.
                    Adapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":ZUS_POT_HOEHE", OracleClient.OracleType.Number, 10, "ZUS_POT_HOEHE"))
                    Adapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":ZUS_MENGE", OracleClient.OracleType.Number, 10, "ZUS_MENGE"))
                    ' The free-text columns are limited to 400 characters in this branch, compared
                    ' with 65536 in the Access branch.
                    Adapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":ZUS_PRAEZIS", OracleClient.OracleType.VarChar, 400, "ZUS_PRAEZIS"))
                    Adapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":ZUS_PRAEZIS_2", OracleClient.OracleType.VarChar, 400, "ZUS_PRAEZIS_2"))
                    Adapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":PRP_ID", OracleClient.OracleType.VarChar, 36, "PRP_ID"))
                    Adapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":POT_ID", OracleClient.OracleType.Number, 19, "POT_ID"))
                    Adapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":QUA_ID", OracleClient.OracleType.Number, 19, "QUA_ID"))
                    Adapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":HVF_ID", OracleClient.OracleType.Number, 19, "HVF_ID"))
                    Adapter.InsertCommand.Parameters.Add(New OracleClient.OracleParameter(":STF_ID", OracleClient.OracleType.VarChar, 36, "STF_ID"))

                    Adapter.DeleteCommand = New OracleClient.OracleCommand
                    Adapter.DeleteCommand.Connection = Me.mOracleConnection
                    Adapter.DeleteCommand.CommandText = "DELETE FROM OFFLINE_ZUS WHERE (ZUS_ID = :ZUS_ID)"
                    Dim Param1 As OracleClient.OracleParameter
                    ' As in the Access branch, Original is required because a deleted DataRow
                    ' exposes no Current version.
                    Param1 = Adapter.DeleteCommand.Parameters.Add(New OracleClient.OracleParameter(":ZUS_ID", OracleClient.OracleType.VarChar, 36))
                    Param1.SourceColumn = "ZUS_ID"
                    Param1.SourceVersion = DataRowVersion.Original

                    Adapter.UpdateCommand = New OracleClient.OracleCommand
                    Adapter.UpdateCommand.Connection = OracleConnection
                    Adapter.UpdateCommand.CommandText = "UPDATE OFFLINE_ZUS"
                    ' The SET clause covers ten columns and omits ZUE_ID, consistent with the
                    ' Oracle insert and select.
                    Adapter.UpdateCommand.CommandText &= " SET ZUS_ID = :ZUS_ID, ZUS_POT_HOEHE = :ZUS_POT_HOEHE,"
                    Adapter.UpdateCommand.CommandText &= " ZUS_MENGE = :ZUS_MENGE,"
                    Adapter.UpdateCommand.CommandText &= " ZUS_PRAEZIS = :ZUS_PRAEZIS, ZUS_PRAEZIS_2 = :ZUS_PRAEZIS_2,"
                    Adapter.UpdateCommand.CommandText &= " PRP_ID = :PRP_ID, POT_ID = :POT_ID,"
                    Adapter.UpdateCommand.CommandText &= " QUA_ID = :QUA_ID, HVF_ID = :HVF_ID, STF_ID = :STF_ID"
                    Adapter.UpdateCommand.CommandText &= " WHERE (ZUS_ID = :Original_ZUS_ID)"
                    ' Because binding is by name, each :Original_ placeholder can appear twice in
                    ' a clause while being backed by a single parameter. The NULL-safe logic is
                    ' the same as in the Access branch.
                    Adapter.UpdateCommand.CommandText &= " AND (HVF_ID = :Original_HVF_ID OR :Original_HVF_ID IS NULL AND HVF_ID IS NULL)"
                    Adapter.UpdateCommand.CommandText &= " AND (POT_ID = :Original_POT_ID OR :Original_POT_ID IS NULL AND POT_ID IS NULL)"
                    Adapter.UpdateCommand.CommandText &= " AND (PRP_ID = :Original_PRP_ID OR :Original_PRP_ID IS NULL AND PRP_ID IS NULL)"
                    Adapter.UpdateCommand.CommandText &= " AND (QUA_ID = :Original_QUA_ID OR :Original_QUA_ID IS NULL AND QUA_ID IS NULL)"
                    Adapter.UpdateCommand.CommandText &= " AND (STF_ID = :Original_STF_ID OR :Original_STF_ID IS NULL AND STF_ID IS NULL)"
                    Adapter.UpdateCommand.CommandText &= " AND (ZUS_MENGE = :Original_ZUS_MENGE OR :Original_ZUS_MENGE IS NULL AND ZUS_MENGE IS NULL)"
                    Adapter.UpdateCommand.CommandText &= " AND (ZUS_POT_HOEHE = :Original_ZUS_POT_HOEHE OR :Original_ZUS_POT_HOEHE IS NULL AND ZUS_POT_HOEHE IS NULL)"
                    Adapter.UpdateCommand.CommandText &= " AND (ZUS_PRAEZIS = :Original_ZUS_PRAEZIS OR :Original_ZUS_PRAEZIS IS NULL AND ZUS_PRAEZIS IS NULL)"
                    Adapter.UpdateCommand.CommandText &= " AND (ZUS_PRAEZIS_2 = :Original_ZUS_PRAEZIS_2 OR :Original_ZUS_PRAEZIS_2 IS NULL AND ZUS_PRAEZIS_2 IS NULL)"


                    ' Short and long constructors are mixed here. Both default to or state
                    ' DataRowVersion.Current, so the SET values always come from the row's present
                    ' state.
                    Adapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":ZUS_ID", OracleClient.OracleType.VarChar, 36, "ZUS_ID"))
                    Adapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":ZUS_POT_HOEHE", OracleClient.OracleType.Number, 0, System.Data.ParameterDirection.Input, _
                        False, CType(10, Byte), CType(0, Byte), "ZUS_POT_HOEHE", DataRowVersion.Current, Nothing))
                    Adapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":ZUS_MENGE", OracleClient.OracleType.Number, 0, System.Data.ParameterDirection.Input, _
                        False, CType(10, Byte), CType(0, Byte), "ZUS_MENGE", DataRowVersion.Current, Nothing))
                    Adapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":ZUS_PRAEZIS", OracleClient.OracleType.VarChar, 400, "ZUS_PRAEZIS"))
                    Adapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":ZUS_PRAEZIS_2", OracleClient.OracleType.VarChar, 400, "ZUS_PRAEZIS_2"))
                    Adapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":PRP_ID", OracleClient.OracleType.VarChar, 36, "PRP_ID"))
                    Adapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":POT_ID", OracleClient.OracleType.Number, 0, System.Data.ParameterDirection.Input, _
                        False, CType(19, Byte), CType(0, Byte), "POT_ID", DataRowVersion.Current, Nothing))
                    Adapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":QUA_ID", OracleClient.OracleType.Number, 0, System.Data.ParameterDirection.Input, _
                        False, CType(19, Byte), CType(0, Byte), "QUA_ID", DataRowVersion.Current, Nothing))
                    Adapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":HVF_ID", OracleClient.OracleType.Number, 0, System.Data.ParameterDirection.Input, _
                        False, CType(19, Byte), CType(0, Byte), "HVF_ID", DataRowVersion.Current, Nothing))
                    Adapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":STF_ID", OracleClient.OracleType.VarChar, 36, "STF_ID"))
                    ' Every WHERE parameter is bound to the Original version, so a row that
                    ' changed in the database since the fill matches nothing and triggers a
                    ' concurrency exception.
                    Adapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":Original_ZUS_ID", OracleClient.OracleType.VarChar, 36, System.Data.ParameterDirection.Input, _
                        False, CType(0, Byte), CType(0, Byte), "ZUS_ID", DataRowVersion.Original, Nothing))
                    Adapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":Original_HVF_ID", OracleClient.OracleType.Number, 0, System.Data.ParameterDirection.Input, _
                        False, CType(19, Byte), CType(0, Byte), "HVF_ID", DataRowVersion.Original, Nothing))
                    Adapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":Original_POT_ID", OracleClient.OracleType.Number, 0, System.Data.ParameterDirection.Input, _
                        False, CType(19, Byte), CType(0, Byte), "POT_ID", DataRowVersion.Original, Nothing))
                    Adapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":Original_PRP_ID", OracleClient.OracleType.VarChar, 36, System.Data.ParameterDirection.Input, _
                        False, CType(0, Byte), CType(0, Byte), "PRP_ID", DataRowVersion.Original, Nothing))
                    Adapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":Original_QUA_ID", OracleClient.OracleType.Number, 0, System.Data.ParameterDirection.Input, _
                        False, CType(19, Byte), CType(0, Byte), "QUA_ID", DataRowVersion.Original, Nothing))
                    Adapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":Original_STF_ID", OracleClient.OracleType.VarChar, 36, System.Data.ParameterDirection.Input, _
                        False, CType(0, Byte), CType(0, Byte), "STF_ID", DataRowVersion.Original, Nothing))
                    Adapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":Original_ZUS_MENGE", OracleClient.OracleType.Number, 0, System.Data.ParameterDirection.Input, _
                        False, CType(10, Byte), CType(0, Byte), "ZUS_MENGE", DataRowVersion.Original, Nothing))
                    Adapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":Original_ZUS_POT_HOEHE", OracleClient.OracleType.Number, 0, System.Data.ParameterDirection.Input, _
                        False, CType(10, Byte), CType(0, Byte), "ZUS_POT_HOEHE", DataRowVersion.Original, Nothing))
                    Adapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":Original_ZUS_PRAEZIS", OracleClient.OracleType.VarChar, 400, System.Data.ParameterDirection.Input, _
                        False, CType(0, Byte), CType(0, Byte), "ZUS_PRAEZIS", DataRowVersion.Original, Nothing))
                    Adapter.UpdateCommand.Parameters.Add(New OracleClient.OracleParameter(":Original_ZUS_PRAEZIS_2", OracleClient.OracleType.VarChar, 400, System.Data.ParameterDirection.Input, _
                        False, CType(0, Byte), CType(0, Byte), "ZUS_PRAEZIS_2", DataRowVersion.Original, Nothing))


                    ' Both branches store into the same field, so callers of
                    ' mPraeparatZusammensetzungAdapter must handle whichever adapter type DBType
                    ' selected.
                    Me.mPraeparatZusammensetzungAdapter = Adapter
#End Region 'Ora
            End Select

        Catch ex As System.Exception
            ' Any exception is swallowed after a modal message box. The only signal to the caller
            ' is the False return value.
            RET_VAL = True
            Windows.Forms.MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") + lMethodName + ControlChars.CrLf + ex.Message, MLString.ml_string(4, "Fehler!"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try

        ' Not RET_VAL turns the failure flag into a success result: True unless the Catch block
        ' ran.
        Return Not RET_VAL
    End Function

    Public Function CreateSpezifischePotenzAdapter() As Boolean
        ' Same flag and return convention as the composition method: True unless an exception was
        ' caught.
        Dim RET_VAL As Boolean = False

        Dim lMethodName As String = "'" + mModuleName + "CreateSpezifischePotenzAdapter'"

        ' Again both adapter types are created, and only the one DBType selects is kept.
        Dim Adapter As OracleClient.OracleDataAdapter = New OracleClient.OracleDataAdapter
        Dim OleApapter As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter

        Try
            Select Case DBType
                Case DBTypeEnumeration.AccessDB
#Region "Access Offline Version"
                    OleApapter.SelectCommand = New OleDb.OleDbCommand
                    OleApapter.SelectCommand.Connection = Me.AccessConnection
                    ' POT_ID is listed twice in this select. When filling a DataTable, the
                    ' DataAdapter gives the repeated column a generated name, POT_ID1, so the
                    ' table holds both copies.
                    OleApapter.SelectCommand.CommandText = "Select STFMLD_ID, POT_ID, POTENZ, STF_ID, GAF_ID, POT_ID, STFMLD_POT_HOEHE"
                    OleApapter.SelectCommand.CommandText &= " from V_SPEZIFISCHE_POTENZ "
                    ' Only a SelectCommand is set, so this adapter can Fill but has no command to
                    ' write changed rows back.
                    Me.mSpezifischePotenzAdapter = OleApapter
#End Region 'Access Offline Version
                Case DBTypeEnumeration.OracleDB
#Region "Ora"
                    Adapter.SelectCommand = New OracleClient.OracleCommand
                    Adapter.SelectCommand.Connection = OracleConnection
                    ' The Oracle query text is identical to the Access one. Neither takes
                    ' parameters, so the whole view is returned unfiltered.
                    Adapter.SelectCommand.CommandText = "Select STFMLD_ID, POT_ID, POTENZ, STF_ID, GAF_ID, POT_ID, STFMLD_POT_HOEHE"
                    Adapter.SelectCommand.CommandText &= " from V_SPEZIFISCHE_POTENZ "

                    ' Whichever branch ran, mSpezifischePotenzAdapter ends up holding a
                    ' select-only adapter.
                    Me.mSpezifischePotenzAdapter = Adapter
#End Region 'Ora
            End Select

        Catch ex As System.Exception
            RET_VAL = True
            ' The message box blocks until the user dismisses it, and the method then returns
            ' False.
            Windows.Forms.MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") + lMethodName + ControlChars.CrLf + ex.Message, MLString.ml_string(4, "Fehler!"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try

        Return Not RET_VAL
    End Function

    Public Function CreateStoffSynonymeAdapter() As Boolean
        ' Same failure-flag convention: the method returns True unless an exception was caught.
        Dim RET_VAL As Boolean = False

        Dim lMethodName As String = "'" + mModuleName + "CreateStoffSynonymeAdapter'"

        Dim Adapter As OracleClient.OracleDataAdapter = New OracleClient.OracleDataAdapter
        Dim OleApapter As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter

        Try
            Select Case DBType
                Case DBTypeEnumeration.AccessDB
#Region "Access Offline Version"
                    OleApapter.SelectCommand = New OleDb.OleDbCommand
                    OleApapter.SelectCommand.Connection = Me.AccessConnection
                    ' The Access query reads V_STOFF_DETAILS with eight columns, including the
                    ' include and exclude synonym fields, and sorts by STB_NAME.
                    OleApapter.SelectCommand.CommandText = "Select STF_ID, STB_ID, STS_ID, STB_NAME, STF_SYNS_INC, STF_SYNS_EXC, STF_PFLANZENTEIL, THR_ID"
                    OleApapter.SelectCommand.CommandText &= " from V_STOFF_DETAILS order by STB_NAME ASC"

                    ' Only a SelectCommand is set, so this adapter is used for filling only.
                    Me.mStoffSynonymeAdapter = OleApapter
#End Region 'Access Offline Version
                Case DBTypeEnumeration.OracleDB
#Region "Ora"
                    Adapter.SelectCommand = New OracleClient.OracleCommand
                    Adapter.SelectCommand.Connection = OracleConnection
                    ' The Oracle query reads a different view with four columns, including
                    ' LISTOFNAMES, and has no ORDER BY. The filled table's columns and row order
                    ' therefore depend on DBType, and consumers must work with both shapes.
                    Adapter.SelectCommand.CommandText = "Select STF_ID, STB_ID, STB_NAME, LISTOFNAMES from V_STOFF_GB"

                    Me.mStoffSynonymeAdapter = Adapter
#End Region 'Ora
            End Select

        Catch ex As System.Exception
            RET_VAL = True
            ' As in the other methods, the error is shown and swallowed rather than rethrown,
            ' leaving the adapter field unchanged.
            Windows.Forms.MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") + lMethodName + ControlChars.CrLf + ex.Message, MLString.ml_string(4, "Fehler!"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try

        ' Returns True on success, and also when DBType matched neither branch and no adapter was
        ' built.
        Return Not RET_VAL
    End Function

End Class
