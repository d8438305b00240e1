' Builds data adapters for the OFFLINE_PRP, OFFLINE_MDO, OFFLINE_PRAEP_MDS, OFFLINE_PRAEP_GFS,
' STOFF and STOFF_BEZEICHNUNG tables, and stores each one in a member field of ZalteNia for other
' code to fill or update from. Each Create method follows the same pattern: it reads Me.DBType,
' configures an OracleDataAdapter on the Oracle connection or an OleDbDataAdapter on the Access
' connection, assigns the adapter to its field, and returns True. Any exception is caught, shown
' in a modal error dialog and turned into a False return, so callers must check the Boolean rather
' than expect an exception. Commands are bound to whatever connection object the fields hold when
' the method runs, so the connections must be set up first. Only the two Stoff methods add insert,
' update and delete commands, and only for Access.
Imports KPA.Globals
Imports System.Data.OleDb
Imports System.Data.OracleClient
Imports System.Reflection
Imports KPA.Data
Imports System.Windows.Forms


Partial Public Class ZalteNia

#Region "members"
    'Adapters

#End Region

#Region "public methods"

    ''' <summary>
    ''' Create the praeparat Export Adapters
    ''' </summary>
    ''' <remarks></remarks>
    Public Function CreatePraeparatExportAdapter() As Boolean
        ' Returns True unless configuring the adapter throws. A DBType that matches neither Case
        ' skips both branches, leaves mPraeparatExportAdapter unchanged and still returns True.
        Dim conError As Boolean = False
        ' This quoted method name is used only in the error dialog text.
        Dim thisMethod As String = "'" & mModuleName & "CreatePraeparatExportAdapter" & "'"

        ' Both adapters are created before the database type is known. Only the one that matches
        ' DBType is assigned to the field.
        Dim theOracleDataAdapter As New OracleDataAdapter()
        Dim theOleDbDataAdapter As New OleDbDataAdapter()

        Try
            ' Nothing is queried here. The Select Case only decides which provider's command text
            ' and connection the stored adapter carries.
            Select Case Me.DBType
                Case DBTypeEnumeration.OracleDB

                    'Adapter for Select
                    theOracleDataAdapter.SelectCommand = New OracleCommand()
                    theOracleDataAdapter.SelectCommand.Connection = mOracleConnection
                    ' The Oracle branch has no WHERE clause, so every OFFLINE_PRP row is read.
                    theOracleDataAdapter.SelectCommand.CommandText = "SELECT PRP_ID, STF_ID, PRP_SACHBEZ, PRP_ART_NR, PRP_FIRST_EXPORTED, PRP_LAST_EXPORTED, PRP_LAST_SAVED, PRT_ID, FBD_ID, THR_ID, GAF_ID, PST_ID FROM OFFLINE_PRP"
                    ' Both branches select the same twelve columns in the same order, so a table
                    ' filled from either adapter has the same shape.
                    mPraeparatExportAdapter = theOracleDataAdapter

                Case DBTypeEnumeration.AccessDB
                    'Adapter for Select
                    theOleDbDataAdapter.SelectCommand = New OleDbCommand()
                    theOleDbDataAdapter.SelectCommand.Connection = mAccessConnection
                    ' CStr(2) and CStr(3) yield "2" and "3", so the finished text ends in "WHERE
                    ' PST_ID = 2 OR PST_ID = 3". Unlike the Oracle branch, only rows with one of
                    ' those two PST_ID values are read from Access.
                    theOleDbDataAdapter.SelectCommand.CommandText = "SELECT PRP_ID, STF_ID, PRP_SACHBEZ, PRP_ART_NR, PRP_FIRST_EXPORTED, PRP_LAST_EXPORTED, PRP_LAST_SAVED, PRT_ID, FBD_ID, THR_ID, GAF_ID, PST_ID FROM OFFLINE_PRP WHERE PST_ID = " & CStr(2) & " OR PST_ID = " & CStr(3)
                    ' The field is assigned only after the command is fully configured. If an
                    ' earlier step throws, the field keeps its previous value.
                    mPraeparatExportAdapter = theOleDbDataAdapter

            End Select

        Catch ex As Exception
            conError = True
            ' The dialog joins the MLString entries 3 and 4, passed together with their German
            ' default texts, with the method name and the exception message. After the user closes
            ' it, the method goes on to return False.
            MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & thisMethod & vbNewLine & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Reports success as the inverse of the error flag. False therefore means an exception
        ' occurred, not that no adapter was built.
        Return (Not conError)

    End Function

    ''' <summary>
    ''' Create the change praeparat Export Adapters 
    ''' </summary>
    ''' <remarks></remarks>
    Public Function CreateChangeFBDPraeparatExportAdapter() As Boolean
        ' Unlike its neighbours, this method does not look at DBType. It always builds an OleDb
        ' adapter on mAccessConnection, whatever database type is selected.
        Dim conError As Boolean = False
        Dim thisMethod As String = "'" & mModuleName & "CreatePraeparatExportAdapter" & "'"

        Dim theOleDbDataAdapter As New OleDbDataAdapter()

        Try

            'Adapter for Select
            theOleDbDataAdapter.SelectCommand = New OleDbCommand()
            theOleDbDataAdapter.SelectCommand.Connection = mAccessConnection
            ' The column list matches the praeparat export adapter, but there is no PST_ID filter,
            ' so every OFFLINE_PRP row in Access is read.
            theOleDbDataAdapter.SelectCommand.CommandText = "SELECT PRP_ID, STF_ID, PRP_SACHBEZ, PRP_ART_NR, PRP_FIRST_EXPORTED, PRP_LAST_EXPORTED, PRP_LAST_SAVED, PRT_ID, FBD_ID, THR_ID, GAF_ID, PST_ID FROM OFFLINE_PRP "
            ' Overwrites any adapter previously held in mChangeFBDPraeparatAdapter. The method
            ' returns False only if one of these assignments throws.
            mChangeFBDPraeparatAdapter = theOleDbDataAdapter

        Catch ex As Exception
            conError = True
            MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & thisMethod & vbNewLine & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return (Not conError)

    End Function

    ''' <summary>
    ''' Create the PraeparatMasterdossier Export Adapters
    ''' </summary>
    ''' <remarks></remarks>
    Public Function CreatePraeparatMasterdossierExportAdapter() As Boolean
        ' Uses the same select-and-store pattern. Both branches run identical SQL and differ only
        ' in provider and connection.
        Dim conError As Boolean = False
        Dim thisMethod As String = "'" & mModuleName & "CreatePraeparatMasterdossierAdapter" & "'"

        Dim theOracleDataAdapter As New OracleDataAdapter()
        Dim theOleDbDataAdapter As New OleDbDataAdapter()

        Try
            ' Without a matching DBType, mPraeparatMasterdossierExportAdapter keeps its previous
            ' value and the method still returns True.
            Select Case Me.DBType
                Case DBTypeEnumeration.OracleDB

                    'Adapter for Select
                    theOracleDataAdapter.SelectCommand = New OracleCommand()
                    theOracleDataAdapter.SelectCommand.Connection = OracleConnection
                    ' Reads every PRP_ID/MDO_ID pair from OFFLINE_PRAEP_MDS without a filter. The
                    ' Access branch behaves the same way.
                    theOracleDataAdapter.SelectCommand.CommandText = "Select PRP_ID, MDO_ID from OFFLINE_PRAEP_MDS"
                    mPraeparatMasterdossierExportAdapter = theOracleDataAdapter
                    ' Das Masterdossier wird Online benötigt

                Case DBTypeEnumeration.AccessDB

                    'Adapter for Select
                    theOleDbDataAdapter.SelectCommand = New OleDbCommand()
                    theOleDbDataAdapter.SelectCommand.Connection = mAccessConnection
                    ' Same statement as the Oracle branch, so filled tables have the two columns
                    ' PRP_ID and MDO_ID in either case.
                    theOleDbDataAdapter.SelectCommand.CommandText = "Select PRP_ID, MDO_ID from OFFLINE_PRAEP_MDS"
                    mPraeparatMasterdossierExportAdapter = theOleDbDataAdapter
            End Select

        Catch ex As Exception
            conError = True
            ' Uses the same dialog and False return as the other Create methods.
            MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & thisMethod & vbNewLine & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return (Not conError)

    End Function

    ''' <summary>
    ''' Create the Masterdossier Export Adapters
    ''' </summary>
    ''' <remarks></remarks>
    Private Function CreateMasterdossierExportAdapter() As Boolean
        ' Declared Private, so only code inside ZalteNia can call it. Otherwise it follows the
        ' same select-and-store pattern as the public methods.
        Dim conError As Boolean = False
        Dim thisMethod As String = "'" & mModuleName & "CreateMasterdossierExportAdapter" & "'"

        Dim theOracleDataAdapter As New OracleDataAdapter()
        Dim theOleDbDataAdapter As New OleDbDataAdapter()

        Try
            Select Case Me.DBType
                Case DBTypeEnumeration.OracleDB

                    'Adapter for Select
                    theOracleDataAdapter.SelectCommand = New OracleCommand()
                    theOracleDataAdapter.SelectCommand.Connection = mOracleConnection
                    ' Selects ten columns from OFFLINE_MDO. In the Oracle branch every row is
                    ' read.
                    theOracleDataAdapter.SelectCommand.CommandText = "SELECT MDO_ID, MDO_NUMMER, MDO_BENENN, MDO_BESCHREIB, MDO_FIRST_EXPORTED, MDO_LAST_EXPORTED, MDO_LAST_SAVED, FBD_ID, MDS_ID, MDT_ID FROM OFFLINE_MDO"
                    mMasterdossierExportAdapter = theOracleDataAdapter

                Case DBTypeEnumeration.AccessDB
                    'Adapter for Select
                    theOleDbDataAdapter.SelectCommand = New OleDbCommand()
                    theOleDbDataAdapter.SelectCommand.Connection = mAccessConnection
                    ' The appended literals make the text end in "WHERE MDS_ID = 2 OR MDS_ID = 3",
                    ' so Access returns only rows with those two MDS_ID values. The column list
                    ' matches the Oracle branch.
                    theOleDbDataAdapter.SelectCommand.CommandText = "SELECT MDO_ID, MDO_NUMMER, MDO_BENENN, MDO_BESCHREIB, MDO_FIRST_EXPORTED, MDO_LAST_EXPORTED, MDO_LAST_SAVED, FBD_ID, MDS_ID, MDT_ID FROM OFFLINE_MDO WHERE MDS_ID = " & CStr(2) & " OR MDS_ID = " & CStr(3)
                    mMasterdossierExportAdapter = theOleDbDataAdapter

            End Select

        Catch ex As Exception
            conError = True
            MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & thisMethod & vbNewLine & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Returns False only when an exception was caught and shown.
        Return (Not conError)

    End Function

    ''' <summary>
    ''' Create the PraeparatGalenischeForm Export Adapters
    ''' </summary>
    ''' <remarks></remarks>
    Public Function CreatePraeparatGalenischeFormExportAdapter() As Boolean
        Dim conError As Boolean = False
        ' The method name comes from reflection, so the name in the error dialog follows any
        ' rename of this method.
        Dim thisMethod As String = "'" & mModuleName & MethodBase.GetCurrentMethod.Name

        Dim theOracleDataAdapter As New OracleDataAdapter()
        Dim theOleDbDataAdapter As New OleDbDataAdapter()

        Try
            ' The two branches select different column sets from OFFLINE_PRAEP_GFS, as described
            ' at the Access command below.
            Select Case Me.DBType
                Case DBTypeEnumeration.OracleDB

                    'Adapter for Select
                    theOracleDataAdapter.SelectCommand = New OracleCommand()
                    theOracleDataAdapter.SelectCommand.Connection = mOracleConnection
                    ' Only the PRP_ID and GAF_ID pairs are read in the Oracle branch.
                    theOracleDataAdapter.SelectCommand.CommandText = "SELECT PRP_ID, GAF_ID FROM OFFLINE_PRAEP_GFS"
                    mPraeparatGalenischeFormExportAdapter = theOracleDataAdapter
                    'Das Masterdossier wird Online benötigt

                Case DBTypeEnumeration.AccessDB

                    'Adapter for Select
                    theOleDbDataAdapter.SelectCommand = New OleDbCommand()
                    theOleDbDataAdapter.SelectCommand.Connection = mAccessConnection
                    ' Access also returns PRP_GAF_ID, so a table filled from Access has three
                    ' columns while one filled from Oracle has two. Code that reads the result by
                    ' position must allow for the extra leading column.
                    theOleDbDataAdapter.SelectCommand.CommandText = "SELECT PRP_GAF_ID, PRP_ID, GAF_ID FROM OFFLINE_PRAEP_GFS"
                    mPraeparatGalenischeFormExportAdapter = theOleDbDataAdapter
            End Select


        Catch ex As Exception
            conError = True
            ' Uses the same error dialog and False return as the other methods.
            MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & thisMethod & vbNewLine & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return (Not conError)

    End Function

    ''' <summary>
    ''' Create the Stoff Export Adapters
    ''' </summary>
    ''' <remarks></remarks>
    Public Function CreateStoffExImpAdapter() As Boolean
        ' The adapter built here is read-only for Oracle, while for Access it can also write
        ' changed DataTable rows back through update, insert and delete commands.
        Dim conError As Boolean = False
        Dim thisMethod As String = "'" & mModuleName & MethodBase.GetCurrentMethod.Name

        Dim theOracleDataAdapter As New OracleDataAdapter()
        Dim theOleDbDataAdapter As New OleDbDataAdapter()

        Try
            ' Like the other methods, an unmatched DBType leaves mStoffExImpAdapter unchanged and
            ' returns True.
            Select Case DBType
                Case DBTypeEnumeration.OracleDB
                    'Adapter for Select
                    theOracleDataAdapter.SelectCommand = New OracleCommand()
                    theOracleDataAdapter.SelectCommand.Connection = mOracleConnection
                    ' The Oracle list includes CONCURRENCY_VERSION but not STF_COMMENT_REFER, and
                    ' the Access list is the reverse. Both return eleven columns, but the sets
                    ' differ.
                    theOracleDataAdapter.SelectCommand.CommandText = "SELECT STF_ID, CONCURRENCY_VERSION, STF_MD_REQUIRED, STF_TSE_FORM, STF_COMMENT, STF_KONTRA_IND, STF_UAW, STB_ID, STS_ID, THR_ID, STF_PFLANZENTEIL FROM STOFF"
                    ' No write commands are set on the Oracle adapter. Calling its Update with
                    ' modified, added or deleted rows therefore raises an
                    ' InvalidOperationException from ADO.NET instead of writing anything.
                    mStoffExImpAdapter = theOracleDataAdapter

                Case DBTypeEnumeration.AccessDB
                    ' Maps the source table name STOFF to a DataSet table of the same name. Fill
                    ' or Update calls that name the source table STOFF then resolve to the STOFF
                    ' DataTable rather than a default "Table" name.
                    theOleDbDataAdapter.TableMappings.Add("STOFF", "STOFF")
                    'Adapter for Select
                    theOleDbDataAdapter.SelectCommand = New OleDbCommand()
                    theOleDbDataAdapter.SelectCommand.Connection = mAccessConnection
                    theOleDbDataAdapter.SelectCommand.CommandText = "SELECT STF_ID, STF_MD_REQUIRED, STF_TSE_FORM, STF_COMMENT, STF_COMMENT_REFER, " & _
                                                                    "STF_KONTRA_IND, STF_UAW, STB_ID, STS_ID, THR_ID, STF_PFLANZENTEIL " & _
                                                                    "FROM STOFF"

                    'Adapter for Update
                    theOleDbDataAdapter.UpdateCommand = New OleDbCommand()
                    theOleDbDataAdapter.UpdateCommand.Connection = mAccessConnection
                    ' Optimistic concurrency: the WHERE clause matches the row only if every
                    ' column still holds the value it had when the row was loaded. Each nullable
                    ' column is tested as "col = @orig OR @orig IS NULL AND col IS NULL". AND
                    ' binds tighter than OR, and NULL = NULL is never true, so this second part is
                    ' what lets two NULLs count as equal. If no row matches, Update sees zero
                    ' affected rows and raises a DBConcurrencyException.
                    theOleDbDataAdapter.UpdateCommand.CommandText = "UPDATE STOFF SET STF_ID = @STF_ID, " & _
                                                                    "STF_MD_REQUIRED = @STF_MD_REQUIRED, STF_TSE_FORM = @STF_TSE_FORM, " & _
                                                                    "STF_COMMENT = @STF_COMMENT, STF_COMMENT_REFER = @STF_COMMENT_REFER, " & _
                                                                    "STF_KONTRA_IND = @STF_KONTRA_IND, STF_UAW = @STF_UAW, " & _
                                                                    "STB_ID = @STB_ID, STS_ID = @STS_ID, THR_ID = @THR_ID, " & _
                                                                    "STF_PFLANZENTEIL = @STF_PFLANZENTEIL " & _
                                                                    "WHERE (STF_ID = @Original_STF_ID) AND (STF_MD_REQUIRED = @Original_STF_MD_REQUIRED OR @Original_STF_MD_REQUIRED IS NULL AND STF_MD_REQUIRED IS NULL) AND (STF_TSE_FORM = @Original_STF_TSE_FORM OR @Original_STF_TSE_FORM IS NULL AND STF_TSE_FORM IS NULL) AND (STF_COMMENT = @Original_STF_COMMENT OR @Original_STF_COMMENT IS NULL AND STF_COMMENT IS NULL) AND (STF_COMMENT_REFER = @Original_STF_COMMENT_REFER OR @Original_STF_COMMENT_REFER IS NULL AND STF_COMMENT_REFER IS NULL) AND (STF_KONTRA_IND = @Original_STF_KONTRA_IND OR @Original_STF_KONTRA_IND IS NULL AND STF_KONTRA_IND IS NULL) AND (STF_UAW = @Original_STF_UAW OR @Original_STF_UAW IS NULL AND STF_UAW IS NULL) AND (STB_ID = @Original_STB_ID OR @Original_STB_ID IS NULL AND STB_ID IS NULL) AND (STS_ID = @Original_STS_ID OR @Original_STS_ID IS NULL AND STS_ID IS NULL) AND (THR_ID = @Original_THR_ID OR @Original_THR_ID IS NULL AND THR_ID IS NULL) AND(STF_PFLANZENTEIL = @Original_STF_PFLANZENTEIL OR @Original_STF_PFLANZENTEIL IS NULL AND STF_PFLANZENTEIL IS NULL)"

                    ' Parameters are added in the order their names first appear in the statement:
                    ' eleven current values for SET, then eleven original values for WHERE. OleDb
                    ' matches parameters by position rather than by name, so changing the order of
                    ' either the list or the SQL would bind values to the wrong columns.
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@STF_ID", OleDbType.VarChar, 36, "STF_ID"))
                    ' The long constructor sets precision 1 and scale 0 for this Numeric column.
                    ' SourceVersion Current takes the edited value from the DataRow.
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@STF_MD_REQUIRED", OleDbType.[Numeric], 0, ParameterDirection.Input, False, CType(1, Byte), CType(0, Byte), "STF_MD_REQUIRED", DataRowVersion.Current, Nothing))
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@STF_TSE_FORM", OleDbType.[Numeric], 0, ParameterDirection.Input, False, CType(1, Byte), CType(0, Byte), "STF_TSE_FORM", DataRowVersion.Current, Nothing))
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@STF_COMMENT", OleDbType.VarChar, 2000, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STF_COMMENT", DataRowVersion.Current, Nothing))
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@STF_COMMENT_REFER", OleDbType.[Numeric], 0, ParameterDirection.Input, False, CType(1, Byte), CType(0, Byte), "STF_COMMENT_REFER", DataRowVersion.Current, Nothing))
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@STF_KONTRA_IND", OleDbType.VarChar, 2000, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STF_KONTRA_IND", DataRowVersion.Current, Nothing))
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@STF_UAW", OleDbType.VarChar, 2000, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STF_UAW", DataRowVersion.Current, Nothing))
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@STB_ID", OleDbType.VarChar, 36, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STB_ID", DataRowVersion.Current, Nothing))
                    ' STS_ID and THR_ID are Numeric with precision 19 and scale 0, unlike the
                    ' precision-1 columns above.
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@STS_ID", OleDbType.[Numeric], 0, ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "STS_ID", DataRowVersion.Current, Nothing))
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@THR_ID", OleDbType.[Numeric], 0, ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "THR_ID", DataRowVersion.Current, Nothing))
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@STF_PFLANZENTEIL", OleDbType.VarChar, 128, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STF_PFLANZENTEIL", DataRowVersion.Current, Nothing))
                    ' The Original_ parameters read DataRowVersion.Original, the values as loaded
                    ' or as of the last AcceptChanges. Example: STF_UAW is loaded as "a" and
                    ' edited to "b". SET writes "b" and WHERE requires "a", so if another writer
                    ' stored "c" in the meantime, no row matches.
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_STF_ID", OleDbType.VarChar, 36, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STF_ID", DataRowVersion.Original, Nothing))
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_STF_MD_REQUIRED", OleDbType.[Numeric], 0, ParameterDirection.Input, False, CType(1, Byte), CType(0, Byte), "STF_MD_REQUIRED", DataRowVersion.Original, Nothing))
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_STF_TSE_FORM", OleDbType.[Numeric], 0, ParameterDirection.Input, False, CType(1, Byte), CType(0, Byte), "STF_TSE_FORM", DataRowVersion.Original, Nothing))
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_STF_COMMENT", OleDbType.VarChar, 2000, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STF_COMMENT", DataRowVersion.Original, Nothing))
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_STF_COMMENT_REFER", OleDbType.[Numeric], 0, ParameterDirection.Input, False, CType(1, Byte), CType(0, Byte), "STF_COMMENT_REFER", DataRowVersion.Original, Nothing))
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_STF_KONTRA_IND", OleDbType.VarChar, 2000, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STF_KONTRA_IND", DataRowVersion.Original, Nothing))
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_STF_UAW", OleDbType.VarChar, 2000, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STF_UAW", DataRowVersion.Original, Nothing))
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_STB_ID", OleDbType.VarChar, 36, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STB_ID", DataRowVersion.Original, Nothing))
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_STS_ID", OleDbType.[Numeric], 0, ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "STS_ID", DataRowVersion.Original, Nothing))
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_THR_ID", OleDbType.[Numeric], 0, ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "THR_ID", DataRowVersion.Original, Nothing))
                    ' This completes the eleven original values, in the same column order as the
                    ' WHERE clause.
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_STF_PFLANZENTEIL", OleDbType.VarChar, 128, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STF_PFLANZENTEIL", DataRowVersion.Original, Nothing))

                    'Adapter for Insert
                    'STF_ID, STF_MD_REQUIRED, STF_TSE_FORM, STF_COMMENT, STF_COMMENT_REFER, STF_KONTRA_IND, STF_UAW, STB_ID, STS_ID, THR_ID, STF_PFLANZENTEIL

                    theOleDbDataAdapter.InsertCommand = New OleDbCommand()
                    theOleDbDataAdapter.InsertCommand.Connection = Me.AccessConnection
                    theOleDbDataAdapter.InsertCommand.CommandText =
                        "Insert into STOFF(STF_ID, STF_MD_REQUIRED, STF_TSE_FORM, STF_COMMENT, STF_COMMENT_REFER, STF_KONTRA_IND, STF_UAW, STB_ID, " & _
                                          "STS_ID, THR_ID, STF_PFLANZENTEIL ) " & _
                            "VALUES (@STF_ID, @STF_MD_REQUIRED, @STF_TSE_FORM, @STF_COMMENT, @STF_COMMENT_REFER, @STF_KONTRA_IND, @STF_UAW, @STB_ID, " & _
                                    "@STS_ID, @THR_ID, @STF_PFLANZENTEIL) "


                    ' The short constructor leaves SourceVersion at Current, so new rows insert
                    ' their present values. The order follows the VALUES list exactly, which
                    ' matters because binding is positional.
                    theOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@STF_ID", OleDbType.VarChar, 36, "STF_ID"))
                    ' The size argument is 1 for these Numeric flags and 19 for STS_ID and THR_ID,
                    ' in line with the precisions used by the update command.
                    theOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@STF_MD_REQUIRED", OleDbType.Numeric, 1, "STF_MD_REQUIRED"))
                    theOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@STF_TSE_FORM", OleDbType.Numeric, 1, "STF_TSE_FORM"))
                    theOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@STF_COMMENT", OleDbType.VarChar, 2000, "STF_COMMENT"))
                    theOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@STF_COMMENT_REFER", OleDbType.Numeric, 1, "STF_COMMENT_REFER"))
                    theOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@STF_KONTRA_IND", OleDbType.VarChar, 2000, "STF_KONTRA_IND"))
                    theOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@STF_UAW", OleDbType.VarChar, 2000, "STF_UAW"))
                    theOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@STB_ID", OleDbType.VarChar, 36, "STB_ID"))
                    theOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@STS_ID", OleDbType.Numeric, 19, "STS_ID"))

                    theOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@THR_ID", OleDbType.Numeric, 19, "THR_ID"))
                    theOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@STF_PFLANZENTEIL", OleDbType.VarChar, 128, "STF_PFLANZENTEIL"))

                    'Adapter for Delete
                    theOleDbDataAdapter.DeleteCommand = New OleDbCommand()
                    theOleDbDataAdapter.DeleteCommand.Connection = Me.AccessConnection
                    ' Deletes by key only, with no concurrency check on the other columns, so a
                    ' row is removed even if another writer changed its non-key values.
                    theOleDbDataAdapter.DeleteCommand.CommandText = "DELETE FROM STOFF WHERE (STF_ID = @STF_ID)"
                    Dim parameter0 As OleDbParameter = theOleDbDataAdapter.DeleteCommand.Parameters.Add(New OleDbParameter("@STF_ID", OleDbType.VarChar, 36))
                    parameter0.SourceColumn = "STF_ID"
                    ' Uses the Original key, so a row whose STF_ID was edited before deletion is
                    ' still deleted by the key it was loaded with.
                    parameter0.SourceVersion = DataRowVersion.Original

                    ' Assigned only after all four commands are configured. If any parameter setup
                    ' throws, the field keeps its previous adapter.
                    mStoffExImpAdapter = theOleDbDataAdapter

            End Select

        Catch ex As Exception
            conError = True
            MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & thisMethod & vbNewLine & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' False means one of the configuration steps threw and the user saw the error dialog.
        Return (Not conError)

    End Function

    ''' <summary>
    ''' Create the Stoff Bezeichnung Export Adapters
    ''' </summary>
    ''' <remarks></remarks>
    Public Function CreateStoffBezeichnungExImpAdapter() As Boolean
        Dim conError As Boolean = False
        ' Reflection supplies the method name for the error text, as in the methods above.
        Dim thisMethod As String = "'" & mModuleName & MethodBase.GetCurrentMethod.Name

        Dim theOracleDataAdapter As New OracleDataAdapter()
        Dim theOleDbDataAdapter As New OleDbDataAdapter()

        Try

            ' Follows the same split as the Stoff method: a read-only Oracle adapter, and an
            ' Access adapter with all three write commands.
            Select Case DBType
                Case DBTypeEnumeration.OracleDB
                    'Adapter for Select
                    theOracleDataAdapter.SelectCommand = New OracleCommand()
                    theOracleDataAdapter.SelectCommand.Connection = mOracleConnection
                    ' Both branches read the same two columns, STB_ID and STB_NAME, from every
                    ' row.
                    theOracleDataAdapter.SelectCommand.CommandText = "SELECT STB_ID, STB_NAME FROM STOFF_BEZEICHNUNG"
                    mStoffBezeichnungExImpAdapter = theOracleDataAdapter

                Case DBTypeEnumeration.AccessDB
                    'Adapter for Select
                    theOleDbDataAdapter.SelectCommand = New OleDbCommand()
                    theOleDbDataAdapter.SelectCommand.Connection = mAccessConnection
                    theOleDbDataAdapter.SelectCommand.CommandText = "SELECT STB_ID, STB_NAME FROM STOFF_BEZEICHNUNG"

                    'Adapter for Update

                    theOleDbDataAdapter.UpdateCommand = New OleDbCommand()
                    theOleDbDataAdapter.UpdateCommand.Connection = mAccessConnection
                    ' STB_ID must match exactly. STB_NAME uses the same NULL-safe comparison as
                    ' the STOFF update, so a row whose name was NULL when loaded still matches if
                    ' it is NULL now, and a changed name makes the update affect zero rows.
                    theOleDbDataAdapter.UpdateCommand.CommandText = "UPDATE STOFF_BEZEICHNUNG " & _
                                                                    "SET STB_ID = @STB_ID, STB_NAME = @STB_NAME " & _
                                                                    "WHERE (STB_ID = @Original_STB_ID) AND " & _
                                                                    "(STB_NAME = @Original_STB_NAME OR @Original_STB_NAME IS NULL AND STB_NAME IS NULL)"

                    ' The four parameters follow the order of first appearance in the statement:
                    ' the current STB_ID and STB_NAME, then their originals. The first uses the
                    ' short constructor, whose default SourceVersion is Current.
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@STB_ID", OleDbType.VarChar, 36, "STB_ID"))
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@STB_NAME", OleDbType.VarChar, 100, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STB_NAME", DataRowVersion.Current, Nothing))
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_STB_ID", OleDbType.VarChar, 36, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STB_ID", DataRowVersion.Original, Nothing))
                    theOleDbDataAdapter.UpdateCommand.Parameters.Add(New OleDbParameter("@Original_STB_NAME", OleDbType.VarChar, 100, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "STB_NAME", DataRowVersion.Original, Nothing))

                    'Adapter for Insert

                    theOleDbDataAdapter.InsertCommand = New OleDbCommand()
                    theOleDbDataAdapter.InsertCommand.Connection = Me.AccessConnection
                    theOleDbDataAdapter.InsertCommand.CommandText =
                        "Insert into STOFF_BEZEICHNUNG(STB_ID, STB_NAME) " & _
                            "VALUES (@STB_ID, @STB_NAME) "

                    ' Binds the current STB_ID and STB_NAME in the order of the VALUES list.
                    theOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@STB_ID", OleDbType.VarChar, 36, "STB_ID"))
                    theOleDbDataAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@STB_NAME", OleDbType.VarChar, 100, "STB_NAME"))

                    'Adapter for Delete

                    theOleDbDataAdapter.DeleteCommand = New OleDbCommand()
                    theOleDbDataAdapter.DeleteCommand.Connection = Me.AccessConnection
                    ' Only the key is checked, so the row is removed whatever its current name.
                    theOleDbDataAdapter.DeleteCommand.CommandText = "DELETE FROM STOFF_BEZEICHNUNG WHERE (STB_ID = @STB_ID)"
                    Dim parameter0 As OleDbParameter = theOleDbDataAdapter.DeleteCommand.Parameters.Add(New OleDbParameter("@STB_ID", OleDbType.VarChar, 36))
                    parameter0.SourceColumn = "STB_ID"
                    ' The original key is used, so a row whose STB_ID was changed is still deleted
                    ' by the key it was loaded with.
                    parameter0.SourceVersion = DataRowVersion.Original

                    ' Stored only after the select, update, insert and delete commands are all set
                    ' up. An exception before this point leaves mStoffBezeichnungExImpAdapter as
                    ' it was.
                    mStoffBezeichnungExImpAdapter = theOleDbDataAdapter
            End Select

        Catch ex As Exception
            conError = True
            MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & thisMethod & vbNewLine & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return (Not conError)

    End Function

#End Region


End Class
