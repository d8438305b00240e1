' Copies the contents of six tables from an old Jet database file into a second database file,
' then swaps the files and keeps the old one as a timestamped backup. The constructor builds one
' OleDb connection per file but opens neither. CreateDataAdapters then builds, for each table, a
' select adapter on the old connection and an insert-only adapter on the new one. GetDataFromOldDB
' fills MainDataSet from the select adapters and copies every row into InsertDataSet, where the
' rows count as new; WriteDataToNewDB then pushes those rows through the insert adapters inside
' one transaction. The calls must come in that order, followed by RenameDataBases, and each step
' reports its own error in a message box and returns False instead of throwing.
Imports System.IO
Imports System.Text
Imports System.Data.OleDb
Imports System.Windows.Forms

Public Class FensavoDBUpdater

	'####################################################################################################
	'DieseKlasse dient dazu, die Datenstruktur der alten Fensavo-Datenbank so zu verändern, dass sie mit den
	'Vorgaben der neuen Datenbankstruktur übereinstimmt.
	'####################################################################################################

#Region "Member-Variables"
  ''' <summary>
  ''' Tables read from the old file, one per select adapter, each named after its source table; Fill
  ''' leaves their rows Unchanged, so an adapter Update on them would insert nothing.
  ''' </summary>
  Private mMainDataSet As DataSet
  ''' <summary>
  ''' Row-for-row copies of the MainDataSet tables, built by FillInsertDataSet; every row here is in
  ''' the Added state, which is what makes the insert adapters' Update calls run their InsertCommand
  ''' for it.
  ''' </summary>
  Private mInsertDataSet As DataSet
  Private mOldDBPath As String
  Private mNewDBPath As String
  ''' <summary>
  ''' Read side: only the select adapters use this connection, and nothing here opens it, so each
  ''' Fill opens and closes it on its own.
  ''' </summary>
  Private mSelectFromOldConnection As OleDbConnection
  ''' <summary>
  ''' Write side: every insert adapter uses this connection, and WriteDataToNewDB opens it
  ''' explicitly so that all inserts share one connection and one transaction.
  ''' </summary>
  Private mInsertIntoNewConnection As OleDbConnection

  'SelectAdapter
  Private mPraeparatSelectAdapter As OleDbDataAdapter
  'InsertAdapter
  Private mPraeparatInsertAdapter As OleDbDataAdapter

  'SelectAdapter
  Private mPraeparatGalenischeFormSelectAdapter As OleDbDataAdapter
  'InsertAdapter
  Private mPraeparatGalenischeFormInsertAdapter As OleDbDataAdapter

  'SelectAdapter
  Private mPraeparatMasterdossierSelectAdapter As OleDbDataAdapter
  'InsertAdapter
  Private mPraeparatMasterdossierInsertAdapter As OleDbDataAdapter

  'SelectAdapter
  Private mPraeparatZusammensetzungSelectAdapter As OleDbDataAdapter
  'InsertAdapter
  Private mPraeparatZusammensetzungInsertAdapter As OleDbDataAdapter

  'SelectAdapter
  Private mFirmenbasisdossierSelectAdapter As OleDbDataAdapter
  'InsertAdapter
  Private mFirmenbasisdossierInsertAdapter As OleDbDataAdapter

  'SelectAdapter
  Private mMasterdossierSelectAdapter As OleDbDataAdapter
  'InsertAdapter
  Private mMasterdossierInsertAdapter As OleDbDataAdapter
#End Region

#Region "Properties"
  ''' <summary>
  ''' Both data sets are created in the constructor; assigning another DataSet here changes where
  ''' GetDataFromOldDB and FillInsertDataSet put their tables.
  ''' </summary>
  Public Property MainDataSet() As DataSet
    Get
      Return mMainDataSet
    End Get
    Set(ByVal Value As DataSet)
      mMainDataSet = Value
    End Set
  End Property

  Public Property InsertDataSet() As DataSet
    Get
      Return mInsertDataSet
    End Get
    Set(ByVal Value As DataSet)
      mInsertDataSet = Value
    End Set
  End Property

  ''' <summary>
  ''' Read when the old connection string is built in the constructor; RenameDataBases reads the
  ''' field directly, so a later change affects the rename but not the already built connection.
  ''' </summary>
  Public Property OldDBPath() As String
    Get
      Return mOldDBPath
    End Get
    Set(ByVal Value As String)
      mOldDBPath = Value
    End Set
  End Property

  Public Property NewDBPath() As String
    Get
      Return mNewDBPath
    End Get
    Set(ByVal Value As String)
      mNewDBPath = Value
    End Set
  End Property

  ''' <summary>
  ''' The adapter builders copy the current connection object into their commands, so replacing it
  ''' after CreateDataAdapters leaves the existing adapters on the earlier connection.
  ''' </summary>
  Public Property SelectFromOldConnection() As OleDbConnection
    Get
      Return mSelectFromOldConnection
    End Get
    Set(ByVal Value As OleDbConnection)
      mSelectFromOldConnection = Value
    End Set
  End Property

  Public Property InsertIntoNewConnection() As OleDbConnection
    Get
      Return mInsertIntoNewConnection
    End Get
    Set(ByVal Value As OleDbConnection)
      mInsertIntoNewConnection = Value
    End Set
  End Property
#End Region

  ''' <summary>
  ''' Both paths are stored before the connections are built because the connection strings read
  ''' OldDBPath and NewDBPath; no file is opened or checked here, so a wrong path only shows up at
  ''' the first Fill or Open.
  ''' </summary>
  Public Sub New(ByVal oldDBPath As String, ByVal newDBPath As String)
    Me.OldDBPath = oldDBPath
    Me.NewDBPath = newDBPath
    MainDataSet = New DataSet
    InsertDataSet = New DataSet
    CreateSelectFromOldConnection()
    CreateInsertIntoNewConnection()
  End Sub

  ''' <summary>
  ''' Builds a Jet 4.0 OLE DB connection string for the old file and assigns it to a fresh
  ''' connection. The provider name and the path are each wrapped in double quotes, so a path
  ''' containing spaces or semicolons stays one value. Returns False after a message box if the
  ''' string is rejected.
  ''' </summary>
  Private Function CreateSelectFromOldConnection() As Boolean
    Dim Err As Boolean = False
    Dim ConnectionString As New System.Text.StringBuilder
    ' The connection object is created before the Try, so the field is not left Nothing even if
    ' the string cannot be assigned.
    mSelectFromOldConnection = New OleDbConnection
    Try
      ConnectionString.Append("Provider=")
      ConnectionString.Append(ControlChars.Quote)
      ConnectionString.Append("Microsoft.Jet.OLEDB.4.0")
      ConnectionString.Append(ControlChars.Quote)
      ConnectionString.Append(";")
      ConnectionString.Append("Data Source=")
      ConnectionString.Append(ControlChars.Quote)
      ConnectionString.Append(OldDBPath)
      ConnectionString.Append(ControlChars.Quote)
      ConnectionString.Append(";")
      ConnectionString.Append("User Id=admin;")
      ConnectionString.Append("Password=")
      mSelectFromOldConnection.ConnectionString = ConnectionString.ToString
    Catch Exc As Exception
      Err = True
      System.Windows.Forms.MessageBox.Show("Fehler in 'FensavoDBUpdater.CreateSelectFromOldConnection'" & ControlChars.NewLine & Exc.Message, "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    Return Not Err
  End Function

  ''' <summary>
  ''' Same construction as CreateSelectFromOldConnection but pointed at NewDBPath; this is the
  ''' connection that the insert adapters and the write transaction run on.
  ''' </summary>
  Private Function CreateInsertIntoNewConnection() As Boolean
    Dim Err As Boolean = False
    Dim ConnectionString As New System.Text.StringBuilder
    mInsertIntoNewConnection = New OleDbConnection
    Try
      ConnectionString.Append("Provider=")
      ConnectionString.Append(ControlChars.Quote)
      ConnectionString.Append("Microsoft.Jet.OLEDB.4.0")
      ConnectionString.Append(ControlChars.Quote)
      ConnectionString.Append(";")
      ConnectionString.Append("Data Source=")
      ConnectionString.Append(ControlChars.Quote)
      ConnectionString.Append(NewDBPath)
      ConnectionString.Append(ControlChars.Quote)
      ConnectionString.Append(";")
      ConnectionString.Append("User Id=admin;")
      ConnectionString.Append("Password=")
      mInsertIntoNewConnection.ConnectionString = ConnectionString.ToString
    Catch Exc As Exception
      Err = True
      System.Windows.Forms.MessageBox.Show("Fehler in 'FensavoDBUpdater.CreateInsertIntoNewConnection'" & ControlChars.NewLine & Exc.Message, "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    Return Not Err
  End Function

	''' <summary>
	''' Builds the twelve adapters per table, select then insert, and stops at the first builder
	''' that returns False. Each builder shows its own message box, so one failure gives one message
	''' and leaves the later adapter fields unset.
	''' </summary>
	Public Function CreateDataAdapters() As Boolean
    If Not CreatePraeparatSelectAdapter() Then
      Return False
    ElseIf Not CreatePraeparatInsertAdapter() Then
      Return False
    ElseIf Not CreatePraeparatGalenischeFormSelectAdapter() Then
      Return False
    ElseIf Not CreatePraeparatGalenischeFormInsertAdapter() Then
      Return False
    ElseIf Not CreatePraeparatMasterdossierSelectAdapter() Then
      Return False
    ElseIf Not CreatePraeparatMasterdossierInsertAdapter() Then
      Return False
    ElseIf Not CreatePraeparatZusammensetzungSelectAdapter() Then
      Return False
    ElseIf Not CreatePraeparatZusammensetzungInsertAdapter() Then
      Return False
    ElseIf Not CreateFirmenbasisdossierSelectAdapter() Then
      Return False
    ElseIf Not CreateFirmenbasisdossierInsertAdapter() Then
      Return False
    ElseIf Not CreateMasterdossierSelectAdapter() Then
      Return False
    ElseIf Not CreateMasterdossierInsertAdapter() Then
      Return False
    Else
      Return True
    End If
	End Function

  ''' <summary>
  ''' Select-only adapter for OFFLINE_PRP on the old connection; its column list fixes which columns
  ''' the filled DataTable has, and so also its copy in InsertDataSet.
  ''' </summary>
  Public Function CreatePraeparatSelectAdapter() As Boolean
		Dim Err As Boolean = False
		Dim Text2Show As String = "'FensavoDBUpdate.CreatePraeparatExportAdapter'"
    Dim SelectAdapter As New OleDbDataAdapter
		Try
      SelectAdapter.SelectCommand = New OleDbCommand
      SelectAdapter.SelectCommand.Connection = SelectFromOldConnection
      SelectAdapter.SelectCommand.CommandText = "SELECT " & _
                                                    "PRP_ID, " & _
                                                    "STF_ID, " & _
                                                    "PRP_SACHBEZ, " & _
                                                    "PRP_ART_NR, " & _
                                                    "PRP_FIRST_EXPORTED, " & _
                                                    "PRP_LAST_EXPORTED, " & _
                                                    "PRP_LAST_SAVED, " & _
                                                    "PRT_ID, " & _
                                                    "FBD_ID, " & _
                                                    "THR_ID, " & _
                                                    "GAF_ID, " & _
                                                    "PST_ID, " & _
                                                    "PRP_VALIDIERT " & _
                                                "FROM OFFLINE_PRP"
      ' The field is assigned only after the command is fully built, so on an exception it keeps
      ' its previous value.
      mPraeparatSelectAdapter = SelectAdapter
		Catch Exc As Exception
			Err = True
			System.Windows.Forms.MessageBox.Show("Unerwarteter Fehler in " & Text2Show & ControlChars.NewLine & Exc.Message, "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try
		Return Not Err
  End Function

  ''' <summary>
  ''' Insert-only adapter for OFFLINE_PRP on the new connection. OLE DB binds the ? placeholders by
  ''' position, not by name, so the Parameters.Add order must match the INSERT column list; FBD_ID
  ''' precedes PRT_ID in both here, unlike the select list, which does not matter because each
  ''' parameter takes its value by source column name.
  ''' </summary>
  Public Function CreatePraeparatInsertAdapter() As Boolean
    Dim Err As Boolean = False
    Dim Text2Show As String = "'FensavoDBUpdate.CreatePraeparatInsertAdapter'"
    Dim InsertAdapter As New OleDbDataAdapter
    Try
      InsertAdapter.InsertCommand = New OleDbCommand
      InsertAdapter.InsertCommand.Connection = InsertIntoNewConnection
      InsertAdapter.InsertCommand.CommandText = "Insert into OFFLINE_PRP(PRP_ID, STF_ID, PRP_SACHBEZ, " & _
                                                               "PRP_ART_NR, PRP_FIRST_EXPORTED, PRP_LAST_EXPORTED, " & _
                                                               "PRP_LAST_SAVED, FBD_ID, PRT_ID, THR_ID, GAF_ID, " & _
                                                               "PST_ID, PRP_VALIDIERT) " & _
                                                               "Values (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
      ' The fourth argument is the source column: for each Added row, Update copies that column's
      ' value from the row into the parameter before running the insert.
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter(":PRP_ID", OleDbType.VarChar, 36, "PRP_ID"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter(":STF_ID", OleDbType.VarChar, 36, "STF_ID"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter(":PRP_SACHBEZ", OleDbType.VarChar, 255, "PRP_SACHBEZ"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter(":PRP_ART_NR", OleDbType.VarChar, 255, "PRP_ART_NR"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter(":PRP_FIRST_EXPORTED", OleDbType.Date, 6, "PRP_FIRST_EXPORTED"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter(":PRP_LAST_EXPORTED", OleDbType.Date, 6, "PRP_LAST_EXPORTED"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter(":PRP_LAST_SAVED", OleDbType.Date, 6, "PRP_LAST_SAVED"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter(":FBD_ID", OleDbType.VarChar, 36, "FBD_ID"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter(":PRT_ID", OleDbType.Numeric, 19, "PRT_ID"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter(":THR_ID", OleDbType.Numeric, 19, "THR_ID"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter(":GAF_ID", OleDbType.Numeric, 19, "GAF_ID"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter(":PST_ID", OleDbType.Numeric, 19, "PST_ID"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter(":PRP_VALIDIERT", OleDbType.Numeric, 2, "PRP_VALIDIERT"))
      mPraeparatInsertAdapter = InsertAdapter
    Catch Exc As Exception
      Err = True
      System.Windows.Forms.MessageBox.Show("Unerwarteter Fehler in " & Text2Show & ControlChars.NewLine & Exc.Message, "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    Return Not Err

  End Function

  ''' <summary>
  ''' Reads the rows of OFFLINE_PRAEP_GFS, each carrying a PRP_ID, a GAF_ID and its own PRP_GAF_ID.
  ''' </summary>
  Public Function CreatePraeparatGalenischeFormSelectAdapter() As Boolean
    Dim Err As Boolean = False
    Dim Text2Show As String = "'FensavoDBUpdate.CreatePraeparatGalenischeFormSelectAdapter'"
    Dim SelectAdapter As New OleDbDataAdapter
    Try
      SelectAdapter.SelectCommand = New OleDbCommand
      SelectAdapter.SelectCommand.Connection = SelectFromOldConnection
      SelectAdapter.SelectCommand.CommandText = "SELECT " & _
                                                        "PRP_ID, " & _
                                                        "GAF_ID, " & _
                                                        "PRP_GAF_ID " & _
                                                      "FROM OFFLINE_PRAEP_GFS"
      mPraeparatGalenischeFormSelectAdapter = SelectAdapter
    Catch Exc As Exception
      Err = True
      System.Windows.Forms.MessageBox.Show("Unerwarteter Fehler in " & Text2Show & ControlChars.NewLine & Exc.Message, "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    Return Not Err
  End Function

  Public Function CreatePraeparatGalenischeFormInsertAdapter() As Boolean
    Dim Err As Boolean = False
    Dim Text2Show As String = "'FensavoDBUpdate.CreatePraeparatGalenischeFormInsertAdapter'"
    Dim InsertAdapter As New OleDbDataAdapter
    Try
      InsertAdapter.InsertCommand = New OleDbCommand
      InsertAdapter.InsertCommand.Connection = InsertIntoNewConnection
      ' Three ? placeholders are filled by position from the three parameters below, so the
      ' parameters must stay in the order PRP_ID, GAF_ID, PRP_GAF_ID.
      InsertAdapter.InsertCommand.CommandText = "Insert into OFFLINE_PRAEP_GFS(PRP_ID, GAF_ID, PRP_GAF_ID) " & _
                                                "values (?, ?, ?)"
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("PRP_ID", OleDbType.VarChar, 36, "PRP_ID"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("GAF_ID", OleDbType.Numeric, 0, "GAF_ID"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("PRP_GAF_ID", OleDbType.VarChar, 36, "PRP_GAF_ID"))
      mPraeparatGalenischeFormInsertAdapter = InsertAdapter
    Catch Exc As Exception
      Err = True
      System.Windows.Forms.MessageBox.Show("Unerwarteter Fehler in " & Text2Show & ControlChars.NewLine & Exc.Message, "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    Return Not Err
  End Function

  ''' <summary>
  ''' Reads the PRP_ID and MDO_ID pairs of OFFLINE_PRAEP_MDS, whose values match the key columns of
  ''' OFFLINE_PRP and OFFLINE_MDO.
  ''' </summary>
  Public Function CreatePraeparatMasterdossierSelectAdapter() As Boolean
    Dim Err As Boolean = False
    Dim Text2Show As String = "'FensavoDBUpdate.CreatePraeparatGalenischeFormAdapter'"
    Dim SelectAdapter As New OleDbDataAdapter
    Try
      SelectAdapter.SelectCommand = New OleDbCommand
      SelectAdapter.SelectCommand.Connection = SelectFromOldConnection
      SelectAdapter.SelectCommand.CommandText = "Select PRP_ID, MDO_ID from OFFLINE_PRAEP_MDS"
      mPraeparatMasterdossierSelectAdapter = SelectAdapter
    Catch Exc As Exception
      Err = True
      System.Windows.Forms.MessageBox.Show("Unerwarteter Fehler in " & Text2Show & ControlChars.NewLine & Exc.Message, "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    Return Not Err
  End Function

  Public Function CreatePraeparatMasterdossierInsertAdapter() As Boolean
    Dim Err As Boolean = False
    Dim Text2Show As String = "'FensavoDBUpdate.CreatePraeparatMasterdossierInsertAdapter'"
    Dim InsertAdapter As New OleDbDataAdapter
    Try
      InsertAdapter.InsertCommand = New OleDbCommand
      InsertAdapter.InsertCommand.Connection = InsertIntoNewConnection
      ' Named @ markers are used instead of ?, but the OLE DB provider still binds them in the
      ' order the parameters are added, not by matching names.
      InsertAdapter.InsertCommand.CommandText = "Insert into OFFLINE_PRAEP_MDS(PRP_ID, MDO_ID) " & _
                                                "Values (@PRP_ID, @MDO_ID)"
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@PRP_ID", OleDbType.VarChar, 36, "PRP_ID"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@MDO_ID", OleDbType.VarChar, 36, "MDO_ID"))
      mPraeparatMasterdossierInsertAdapter = InsertAdapter
    Catch Exc As Exception
      Err = True
      System.Windows.Forms.MessageBox.Show("Unerwarteter Fehler in " & Text2Show & ControlChars.NewLine & Exc.Message, "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    Return Not Err
  End Function

  ''' <summary>
  ''' Ten columns from OFFLINE_ZUS, among them PRP_ID, the key column of OFFLINE_PRP, and STF_ID.
  ''' </summary>
  Public Function CreatePraeparatZusammensetzungSelectAdapter() As Boolean
    Dim Err As Boolean = False
    Dim Text2Show As String = "'FensavoDBUpdate.CreatePraeparatZusammensetzungSelectAdapter'"
    Dim SelectAdapter As New OleDbDataAdapter
    Try
      SelectAdapter.SelectCommand = New OleDbCommand
      SelectAdapter.SelectCommand.Connection = SelectFromOldConnection
      SelectAdapter.SelectCommand.CommandText = "Select ZUS_ID, ZUS_POT_HOEHE, ZUS_MENGE, " & _
                                                "ZUE_ID, ZUS_PRAEZIS, PRP_ID, POT_ID, QUA_ID, " & _
                                                "HVF_ID, STF_ID " & _
                                                "from OFFLINE_ZUS"
      mPraeparatZusammensetzungSelectAdapter = SelectAdapter
    Catch Exc As Exception
      Err = True
      System.Windows.Forms.MessageBox.Show("Unerwarteter Fehler in " & Text2Show & ControlChars.NewLine & Exc.Message, "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    Return Not Err

  End Function

  Public Function CreatePraeparatZusammensetzungInsertAdapter() As Boolean
    Dim Err As Boolean = False
    Dim Text2Show As String = "'FensavoDBUpdate.CreatePraeparatZusammensetzungInsertAdapter'"
    Dim InsertAdapter As New OleDbDataAdapter
    Try
      InsertAdapter.InsertCommand = New OleDbCommand
      InsertAdapter.InsertCommand.Connection = InsertIntoNewConnection
      ' The VALUES list and the Parameters.Add calls below follow the same ten-column order, which
      ' positional binding requires.
      InsertAdapter.InsertCommand.CommandText = "Insert into OFFLINE_ZUS(ZUS_ID, ZUS_POT_HOEHE, " & _
                                                "ZUS_MENGE, ZUE_ID, ZUS_PRAEZIS, PRP_ID, " & _
                                                "POT_ID, QUA_ID, HVF_ID, STF_ID) " & _
                                                "values (@ZUS_ID, @ZUS_POT_HOEHE, @ZUS_MENGE, " & _
                                                "@ZUE_ID, @ZUS_PRAEZIS, @PRP_ID, @POT_ID, @QUA_ID, " & _
                                                "@HVF_ID, @STF_ID) "
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@ZUS_ID", OleDbType.VarChar, 36, "ZUS_ID"))
      ' For fixed-size types such as Double, the size argument is ignored by the provider.
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@ZUS_POT_HOEHE", OleDbType.Double, 0, "ZUS_POT_HOEHE"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@ZUS_MENGE", OleDbType.Double, 0, "ZUS_MENGE"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@ZUE_ID", OleDbType.Numeric, 10, "ZUE_ID"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@ZUS_PRAEZIS", OleDbType.VarChar, 65536, "ZUS_PRAEZIS"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@PRP_ID", OleDbType.VarChar, 36, "PRP_ID"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@POT_ID", OleDbType.Numeric, 19, "POT_ID"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@QUA_ID", OleDbType.Numeric, 19, "QUA_ID"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@HVF_ID", OleDbType.Numeric, 19, "HVF_ID"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@STF_ID", OleDbType.VarChar, 36, "STF_ID"))
      mPraeparatZusammensetzungInsertAdapter = InsertAdapter
    Catch Exc As Exception
      Err = True
      System.Windows.Forms.MessageBox.Show("Unerwarteter Fehler in " & Text2Show & ControlChars.NewLine & Exc.Message, "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    Return Not Err
  End Function

  ''' <summary>
  ''' Seven columns of OFFLINE_FBD. The select order differs from the insert order, which is
  ''' harmless because values travel from row to parameter by column name.
  ''' </summary>
  Public Function CreateFirmenbasisdossierSelectAdapter() As Boolean
    Dim Err As Boolean = False
    Dim Text2Show As String = "'FensavoDBUpdate.CreateFirmenbasisdossierSelectAdapter'"
    Dim SelectAdapter As New OleDbDataAdapter
    Try
      SelectAdapter.SelectCommand = New OleDbCommand
      SelectAdapter.SelectCommand.Connection = SelectFromOldConnection
      SelectAdapter.SelectCommand.CommandText = "SELECT " & _
                                                    "FBD_ID, " & _
                                                    "FBD_NUMMER, " & _
                                                    "FBD_BEMERK, " & _
                                                    "ZIH_NUMMER, " & _
                                                    "ZIH_BEMERK, " & _
                                                    "HST_NUMMER, " & _
                                                    "HST_BEMERK " & _
                                                  "FROM OFFLINE_FBD"
      mFirmenbasisdossierSelectAdapter = SelectAdapter
    Catch Exc As Exception
      Err = True
      System.Windows.Forms.MessageBox.Show("Unerwarteter Fehler in " & Text2Show & ControlChars.NewLine & Exc.Message, "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    Return Not Err
  End Function

  Public Function CreateFirmenbasisdossierInsertAdapter() As Boolean
    Dim Err As Boolean = False
    Dim Text2Show As String = "'FensavoDBUpdate.CreateFirmenbasisdossierInsertAdapter'"
    Dim InsertAdapter As New OleDbDataAdapter
    Try
      InsertAdapter.InsertCommand = New OleDbCommand
      InsertAdapter.InsertCommand.Connection = InsertIntoNewConnection
      ' The placeholder order is FBD_ID, the three NUMMER columns, then the three BEMERK columns,
      ' and the parameters below are added in exactly that order.
      InsertAdapter.InsertCommand.CommandText = "INSERT INTO OFFLINE_FBD(FBD_ID, FBD_NUMMER, ZIH_NUMMER, " & _
                                                "HST_NUMMER, FBD_BEMERK, ZIH_BEMERK, HST_BEMERK) " & _
                                                "VALUES (@FBD_ID, @FBD_NUMMER, @ZIH_NUMMER, @HST_NUMMER, " & _
                                                "@FBD_BEMERK, " & _
                                                "@ZIH_BEMERK, @HST_BEMERK)"
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@FBD_ID", OleDbType.VarChar, 36, "FBD_ID"))
      ' The sizes declare the maximum text length passed to the provider: 6 for FBD_NUMMER, 12 for
      ' ZIH_NUMMER and HST_NUMMER, 255 for each remark.
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@FBD_NUMMER", OleDbType.VarChar, 6, "FBD_NUMMER"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@ZIH_NUMMER", OleDbType.VarChar, 12, "ZIH_NUMMER"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@HST_NUMMER", OleDbType.VarChar, 12, "HST_NUMMER"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@FBD_BEMERK", OleDbType.VarChar, 255, "FBD_BEMERK"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@ZIH_BEMERK", OleDbType.VarChar, 255, "ZIH_BEMERK"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@HST_BEMERK", OleDbType.VarChar, 255, "HST_BEMERK"))
      mFirmenbasisdossierInsertAdapter = InsertAdapter
    Catch Exc As Exception
      Err = True
      System.Windows.Forms.MessageBox.Show("Unerwarteter Fehler in " & Text2Show & ControlChars.NewLine & Exc.Message, "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    Return Not Err
  End Function

  ''' <summary>
  ''' Ten columns of OFFLINE_MDO, including FBD_ID, the key column of OFFLINE_FBD, which is why
  ''' OFFLINE_FBD is written before this table in WriteDataToNewDB.
  ''' </summary>
  Public Function CreateMasterdossierSelectAdapter() As Boolean
    Dim Err As Boolean = False
    Dim Text2Show As String = "'FensavoDBUpdate.CreateMasterdossierSelectAdapter'"
    Dim SelectAdapter As New OleDbDataAdapter
    Try
      SelectAdapter.SelectCommand = New OleDbCommand
      SelectAdapter.SelectCommand.Connection = SelectFromOldConnection
      SelectAdapter.SelectCommand.CommandText = "SELECT " & _
                                                    "MDO_ID, " & _
                                                    "MDO_NUMMER, " & _
                                                    "MDO_BENENN, " & _
                                                    "MDO_BESCHREIB, " & _
                                                    "MDO_FIRST_EXPORTED, " & _
                                                    "MDO_LAST_EXPORTED, " & _
                                                    "MDO_LAST_SAVED, " & _
                                                    "FBD_ID, " & _
                                                    "MDS_ID, " & _
                                                    "MDT_ID " & _
                                                  "FROM OFFLINE_MDO"
      mMasterdossierSelectAdapter = SelectAdapter
    Catch Exc As Exception
      Err = True
      System.Windows.Forms.MessageBox.Show("Unerwarteter Fehler in " & Text2Show & ControlChars.NewLine & Exc.Message, "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    Return Not Err
  End Function

  Public Function CreateMasterdossierInsertAdapter() As Boolean
    Dim Err As Boolean = False
    Dim Text2Show As String = "'FensavoDBUpdate.CreateMasterdossierInsertAdapter'"
    Dim InsertAdapter As New OleDbDataAdapter
    Try
      InsertAdapter.InsertCommand = New OleDbCommand
      InsertAdapter.InsertCommand.Connection = InsertIntoNewConnection
      ' Ten @ markers in the same order as the column list and the parameters added below.
      InsertAdapter.InsertCommand.CommandText = "Insert into OFFLINE_MDO(MDO_ID, MDO_NUMMER, " & _
                                                "MDO_BENENN, MDO_BESCHREIB, MDO_FIRST_EXPORTED, " & _
                                                "MDO_LAST_EXPORTED, MDO_LAST_SAVED, FBD_ID, MDS_ID, " & _
                                                "MDT_ID) " & _
                                                "VALUES (@MDO_ID, @MDO_NUMMER, @MDO_BENENN, " & _
                                                "@MDO_BESCHREIB, @MDO_FIRST_EXPORTED, " & _
                                                "@MDO_LAST_EXPORTED, " & _
                                                "@MDO_LAST_SAVED, @FBD_ID, @MDS_ID, @MDT_ID) "
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@MDO_ID", OleDbType.VarChar, 36, "MDO_ID"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@MDO_NUMMER", OleDbType.VarChar, 12, "MDO_NUMMER"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@MDO_BENENN", OleDbType.VarChar, 255, "MDO_BENENN"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@MDO_BESCHREIB", OleDbType.VarChar, 255, "MDO_BESCHREIB"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@MDO_FIRST_EXPORTED", OleDbType.Date, 6, "MDO_FIRST_EXPORTED"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@MDO_LAST_EXPORTED", OleDbType.Date, 6, "MDO_LAST_EXPORTED"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@MDO_LAST_SAVED", OleDbType.Date, 6, "MDO_LAST_SAVED"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@FBD_ID", OleDbType.VarChar, 36, "FBD_ID"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@MDS_ID", OleDbType.Numeric, 19, "MDS_ID"))
      InsertAdapter.InsertCommand.Parameters.Add(New OleDbParameter("@MDT_ID", OleDbType.Numeric, 19, "MDT_ID"))
      mMasterdossierInsertAdapter = InsertAdapter
    Catch Exc As Exception
      Err = True
      System.Windows.Forms.MessageBox.Show("Unerwarteter Fehler in " & Text2Show & ControlChars.NewLine & Exc.Message, "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    Return Not Err
  End Function

  ''' <summary>
  ''' Fills one new DataTable per select adapter, names it after its source table and adds it to
  ''' MainDataSet, then has FillInsertDataSet copy everything. CreateDataAdapters must have
  ''' succeeded first, since an unset adapter raises an exception that lands in the Catch.
  ''' </summary>
  Public Function GetDataFromOldDB() As Boolean
    Dim Err As Boolean = False
    Dim Text2Show As String = "'FensavoDBUpdate.GetDataFromOldDB'"
    Try
      Dim Temp As DataTable
      Temp = New DataTable
      ' Fill opens the closed old connection, runs the SELECT and closes it again, so each table
      ' is read during its own short open.
      mPraeparatSelectAdapter.Fill(Temp)
      ' The name is set after Fill and is the key WriteDataToNewDB later uses to find the copy; a
      ' second call of this method adds a table with a name already in MainDataSet, which the
      ' DataSet rejects with an exception.
      Temp.TableName = "OFFLINE_PRP"
      MainDataSet.Tables.Add(Temp)

      Temp = New DataTable
      mPraeparatGalenischeFormSelectAdapter.Fill(Temp)
      Temp.TableName = "OFFLINE_PRAEP_GFS"
      MainDataSet.Tables.Add(Temp)

      Temp = New DataTable
      mPraeparatMasterdossierSelectAdapter.Fill(Temp)
      Temp.TableName = "OFFLINE_PRAEP_MDS"
      MainDataSet.Tables.Add(Temp)

      Temp = New DataTable
      mPraeparatZusammensetzungSelectAdapter.Fill(Temp)
      Temp.TableName = "OFFLINE_ZUS"
      MainDataSet.Tables.Add(Temp)

      Temp = New DataTable
      mFirmenbasisdossierSelectAdapter.Fill(Temp)
      Temp.TableName = "OFFLINE_FBD"
      MainDataSet.Tables.Add(Temp)

      Temp = New DataTable
      mMasterdossierSelectAdapter.Fill(Temp)
      Temp.TableName = "OFFLINE_MDO"
      MainDataSet.Tables.Add(Temp)

      ' A failed copy has already shown its own message, so this returns False directly without a
      ' second message box.
      If Not FillInsertDataSet() Then
				Return False
			End If
    Catch Exc As Exception
      Err = True
      System.Windows.Forms.MessageBox.Show("Unerwarteter Fehler in " & Text2Show & ControlChars.NewLine & Exc.Message, "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
		Return Not Err
  End Function

  ''' <summary>
  ''' Writes all rows of InsertDataSet into the new file in one transaction: either every table is
  ''' inserted and committed, or the transaction is rolled back and a message shows the exception
  ''' text. GetDataFromOldDB must have run first, or the table lookups below find nothing and Update
  ''' throws.
  ''' </summary>
  Public Function WriteDataToNewDB() As Boolean
    Dim Message As String
    Dim Transaction As OleDbTransaction
    Dim Err As Boolean = False
    Dim Text2Show As String = "'FensavoDBUpdate.WriteDataToNewDB'"
    Try
      mInsertIntoNewConnection.Open()
      ' OleDb requires every command run on a connection with a pending transaction to be enlisted
      ' in it, so each of the six InsertCommands gets the transaction before any Update runs.
      Transaction = InsertIntoNewConnection.BeginTransaction
      mFirmenbasisdossierInsertAdapter.InsertCommand.Transaction = Transaction
      mMasterdossierInsertAdapter.InsertCommand.Transaction = Transaction
      mPraeparatInsertAdapter.InsertCommand.Transaction = Transaction
      mPraeparatZusammensetzungInsertAdapter.InsertCommand.Transaction = Transaction
      mPraeparatMasterdossierInsertAdapter.InsertCommand.Transaction = Transaction
      mPraeparatGalenischeFormInsertAdapter.InsertCommand.Transaction = Transaction
      ' OFFLINE_FBD goes first, then OFFLINE_MDO and OFFLINE_PRP, which both carry FBD_ID, then
      ' OFFLINE_ZUS and the two link tables, which carry PRP_ID; so key values already exist in
      ' the new file when the rows referring to them arrive. Because the connection is already
      ' open, each Update leaves it open for the next table.
      mFirmenbasisdossierInsertAdapter.Update(InsertDataSet.Tables("OFFLINE_FBD"))
      mMasterdossierInsertAdapter.Update(mInsertDataSet.Tables("OFFLINE_MDO"))
      mPraeparatInsertAdapter.Update(InsertDataSet.Tables("OFFLINE_PRP"))
      mPraeparatZusammensetzungInsertAdapter.Update(InsertDataSet.Tables("OFFLINE_ZUS"))
      mPraeparatMasterdossierInsertAdapter.Update(InsertDataSet.Tables("OFFLINE_PRAEP_MDS"))
      mPraeparatGalenischeFormInsertAdapter.Update(InsertDataSet.Tables("OFFLINE_PRAEP_GFS"))
    Catch Exc As Exception
      Err = True
      Message = Exc.Message
    Finally
      ' The Finally runs on both paths; on error it rolls back only if BeginTransaction was
      ' reached, since a failed Open leaves Transaction unset.
      If Err Then
        If Transaction IsNot Nothing Then
          Transaction.Rollback()
        End If
        InsertIntoNewConnection.Close()
        System.Windows.Forms.MessageBox.Show("Unerwarteter Fehler in " & Text2Show & ControlChars.NewLine & Message, "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
      Else
        ' Commit comes before Close, so the connection is not closed while the transaction is
        ' still pending.
        Transaction.Commit()
        InsertIntoNewConnection.Close()
      End If
    End Try
    Return Not Err
  End Function

  ''' <summary>
  ''' Makes an Added copy of every table in MainDataSet, under the same name, in InsertDataSet. Rows
  ''' loaded by Fill are Unchanged and Update only runs InsertCommand for Added rows, so this copy
  ''' is what makes the inserts happen. Returns True, or False after a message box.
  ''' </summary>
  Public Function FillInsertDataSet()
    Dim Err As Boolean = False
    Try
      For Each Table As DataTable In MainDataSet.Tables
        Dim TempTable As New DataTable
        TempTable.TableName = Table.TableName
        For Each Column As DataColumn In Table.Columns
          ' Columns.Add with only a name creates a String column, so each copied value is held as
          ' text, and DBNull stays DBNull, until the insert parameter receives it.
          TempTable.Columns.Add(Column.ColumnName)
        Next
        ' The table is added before its rows are filled; if InsertDataSet already holds a table of
        ' that name, this throws and the Catch reports it.
        InsertDataSet.Tables.Add(TempTable)
        For Each Row As DataRow In Table.Rows
          Dim TempRow As DataRow = TempTable.NewRow
          For Each Column As DataColumn In Table.Columns
            TempRow.Item(Column.ColumnName) = Row.Item(Column.ColumnName)
          Next
          ' Rows.Add puts the new row into the Added state, which the insert adapters rely on.
          TempTable.Rows.Add(TempRow)
        Next
      Next
    Catch Exc As Exception
      Err = True
      System.Windows.Forms.MessageBox.Show("Fehler in 'SetupUpdateFensavoDB.FensavoDBUpdater.FillInsertDataSet'" & ControlChars.NewLine & Exc.Message, "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
		Return Not Err
  End Function

  ''' <summary>
  ''' Moves the old file aside as a backup in its own folder, then moves the new file to the old
  ''' file's path, so the updated database is found where the old one was.
  ''' </summary>
  Public Function RenameDataBases() As Boolean
    Dim Err As Boolean = False
    Dim Text2Show As String = "'FensavoDBUpdate.RenameDataBases'"
    Try
      Dim Time As Date = Now
      Dim Info As New FileInfo(mOldDBPath)
      Dim BackupDBPath As New System.Text.StringBuilder
      BackupDBPath.Append(Info.DirectoryName)
      BackupDBPath.Append(Path.DirectorySeparatorChar)
      ' Only the text before the first dot is kept. For example, "fensavo.v2.mdb" gives "fensavo",
      ' and the backup is written as "fensavo_<ddMMMyyyyHHmmss>_bak.mdb" in the same folder.
      BackupDBPath.Append(Split(Info.Name, ".")(0))
      BackupDBPath.Append("_")
      ' MMM gives the abbreviated month name of the current culture, so the backup name depends on
      ' the machine's language settings.
      BackupDBPath.Append(Format(Time, "dd"))
      BackupDBPath.Append(Format(Time, "MMM"))
      BackupDBPath.Append(Format(Time, "yyyy"))
      ' "HH" is the 24-hour clock.
      BackupDBPath.Append(Format(Time, "HH"))
      BackupDBPath.Append(Format(Time, "mm"))
      BackupDBPath.Append(Format(Time, "ss"))
      BackupDBPath.Append("_bak.mdb")
      ' Without an old file no backup is made and the new file is simply moved into place.
      ' File.Move throws when the target exists, so a backup of the same name from within the same
      ' second stops the method before the new file is moved.
      If File.Exists(mOldDBPath) Then
        File.Move(mOldDBPath, BackupDBPath.ToString)
      End If
      ' If this second move fails, the old file already sits under its backup name and the new
      ' file is still at NewDBPath.
      File.Move(mNewDBPath, mOldDBPath)
    Catch Exc As Exception
      Err = True
      System.Windows.Forms.MessageBox.Show("Fehler in '" & Text2Show & "'" & ControlChars.NewLine & Exc.Message, "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    Return Not Err
  End Function

End Class
