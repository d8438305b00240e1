' Builds the ADO.NET data adapters that read and write master dossiers and read their type and
' status lookup lists, for either an Access database through OleDb or an Oracle database. Each
' Create function checks DBType, configures the commands of the matching adapter and stores it in
' a member field (mMasterdossierAdapter, mMasterdossierArtAdapter or mMasterdossierStatusAdapter).
' That field is left unchanged when DBType is neither AccessDB nor OracleDB. Each function reports
' an exception in a message box and returns False; in every other case it returns True. The
' functions share only the connections, DBType and the language code, so they can be called in any
' order.
Imports System.Data.OleDb
Imports System.Data.OracleClient
Imports System.Windows.Forms

Partial Public Class ZalteNia
  ''' <summary>
  ''' Only this adapter gets Insert, Update and Delete commands; the type and status adapters below
  ''' are read-only. Writes go to OFFLINE_MDO, while reads come from the V_MASTERDOSSIER view.
  ''' </summary>
  Private Function CreateMasterdossierAdapter() As Boolean
    ' The result is True unless the Try block throws, so a DBType that matches no Case also yields
    ' True.
    Dim hasError = False
    ' Names the module and function in the error message, for example
    ' 'ModFooCreateMasterdossierAdapter' when mModuleName is "ModFoo".
    Dim errMsg As String = "'" & mModuleName & "CreateMasterdossierAdapter'"
    ' Both adapter types are created on every call, but only the one chosen by DBType is kept in
    ' mMasterdossierAdapter.
    Dim OraAdapter = New OracleDataAdapter
    Dim AccAdapter = New OleDbDataAdapter
    Dim paramMDO_ID As OleDbParameter
    Dim oraParamMDO_ID As OracleParameter
    Dim paramLanguage As OleDbParameter
    Try
      ' Mit einer nicht gesetzten DBType-Eigenschaft geht man von Oracle als DB aus
      Select Case Me.DBType
        Case DBTypeEnumeration.AccessDB
          AccAdapter.SelectCommand = New OleDbCommand
          AccAdapter.SelectCommand.Connection = mAccessConnection
          ' In the Access branch the view is filtered by language, so only rows whose
          ' MDS_LANGUAGE_ID equals the current language code are loaded.
          AccAdapter.SelectCommand.CommandText = "SELECT MDO_ID, MDO_NUMMER, MDO_BENENN, MDO_BESCHREIB, MDT_ID, MDT_NAME, FBD_ID, FBD_NUMMER, MDO_FIRST_EXPORTED, MDO_LAST_EXPORTED, MDO_LAST_SAVED, MDS_ID, MDS_NAME" & _
            " FROM V_MASTERDOSSIER" & _
            " WHERE MDS_LANGUAGE_ID = @MDS_LANGUAGE_ID"
          ' Adding the parameter without a size is enough here because its value is set once,
          ' right below, and is not taken from a row.
          paramLanguage = AccAdapter.SelectCommand.Parameters.Add("@MDS_LANGUAGE_ID", OleDbType.VarChar)
          ' Appending "" turns a Nothing SprachCode into an empty string. The value is captured
          ' now, so a later change of SprachCode takes effect only after the adapter is built
          ' again.
          paramLanguage.Value = KPAGlobals.SprachCode & ""
          'Create the InsertCommand
          AccAdapter.InsertCommand = New OleDbCommand
          ' The select command uses the field mAccessConnection, while the write commands use the
          ' AccessConnection member.
          AccAdapter.InsertCommand.Connection = AccessConnection
          AccAdapter.InsertCommand.CommandText = "Insert into OFFLINE_MDO(MDO_ID, MDO_NUMMER, MDO_BENENN, MDO_BESCHREIB, MDO_FIRST_EXPORTED, MDO_LAST_EXPORTED, MDO_LAST_SAVED, FBD_ID, MDS_ID, MDT_ID) VALUES (@MDO_ID, @MDO_NUMMER, @MDO_BENENN, @MDO_BESCHREIB, @MDO_FIRST_EXPORTED, @MDO_LAST_EXPORTED, @MDO_LAST_SAVED, @FBD_ID, @MDS_ID, @MDT_ID) "
          ' OleDb binds parameters by their position in the collection, not by name. The Add order
          ' here follows the column order of the VALUES list.
          AccAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@MDO_ID", OleDbType.VarChar, 36, "MDO_ID"))
          AccAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@MDO_NUMMER", OleDbType.VarChar, 12, "MDO_NUMMER"))
          AccAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@MDO_BENENN", OleDbType.VarChar, 255, "MDO_BENENN"))
          AccAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@MDO_BESCHREIB", OleDbType.VarChar, 255, "MDO_BESCHREIB"))
          AccAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@MDO_FIRST_EXPORTED", OleDbType.Date, 6, "MDO_FIRST_EXPORTED"))
          AccAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@MDO_LAST_EXPORTED", OleDbType.Date, 6, "MDO_LAST_EXPORTED"))
          AccAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@MDO_LAST_SAVED", OleDbType.Date, 6, "MDO_LAST_SAVED"))
          AccAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@FBD_ID", OleDbType.VarChar, 36, "FBD_ID"))
          AccAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@MDS_ID", OleDbType.Numeric, 19, "MDS_ID"))
          AccAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@MDT_ID", OleDbType.Numeric, 19, "MDT_ID"))
          ' The update applies optimistic concurrency: SET writes the current row values, and
          ' WHERE requires every column to still hold the value it had when the row was loaded.
          AccAdapter.UpdateCommand = New OleDbCommand
          AccAdapter.UpdateCommand.Connection = AccessConnection
          ' The nullable columns MDO_BESCHREIB and the three date columns use "equal, or both
          ' NULL" because a plain = comparison is never true when the column is NULL. If the WHERE
          ' clause matches no row, DataAdapter.Update raises a DBConcurrencyException for that row
          ' by default.
          AccAdapter.UpdateCommand.CommandText = "UPDATE OFFLINE_MDO" & _
             " SET MDO_ID = @MDO_ID, FBD_ID = @FBD_ID, MDO_NUMMER = @MDO_NUMMER, MDO_BENENN = @MDO_BENENN, MDO_BESCHREIB = @MDO_BESCHREIB, MDO_FIRST_EXPORTED = @MDO_FIRST_EXPORTED, MDO_LAST_EXPORTED = @MDO_LAST_EXPORTED, MDO_LAST_SAVED = @MDO_LAST_SAVED, MDS_ID = @MDS_ID, MDT_ID = @MDT_ID" & _
             " WHERE (MDO_ID = @Original_MDO_ID) AND (FBD_ID = @Original_FBD_ID) AND (MDO_NUMMER = @Original_MDO_NUMMER) AND (MDO_BENENN = @Original_MDO_BENENN) AND (MDO_BESCHREIB = @Original_MDO_BESCHREIB OR @Original_MDO_BESCHREIB IS NULL AND MDO_BESCHREIB IS NULL) AND (MDO_FIRST_EXPORTED = @Original_MDO_FIRST_EXPORTED OR @Original_MDO_FIRST_EXPORTED IS NULL AND MDO_FIRST_EXPORTED IS NULL) AND (MDO_LAST_EXPORTED = @Original_MDO_LAST_EXPORTED OR @Original_MDO_LAST_EXPORTED IS NULL AND MDO_LAST_EXPORTED IS NULL) AND (MDO_LAST_SAVED = @Original_MDO_LAST_SAVED OR @Original_MDO_LAST_SAVED IS NULL AND MDO_LAST_SAVED IS NULL) AND (MDS_ID = @Original_MDS_ID) AND (MDT_ID = @Original_MDT_ID)"
          ' These names carry a ":" prefix while the SQL text uses "@". With OleDb the position in
          ' the collection, not the name, decides which placeholder receives the value.
          AccAdapter.UpdateCommand.Parameters.Add(New OleDbParameter(":MDO_ID", OleDbType.VarChar, 36, "MDO_ID"))
          AccAdapter.UpdateCommand.Parameters.Add(New OleDbParameter(":FBD_ID", OleDbType.VarChar, 36, "FBD_ID"))
          AccAdapter.UpdateCommand.Parameters.Add(New OleDbParameter(":MDO_NUMMER", OleDbType.VarChar, 12, "MDO_NUMMER"))
          AccAdapter.UpdateCommand.Parameters.Add(New OleDbParameter(":MDO_BENENN", OleDbType.VarChar, 255, "MDO_BENENN"))
          AccAdapter.UpdateCommand.Parameters.Add(New OleDbParameter(":MDO_BESCHREIB", OleDbType.VarChar, 255, "MDO_BESCHREIB"))
          AccAdapter.UpdateCommand.Parameters.Add(New OleDbParameter(":MDO_FIRST_EXPORTED", OleDbType.Date, 6, "MDO_FIRST_EXPORTED"))
          AccAdapter.UpdateCommand.Parameters.Add(New OleDbParameter(":MDO_LAST_EXPORTED", OleDbType.Date, 6, "MDO_LAST_EXPORTED"))
          AccAdapter.UpdateCommand.Parameters.Add(New OleDbParameter(":MDO_LAST_SAVED", OleDbType.Date, 6, "MDO_LAST_SAVED"))
          ' For the numeric IDs this overload sets precision 19 and scale 0, meaning whole numbers
          ' of up to 19 digits. DataRowVersion.Current supplies the edited value to the SET list.
          AccAdapter.UpdateCommand.Parameters.Add(New OleDbParameter(":MDS_ID", OleDbType.Numeric, 0, ParameterDirection.Input, False, 19, 0, "MDS_ID", DataRowVersion.Current, Nothing))
          AccAdapter.UpdateCommand.Parameters.Add(New OleDbParameter(":MDT_ID", OleDbType.Numeric, 0, ParameterDirection.Input, False, 19, 0, "MDT_ID", DataRowVersion.Current, Nothing))
          ' The Original_ parameters read DataRowVersion.Original, the value from the last load or
          ' AcceptChanges, so the WHERE clause finds the row as it was stored even if the key
          ' columns were edited.
          AccAdapter.UpdateCommand.Parameters.Add(New OleDbParameter(":Original_MDO_ID", OleDbType.VarChar, 36, ParameterDirection.Input, False, 0, 0, "MDO_ID", DataRowVersion.Original, Nothing))
          AccAdapter.UpdateCommand.Parameters.Add(New OleDbParameter(":Original_FBD_ID", OleDbType.VarChar, 36, ParameterDirection.Input, False, 0, 0, "FBD_ID", DataRowVersion.Original, Nothing))
          AccAdapter.UpdateCommand.Parameters.Add(New OleDbParameter(":Original_MDO_NUMMER", OleDbType.VarChar, 12, ParameterDirection.Input, False, 0, 0, "MDO_NUMMER", DataRowVersion.Original, Nothing))
          AccAdapter.UpdateCommand.Parameters.Add(New OleDbParameter(":Original_MDO_BENENN", OleDbType.VarChar, 255, ParameterDirection.Input, False, 0, 0, "MDO_BENENN", DataRowVersion.Original, Nothing))
          AccAdapter.UpdateCommand.Parameters.Add(New OleDbParameter(":Original_MDO_BESCHREIB", OleDbType.VarChar, 255, ParameterDirection.Input, False, 0, 0, "MDO_BESCHREIB", DataRowVersion.Original, Nothing))
          AccAdapter.UpdateCommand.Parameters.Add(New OleDbParameter(":Original_MDO_FIRST_EXPORTED", OleDbType.Date, 6, ParameterDirection.Input, False, 0, 0, "MDO_FIRST_EXPORTED", DataRowVersion.Original, Nothing))
          AccAdapter.UpdateCommand.Parameters.Add(New OleDbParameter(":Original_MDO_LAST_EXPORTED", OleDbType.Date, 6, ParameterDirection.Input, False, 0, 0, "MDO_LAST_EXPORTED", DataRowVersion.Original, Nothing))
          AccAdapter.UpdateCommand.Parameters.Add(New OleDbParameter(":Original_MDO_LAST_SAVED", OleDbType.Date, 6, ParameterDirection.Input, False, 0, 0, "MDO_LAST_SAVED", DataRowVersion.Original, Nothing))
          AccAdapter.UpdateCommand.Parameters.Add(New OleDbParameter(":Original_MDS_ID", OleDbType.Numeric, 0, ParameterDirection.Input, False, 19, 0, "MDS_ID", DataRowVersion.Original, Nothing))
          AccAdapter.UpdateCommand.Parameters.Add(New OleDbParameter(":Original_MDT_ID", OleDbType.Numeric, 0, ParameterDirection.Input, False, 19, 0, "MDT_ID", DataRowVersion.Original, Nothing))


          AccAdapter.DeleteCommand = New OleDbCommand
          AccAdapter.DeleteCommand.Connection = AccessConnection
          ' The row is identified by MDO_ID alone, so a delete is not checked against concurrent
          ' changes to the other columns.
          AccAdapter.DeleteCommand.CommandText = "DELETE FROM OFFLINE_MDO WHERE (MDO_ID = :MDO_ID)"
          paramMDO_ID = AccAdapter.DeleteCommand.Parameters.Add(New OleDbParameter(":MDO_ID", OleDbType.VarChar, 36))
          paramMDO_ID.SourceColumn = "MDO_ID"
          ' The Original version is used so that a row whose MDO_ID was edited before it was
          ' deleted still removes the stored record.
          paramMDO_ID.SourceVersion = DataRowVersion.Original
          ' The configured adapter is published only at the end of the branch, so an exception
          ' part-way through leaves the previous field value in place.
          mMasterdossierAdapter = AccAdapter
        Case DBTypeEnumeration.OracleDB
          ' Mit einer nicht gesetzten DBType-Eigenschaft geht man von Oracle als DB aus
          OraAdapter.SelectCommand = New OracleCommand
          OraAdapter.SelectCommand.Connection = mOracleConnection
          ' Unlike the Access branch, the Oracle select has no language filter and loads every row
          ' of V_MASTERDOSSIER.
          OraAdapter.SelectCommand.CommandText = "SELECT MDO_ID, MDO_NUMMER, MDO_BENENN, MDO_BESCHREIB, MDT_ID, MDT_NAME, FBD_ID, FBD_NUMMER, MDO_FIRST_EXPORTED, MDO_LAST_EXPORTED, MDO_LAST_SAVED, MDS_ID, MDS_NAME" & _
            " FROM V_MASTERDOSSIER"
          'Create the InsertCommand
          OraAdapter.InsertCommand = New OracleCommand
          OraAdapter.InsertCommand.Connection = OracleConnection
          OraAdapter.InsertCommand.CommandText = "Insert into OFFLINE_MDO(MDO_ID, MDO_NUMMER, MDO_BENENN, MDO_BESCHREIB, MDO_FIRST_EXPORTED, MDO_LAST_EXPORTED, MDO_LAST_SAVED, FBD_ID, MDS_ID, MDT_ID) VALUES (:MDO_ID, :MDO_NUMMER, :MDO_BENENN, :MDO_BESCHREIB, :MDO_FIRST_EXPORTED, :MDO_LAST_EXPORTED, :MDO_LAST_SAVED, :FBD_ID, :MDS_ID, :MDT_ID) "
          ' OracleClient binds by name, so each parameter name must match a ":" placeholder in the
          ' SQL text. The last argument maps the parameter to its DataTable column.
          OraAdapter.InsertCommand.Parameters.Add(New OracleParameter(":MDO_ID", OracleType.VarChar, 36, "MDO_ID"))
          OraAdapter.InsertCommand.Parameters.Add(New OracleParameter(":MDO_NUMMER", OracleType.VarChar, 12, "MDO_NUMMER"))
          OraAdapter.InsertCommand.Parameters.Add(New OracleParameter(":MDO_BENENN", OracleType.VarChar, 255, "MDO_BENENN"))
          OraAdapter.InsertCommand.Parameters.Add(New OracleParameter(":MDO_BESCHREIB", OracleType.VarChar, 255, "MDO_BESCHREIB"))
          ' The three date columns are sent as Oracle Timestamp values.
          OraAdapter.InsertCommand.Parameters.Add(New OracleParameter(":MDO_FIRST_EXPORTED", OracleType.Timestamp, 6, "MDO_FIRST_EXPORTED"))
          OraAdapter.InsertCommand.Parameters.Add(New OracleParameter(":MDO_LAST_EXPORTED", OracleType.Timestamp, 6, "MDO_LAST_EXPORTED"))
          OraAdapter.InsertCommand.Parameters.Add(New OracleParameter(":MDO_LAST_SAVED", OracleType.Timestamp, 6, "MDO_LAST_SAVED"))
          OraAdapter.InsertCommand.Parameters.Add(New OracleParameter(":FBD_ID", OracleType.VarChar, 36, "FBD_ID"))
          ' MDS_ID and MDT_ID are written as Oracle Number values.
          OraAdapter.InsertCommand.Parameters.Add(New OracleParameter(":MDS_ID", OracleType.Number, 19, "MDS_ID"))
          OraAdapter.InsertCommand.Parameters.Add(New OracleParameter(":MDT_ID", OracleType.Number, 19, "MDT_ID"))
          OraAdapter.UpdateCommand = New OracleCommand
          OraAdapter.UpdateCommand.Connection = OracleConnection
          ' This update uses the same optimistic concurrency pattern as the Access branch. Each
          ' Original_ name here appears twice in the NULL checks, and the named binding fills both
          ' occurrences from the same parameter.
          OraAdapter.UpdateCommand.CommandText = "UPDATE OFFLINE_MDO" & _
             " SET MDO_ID = :MDO_ID, FBD_ID = :FBD_ID, MDO_NUMMER = :MDO_NUMMER, MDO_BENENN = :MDO_BENENN, MDO_BESCHREIB = :MDO_BESCHREIB, MDO_FIRST_EXPORTED = :MDO_FIRST_EXPORTED, MDO_LAST_EXPORTED = :MDO_LAST_EXPORTED, MDO_LAST_SAVED = :MDO_LAST_SAVED, MDS_ID = :MDS_ID, MDT_ID = :MDT_ID" & _
             " WHERE (MDO_ID = :Original_MDO_ID) AND (FBD_ID = :Original_FBD_ID) AND (MDO_NUMMER = :Original_MDO_NUMMER) AND (MDO_BENENN = :Original_MDO_BENENN) AND (MDO_BESCHREIB = :Original_MDO_BESCHREIB OR :Original_MDO_BESCHREIB IS NULL AND MDO_BESCHREIB IS NULL) AND (MDO_FIRST_EXPORTED = :Original_MDO_FIRST_EXPORTED OR :Original_MDO_FIRST_EXPORTED IS NULL AND MDO_FIRST_EXPORTED IS NULL) AND (MDO_LAST_EXPORTED = :Original_MDO_LAST_EXPORTED OR :Original_MDO_LAST_EXPORTED IS NULL AND MDO_LAST_EXPORTED IS NULL) AND (MDO_LAST_SAVED = :Original_MDO_LAST_SAVED OR :Original_MDO_LAST_SAVED IS NULL AND MDO_LAST_SAVED IS NULL) AND (MDS_ID = :Original_MDS_ID) AND (MDT_ID = :Original_MDT_ID)"
          OraAdapter.UpdateCommand.Parameters.Add(New OracleParameter(":MDO_ID", OracleType.VarChar, 36, "MDO_ID"))
          OraAdapter.UpdateCommand.Parameters.Add(New OracleParameter(":FBD_ID", OracleType.VarChar, 36, "FBD_ID"))
          OraAdapter.UpdateCommand.Parameters.Add(New OracleParameter(":MDO_NUMMER", OracleType.VarChar, 12, "MDO_NUMMER"))
          OraAdapter.UpdateCommand.Parameters.Add(New OracleParameter(":MDO_BENENN", OracleType.VarChar, 255, "MDO_BENENN"))
          OraAdapter.UpdateCommand.Parameters.Add(New OracleParameter(":MDO_BESCHREIB", OracleType.VarChar, 255, "MDO_BESCHREIB"))
          OraAdapter.UpdateCommand.Parameters.Add(New OracleParameter(":MDO_FIRST_EXPORTED", OracleType.Timestamp, 6, "MDO_FIRST_EXPORTED"))
          OraAdapter.UpdateCommand.Parameters.Add(New OracleParameter(":MDO_LAST_EXPORTED", OracleType.Timestamp, 6, "MDO_LAST_EXPORTED"))
          OraAdapter.UpdateCommand.Parameters.Add(New OracleParameter(":MDO_LAST_SAVED", OracleType.Timestamp, 6, "MDO_LAST_SAVED"))
          ' Precision 19 and scale 0 here match those of the Access numeric ID parameters.
          OraAdapter.UpdateCommand.Parameters.Add(New OracleParameter(":MDS_ID", OracleType.Number, 0, ParameterDirection.Input, False, 19, 0, "MDS_ID", DataRowVersion.Current, Nothing))
          OraAdapter.UpdateCommand.Parameters.Add(New OracleParameter(":MDT_ID", OracleType.Number, 0, ParameterDirection.Input, False, 19, 0, "MDT_ID", DataRowVersion.Current, Nothing))
          ' The Original_ parameters carry the values loaded from the database, so the update
          ' affects a row only if nobody changed it since the load.
          OraAdapter.UpdateCommand.Parameters.Add(New OracleParameter(":Original_MDO_ID", OracleType.VarChar, 36, ParameterDirection.Input, False, 0, 0, "MDO_ID", DataRowVersion.Original, Nothing))
          OraAdapter.UpdateCommand.Parameters.Add(New OracleParameter(":Original_FBD_ID", OracleType.VarChar, 36, ParameterDirection.Input, False, 0, 0, "FBD_ID", DataRowVersion.Original, Nothing))
          OraAdapter.UpdateCommand.Parameters.Add(New OracleParameter(":Original_MDO_NUMMER", OracleType.VarChar, 12, ParameterDirection.Input, False, 0, 0, "MDO_NUMMER", DataRowVersion.Original, Nothing))
          OraAdapter.UpdateCommand.Parameters.Add(New OracleParameter(":Original_MDO_BENENN", OracleType.VarChar, 255, ParameterDirection.Input, False, 0, 0, "MDO_BENENN", DataRowVersion.Original, Nothing))
          OraAdapter.UpdateCommand.Parameters.Add(New OracleParameter(":Original_MDO_BESCHREIB", OracleType.VarChar, 255, ParameterDirection.Input, False, 0, 0, "MDO_BESCHREIB", DataRowVersion.Original, Nothing))
          OraAdapter.UpdateCommand.Parameters.Add(New OracleParameter(":Original_MDO_FIRST_EXPORTED", OracleType.Timestamp, 6, ParameterDirection.Input, False, 0, 0, "MDO_FIRST_EXPORTED", DataRowVersion.Original, Nothing))
          OraAdapter.UpdateCommand.Parameters.Add(New OracleParameter(":Original_MDO_LAST_EXPORTED", OracleType.Timestamp, 6, ParameterDirection.Input, False, 0, 0, "MDO_LAST_EXPORTED", DataRowVersion.Original, Nothing))
          OraAdapter.UpdateCommand.Parameters.Add(New OracleParameter(":Original_MDO_LAST_SAVED", OracleType.Timestamp, 6, ParameterDirection.Input, False, 0, 0, "MDO_LAST_SAVED", DataRowVersion.Original, Nothing))
          OraAdapter.UpdateCommand.Parameters.Add(New OracleParameter(":Original_MDS_ID", OracleType.Number, 0, ParameterDirection.Input, False, 19, 0, "MDS_ID", DataRowVersion.Original, Nothing))
          OraAdapter.UpdateCommand.Parameters.Add(New OracleParameter(":Original_MDT_ID", OracleType.Number, 0, ParameterDirection.Input, False, 19, 0, "MDT_ID", DataRowVersion.Original, Nothing))


          OraAdapter.DeleteCommand = New OracleCommand
          ' The delete command uses the field mOracleConnection, while the insert and update
          ' commands use OracleConnection.
          OraAdapter.DeleteCommand.Connection = mOracleConnection
          OraAdapter.DeleteCommand.CommandText = "DELETE FROM OFFLINE_MDO WHERE (MDO_ID = :MDO_ID)"
          ' The parameter gets no source column in the constructor, so the two lines that follow
          ' set SourceColumn and SourceVersion explicitly.
          oraParamMDO_ID = OraAdapter.DeleteCommand.Parameters.Add(New OracleParameter(":MDO_ID", OracleType.VarChar, 36))
          oraParamMDO_ID.SourceColumn = "MDO_ID"
          oraParamMDO_ID.SourceVersion = DataRowVersion.Original
          mMasterdossierAdapter = OraAdapter
      End Select
    Catch ex As Exception
      ' A failure is shown to the user at once and reported to the caller only through the False
      ' return value; the exception is not rethrown.
      hasError = True
      ' The caption and the text prefix come from ml_string with ids 3 and 4. The module and
      ' function name and the exception message are appended on a new line.
      MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & errMsg _
        & vbNewLine & ex.Message, ml_string(4, "Fehler!"), _
        MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    Return Not hasError
  End Function
  ''' <summary>
  ''' Builds a read-only adapter for the list of master dossier types; no insert, update or delete
  ''' command is set.
  ''' </summary>
  Private Function CreateMasterdossierArtAdapter() As Boolean
    Dim hasError = False
    Dim errMsg As String = "'" & mModuleName & "CreateMasterdossierArtAdapter'"
    Dim OraAdapter = New OracleDataAdapter
    Dim AccAdapter = New OleDbDataAdapter
    Dim paramLanguage As OleDbParameter
    Try
      ' Mit einer nicht gesetzten DBType-Eigenschaft geht man von Oracle als DB aus
      Select Case Me.DBType
        Case DBTypeEnumeration.AccessDB
          AccAdapter.SelectCommand = New OleDbCommand
          AccAdapter.SelectCommand.Connection = mAccessConnection
          ' The Access query returns MDT_LANGUAGE_ID as an extra column, while the Oracle query
          ' does not, so the filled DataTable has a different set of columns on each backend.
          AccAdapter.SelectCommand.CommandText = "SELECT MDT_ID, MDT_NAME, MDT_LANGUAGE_ID from V_MD_TYP where MDT_LANGUAGE_ID = @MDT_LANGUAGE_ID"
          paramLanguage = AccAdapter.SelectCommand.Parameters.Add("@MDT_LANGUAGE_ID", OleDbType.VarChar)
          ' The language code is fixed when the adapter is built, and a Nothing SprachCode becomes
          ' an empty string through the concatenation.
          paramLanguage.Value = KPAGlobals.SprachCode & ""

          mMasterdossierArtAdapter = AccAdapter
        Case DBTypeEnumeration.OracleDB
          ' Mit einer nicht gesetzten DBType-Eigenschaft geht man von Oracle als DB aus
          OraAdapter.SelectCommand = New OracleCommand
          OraAdapter.SelectCommand.Connection = mOracleConnection
          ' On Oracle the types are read from the MD_TYP table without any language filter.
          OraAdapter.SelectCommand.CommandText = "SELECT MDT_ID, MDT_NAME from MD_TYP"
          mMasterdossierArtAdapter = OraAdapter
      End Select
    Catch ex As Exception
      hasError = True
      MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & errMsg _
        & vbNewLine & ex.Message, ml_string(4, "Fehler!"), _
        MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    Return Not hasError
  End Function
  ''' <summary>
  ''' This function follows the same pattern as the type adapter, but it is Public, so code outside
  ''' the class can rebuild the status lookup adapter, for example after the language code has
  ''' changed.
  ''' </summary>
  Public Function CreateMasterdossierStatusAdapter() As Boolean
    Dim hasError = False
    Dim errMsg As String = "'" & mModuleName & "CreateMasterdossierStatusAdapter'"
    Dim OraAdapter = New OracleDataAdapter
    Dim AccAdapter = New OleDbDataAdapter
    Dim paramLanguage As OleDbParameter
    Try
      ' Mit einer nicht gesetzten DBType-Eigenschaft geht man von Oracle als DB aus
      Select Case Me.DBType
        Case DBTypeEnumeration.AccessDB
          AccAdapter.SelectCommand = New OleDbCommand
          AccAdapter.SelectCommand.Connection = mAccessConnection
          ' As with the types, Access reads a view filtered by the current language and includes
          ' the language column in the result.
          AccAdapter.SelectCommand.CommandText = "SELECT MDS_ID, MDS_NAME, MDS_LANGUAGE_ID from V_MDO_STATUS where MDS_LANGUAGE_ID = @MDS_LANGUAGE_ID"
          paramLanguage = AccAdapter.SelectCommand.Parameters.Add("@MDS_LANGUAGE_ID", OleDbType.VarChar)
          ' The language value is captured here when the adapter is built. Changing SprachCode
          ' later does not affect this adapter until the function is called again.
          paramLanguage.Value = KPAGlobals.SprachCode & ""

          mMasterdossierStatusAdapter = AccAdapter
        Case DBTypeEnumeration.OracleDB
          ' Mit einer nicht gesetzten DBType-Eigenschaft geht man von Oracle als DB aus
          OraAdapter.SelectCommand = New OracleCommand
          OraAdapter.SelectCommand.Connection = mOracleConnection
          ' On Oracle the statuses come from the MDO_STATUS table with only two columns and no
          ' language filter.
          OraAdapter.SelectCommand.CommandText = "SELECT MDS_ID, MDS_NAME from MDO_STATUS"
          mMasterdossierStatusAdapter = OraAdapter
      End Select
    Catch ex As Exception
      hasError = True
      MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & errMsg _
        & vbNewLine & ex.Message, ml_string(4, "Fehler!"), _
        MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    ' Returns True when DBType matched no Case, and in that situation mMasterdossierStatusAdapter
    ' keeps whatever value it had before.
    Return Not hasError
  End Function
End Class
