' Builds the ADO.NET data adapters that move rows between DataSets and the database for two
' tables: a company dossier table and the preparation-to-master-dossier links. Each public
' function reads Me.DBType and fills either an OracleDataAdapter on the Oracle connection or an
' OleDbDataAdapter on the Access connection with SQL commands and parameter bindings. The finished
' adapter goes into a class field, mFirmenBasisDossierAdapter or mPraeparatMasterdossierAdapter,
' so the connections and DBType must be set before either function is called. Each function
' returns False only when an exception was caught and reported in a message box.
Imports System.Runtime.InteropServices

Imports KPAGlobals.ConstValue
Imports System.Data.OleDb
Imports System.Data.OracleClient


Partial Public Class ZalteNia

    ''' <summary>
    ''' Configures select, insert, update and delete for OFFLINE_FBD. The update command only
    ''' changes a row whose stored values still equal the values loaded earlier.
    ''' </summary>
    Public Function CreateFirmenBasisDossierAdapter() As Boolean
        ' Set only in the Catch block, so the function returns True even when neither Case matches
        ' and no adapter is assigned.
        Dim mError As Boolean = False
        ' The module name and the function name are joined with no separator, and the quotes wrap
        ' both; the result is used only in the error message.
        Dim mFunctionName As String = "'" & Me.mModuleName & "CreateFirmenBasisDossierAdapter'"
        ' Both adapters are always created, but only the one matching DBType is stored; the other
        ' is left unused.
        Dim mOADASelect As New OracleDataAdapter
        Dim mOLDBADASelect As New OleDbDataAdapter

        Try
            ' There is no Case Else, so any other DBType value leaves mFirmenBasisDossierAdapter
            ' unchanged and still returns True.
            Select Case Me.DBType
                Case DBTypeEnumeration.OracleDB
                    ' Fill names its first result "Table", so this mapping stores the rows as a
                    ' DataTable named OFFLINE_FBD with the same column names. The Access branch
                    ' adds no mapping, so there the DataTable keeps the default name.
                    mOADASelect.TableMappings.AddRange(New System.Data.Common.DataTableMapping() _
                                                       {New System.Data.Common.DataTableMapping("Table", "OFFLINE_FBD", New System.Data.Common.DataColumnMapping() _
                                                       {New System.Data.Common.DataColumnMapping("FBD_ID", "FBD_ID"), _
                                                        New System.Data.Common.DataColumnMapping("FBD_NUMMER", "FBD_NUMMER"), _
                                                        New System.Data.Common.DataColumnMapping("ZIH_NUMMER", "ZIH_NUMMER"), _
                                                        New System.Data.Common.DataColumnMapping("HST_NUMMER", "HST_NUMMER"), _
                                                        New System.Data.Common.DataColumnMapping("FBD_BEMERK", "FBD_BEMERK"), _
                                                        New System.Data.Common.DataColumnMapping("ZIH_BEMERK", "ZIH_BEMERK"), _
                                                        New System.Data.Common.DataColumnMapping("HST_BEMERK", "HST_BEMERK")})})

                    'SelectCommand
                    mOADASelect.SelectCommand = New OracleCommand
                    ' DbDataAdapter opens a closed connection for Fill or Update and closes it
                    ' again afterwards, so the connection does not need to be open here.
                    mOADASelect.SelectCommand.Connection = mOracleConnection
                    ' The SELECT lists the columns in a different order from the INSERT. This does
                    ' no harm here because the parameters bind to DataTable columns by name
                    ' through SourceColumn.
                    mOADASelect.SelectCommand.CommandText = "SELECT FBD_ID, FBD_NUMMER, FBD_BEMERK, ZIH_NUMMER, ZIH_BEMERK, HST_NUMMER, HST_BEMERK FROM OFFLINE_FBD"
                    'InsertCommand
                    mOADASelect.InsertCommand = New OracleCommand
                    mOADASelect.InsertCommand.Connection = mOracleConnection
                    ' The Oracle provider binds parameters by the ":name" placeholders, so the
                    ' order of the Add calls below does not have to follow the order in the SQL
                    ' text.
                    mOADASelect.InsertCommand.CommandText = "INSERT INTO OFFLINE_FBD(FBD_ID, FBD_NUMMER, ZIH_NUMMER, HST_NUMMER, FBD_BEMERK, ZIH_BEMERK, HST_BEMERK) VALUES (:FBD_ID, :FBD_NUMMER, :ZIH_NUMMER, :HST_NUMMER, :FBD_BEMERK, :ZIH_BEMERK, :HST_BEMERK)"
                    ' With only a source column given, each parameter takes the row's Current
                    ' value. The sizes are 36 for the id, 6 for FBD_NUMMER, 12 for the other
                    ' numbers and 255 for each remark.
                    mOADASelect.InsertCommand.Parameters.Add(New OracleParameter(":FBD_ID", OracleType.VarChar, 36, "FBD_ID"))
                    mOADASelect.InsertCommand.Parameters.Add(New OracleParameter(":FBD_NUMMER", OracleType.VarChar, 6, "FBD_NUMMER"))
                    mOADASelect.InsertCommand.Parameters.Add(New OracleParameter(":ZIH_NUMMER", OracleType.VarChar, 12, "ZIH_NUMMER"))
                    mOADASelect.InsertCommand.Parameters.Add(New OracleParameter(":HST_NUMMER", OracleType.VarChar, 12, "HST_NUMMER"))
                    mOADASelect.InsertCommand.Parameters.Add(New OracleParameter(":FBD_BEMERK", OracleType.VarChar, 255, "FBD_BEMERK"))
                    mOADASelect.InsertCommand.Parameters.Add(New OracleParameter(":ZIH_BEMERK", OracleType.VarChar, 255, "ZIH_BEMERK"))
                    mOADASelect.InsertCommand.Parameters.Add(New OracleParameter(":HST_BEMERK", OracleType.VarChar, 255, "HST_BEMERK"))
                    'UpdateCommand
                    mOADASelect.UpdateCommand = New OracleCommand
                    mOADASelect.UpdateCommand.Connection = mOracleConnection
                    ' Optimistic concurrency: the WHERE clause requires every column to still hold
                    ' its Original value. The remark columns also match when both values are NULL,
                    ' because NULL = NULL is not true in SQL; the number columns use plain
                    ' equality, so a NULL original never matches. If another writer changed the
                    ' row, no row is affected and DataAdapter.Update raises
                    ' DBConcurrencyException.
                    mOADASelect.UpdateCommand.CommandText = "UPDATE OFFLINE_FBD SET " & _
                        "FBD_ID = :FBD_ID, FBD_NUMMER = :FBD_NUMMER, ZIH_NUMMER = :ZIH_NUMMER, HST_NUMMER = :HST_NUMMER, FBD_BEMERK = :FBD_BEMERK, ZIH_BEMERK = :ZIH_BEMERK, HST_BEMERK = :HST_BEMERK WHERE " & _
                        "(FBD_ID = :Original_FBD_ID) AND " & _
                        "(FBD_BEMERK = :Original_FBD_BEMERK OR :Original_FBD_BEMERK IS NULL AND FBD_BEMERK IS NULL) AND " & _
                        "(FBD_NUMMER = :Original_FBD_NUMMER) AND " & _
                        "(HST_BEMERK = :Original_HST_BEMERK OR :Original_HST_BEMERK IS NULL AND HST_BEMERK IS NULL) AND " & _
                        "(HST_NUMMER = :Original_HST_NUMMER) AND " & _
                        "(ZIH_BEMERK = :Original_ZIH_BEMERK OR :Original_ZIH_BEMERK IS NULL AND ZIH_BEMERK IS NULL) AND " & _
                        "(ZIH_NUMMER = :Original_ZIH_NUMMER)"

                    ' The SET values come from the row's Current version, so they can differ from
                    ' the Original values used in the WHERE clause.
                    mOADASelect.UpdateCommand.Parameters.Add(New OracleParameter(":FBD_ID", OracleType.VarChar, 36, "FBD_ID"))
                    mOADASelect.UpdateCommand.Parameters.Add(New OracleParameter(":FBD_NUMMER", OracleType.VarChar, 6, "FBD_NUMMER"))
                    mOADASelect.UpdateCommand.Parameters.Add(New OracleParameter(":ZIH_NUMMER", OracleType.VarChar, 12, "ZIH_NUMMER"))
                    mOADASelect.UpdateCommand.Parameters.Add(New OracleParameter(":HST_NUMMER", OracleType.VarChar, 12, "HST_NUMMER"))
                    mOADASelect.UpdateCommand.Parameters.Add(New OracleParameter(":FBD_BEMERK", OracleType.VarChar, 255, "FBD_BEMERK"))
                    mOADASelect.UpdateCommand.Parameters.Add(New OracleParameter(":ZIH_BEMERK", OracleType.VarChar, 255, "ZIH_BEMERK"))
                    mOADASelect.UpdateCommand.Parameters.Add(New OracleParameter(":HST_BEMERK", OracleType.VarChar, 255, "HST_BEMERK"))
                    ' The long constructor gives direction Input, not nullable, precision 0, scale
                    ' 0 and source column FBD_ID, and it reads the Original row version, which
                    ' holds the values as loaded or as last accepted.
                    mOADASelect.UpdateCommand.Parameters.Add(New OracleParameter(":Original_FBD_ID", OracleType.VarChar, 36, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FBD_ID", System.Data.DataRowVersion.Original, Nothing))
                    mOADASelect.UpdateCommand.Parameters.Add(New OracleParameter(":Original_FBD_BEMERK", OracleType.VarChar, 255, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FBD_BEMERK", System.Data.DataRowVersion.Original, Nothing))
                    mOADASelect.UpdateCommand.Parameters.Add(New OracleParameter(":Original_FBD_NUMMER", OracleType.VarChar, 6, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FBD_NUMMER", System.Data.DataRowVersion.Original, Nothing))
                    mOADASelect.UpdateCommand.Parameters.Add(New OracleParameter(":Original_HST_BEMERK", OracleType.VarChar, 255, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "HST_BEMERK", System.Data.DataRowVersion.Original, Nothing))
                    mOADASelect.UpdateCommand.Parameters.Add(New OracleParameter(":Original_HST_NUMMER", OracleType.VarChar, 12, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "HST_NUMMER", System.Data.DataRowVersion.Original, Nothing))
                    mOADASelect.UpdateCommand.Parameters.Add(New OracleParameter(":Original_ZIH_BEMERK", OracleType.VarChar, 255, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ZIH_BEMERK", System.Data.DataRowVersion.Original, Nothing))
                    mOADASelect.UpdateCommand.Parameters.Add(New OracleParameter(":Original_ZIH_NUMMER", OracleType.VarChar, 12, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ZIH_NUMMER", System.Data.DataRowVersion.Original, Nothing))
                    'DeleteCommand
                    mOADASelect.DeleteCommand = New OracleCommand
                    mOADASelect.DeleteCommand.Connection = mOracleConnection
                    ' The delete matches on FBD_ID alone, so unlike the update it removes the row
                    ' even if other columns changed in the database.
                    mOADASelect.DeleteCommand.CommandText = "DELETE FROM OFFLINE_FBD WHERE (FBD_ID = :FBD_ID)"

                    ' The parameter is created without a source column, and the next two lines
                    ' then bind it to FBD_ID.
                    Dim oparm As OracleParameter = mOADASelect.DeleteCommand.Parameters.Add( _
                                        New OracleParameter(":FBD_ID", OracleType.VarChar, 36))
                    oparm.SourceColumn = "FBD_ID"
                    ' A deleted DataRow has only an Original version, so reading the key from the
                    ' Current version would fail.
                    oparm.SourceVersion = DataRowVersion.Original

                    ' Stored only after every command is built, so an exception part way through
                    ' never leaves a half-built adapter in the field.
                    mFirmenBasisDossierAdapter = mOADASelect
                Case DBTypeEnumeration.AccessDB
                    'SelectCommand
                    mOLDBADASelect.SelectCommand = New OleDbCommand()
                    ' The select uses the mAccessConnection field, while the other commands use
                    ' the AccessConnection property.
                    mOLDBADASelect.SelectCommand.Connection = mAccessConnection
                    mOLDBADASelect.SelectCommand.CommandText = "SELECT FBD_ID, FBD_NUMMER, FBD_BEMERK, ZIH_NUMMER, ZIH_BEMERK, HST_NUMMER, HST_BEMERK FROM OFFLINE_FBD"
                    'InsertCommand
                    mOLDBADASelect.InsertCommand = New OleDbCommand
                    mOLDBADASelect.InsertCommand.Connection = Me.AccessConnection
                    ' The OleDb provider binds parameters by position, not by their "@" names. The
                    ' Add calls must therefore follow the order in which the placeholders appear
                    ' in the SQL text, as they do for this INSERT.
                    mOLDBADASelect.InsertCommand.CommandText = "INSERT INTO OFFLINE_FBD(FBD_ID, FBD_NUMMER, ZIH_NUMMER, HST_NUMMER, FBD_BEMERK, ZIH_BEMERK, HST_BEMERK)" _
                                                                & " VALUES (@FBD_ID, @FBD_NUMMER, @ZIH_NUMMER, @HST_NUMMER, @FBD_BEMERK, @ZIH_BEMERK, @HST_BEMERK)"
                    mOLDBADASelect.InsertCommand.Parameters.Add(New OleDb.OleDbParameter("@FBD_ID", OleDbType.VarChar, 36, "FBD_ID"))
                    mOLDBADASelect.InsertCommand.Parameters.Add(New OleDb.OleDbParameter("@FBD_NUMMER", OleDbType.VarChar, 6, "FBD_NUMMER"))
                    mOLDBADASelect.InsertCommand.Parameters.Add(New OleDb.OleDbParameter("@ZIH_NUMMER", OleDbType.VarChar, 12, "ZIH_NUMMER"))
                    mOLDBADASelect.InsertCommand.Parameters.Add(New OleDb.OleDbParameter("@HST_NUMMER", OleDbType.VarChar, 12, "HST_NUMMER"))
                    mOLDBADASelect.InsertCommand.Parameters.Add(New OleDb.OleDbParameter("@FBD_BEMERK", OleDbType.VarChar, 255, "FBD_BEMERK"))
                    mOLDBADASelect.InsertCommand.Parameters.Add(New OleDb.OleDbParameter("@ZIH_BEMERK", OleDbType.VarChar, 255, "ZIH_BEMERK"))
                    mOLDBADASelect.InsertCommand.Parameters.Add(New OleDb.OleDbParameter("@HST_BEMERK", OleDbType.VarChar, 255, "HST_BEMERK"))
                    'UpdateCommand
                    mOLDBADASelect.UpdateCommand = New OleDbCommand
                    mOLDBADASelect.UpdateCommand.Connection = Me.AccessConnection
                    ' Same concurrency check as the Oracle update. With OleDb the names in the
                    ' text do not pick the parameter; each placeholder takes the next parameter in
                    ' the collection.
                    mOLDBADASelect.UpdateCommand.CommandText = "UPDATE OFFLINE_FBD SET " & _
                          "FBD_ID = @FBD_ID, FBD_NUMMER = @FBD_NUMMER, ZIH_NUMMER = @ZIH_NUMMER, HST_NUMMER = @HST_NUMMER, FBD_BEMERK = @FBD_BEMERK, ZIH_BEMERK = @ZIH_BEMERK, HST_BEMERK = @HST_BEMERK WHERE" & _
                          " (FBD_ID = @Original_FBD_ID) AND " & _
                          "(FBD_BEMERK = @Original_FBD_BEMERK OR @Original_FBD_BEMERK IS NULL AND FBD_BEMERK IS NULL) AND " & _
                          "(FBD_NUMMER = @Original_FBD_NUMMER) AND " & _
                          "(HST_BEMERK = @Original_HST_BEMERK OR @Original_HST_BEMERK IS NULL AND HST_BEMERK IS NULL) AND " & _
                          "(HST_NUMMER = @Original_HST_NUMMER) AND (ZIH_BEMERK = @Original_ZIH_BEMERK OR @Original_ZIH_BEMERK IS NULL AND ZIH_BEMERK IS NULL) AND " & _
                          "(ZIH_NUMMER = @Original_ZIH_NUMMER)"
                    ' The SET parameters come first, before the Original ones, in the same order
                    ' as the SET list.
                    mOLDBADASelect.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@FBD_ID", OleDbType.VarChar, 36, "FBD_ID"))
                    mOLDBADASelect.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@FBD_NUMMER", OleDbType.VarChar, 6, "FBD_NUMMER"))
                    mOLDBADASelect.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@ZIH_NUMMER", OleDbType.VarChar, 12, "ZIH_NUMMER"))
                    mOLDBADASelect.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@HST_NUMMER", OleDbType.VarChar, 12, "HST_NUMMER"))
                    mOLDBADASelect.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@FBD_BEMERK", OleDbType.VarChar, 255, "FBD_BEMERK"))
                    mOLDBADASelect.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@ZIH_BEMERK", OleDbType.VarChar, 255, "ZIH_BEMERK"))
                    mOLDBADASelect.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@HST_BEMERK", OleDbType.VarChar, 255, "HST_BEMERK"))
                    ' The Original parameters are added in the column order of the WHERE clause:
                    ' FBD_ID, FBD_BEMERK, FBD_NUMMER, HST_BEMERK, HST_NUMMER, ZIH_BEMERK,
                    ' ZIH_NUMMER.
                    mOLDBADASelect.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@Original_FBD_ID", OleDbType.VarChar, 36, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FBD_ID", System.Data.DataRowVersion.Original, Nothing))
                    mOLDBADASelect.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@Original_FBD_BEMERK", OleDbType.VarChar, 255, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FBD_BEMERK", System.Data.DataRowVersion.Original, Nothing))
                    mOLDBADASelect.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@Original_FBD_NUMMER", OleDbType.VarChar, 6, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FBD_NUMMER", System.Data.DataRowVersion.Original, Nothing))
                    mOLDBADASelect.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@Original_HST_BEMERK", OleDbType.VarChar, 255, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "HST_BEMERK", System.Data.DataRowVersion.Original, Nothing))
                    mOLDBADASelect.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@Original_HST_NUMMER", OleDbType.VarChar, 12, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "HST_NUMMER", System.Data.DataRowVersion.Original, Nothing))
                    mOLDBADASelect.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@Original_ZIH_BEMERK", OleDbType.VarChar, 255, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ZIH_BEMERK", System.Data.DataRowVersion.Original, Nothing))
                    mOLDBADASelect.UpdateCommand.Parameters.Add(New OleDb.OleDbParameter("@Original_ZIH_NUMMER", OleDbType.VarChar, 12, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ZIH_NUMMER", System.Data.DataRowVersion.Original, Nothing))

                    'DeleteCommand
                    mOLDBADASelect.DeleteCommand = New OleDbCommand
                    mOLDBADASelect.DeleteCommand.Connection = Me.AccessConnection
                    ' The delete matches on the key alone, as in the Oracle branch.
                    mOLDBADASelect.DeleteCommand.CommandText = "DELETE FROM OFFLINE_FBD WHERE (FBD_ID = @FBD_ID)"
                    Dim oleparm As OleDbParameter
                    ' Parameters.Add returns the parameter it was given, so the source column and
                    ' the Original version can be set on it afterwards.
                    oleparm = mOLDBADASelect.DeleteCommand.Parameters.Add(New OleDb.OleDbParameter("@FBD_ID", OleDbType.VarChar, 36))
                    oleparm.SourceColumn = "FBD_ID"
                    oleparm.SourceVersion = DataRowVersion.Original
                    ' For Access this field holds an OleDbDataAdapter, for Oracle an
                    ' OracleDataAdapter, so code that uses the field cannot assume one provider.
                    mFirmenBasisDossierAdapter = mOLDBADASelect
            End Select

        Catch ex As Exception
            ' Any exception while building is caught here, reported to the user and turned into a
            ' False return value instead of being rethrown.
            mError = True
            ' ml_string is called with a number and German default text for the message and the
            ' caption; the exception message follows on a new line.
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & mFunctionName & _
                            vbNewLine & ex.Message, ml_string(4, "Fehler!"), _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' The result is returned by assigning it to the function name.
        CreateFirmenBasisDossierAdapter = Not mError

    End Function 'CreateFirmenBasisDossierAdapter

    ''' <summary>
    ''' Builds the adapter for links between a preparation and a master dossier. It reads joined
    ''' data from V_PRAEP_MDO but writes only the PRP_ID and MDO_ID pairs into OFFLINE_PRAEP_MDS.
    ''' </summary>
    Public Function CreatePraeparatMasterdossierAdapter() As Boolean
        ' Set only in the Catch block, as in the function above.
        Dim mError As Boolean = False
        Dim mFunctionName As String = "'" & Me.mModuleName & "CreatePraeparatMasterdossierAdapter'"
        ' Both adapters are created, but only the one for the current DBType is kept.
        Dim mOADASelect As New OracleDataAdapter
        Dim mOLDBADASelect As New OleDbDataAdapter

        Try
            ' With no Case Else, any other DBType leaves mPraeparatMasterdossierAdapter unchanged
            ' and returns True.
            Select Case Me.DBType
                ' No UpdateCommand is set in either branch, so rows may only be added or deleted.
                ' DataAdapter.Update throws InvalidOperationException when it meets a modified
                ' row.
                Case DBTypeEnumeration.OracleDB
                    'SelectCommand
                    mOADASelect.SelectCommand = New OracleCommand
                    ' This branch uses the OracleConnection property for select and insert but the
                    ' mOracleConnection field for delete.
                    mOADASelect.SelectCommand.Connection = Me.OracleConnection
                    ' Seven columns are read, but MDO_NUMMER, MDT_ID, MDT_NAME, MDO_BENENN and
                    ' MDO_BESCHREIB are never written back, so changes to them in the DataTable
                    ' are not saved.
                    mOADASelect.SelectCommand.CommandText = "Select PRP_ID, MDO_ID, MDO_NUMMER, MDT_ID, MDT_NAME, MDO_BENENN, MDO_BESCHREIB from V_PRAEP_MDO"
                    'InsertCommand
                    mOADASelect.InsertCommand = New OracleCommand
                    mOADASelect.InsertCommand.Connection = Me.OracleConnection
                    ' The insert writes to a different table than the select reads from. A new
                    ' link shows up in the select only if V_PRAEP_MDO draws on OFFLINE_PRAEP_MDS.
                    mOADASelect.InsertCommand.CommandText = "Insert into OFFLINE_PRAEP_MDS(PRP_ID, MDO_ID) Values (:PRP_ID, :MDO_ID)"
                    mOADASelect.InsertCommand.Parameters.Add(New OracleParameter(":PRP_ID", OracleType.VarChar, 36, "PRP_ID"))
                    mOADASelect.InsertCommand.Parameters.Add(New OracleParameter(":MDO_ID", OracleType.VarChar, 36, "MDO_ID"))
                    'DeleteCommand
                    mOADASelect.DeleteCommand = New OracleCommand
                    mOADASelect.DeleteCommand.Connection = mOracleConnection
                    ' A link is found by both ids together. For example, deleting the pair PRP_ID
                    ' x, MDO_ID y leaves any other link of x in place.
                    mOADASelect.DeleteCommand.CommandText = "DELETE FROM OFFLINE_PRAEP_MDS WHERE (PRP_ID = :PRP_ID AND MDO_ID = :MDO_ID)"

                    ' PRP_ID is created without a source column, which is set to the Original
                    ' version below; MDO_ID on the next line gets its source column directly from
                    ' the constructor.
                    Dim oparm As OracleParameter = mOADASelect.DeleteCommand.Parameters.Add( _
                                        New OracleParameter(":PRP_ID", OracleType.VarChar, 36))
                    mOADASelect.DeleteCommand.Parameters.Add(New OracleParameter(":MDO_ID", OracleType.VarChar, 36, "MDO_ID"))
                    oparm.SourceColumn = "PRP_ID"
                    oparm.SourceVersion = DataRowVersion.Original

                    ' The field is assigned only after all commands are built, as in the first
                    ' function.
                    mPraeparatMasterdossierAdapter = mOADASelect

                Case DBTypeEnumeration.AccessDB
                    ''SelectCommand
                    mOLDBADASelect.SelectCommand = New OleDbCommand()
                    ' Every command in this branch uses the AccessConnection property.
                    mOLDBADASelect.SelectCommand.Connection = AccessConnection
                    mOLDBADASelect.SelectCommand.CommandText = "Select PRP_ID, MDO_ID, MDO_NUMMER, MDT_ID, MDT_NAME, MDO_BENENN, MDO_BESCHREIB from V_PRAEP_MDO"
                    ''InsertCommand
                    mOLDBADASelect.InsertCommand = New OleDbCommand
                    mOLDBADASelect.InsertCommand.Connection = AccessConnection
                    ' OleDb binds by position, so @PRP_ID must stay the first parameter added and
                    ' @MDO_ID the second.
                    mOLDBADASelect.InsertCommand.CommandText = "Insert into OFFLINE_PRAEP_MDS(PRP_ID, MDO_ID) Values (@PRP_ID, @MDO_ID)"
                    mOLDBADASelect.InsertCommand.Parameters.Add(New OleDb.OleDbParameter("@PRP_ID", OleDbType.VarChar, 36, "PRP_ID"))
                    mOLDBADASelect.InsertCommand.Parameters.Add(New OleDb.OleDbParameter("@MDO_ID", OleDbType.VarChar, 36, "MDO_ID"))

                    ''DeleteCommand
                    mOLDBADASelect.DeleteCommand = New OleDbCommand
                    mOLDBADASelect.DeleteCommand.Connection = AccessConnection
                    ' The placeholders appear as PRP_ID and then MDO_ID, which matches the order
                    ' of the two Add calls below.
                    mOLDBADASelect.DeleteCommand.CommandText = "DELETE FROM OFFLINE_PRAEP_MDS WHERE (PRP_ID = @PRP_ID AND MDO_ID = @MDO_ID)"
                    Dim oleparm As OleDbParameter
                    ' The returned parameter is kept so that its source column and Original
                    ' version can be set after MDO_ID is added.
                    oleparm = mOLDBADASelect.DeleteCommand.Parameters.Add(New OleDb.OleDbParameter("@PRP_ID", OleDbType.VarChar, 36))
                    mOLDBADASelect.DeleteCommand.Parameters.Add(New OleDb.OleDbParameter("@MDO_ID", OleDbType.VarChar, 36, "MDO_ID"))
                    oleparm.SourceColumn = "PRP_ID"
                    oleparm.SourceVersion = DataRowVersion.Original

                    ' Holds an OleDbDataAdapter here, and an OracleDataAdapter in the Oracle
                    ' branch.
                    mPraeparatMasterdossierAdapter = mOLDBADASelect

            End Select

        Catch ex As Exception
            ' Errors are reported to the user and turned into a False return; the exception is not
            ' passed on to the caller.
            mError = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & mFunctionName & _
                            vbNewLine & ex.Message, ml_string(4, "Fehler!"), _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' The result is returned by assigning it to the function name; it is True whenever no
        ' exception occurred.
        CreatePraeparatMasterdossierAdapter = Not mError

    End Function 'CreatePraeparatMasterdossierAdapter

End Class
