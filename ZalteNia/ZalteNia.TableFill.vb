' Loads tables from the active database into a DataSet supplied by the caller, one table per
' method. Every method follows one path: choose the adapter type from DBType (Oracle or Access),
' fill a fresh DataTable, give it a fixed name, add it to the DataSet and report success as a
' Boolean. The adapters, DBType and mModuleName are class state that must be set up before any of
' these calls. No exception leaves these methods: each one catches the error, shows a blocking
' message box and returns False. Table names must be unique within one DataSet, so each method can
' succeed only once per DataSet.
#Region "Imports"

Imports System.Data.OleDb
Imports System.Data.OracleClient
Imports System.Windows.Forms

#End Region

Partial Public Class ZalteNia


#Region "Datadapters"

    'Adapter to fill the PRAEP_TYP table

    'Adapter to fill the PRAEP_STATUS table

    'Adapter to fill the THERAPIE_RICHTUNG table

    'Adapter to fill the GALENISCHEFORM table

    'Adapter to fill the GALENISCHEFORMPARENT table

    'Adapter to fill the GALENISCHEFORMPRAEZ table

    'Adapter to fill the POTENZ table

    'Adapter to fill the QUALITAETS_MONOGR table

    'Adapter to fill the OFFLINE_MDO table

    'Adapter to fill the MD_TYP table

    'Adapter to fill the MDO_STATUS table

    'Adapter to fill the OFFLINE_FBD table

    'Adapter to fill the OFFLINE_PRAEP_MDS table

#End Region


#Region "Declarations"

#End Region


