' Loads rows from an Oracle or Access database into named DataTables of a DataSet passed in by the
' caller, writes edited rows back, and links the preparation tables with relations. Each Fill
' method takes an adapter field that is built elsewhere in the class, casts it to the provider
' type chosen by DBType, fills a fresh DataTable, names it and adds it to the DataSet.
' CreatePraeparatZusammensetzungExportAdapter builds one of those adapters, so it must run before
' FillPreaparatZusammensetzungExportTable. CreateRelations needs OFFLINE_PRP, OFFLINE_ZUS,
' OFFLINE_PRAEP_GFS and OFFLINE_PRAEP_MDS to be loaded into MainDataSet first. Every method
' catches its own exceptions, shows a message box and returns False instead of throwing.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.OracleClient
Imports System.Reflection
Imports System.Exception
Imports System.Security.Cryptography
Imports KPAGlobals.KPAGlobals


Partial Public Class ZalteNia

    'Daten Adapter (Read/Write)
    '2032-Start
    '2032-End

    '3003-Start
    '3003-End

    'Offline Export Adapters

    'Offline Export Stoff
    'Offline Export Stoff List of Names

    'Angefügt 12.11.10 Change of FBD part

#Region "Functions & Procedures"
    ''' <summary>
    ''' Adds the rows read by mUnitAdapter as table ZUS_EINHEIT. Returns True if the table was
    ''' added, and also if DBType is neither OracleDB nor AccessDB, in which case nothing is added.
    ''' Returns False after showing a message box if any step throws.
    ''' </summary>
    Public Function FillUnitTable(ByVal FillDS As DataSet) As Boolean
        Dim Err As Boolean = False
        ' ModuleName is used only in the error message: a leading apostrophe, then mModuleName,
        ' then this method's name taken by reflection, so the text follows the method if it is
        ' renamed.
        Dim ModuleName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Try

            ' DirectCast requires mUnitAdapter to really be an adapter of the provider that
            ' matches DBType. A mismatch raises InvalidCastException, and the catch turns it into
            ' a False result.
            Select Case Me.DBType
                Case DBTypeEnumeration.OracleDB
                    Dim Intable As New DataTable
                    ' Fill opens the adapter's connection if it is closed and closes it again
                    ' afterwards. It creates the columns from the query result because Intable
                    ' starts without a schema.
                    DirectCast(mUnitAdapter, OracleDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "ZUS_EINHEIT"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

                Case DBTypeEnumeration.AccessDB
                    Dim Intable As New DataTable
                    DirectCast(mUnitAdapter, OleDbDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "ZUS_EINHEIT"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

            End Select
        Catch ex As Exception
            ' The prefix and caption come from ml_string entries 3 and 4. Every catch in this file
            ' uses the same pair, except the OracleException 2292 branch in
            ' UpdateFirmenBasisDossier.
            Err = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' The flag is inverted on return, so callers read True as success.
        Return Not Err
    End Function

    ''' <summary>
    ''' Has no DBType switch. Fill is called on mChangeFBDImportAdapter as it is declared, so any
    ''' adapter type stored there works. If the field is Nothing, the NullReferenceException becomes
    ''' a False result. The table is added as ChangeFBDImportTable.
    ''' </summary>
    Public Function FillChangeFBDImportTable(ByVal fillDS As DataSet) As Boolean
        Dim Err As Boolean = False
        Dim ModuleName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name

        Try
            Dim intable As New DataTable
            mChangeFBDImportAdapter.Fill(intable)
            ' Set the Table value
            intable.TableName = "ChangeFBDImportTable"
            ' Add the Table to the Dataset
            fillDS.Tables.Add(intable)

        Catch ex As Exception
            Err = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Not Err
    End Function

    ''' <summary>
    ''' Adds the rows of mFensavoParameterAdapter as FENSAVO_PARAMS, following the same
    ''' cast-fill-name-add steps as FillUnitTable.
    ''' </summary>
    Public Function FillFensavoParameterTable(ByVal FillDS As DataSet) As Boolean
        Dim Err As Boolean = False
        Dim ModuleName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Try
            ' If DBType matches neither case, FillDS is left unchanged and the method still
            ' reports success.
            Select Case Me.DBType
                Case DBTypeEnumeration.OracleDB
                    Dim Intable As New DataTable
                    DirectCast(mFensavoParameterAdapter, OracleDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "FENSAVO_PARAMS"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

                Case DBTypeEnumeration.AccessDB
                    Dim Intable As New DataTable
                    DirectCast(mFensavoParameterAdapter, OleDbDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "FENSAVO_PARAMS"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

            End Select
        Catch ex As Exception
            Err = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Not Err

    End Function

    ''' <summary>
    ''' Adds the rows of mTeriGafoImpAdapter as TERI_GAFO. Both provider branches produce the same
    ''' table name.
    ''' </summary>
    Public Function FillTeriGafoImportTable(ByVal FillDS As DataSet) As Boolean
        Dim Err As Boolean = False
        Dim ModuleName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Try

            Select Case Me.DBType
                Case DBTypeEnumeration.OracleDB
                    Dim Intable As New DataTable
                    DirectCast(mTeriGafoImpAdapter, OracleDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "TERI_GAFO"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

                Case DBTypeEnumeration.AccessDB
                    Dim Intable As New DataTable
                    DirectCast(mTeriGafoImpAdapter, OleDbDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "TERI_GAFO"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

            End Select
        Catch ex As Exception
            Err = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Not Err

    End Function

    ''' <summary>
    ''' Produces OFFLINE_PRAEP_GFS, the same name that FillPraeparatGalenischeFormExportTable uses.
    ''' On one DataSet only the first of the two succeeds; the second returns False on the duplicate
    ''' name. CreateRelations treats this table as a child of OFFLINE_PRP.
    ''' </summary>
    Public Function FillPraeparatGalenischeFormTable(ByVal FillDS As DataSet) As Boolean
        Dim Err As Boolean = False
        Dim ModuleName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Try

            Select Case Me.DBType
                Case DBTypeEnumeration.OracleDB
                    Dim Intable As New DataTable
                    DirectCast(mPraeparatGalenischeFormAdapter, OracleDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "OFFLINE_PRAEP_GFS"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

                Case DBTypeEnumeration.AccessDB
                    Dim Intable As New DataTable
                    DirectCast(mPraeparatGalenischeFormAdapter, OleDbDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "OFFLINE_PRAEP_GFS"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

            End Select
        Catch ex As Exception
            Err = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


        Return Not Err

    End Function
    ''' <summary>
    ''' Fills OFFLINE_PRP, the parent table of all three relations built by CreateRelations.
    ''' FillFBDPraeparatExportTable uses the same table name, so only one of them can fill a given
    ''' DataSet.
    ''' </summary>
    Public Function FillPraeparatExportTable(ByVal FillDS As DataSet) As Boolean
        ' Err has no initializer, but a VB Boolean starts as False, so a run without errors still
        ' returns True.
        Dim Err As Boolean
        Dim ModuleName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Try
            Select Case DBType
                Case DBTypeEnumeration.OracleDB
                    Dim Intable As New DataTable
                    DirectCast(mPraeparatExportAdapter, OracleDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "OFFLINE_PRP"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

                ' The Access branch differs from the Oracle one only in the adapter cast; the
                ' table name and the Add are the same.
                Case DBTypeEnumeration.AccessDB
                    Dim Intable As New DataTable
                    ' Get the Praeparate from Access
                    DirectCast(mPraeparatExportAdapter, OleDbDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "OFFLINE_PRP"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

            End Select
        Catch ex As Exception
            Err = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Not Err

    End Function

    ''' <summary>
    ''' Fills OFFLINE_PRP from mChangeFBDPraeparatAdapter without a cast or DBType check, so it does
    ''' not depend on the database type. It clashes by name with FillPraeparatExportTable on the
    ''' same DataSet.
    ''' </summary>
    Public Function FillFBDPraeparatExportTable(ByVal FillDS As DataSet) As Boolean
        Dim Err As Boolean
        Dim ModuleName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Try
            Dim Intable As New DataTable
            ' Get the Praeparate from Access
            mChangeFBDPraeparatAdapter.Fill(Intable)
            ' Set the Table value
            Intable.TableName = "OFFLINE_PRP"
            ' Add the Table to the Dataset
            FillDS.Tables.Add(Intable)

        Catch ex As Exception
            ' A null adapter field, a query error or a duplicate OFFLINE_PRP table all end up here
            ' and give False.
            Err = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Not Err

    End Function

    ''' <summary>
    ''' Adds OFFLINE_PRAEP_MDS, which CreateRelations joins to OFFLINE_PRP through PRP_ID as
    ''' PRAEPARAT_MASTERDOSSIER.
    ''' </summary>
    Public Function FillPraeparatMasterdossierExportTable(ByVal FillDS As DataSet) As Boolean
        Dim Err As Boolean = False
        Dim ModuleName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Try

            Select Case Me.DBType
                Case DBTypeEnumeration.OracleDB
                    Dim Intable As New DataTable
                    DirectCast(mPraeparatMasterdossierExportAdapter, OracleDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "OFFLINE_PRAEP_MDS"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

                Case DBTypeEnumeration.AccessDB
                    Dim Intable As New DataTable
                    DirectCast(mPraeparatMasterdossierExportAdapter, OleDbDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "OFFLINE_PRAEP_MDS"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

            End Select
        Catch ex As Exception
            Err = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Not Err
    End Function

    ''' <summary>
    ''' Adds OFFLINE_MDO. No relation in this file refers to it. Err starts as False by default
    ''' although it is not initialized.
    ''' </summary>
    Public Function FillMasterdossierExportTable(ByVal FillDS As DataSet) As Boolean
        Dim Err As Boolean
        Dim ModuleName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Try

            Select Case Me.DBType
                Case DBTypeEnumeration.OracleDB
                    Dim Intable As New DataTable
                    DirectCast(mMasterdossierExportAdapter, OracleDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "OFFLINE_MDO"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

                Case DBTypeEnumeration.AccessDB
                    Dim Intable As New DataTable
                    DirectCast(mMasterdossierExportAdapter, OleDbDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "OFFLINE_MDO"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

            End Select
        Catch ex As Exception
            Err = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Not Err
    End Function

    ''' <summary>
    ''' Fills OFFLINE_ZUS through the adapter built by CreatePraeparatZusammensetzungExportAdapter.
    ''' If that method has not run, the field is Nothing, DirectCast passes Nothing through, and
    ''' Fill throws a NullReferenceException that becomes False.
    ''' </summary>
    Public Function FillPreaparatZusammensetzungExportTable(ByVal FillDS As DataSet) As Boolean
        Dim Err As Boolean = False
        Dim ModuleName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Try

            Select Case Me.DBType
                Case DBTypeEnumeration.OracleDB
                    Dim Intable As New DataTable
                    ' With the Oracle query the table gets ten columns and no ZUE_ID column. Code
                    ' reading ZUE_ID from OFFLINE_ZUS works only with the Access backend.
                    DirectCast(mPraeparatZusammensetzungExportAdapter, OracleDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "OFFLINE_ZUS"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

                Case DBTypeEnumeration.AccessDB
                    Dim Intable As New DataTable
                    DirectCast(mPraeparatZusammensetzungExportAdapter, OleDbDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "OFFLINE_ZUS"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

            End Select
        Catch ex As Exception
            Err = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


        Return Not Err

    End Function

    ''' <summary>
    ''' Adds STOFF. The Access branch names the table before Fill, the Oracle branch after it; both
    ''' give the same result.
    ''' </summary>
    Public Function FillStoffExImpTable(ByVal FillDS As DataSet) As Boolean
        Dim Err As Boolean = False
        Dim ModuleName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Try

            Select Case Me.DBType
                Case DBTypeEnumeration.AccessDB
                    Dim Intable As New DataTable
                    ' Set the Table value
                    Intable.TableName = "STOFF"
                    ' Fill keeps the TableName already set on Intable and only adds columns and
                    ' rows to it.
                    DirectCast(mStoffExImpAdapter, OleDbDataAdapter).Fill(Intable)
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

                Case DBTypeEnumeration.OracleDB
                    Dim Intable As New DataTable
                    DirectCast(mStoffExImpAdapter, OracleDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "STOFF"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

            End Select
        Catch ex As Exception
            Err = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


        Return Not Err

    End Function

    ''' <summary>
    ''' Adds STOFF_BEZEICHNUNG, with the same steps and error handling as the other fill methods.
    ''' </summary>
    Public Function FillStoffBezeichnungExImpTable(ByVal FillDS As DataSet) As Boolean
        Dim Err As Boolean = False
        Dim ModuleName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Try

            Select Case Me.DBType
                Case DBTypeEnumeration.OracleDB
                    Dim Intable As New DataTable
                    DirectCast(mStoffBezeichnungExImpAdapter, OracleDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "STOFF_BEZEICHNUNG"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

                Case DBTypeEnumeration.AccessDB
                    Dim Intable As New DataTable
                    DirectCast(mStoffBezeichnungExImpAdapter, OleDbDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "STOFF_BEZEICHNUNG"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

            End Select
        Catch ex As Exception
            Err = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Not Err
    End Function

    ''' <summary>
    ''' Adds STOFF_MELDEVERFAHREN through mStoffMeldeverfahrenExImpAdapter.
    ''' </summary>
    Public Function FillStoffMeldeverfahrenExImpTable(ByVal FillDS As DataSet) As Boolean
        Dim Err As Boolean = False
        Dim ModuleName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Try

            Select Case Me.DBType
                Case DBTypeEnumeration.OracleDB
                    Dim Intable As New DataTable
                    DirectCast(mStoffMeldeverfahrenExImpAdapter, OracleDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "STOFF_MELDEVERFAHREN"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

                Case DBTypeEnumeration.AccessDB
                    Dim Intable As New DataTable
                    DirectCast(mStoffMeldeverfahrenExImpAdapter, OleDbDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "STOFF_MELDEVERFAHREN"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

            End Select
        Catch ex As Exception
            Err = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Not Err
    End Function

    ''' <summary>
    ''' Adds STOFF_SYNONYMS, plural. FillStoffSynonymExImpTable adds STOFF_SYNONYM, singular. The
    ''' names differ, so both tables can be in the same DataSet.
    ''' </summary>
    Public Function FillStoffListOfNamesExImpTable(ByVal FillDS As DataSet) As Boolean
        Dim Err As Boolean = False
        Dim ModuleName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Try

            Select Case Me.DBType
                Case DBTypeEnumeration.AccessDB
                    Dim Intable As New DataTable
                    DirectCast(mStoffListOfNamesExImpAdapter, OleDbDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "STOFF_SYNONYMS"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

                Case DBTypeEnumeration.OracleDB
                    Dim Intable As New DataTable
                    DirectCast(mStoffListOfNamesExImpAdapter, OracleDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "STOFF_SYNONYMS"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

            End Select
        Catch ex As Exception
            Err = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


        Return Not Err
    End Function

    ''' <summary>
    ''' Adds STOFF_SYNONYM through mStoffSynonymExImpAdapter. The Access case is tested first, which
    ''' does not change the result.
    ''' </summary>
    Public Function FillStoffSynonymExImpTable(ByVal FillDS As DataSet) As Boolean
        Dim Err As Boolean = False
        Dim ModuleName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Try

            Select Case Me.DBType
                Case DBTypeEnumeration.AccessDB
                    Dim Intable As New DataTable
                    DirectCast(mStoffSynonymExImpAdapter, OleDbDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "STOFF_SYNONYM"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

                Case DBTypeEnumeration.OracleDB
                    Dim Intable As New DataTable
                    DirectCast(mStoffSynonymExImpAdapter, OracleDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "STOFF_SYNONYM"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

            End Select
        Catch ex As Exception
            Err = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


        Return Not Err
    End Function

    ''' <summary>
    ''' Uses mPraeparatGalenischeFormExportAdapter but produces the same OFFLINE_PRAEP_GFS name as
    ''' FillPraeparatGalenischeFormTable. Use one of the two per DataSet.
    ''' </summary>
    Public Function FillPraeparatGalenischeFormExportTable(ByVal FillDS As DataSet) As Boolean
        Dim Err As Boolean = False
        Dim ModuleName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Try

            Select Case Me.DBType
                Case DBTypeEnumeration.OracleDB
                    Dim Intable As New DataTable
                    DirectCast(mPraeparatGalenischeFormExportAdapter, OracleDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "OFFLINE_PRAEP_GFS"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

                Case DBTypeEnumeration.AccessDB
                    Dim Intable As New DataTable
                    DirectCast(mPraeparatGalenischeFormExportAdapter, OleDbDataAdapter).Fill(Intable)
                    ' Set the Table value
                    Intable.TableName = "OFFLINE_PRAEP_GFS"
                    ' Add the Table to the Dataset
                    FillDS.Tables.Add(Intable)

            End Select
        Catch ex As Exception
            Err = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Not Err
    End Function

    ''' <summary>
    ''' Builds the read adapter for OFFLINE_ZUS and stores it in
    ''' mPraeparatZusammensetzungExportAdapter, which FillPreaparatZusammensetzungExportTable later
    ''' casts according to DBType. Call it again after a DBType change so the stored adapter matches
    ''' the new provider.
    ''' </summary>
    Public Function CreatePraeparatZusammensetzungExportAdapter() As Boolean
        Dim Err As Boolean = False
        Dim ModuleName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        ' An adapter of each provider is created, but only the one matching DBType is stored. For
        ' any other DBType the field keeps its previous value and the method returns True.
        Dim myOracleDataAdapter As New OracleDataAdapter
        Dim myOleDbAdapter As New OleDbDataAdapter
        Try

            Select Case Me.DBType
                Case DBTypeEnumeration.OracleDB
                    ' Create the SELECT-Command of the Adapter
                    myOracleDataAdapter.SelectCommand = New OracleCommand
                    ' The connection is only attached here, not opened. Fill opens it later, so a
                    ' missing or unusable OracleConnection shows up as an error in the fill
                    ' method, not here.
                    myOracleDataAdapter.SelectCommand.Connection = Me.OracleConnection
                    myOracleDataAdapter.SelectCommand.CommandText = "Select ZUS_ID, ZUS_POT_HOEHE, ZUS_MENGE, ZUS_PRAEZIS, ZUS_PRAEZIS_2, PRP_ID, POT_ID, QUA_ID, HVF_ID, STF_ID from OFFLINE_ZUS"
                    mPraeparatZusammensetzungExportAdapter = myOracleDataAdapter

                Case DBTypeEnumeration.AccessDB
                    ' Create the SELECT-Command of the Adapter
                    myOleDbAdapter.SelectCommand = New OleDbCommand
                    myOleDbAdapter.SelectCommand.Connection = Me.AccessConnection
                    ' The Access query also selects ZUE_ID, giving eleven columns against Oracle's
                    ' ten. The column set of the filled OFFLINE_ZUS table therefore depends on the
                    ' backend.
                    myOleDbAdapter.SelectCommand.CommandText = "Select ZUS_ID, ZUS_POT_HOEHE, ZUS_MENGE, ZUE_ID, ZUS_PRAEZIS, ZUS_PRAEZIS_2, PRP_ID, POT_ID, QUA_ID, HVF_ID, STF_ID from OFFLINE_ZUS"
                    ' Only a SelectCommand is assigned; no insert, update or delete command is set
                    ' on this adapter.
                    mPraeparatZusammensetzungExportAdapter = myOleDbAdapter

            End Select
        Catch ex As Exception
            Err = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Not Err
    End Function

    ''' <summary>
    ''' Writes every pending insert, update and delete of MainDataSet's OFFLINE_FBD table through
    ''' mFirmenBasisDossierAdapter. That adapter must carry the matching commands.
    ''' </summary>
    Public Function UpdateFirmenBasisDossier() As Boolean
        Dim Err As Boolean
        Dim ModuleName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Dim myOracleAdapter As New OracleDataAdapter
        Dim myOleDbAdapter As New OleDbDataAdapter
        Try
            ' Switches on the field mDBType rather than the DBType property used by the fill
            ' methods.
            Select Case mDBType
                Case DBTypeEnumeration.OracleDB
                    ' Update the dataset changes
                    DirectCast(mFirmenBasisDossierAdapter, OracleDataAdapter).Update(Me.MainDataSet.Tables("OFFLINE_FBD"))
                Case DBTypeEnumeration.AccessDB
                    ' Update the dataset changes
                    DirectCast(mFirmenBasisDossierAdapter, OleDbDataAdapter).Update(Me.MainDataSet.Tables("OFFLINE_FBD"))
            End Select
        Catch ex As OracleException
            Err = True
            ' Oracle error 2292 means a delete was refused because other rows still reference this
            ' one. It is shown as an information notice that the dossier is in use and cannot be
            ' deleted, and the method still returns False.
            Select Case ex.Code
                Case 2292
                    MessageBox.Show(ml_string(8, "Dieses Firmenbasisdossier wird verwendet und ") & vbNewLine & ml_string(7, "kann daher nicht gelöscht werden!"), ml_string(6, "Hinweis"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case Else
                    MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        Catch ex As Exception
            ' Access errors and all non-Oracle failures, such as an invalid cast of the adapter,
            ' get the generic error box.
            Err = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Not Err


    End Function

    ''' <summary>
    ''' Makes PRP_ID of OFFLINE_PRP the parent of PRP_ID in OFFLINE_ZUS, OFFLINE_PRAEP_GFS and
    ''' OFFLINE_PRAEP_MDS. Relations.Add in this form also creates a unique constraint on the parent
    ''' column and foreign key constraints on the children. A duplicate PRP_ID in OFFLINE_PRP, or a
    ''' child PRP_ID missing from it, therefore throws and gives False.
    ''' </summary>
    Public Function CreateRelations() As Boolean
        Dim Err As Boolean = False
        Dim ModuleName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Try
            ' Create the Relations
            MainDataSet.Relations.Add("PRAEPARAT_ZUSAMMENSETZUNG", MainDataSet.Tables("OFFLINE_PRP").Columns("PRP_ID"), MainDataSet.Tables("OFFLINE_ZUS").Columns("PRP_ID"))
            ' If this Add or the next one fails, the relations added before it stay in
            ' MainDataSet. A second call of CreateRelations then fails on the duplicate relation
            ' name. A missing table makes Tables return Nothing, and the Columns access throws.
            MainDataSet.Relations.Add("PRAEPARAT_GAFPRAEZISIERUNG", MainDataSet.Tables("OFFLINE_PRP").Columns("PRP_ID"), MainDataSet.Tables("OFFLINE_PRAEP_GFS").Columns("PRP_ID"))
            MainDataSet.Relations.Add("PRAEPARAT_MASTERDOSSIER", MainDataSet.Tables("OFFLINE_PRP").Columns("PRP_ID"), MainDataSet.Tables("OFFLINE_PRAEP_MDS").Columns("PRP_ID"))
        Catch ex As Exception
            Err = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return Not Err
    End Function

    ''' <summary>
    ''' Sends only the changed rows of MainDataSet's OFFLINE_PRP table through mPraeparatAdapter,
    ''' cast to the provider chosen by mDBType.
    ''' </summary>
    Public Function UpdatePraeparat() As Boolean

        Dim Err As Boolean = False
        Dim ModuleName As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name
        Dim myOracleAdapter As New OracleDataAdapter
        Dim myOleDbAdapter As New OleDbDataAdapter
        Try

            Select Case mDBType
                Case DBTypeEnumeration.OracleDB
                    'Get the adapter
                    myOracleAdapter = CType(Me.mPraeparatAdapter, OracleDataAdapter)
                    ' Update the dataset changes
                    Dim dt_tmp As DataTable = MainDataSet.Tables("OFFLINE_PRP").GetChanges
                    ' GetChanges returns Nothing when no row is added, modified or deleted. In
                    ' that case Update is skipped and the method returns True. Update works on the
                    ' copy returned by GetChanges, so this call does not change the row states in
                    ' MainDataSet's OFFLINE_PRP.
                    If Not dt_tmp Is Nothing Then
                        myOracleAdapter.Update(dt_tmp)
                    End If
                Case DBTypeEnumeration.AccessDB
                    ' Get the adapter
                    myOleDbAdapter = CType(Me.mPraeparatAdapter, OleDbDataAdapter)
                    'Update the dataset changes
                    Dim dt_tmp As DataTable = MainDataSet.Tables("OFFLINE_PRP").GetChanges
                    ' Same check for Access: with no pending changes nothing is sent. A missing
                    ' OFFLINE_PRP table throws on GetChanges and yields False.
                    If Not dt_tmp Is Nothing Then
                        myOleDbAdapter.Update(dt_tmp)
                    End If
            End Select
        Catch ex As Exception
            ' An adapter of the wrong provider type, a missing table or a database error during
            ' Update all give False here after the message box.
            Err = True
            MessageBox.Show(ml_string(3, "Unerwarteter Fehler in ") & ModuleName & vbNewLine & ex.Message, ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Not Err
    End Function

#End Region

End Class
