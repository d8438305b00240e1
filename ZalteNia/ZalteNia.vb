' Holds the database settings for either an Access database (through the Jet OLE DB provider) or
' an Oracle database, builds the matching connection, checks it by opening and closing it, and
' creates the data adapters the rest of the class works with. Callers set DBType and either
' AccessDBPath or the three Oracle properties first, then call CreateConnection, and only then
' TestDBConnection, because the test methods use the connection object that CreateConnection
' builds. CreateDataAdapters and CreateFBDImportAdapters run chains of helper creators that stop
' at the first failure. Errors are shown in a MessageBox and reported to the caller as False
' rather than thrown.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.OracleClient
Imports System.Text
Imports KPAGlobals

Partial Public Class ZalteNia

#Region "Module Variables"
    Private mKPAGlobals As KPAGlobals.KPAGlobals
    ''' <summary>
    ''' Chooses the branch in CreateConnection and TestDBConnection. Until it is set, it holds the
    ''' enum's default value.
    ''' </summary>
    Private mDBType As DBTypeEnumeration
    Private mOracleDB As String
    Private mOracleUsername As String
    Private mOraclePassword As String
    Private mAccessDBPath As String
    ''' <summary>
    ''' Only one of these two connections is rebuilt per CreateConnection call, depending on DBType.
    ''' The other keeps whatever it held before.
    ''' </summary>
    Private mAccessConnection As OleDbConnection
    Private mOracleConnection As OracleConnection
    ''' <summary>
    ''' Created empty in the constructor, so it is never Nothing unless a caller assigns Nothing
    ''' through MainDataSet.
    ''' </summary>
    Private mMainDataSet As DataSet

    ''' <summary>
    ''' These adapter fields are typed Object. The read-only properties further down cast them with
    ''' DirectCast, which passes Nothing through but throws InvalidCastException for any object that
    ''' is not an OleDbDataAdapter.
    ''' </summary>
    Private mPraeparatAdapter As Object
    Private mPraeparatTypAdapter As Object
    Private mPraeparatStatusAdapter As Object
    Private mTherapierichtungAdapter As Object
    Private mGalenischeFormAdapter As Object
    Private mGalenischeFormParentAdapter As Object
    Private mGalenischeFormPraezAdapter As Object
    Private mPotenzierungsArtAdapter As Object
    Private mQualitaetsMonographieAdapter As Object
    Private mMasterdossierAdapter As Object
    Private mMasterdossierArtAdapter As Object
    Private mMasterdossierStatusAdapter As Object
    Private mFirmenBasisDossierAdapter As Object
    Private mPraeparatMasterdossierAdapter As Object
    Private mPraeparatZusammensetzungAdapter As Object
    Private mStoffSynonymeAdapter As Object
    Private mSpezifischePotenzAdapter As Object
    Private mStoffDetailsAdapter As Object
    Private mStoffStatusAdapter As Object
    Private mStoffMeldeverfahrenAdapter As Object
    Private mHerstellverfahrenAdapter As Object
    Private mPraeparatGalenischeFormAdapter As Object
    Private mUnitAdapter As Object
    ''' <summary>
    ''' These two are Public fields, so other code can read or replace them directly without a
    ''' property.
    ''' </summary>
    Public mFensavoParameterAdapter As Object
    Public mTeriGafoImpAdapter As Object

    ''' <summary>
    ''' Adapters for message display, import and export work, and the exchange of substance data.
    ''' Several of them are created near the end of the CreateDataAdapters chain.
    ''' </summary>
    Private mMessageDisplayAdapter As Object
    Private mHerstellverfahrenImportAdapter As Object
    Private mPraeparatExportAdapter As Object
    Private mPraeparatMasterdossierExportAdapter As Object
    Private mMasterdossierExportAdapter As Object
    Private mPraeparatZusammensetzungExportAdapter As Object
    Private mPraeparatGalenischeFormExportAdapter As Object
    Private mStoffExImpAdapter As Object
    Private mStoffBezeichnungExImpAdapter As Object
    Private mStoffSynonymExImpAdapter As Object
    Private mStoffMeldeverfahrenExImpAdapter As Object
    Private mStoffListOfNamesExImpAdapter As Object

    ''' <summary>
    ''' Typed as OleDbDataAdapter, unlike the fields above, so ChangeFBDImportAdapter returns this
    ''' field without a cast.
    ''' </summary>
    Private mChangeFBDImportAdapter As OleDbDataAdapter
    Private mChangeFBDPraeparatAdapter As OleDbDataAdapter
#End Region

#Region " Konstanten "
    ''' <summary>
    ''' Ends with a dot so that a method name can be appended directly to build the text naming the
    ''' failing method in error messages.
    ''' </summary>
    Private mModuleName As String = "ZalteNia.ZalteNia."
#End Region

#Region " Constructor "
    ''' <summary>
    ''' Only creates the empty MainDataSet and stores the globals. No connection or adapter exists
    ''' until CreateConnection and CreateDataAdapters are called.
    ''' </summary>
    Public Sub New(ByVal KPAGlobals As KPAGlobals.KPAGlobals)
        MainDataSet = New DataSet
        Me.KPAGlobals = KPAGlobals
    End Sub
#End Region

#Region "Properties"
    Public Property KPAGlobals() As KPAGlobals.KPAGlobals
        Get
            Return (mKPAGlobals)
        End Get
        Set(ByVal value As KPAGlobals.KPAGlobals)
            mKPAGlobals = value
        End Set
    End Property

    Public Property AccessConnection() As OleDbConnection
        Get
            Return (mAccessConnection)
        End Get
        Set(ByVal Value As OleDbConnection)
            mAccessConnection = Value
        End Set
    End Property

    Public Property OracleConnection() As OracleConnection
        Get
            Return (mOracleConnection)
        End Get
        Set(ByVal Value As OracleConnection)
            mOracleConnection = Value
        End Set
    End Property

    ''' <summary>
    ''' The one DataSet this instance holds. Replacing it through the setter swaps the whole DataSet
    ''' object.
    ''' </summary>
    Public Property MainDataSet() As DataSet
        Get
            Return (mMainDataSet)
        End Get
        Set(ByVal Value As DataSet)
            mMainDataSet = Value
        End Set
    End Property

    Public Property DBType() As DBTypeEnumeration
        Get
            Return (mDBType)
        End Get
        Set(ByVal Value As DBTypeEnumeration)
            mDBType = Value
        End Set
    End Property

    Public Property OracleDB() As String
        Get
            Return (mOracleDB)
        End Get
        Set(ByVal Value As String)
            mOracleDB = Value
        End Set
    End Property

    Public Property OracleUsername() As String
        Get
            Return (mOracleUsername)
        End Get
        Set(ByVal Value As String)
            mOracleUsername = Value
        End Set
    End Property

    Public Property OraclePassword() As String
        Get
            Return (mOraclePassword)
        End Get
        Set(ByVal Value As String)
            mOraclePassword = Value
        End Set
    End Property

    Public Property AccessDBPath() As String
        Get
            Return (mAccessDBPath)
        End Get
        Set(ByVal Value As String)
            mAccessDBPath = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing if CreatePraeparatZusammensetzungAdapter has not stored an adapter yet. The
    ''' same holds for the other DirectCast properties below.
    ''' </summary>
    Public ReadOnly Property PraeparatZusammensetzungAdapter() As OleDb.OleDbDataAdapter
        Get
            Return DirectCast(mPraeparatZusammensetzungAdapter, OleDb.OleDbDataAdapter)
        End Get
    End Property

    Public ReadOnly Property PraeparatAdapter() As OleDb.OleDbDataAdapter
        Get
            Return DirectCast(mPraeparatAdapter, OleDb.OleDbDataAdapter)
        End Get
    End Property

    Public ReadOnly Property PraeparatGalenischeFormAdapter() As OleDb.OleDbDataAdapter
        Get
            Return DirectCast(mPraeparatGalenischeFormAdapter, OleDb.OleDbDataAdapter)
        End Get
    End Property

    Public ReadOnly Property ChangeFBDImportAdapter() As OleDb.OleDbDataAdapter
        Get
            Return mChangeFBDImportAdapter
        End Get
    End Property

    Public ReadOnly Property FirmenbasisdossierAdapter() As OleDb.OleDbDataAdapter
        Get
            Return DirectCast(mFirmenBasisDossierAdapter, OleDb.OleDbDataAdapter)
        End Get
    End Property

    Public ReadOnly Property PraeparatMasterdossierAdapter() As OleDb.OleDbDataAdapter
        Get
            Return DirectCast(mPraeparatMasterdossierAdapter, OleDb.OleDbDataAdapter)
        End Get
    End Property

    Public ReadOnly Property MasterdossierAdapter() As OleDb.OleDbDataAdapter
        Get
            Return DirectCast(mMasterdossierAdapter, OleDb.OleDbDataAdapter)
        End Get
    End Property

    Public ReadOnly Property MessageDisplayAdapter() As OleDb.OleDbDataAdapter
        Get
            Return DirectCast(mMessageDisplayAdapter, OleDb.OleDbDataAdapter)
        End Get
    End Property

    Public ReadOnly Property HerstellverfahrenImportAdapter() As OleDb.OleDbDataAdapter
        Get
            Return DirectCast(mHerstellverfahrenImportAdapter, OleDb.OleDbDataAdapter)
        End Get
    End Property

#End Region

#Region " Public Functions "

    ''' <summary>
    ''' Any exception from building the connection is caught and shown, so callers only see True or
    ''' False. The connection is built but not opened; TestDBConnection does the opening.
    ''' </summary>
    Public Function CreateConnection() As Boolean
        Dim ErrorOccured As Boolean = False
        ' For example, this gives "'ZalteNia.ZalteNia.CreateConnection'", quotes
        ' included, for the error message.
        Dim ModuleName As String = "'" & mModuleName & "CreateConnection'"

        Try
            ' Every DBType other than AccessDB goes to the Oracle branch, not only OracleDB.
            If DBType = DBTypeEnumeration.AccessDB Then
                CreateAccessConnection()

            Else
                CreateOracleConnection()
            End If

        Catch ex As Exception
            ErrorOccured = True
            ' The message joins the ml_string text, the quoted method name and the exception's own
            ' message on separate lines.
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not ErrorOccured
    End Function

    ''' <summary>
    ''' Builds the Jet connection string piece by piece. With AccessDBPath set to C:\data\kpa.mdb,
    ''' for example, it gives Provider="Microsoft.Jet.OLEDB.4.0";Data Source="C:\data\kpa.mdb";User
    ''' Id=admin; followed by Password=. The connection is not opened here.
    ''' </summary>
    Private Sub CreateAccessConnection()
        Dim iBuilder As New StringBuilder

        AccessConnection = New OleDb.OleDbConnection

        'Open Access database.
        iBuilder.Append("Provider=")
        ' Chr(34) is a double quote. Quoting the provider and the path keeps a value that contains
        ' spaces in one piece.
        iBuilder.Append(Chr(34))
        iBuilder.Append("Microsoft.Jet.OLEDB.4.0")
        iBuilder.Append(Chr(34))
        iBuilder.Append(";")
        iBuilder.Append("Data Source=")
        iBuilder.Append(Chr(34))
        iBuilder.Append(Me.AccessDBPath)
        iBuilder.Append(Chr(34))
        iBuilder.Append(";")
        iBuilder.Append("User Id=admin;")
        iBuilder.Append("Password=")
        AccessConnection.ConnectionString = iBuilder.ToString

    End Sub

    ''' <summary>
    ''' Joins the three Oracle properties without quoting. For example, user user1 and data source
    ''' db1 give "User id=user1; data source=db1; password=" followed by the password value.
    ''' </summary>
    Private Sub CreateOracleConnection()

        Dim iBuilder As New StringBuilder

        ' A new connection object is made on each call and replaces the one stored before.
        OracleConnection = New OracleConnection

        iBuilder.Append("User id=")
        iBuilder.Append(Me.OracleUsername)
        iBuilder.Append("; data source=")
        iBuilder.Append(Me.OracleDB)
        iBuilder.Append("; password=")
        iBuilder.Append(Me.OraclePassword)

        OracleConnection.ConnectionString = iBuilder.ToString

    End Sub

    ''' <summary>
    ''' Any DBType not listed here falls out of the Select, and the function returns False, the
    ''' default value of a Boolean function.
    ''' </summary>
    Public Function TestDBConnection() As Boolean
        Dim iDBType As DBTypeEnumeration = Me.DBType

        Select Case iDBType
        Case DBTypeEnumeration.OracleDB
            Return (Me.TestOracleConnection)
        Case DBTypeEnumeration.AccessDB
            Return (Me.TestAccessConnection)
        End Select

    End Function

    ''' <summary>
    ''' Checks the Access settings by opening and then closing AccessConnection. It returns True
    ''' only if both steps succeed, and on failure shows the exception message.
    ''' </summary>
    Private Function TestAccessConnection() As Boolean
        Dim ErrorOccured As Boolean
        Dim ModulName As String = "'" & mModuleName & "TestAccessConnection'"

        Try
            ' Closing first matters: Open on a connection that is already open throws
            ' InvalidOperationException, which would be reported as a failed test even when the
            ' database can be reached.
            If AccessConnection.State = ConnectionState.Open Then
                AccessConnection.Close()
            End If

            AccessConnection.Open()
            AccessConnection.Close()

        Catch ex As Exception

            ErrorOccured = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModulName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Hand)
        Finally
            ' Runs on success and on failure, so the connection is not left open when Open
            ' succeeded but a later step threw.
            If AccessConnection.State = ConnectionState.Open Then
                AccessConnection.Close()
            End If
        End Try

        Return (Not ErrorOccured)
    End Function

    ''' <summary>
    ''' The same open-then-close check as TestAccessConnection, applied to OracleConnection.
    ''' </summary>
    Private Function TestOracleConnection() As Boolean
        Dim ErrorOccured As Boolean
        Dim ModulName As String = "'" & mModuleName & "TestOracleConnection'"

        Try
            If OracleConnection.State = ConnectionState.Open Then
                OracleConnection.Close()
            End If

            OracleConnection.Open()
            OracleConnection.Close()

        Catch ex As Exception
            ErrorOccured = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModulName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try

        Return Not ErrorOccured
    End Function




    ''' <summary>
    ''' Calls each helper creator in turn. The first one that returns False ends the chain with
    ''' False, so the helpers after it are never called and their fields keep their previous values.
    ''' The result is True only when every helper returned True.
    ''' </summary>
    Public Function CreateDataAdapters() As Boolean

        If Not CreatePraeparateAdapter() Then
            Return False
        ElseIf Not CreatePraeparatTypAdapter() Then
            Return False
        ElseIf Not CreatePraeparatStatusAdapter() Then
            Return False
        ElseIf Not CreateTherapierichtungAdapter() Then
            Return False
        ElseIf Not CreateGalenischeFormAdapter() Then
            Return False
        ElseIf Not CreateGalenischeFormParentAdapter() Then
            Return False
        ElseIf Not CreateGalenischeFormPraezAdapter() Then
            Return False
        ElseIf Not CreatePotenzierungsArtAdapter() Then
            Return False
        ElseIf Not CreateQualitaetsMonographieAdapter() Then
            Return False
        ElseIf Not CreateUnitAdapter() Then
            Return False
        ElseIf Not CreateMasterdossierAdapter() Then
            Return False
        ElseIf Not CreateMasterdossierArtAdapter() Then
            Return False
        ElseIf Not CreateMasterdossierStatusAdapter() Then
            Return False
        ElseIf Not CreateFirmenBasisDossierAdapter() Then
            Return False
        ElseIf Not CreatePraeparatMasterdossierAdapter() Then
            Return False
        ElseIf Not CreatePraeparatZusammensetzungAdapter() Then
            Return False
        ElseIf Not CreateSpezifischePotenzAdapter() Then
            Return False
        ElseIf Not CreateStoffSynonymeAdapter() Then
            Return False
        ElseIf Not CreateStoffDetailsAdapter() Then
            Return False

        ElseIf Not CreateStoffMeldeverfahrenAdapter() Then
            Return False

        ElseIf Not CreateHerstellverfahrenAdapter() Then
            Return False

        ElseIf Not CreatePraeparatGalenischeFormAdapter() Then
            Return False
        ElseIf Not CreateFensavoParameterAdapter() Then
            Return False
        ElseIf Not CreateTeriGafoImpAdapter() Then
            Return False


            'Export Adapters 
        ElseIf Not CreateMasterdossierExportAdapter() Then
            Return False
        ElseIf Not CreatePraeparatExportAdapter() Then
            Return False
        ElseIf Not CreatePraeparatMasterdossierExportAdapter() Then
            Return False
        ElseIf Not CreatePraeparatMasterdossierExportAdapter() Then
            Return False
        ElseIf Not CreatePraeparatZusammensetzungExportAdapter() Then
            Return False
        ElseIf Not CreatePraeparatGalenischeFormExportAdapter() Then
            Return False

            'Export Import Stoffsynonyme

        ElseIf Not CreateStoffExImpAdapter() Then
            Return False
        ElseIf Not CreateStoffBezeichnungExImpAdapter() Then
            Return False
        ElseIf Not CreateStoffSynonymExImpAdapter() Then
            Return False
        ElseIf Not CreateStoffMeldeverfahrenExImpAdapter() Then
            Return False
        ElseIf Not CreateStoffListOfNamesExImpAdapter() Then
            Return False


        ElseIf Not CreateMessageDisplayAdapter() Then
            Return False
        ElseIf Not CreateHerstellverfahrenImportAdapter() Then
            Return False

        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Runs a shorter chain for the company base dossier import, with the same
    ''' stop-at-first-failure rule. Three of its helpers are also called by CreateDataAdapters, so
    ''' calling both methods runs those helpers twice.
    ''' </summary>
    Public Function CreateFBDImportAdapters() As Boolean

        'ChangeImportAdapter Erstellen. Virtuelle Tabelle für eine Firmenbasisdossierinformationsimport Tabelle für Commitchanges
        If Not CreateChangeFBDImportAdapter() Then
            ' The change-import adapter comes first, so if it fails none of the shared adapters
            ' are rebuilt.
            Return False
        ElseIf Not CreateFirmenBasisDossierAdapter() Then
            Return False
        ElseIf Not CreatePraeparateAdapter() Then
            Return False
        ElseIf Not CreatePraeparatGalenischeFormAdapter() Then
            Return False
        ElseIf Not CreatePraeparatZusammensetzungAdapter() Then
            Return False
        Else
            Return True
        End If
    End Function

#End Region

End Class