#Region "Table fill methods"

    ''' <summary>
    ''' Adds a table named PRAEP_TYP, filled through mPraeparatTypAdapter. Returns True when the
    ''' table was added. It also returns True when DBType matches neither case and nothing is added.
    ''' It returns False after any exception.
    ''' </summary>
    Public Function FillPraeparatTypTable(ByVal FillDS As DataSet) As Boolean

        ' Stays False unless the Catch block runs, so every path that ends without an exception
        ' reports success.
        Dim FillError As Boolean = False
        ' Built before the Try so the Catch can use it. It joins a leading apostrophe, mModuleName
        ' and the running method's name, read by reflection, so each copy reports its own name
        ' without a hard-coded string.
        Dim errorMessage As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod().Name

        Try

            ' Only the Oracle and Access values are handled. Any other DBType skips both cases,
            ' adds no table and still returns True.
            Select Case DBType

                Case DBTypeEnumeration.OracleDB
                    ' A new table on each call means the rows are never merged into an existing
                    ' table. The columns are built from the schema that the adapter's select
                    ' command returns.
                    Dim tb As New DataTable
                    ' CType throws InvalidCastException if the field holds another adapter kind,
                    ' for example an OleDbDataAdapter while DBType says Oracle. That exception
                    ' lands in the Catch, and the method returns False.
                    CType(mPraeparatTypAdapter, OracleDataAdapter).Fill(tb)
                    ' The name is set before Add because the DataSet would otherwise assign a
                    ' default name such as Table1, and callers find the table by this name.
                    tb.TableName = "PRAEP_TYP"
                    ' Add is the last step, so a failed Fill leaves FillDS unchanged. Add itself
                    ' throws DuplicateNameException if FillDS already holds a PRAEP_TYP table, for
                    ' example when this method is called twice with the same DataSet. In that case
                    ' the filled rows are discarded and the result is False.
                    FillDS.Tables.Add(tb)

                Case DBTypeEnumeration.AccessDB
                    Dim tb As New DataTable
                    ' Same steps as the Oracle case, using the OLE DB adapter type for Access.
                    CType(mPraeparatTypAdapter, OleDbDataAdapter).Fill(tb)
                    tb.TableName = "PRAEP_TYP"
                    FillDS.Tables.Add(tb)
            End Select

        Catch ex As Exception

            ' The failure is recorded before the dialog opens, so the result is False whatever the
            ' user does in the dialog.
            FillError = True
            ' The caption and the leading text come from MLString.ml_string, each called with a
            ' number and a German text. The body is that text, then the method label, then the
            ' exception message on a new line. MessageBox.Show blocks, so the method returns only
            ' after the user presses OK.
            System.Windows.Forms.MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & errorMessage & vbCrLf & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        ' Inverting the flag gives True for success. A caller can therefore chain these calls with
        ' AndAlso and stop at the first failure.
        Return Not FillError

    End Function


    ''' <summary>
    ''' Same pattern for PRAEP_STATUS through mPraeparatStatusAdapter. Tables added by earlier calls
    ''' are not removed when this one fails. For example, results of True, True, False across three
    ''' calls leave two new tables in FillDS.
    ''' </summary>
    Public Function FillPraeparatStatusTable(ByVal FillDS As DataSet) As Boolean

        Dim FillError As Boolean = False

        ' Each method builds its own label, so the message box names exactly the method that
        ' failed.
        Dim errorMessage As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod().Name

        Try

            Select Case DBType

                Case DBTypeEnumeration.OracleDB
                    Dim tb As New DataTable
                    CType(mPraeparatStatusAdapter, OracleDataAdapter).Fill(tb)
                    tb.TableName = "PRAEP_STATUS"
                    FillDS.Tables.Add(tb)

                Case DBTypeEnumeration.AccessDB
                    Dim tb As New DataTable
                    CType(mPraeparatStatusAdapter, OleDbDataAdapter).Fill(tb)
                    tb.TableName = "PRAEP_STATUS"
                    FillDS.Tables.Add(tb)
            End Select

        Catch ex As Exception

            FillError = True
            System.Windows.Forms.MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & errorMessage & vbCrLf & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not FillError

    End Function

    ''' <summary>
    ''' Unlike its neighbours, this method ignores DBType. It calls Fill on
    ''' HerstellverfahrenImportAdapter as declared, so it works with whatever adapter that member
    ''' holds. It names its table HERSTELLVERFAHREN, the same name FillHerstellverfahrenTable uses.
    ''' Only one of the two can therefore succeed on a given DataSet; the second Add throws
    ''' DuplicateNameException and returns False.
    ''' </summary>
    Public Function FillHerstellverfahrenImportTable(ByVal FillDS As DataSet) As Boolean

        Dim FillError As Boolean = False

        Dim errorMessage As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod().Name

        Try

            Dim tb As New DataTable
            ' No cast is made here, so there is no InvalidCastException path. Errors come from
            ' Fill, for example when the database cannot be reached, or from the Add below.
            HerstellverfahrenImportAdapter.Fill(tb)
            tb.TableName = "HERSTELLVERFAHREN"
            FillDS.Tables.Add(tb)

        Catch ex As Exception

            FillError = True
            System.Windows.Forms.MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & errorMessage & vbCrLf & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not FillError

    End Function


    ''' <summary>
    ''' Adds MSG_DISPLAY, always through the OLE DB adapter type whatever DBType says.
    ''' </summary>
    Public Function FillMessageDisplayTable(ByVal FillDS As DataSet) As Boolean

        Dim FillError As Boolean = False

        Dim errorMessage As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod().Name

        Try

            Dim tb As New DataTable
            ' The cast is fixed to OleDbDataAdapter. If mMessageDisplayAdapter holds any other
            ' adapter type, CType throws, the Catch shows the error and the method returns False.
            CType(mMessageDisplayAdapter, OleDbDataAdapter).Fill(tb)
            tb.TableName = "MSG_DISPLAY"
            FillDS.Tables.Add(tb)

        Catch ex As Exception

            FillError = True
            System.Windows.Forms.MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & errorMessage & vbCrLf & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not FillError

    End Function


    ''' <summary>
    ''' Adds THERAPIE_RICHTUNG through mTherapierichtungAdapter, with the same Oracle and Access
    ''' branches as the other methods.
    ''' </summary>
    Public Function FillTherapieRichtungTable(ByVal FillDS As DataSet) As Boolean

        ' Declared without an initializer. A Visual Basic Boolean local starts as False, so this
        ' behaves exactly like the methods that write = False.
        Dim FillError As Boolean

        Dim errorMessage As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod().Name

        Try

            Select Case DBType

                Case DBTypeEnumeration.OracleDB
                    Dim tb As New DataTable
                    CType(mTherapierichtungAdapter, OracleDataAdapter).Fill(tb)
                    tb.TableName = "THERAPIE_RICHTUNG"
                    FillDS.Tables.Add(tb)

                Case DBTypeEnumeration.AccessDB
                    Dim tb As New DataTable
                    CType(mTherapierichtungAdapter, OleDbDataAdapter).Fill(tb)
                    tb.TableName = "THERAPIE_RICHTUNG"
                    FillDS.Tables.Add(tb)
            End Select

        Catch ex As Exception

            FillError = True
            System.Windows.Forms.MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & errorMessage & vbCrLf & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not FillError

    End Function


    ''' <summary>
    ''' Adds GALENISCHEFORM through mGalenischeFormAdapter. None of these methods creates a
    ''' DataRelation or constraint between tables. Any link between this table and the
    ''' GALENISCHEFORMPARENT or GALENISCHEFORMPRAEZ tables has to be set up after filling.
    ''' </summary>
    Public Function FillGalenischeFormTable(ByVal FillDS As DataSet) As Boolean

        Dim FillError As Boolean

        Dim errorMessage As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod().Name

        Try

            Select Case DBType

                Case DBTypeEnumeration.OracleDB
                    Dim tb As New DataTable
                    CType(mGalenischeFormAdapter, OracleDataAdapter).Fill(tb)
                    tb.TableName = "GALENISCHEFORM"
                    FillDS.Tables.Add(tb)

                Case DBTypeEnumeration.AccessDB
                    Dim tb As New DataTable
                    CType(mGalenischeFormAdapter, OleDbDataAdapter).Fill(tb)
                    tb.TableName = "GALENISCHEFORM"
                    FillDS.Tables.Add(tb)
            End Select

        Catch ex As Exception

            FillError = True
            System.Windows.Forms.MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & errorMessage & vbCrLf & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not FillError

    End Function

    ''' <summary>
    ''' Adds GALENISCHEFORMPARENT through mGalenischeFormParentAdapter. Because each table is filled
    ''' separately, the order of calls has no effect on the rows loaded.
    ''' </summary>
    Public Function FillGalenischeFormParentTable(ByVal FillDS As DataSet) As Boolean

        Dim FillError As Boolean

        Dim errorMessage As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod().Name

        Try

            Select Case DBType

                Case DBTypeEnumeration.OracleDB
                    Dim tb As New DataTable
                    CType(mGalenischeFormParentAdapter, OracleDataAdapter).Fill(tb)
                    tb.TableName = "GALENISCHEFORMPARENT"
                    FillDS.Tables.Add(tb)
                Case DBTypeEnumeration.AccessDB
                    Dim tb As New DataTable
                    CType(mGalenischeFormParentAdapter, OleDbDataAdapter).Fill(tb)
                    tb.TableName = "GALENISCHEFORMPARENT"
                    FillDS.Tables.Add(tb)
            End Select

        Catch ex As Exception

            FillError = True
            System.Windows.Forms.MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & errorMessage & vbCrLf & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not FillError

    End Function

    ''' <summary>
    ''' Adds GALENISCHEFORMPRAEZ through mGalenischeFormPraezAdapter. The behaviour on error and on
    ''' an unknown DBType matches the other methods.
    ''' </summary>
    Public Function FillGalenischeFormPraezTable(ByVal FillDS As DataSet) As Boolean

        Dim FillError As Boolean

        Dim errorMessage As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod().Name

        Try

            Select Case DBType

                Case DBTypeEnumeration.OracleDB
                    Dim tb As New DataTable
                    CType(mGalenischeFormPraezAdapter, OracleDataAdapter).Fill(tb)
                    tb.TableName = "GALENISCHEFORMPRAEZ"
                    FillDS.Tables.Add(tb)

                Case DBTypeEnumeration.AccessDB
                    Dim tb As New DataTable
                    CType(mGalenischeFormPraezAdapter, OleDbDataAdapter).Fill(tb)
                    tb.TableName = "GALENISCHEFORMPRAEZ"
                    FillDS.Tables.Add(tb)
            End Select

        Catch ex As Exception

            FillError = True
            System.Windows.Forms.MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & errorMessage & vbCrLf & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not FillError

    End Function


    ''' <summary>
    ''' Adds a table named POTENZ, not one named after the method, through mPotenzierungsArtAdapter.
    ''' Lookups in the DataSet must use POTENZ. This table is separate from the SPEZIFISCHE_POTENZ
    ''' table added by FillSpezifischePotenzTable.
    ''' </summary>
    Public Function FillPotenzierungsArtTable(ByVal FillDS As DataSet) As Boolean

        Dim FillError As Boolean

        Dim errorMessage As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod().Name

        Try

            Select Case DBType

                Case DBTypeEnumeration.OracleDB
                    Dim tb As New DataTable
                    CType(mPotenzierungsArtAdapter, OracleDataAdapter).Fill(tb)
                    ' Renaming after Fill does not touch the database; it only sets the key under
                    ' which the DataSet stores the table.
                    tb.TableName = "POTENZ"
                    FillDS.Tables.Add(tb)

                Case DBTypeEnumeration.AccessDB
                    Dim tb As New DataTable
                    CType(mPotenzierungsArtAdapter, OleDbDataAdapter).Fill(tb)
                    tb.TableName = "POTENZ"
                    FillDS.Tables.Add(tb)
            End Select

        Catch ex As Exception

            FillError = True
            System.Windows.Forms.MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & errorMessage & vbCrLf & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not FillError

    End Function

    ''' <summary>
    ''' Adds QUALITAETS_MONOGR through mQualitaetsMonographieAdapter. The method name is spelled
    ''' differently from the adapter name, so callers must use this exact spelling.
    ''' </summary>
    Public Function FillQualtaetsMonographieTable(ByVal FillDS As DataSet) As Boolean

        Dim FillError As Boolean

        Dim errorMessage As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod().Name

        Try

            Select Case DBType

                Case DBTypeEnumeration.OracleDB
                    Dim tb As New DataTable
                    CType(mQualitaetsMonographieAdapter, OracleDataAdapter).Fill(tb)
                    tb.TableName = "QUALITAETS_MONOGR"
                    FillDS.Tables.Add(tb)

                Case DBTypeEnumeration.AccessDB
                    Dim tb As New DataTable
                    CType(mQualitaetsMonographieAdapter, OleDbDataAdapter).Fill(tb)
                    tb.TableName = "QUALITAETS_MONOGR"
                    FillDS.Tables.Add(tb)
            End Select

        Catch ex As Exception

            FillError = True
            System.Windows.Forms.MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & errorMessage & vbCrLf & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not FillError

    End Function

    ''' <summary>
    ''' Adds OFFLINE_MDO through mMasterdossierAdapter.
    ''' </summary>
    Public Function FillMasterdossierTable(ByVal FillDS As DataSet) As Boolean

        Dim FillError As Boolean

        Dim errorMessage As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod().Name

        Try

            Select Case DBType

                Case DBTypeEnumeration.OracleDB
                    Dim tb As New DataTable
                    ' The number of rows loaded depends entirely on the adapter's select command,
                    ' so an empty result still adds an empty OFFLINE_MDO table and returns True.
                    CType(mMasterdossierAdapter, OracleDataAdapter).Fill(tb)
                    tb.TableName = "OFFLINE_MDO"
                    FillDS.Tables.Add(tb)

                Case DBTypeEnumeration.AccessDB
                    Dim tb As New DataTable
                    CType(mMasterdossierAdapter, OleDbDataAdapter).Fill(tb)
                    tb.TableName = "OFFLINE_MDO"
                    FillDS.Tables.Add(tb)
            End Select

        Catch ex As Exception

            FillError = True
            System.Windows.Forms.MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & errorMessage & vbCrLf & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not FillError

    End Function

    ''' <summary>
    ''' Adds MD_TYP through mMasterdossierArtAdapter. The table name shares no wording with the
    ''' method name, so this method is the place to check which name to look up.
    ''' </summary>
    Public Function FillMasterdossierArtTable(ByVal FillDS As DataSet) As Boolean

        Dim FillError As Boolean

        Dim errorMessage As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod().Name

        Try

            Select Case DBType

                Case DBTypeEnumeration.OracleDB
                    Dim tb As New DataTable
                    CType(mMasterdossierArtAdapter, OracleDataAdapter).Fill(tb)
                    tb.TableName = "MD_TYP"
                    FillDS.Tables.Add(tb)

                Case DBTypeEnumeration.AccessDB
                    Dim tb As New DataTable
                    CType(mMasterdossierArtAdapter, OleDbDataAdapter).Fill(tb)
                    tb.TableName = "MD_TYP"
                    FillDS.Tables.Add(tb)
            End Select

        Catch ex As Exception

            FillError = True
            System.Windows.Forms.MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & errorMessage & vbCrLf & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not FillError

    End Function

    ''' <summary>
    ''' Adds MDO_STATUS through mMasterdossierStatusAdapter.
    ''' </summary>
    Public Function FillMasterdossierStatusTable(ByVal FillDS As DataSet) As Boolean

        Dim FillError As Boolean

        Dim errorMessage As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod().Name

        Try

            Select Case DBType

                Case DBTypeEnumeration.OracleDB
                    Dim tb As New DataTable
                    CType(mMasterdossierStatusAdapter, OracleDataAdapter).Fill(tb)
                    tb.TableName = "MDO_STATUS"
                    FillDS.Tables.Add(tb)

                Case DBTypeEnumeration.AccessDB
                    Dim tb As New DataTable
                    CType(mMasterdossierStatusAdapter, OleDbDataAdapter).Fill(tb)
                    tb.TableName = "MDO_STATUS"
                    FillDS.Tables.Add(tb)
            End Select

        Catch ex As Exception

            FillError = True
            System.Windows.Forms.MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & errorMessage & vbCrLf & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not FillError

    End Function

    ''' <summary>
    ''' Adds OFFLINE_FBD through mFirmenBasisDossierAdapter.
    ''' </summary>
    Public Function FillFirmenBasisDossierTable(ByVal FillDS As DataSet) As Boolean

        Dim FillError As Boolean = False

        Dim errorMessage As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod().Name

        Try

            Select Case DBType

                Case DBTypeEnumeration.OracleDB
                    Dim tb As New DataTable
                    CType(mFirmenBasisDossierAdapter, OracleDataAdapter).Fill(tb)
                    tb.TableName = "OFFLINE_FBD"
                    FillDS.Tables.Add(tb)

                Case DBTypeEnumeration.AccessDB
                    Dim tb As New DataTable
                    CType(mFirmenBasisDossierAdapter, OleDbDataAdapter).Fill(tb)
                    tb.TableName = "OFFLINE_FBD"
                    FillDS.Tables.Add(tb)
            End Select

        Catch ex As Exception

            FillError = True
            System.Windows.Forms.MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & errorMessage & vbCrLf & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not FillError

    End Function

    ''' <summary>
    ''' Adds OFFLINE_PRAEP_MDS through mPraeparatMasterdossierAdapter. Like the other OFFLINE_
    ''' tables, it is filled independently of OFFLINE_MDO.
    ''' </summary>
    Public Function FillPraeparatMasterdossierTable(ByVal FillDS As DataSet) As Boolean

        Dim FillError As Boolean = False

        Dim errorMessage As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod().Name

        Try

            Select Case DBType

                Case DBTypeEnumeration.OracleDB
                    Dim tb As New DataTable
                    CType(mPraeparatMasterdossierAdapter, OracleDataAdapter).Fill(tb)
                    tb.TableName = "OFFLINE_PRAEP_MDS"
                    FillDS.Tables.Add(tb)

                Case DBTypeEnumeration.AccessDB
                    Dim tb As New DataTable
                    CType(mPraeparatMasterdossierAdapter, OleDbDataAdapter).Fill(tb)
                    tb.TableName = "OFFLINE_PRAEP_MDS"
                    FillDS.Tables.Add(tb)
            End Select

        Catch ex As Exception

            FillError = True
            System.Windows.Forms.MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & errorMessage & vbCrLf & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not FillError

    End Function

    ''' <summary>
    ''' Adds OFFLINE_ZUS through mPraeparatZusammensetzungAdapter. The method name is spelled
    ''' Preaparat, while the adapter uses Praeparat, so searches for one spelling miss the other.
    ''' </summary>
    Public Function FillPreaparatZusammensetzungTable(ByVal FillDS As DataSet) As Boolean

        Dim FillError As Boolean = False

        Dim errorMessage As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod().Name

        Try

            Select Case DBType

                Case DBTypeEnumeration.OracleDB
                    Dim tb As New DataTable
                    CType(mPraeparatZusammensetzungAdapter, OracleDataAdapter).Fill(tb)
                    tb.TableName = "OFFLINE_ZUS"
                    FillDS.Tables.Add(tb)

                Case DBTypeEnumeration.AccessDB
                    Dim tb As New DataTable
                    CType(mPraeparatZusammensetzungAdapter, OleDbDataAdapter).Fill(tb)
                    tb.TableName = "OFFLINE_ZUS"
                    FillDS.Tables.Add(tb)
            End Select

        Catch ex As Exception

            FillError = True
            System.Windows.Forms.MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & errorMessage & vbCrLf & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not FillError

    End Function

    ''' <summary>
    ''' Adds SPEZIFISCHE_POTENZ through mSpezifischePotenzAdapter.
    ''' </summary>
    Public Function FillSpezifischePotenzTable(ByVal FillDS As DataSet) As Boolean

        Dim FillError As Boolean = False

        Dim errorMessage As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod().Name

        Try

            Select Case DBType

                Case DBTypeEnumeration.OracleDB
                    Dim tb As New DataTable
                    CType(mSpezifischePotenzAdapter, OracleDataAdapter).Fill(tb)
                    tb.TableName = "SPEZIFISCHE_POTENZ"
                    FillDS.Tables.Add(tb)

                Case DBTypeEnumeration.AccessDB
                    Dim tb As New DataTable
                    CType(mSpezifischePotenzAdapter, OleDbDataAdapter).Fill(tb)
                    tb.TableName = "SPEZIFISCHE_POTENZ"
                    FillDS.Tables.Add(tb)
            End Select

        Catch ex As Exception

            FillError = True
            System.Windows.Forms.MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & errorMessage & vbCrLf & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not FillError

    End Function

    ''' <summary>
    ''' Adds STOFFSYNONYME through mStoffSynonymeAdapter.
    ''' </summary>
    Public Function FillStoffSynonymeTable(ByVal FillDS As DataSet) As Boolean

        Dim FillError As Boolean = False

        Dim errorMessage As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod().Name

        Try

            Select Case DBType

                Case DBTypeEnumeration.OracleDB
                    Dim tb As New DataTable
                    CType(mStoffSynonymeAdapter, OracleDataAdapter).Fill(tb)
                    tb.TableName = "STOFFSYNONYME"
                    FillDS.Tables.Add(tb)

                Case DBTypeEnumeration.AccessDB
                    Dim tb As New DataTable
                    CType(mStoffSynonymeAdapter, OleDbDataAdapter).Fill(tb)
                    tb.TableName = "STOFFSYNONYME"
                    FillDS.Tables.Add(tb)
            End Select

        Catch ex As Exception

            FillError = True
            System.Windows.Forms.MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & errorMessage & vbCrLf & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not FillError

    End Function

    ''' <summary>
    ''' Adds STOFFDETAILS through mStoffDetailsAdapter.
    ''' </summary>
    Public Function FillStoffDetailsTable(ByVal FillDS As DataSet) As Boolean

        Dim FillError As Boolean = False

        Dim errorMessage As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod().Name

        Try

            Select Case DBType

                Case DBTypeEnumeration.OracleDB
                    Dim tb As New DataTable
                    CType(mStoffDetailsAdapter, OracleDataAdapter).Fill(tb)
                    tb.TableName = "STOFFDETAILS"
                    FillDS.Tables.Add(tb)

                Case DBTypeEnumeration.AccessDB
                    Dim tb As New DataTable
                    CType(mStoffDetailsAdapter, OleDbDataAdapter).Fill(tb)
                    tb.TableName = "STOFFDETAILS"
                    FillDS.Tables.Add(tb)
            End Select

        Catch ex As Exception

            FillError = True
            System.Windows.Forms.MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & errorMessage & vbCrLf & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not FillError

    End Function

    ''' <summary>
    ''' Adds STOFFMELDEVERFAHREN through mStoffMeldeverfahrenAdapter.
    ''' </summary>
    Public Function FillStoffMeldeverfahrenTable(ByVal FillDS As DataSet) As Boolean

        Dim FillError As Boolean = False

        Dim errorMessage As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod().Name

        Try

            Select Case DBType

                Case DBTypeEnumeration.OracleDB
                    Dim tb As New DataTable
                    CType(mStoffMeldeverfahrenAdapter, OracleDataAdapter).Fill(tb)
                    tb.TableName = "STOFFMELDEVERFAHREN"
                    FillDS.Tables.Add(tb)

                Case DBTypeEnumeration.AccessDB
                    Dim tb As New DataTable
                    CType(mStoffMeldeverfahrenAdapter, OleDbDataAdapter).Fill(tb)
                    tb.TableName = "STOFFMELDEVERFAHREN"
                    FillDS.Tables.Add(tb)
            End Select

        Catch ex As Exception

            FillError = True
            System.Windows.Forms.MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & errorMessage & vbCrLf & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not FillError

    End Function

    ''' <summary>
    ''' Adds HERSTELLVERFAHREN through mHerstellverfahrenAdapter and, unlike the import variant,
    ''' picks the adapter type from DBType. Both methods produce a table with the same name. The
    ''' first one called on a DataSet wins, and the other then fails on Add and reports False after
    ''' showing the message box.
    ''' </summary>
    Public Function FillHerstellverfahrenTable(ByVal FillDS As DataSet) As Boolean

        Dim FillError As Boolean = False

        Dim errorMessage As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod().Name

        Try

            Select Case DBType

                Case DBTypeEnumeration.OracleDB
                    Dim tb As New DataTable
                    CType(mHerstellverfahrenAdapter, OracleDataAdapter).Fill(tb)
                    ' This name must stay unique in FillDS. A table of the same name from the
                    ' import method makes the Add below throw.
                    tb.TableName = "HERSTELLVERFAHREN"
                    FillDS.Tables.Add(tb)

                Case DBTypeEnumeration.AccessDB
                    Dim tb As New DataTable
                    CType(mHerstellverfahrenAdapter, OleDbDataAdapter).Fill(tb)
                    tb.TableName = "HERSTELLVERFAHREN"
                    FillDS.Tables.Add(tb)
            End Select

        Catch ex As Exception

            FillError = True
            ' Even an expected duplicate-name failure is reported through the same dialog, so a
            ' caller that wants to avoid it must check FillDS.Tables.Contains before calling.
            System.Windows.Forms.MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & errorMessage & vbCrLf & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        ' True only if the HERSTELLVERFAHREN table was actually added, or if DBType matched
        ' neither database kind.
        Return Not FillError

    End Function


#End Region

End Class
