' Writes pending edits of four in-memory tables back to the database and answers many single-value
' lookups against tables held in MainDataSet. Each Update function chooses an adapter type from
' mDBType, casts the matching adapter field to it and sends only the changed rows of its table. A
' failure is reported in a message box and the function returns False. The lookup functions turn
' their argument into a DataTable.Select or DataView.RowFilter expression, take the first matching
' row and return one column. When nothing matches they fall back to DBNull.Value or another fixed
' value. All of them read the shared MainDataSet, so the tables they name must be loaded before
' they are called.
Imports System.Data.OleDb
Imports System.Data.OracleClient
Imports System.Windows.Forms
Imports KPAGlobals.MLHelp

Partial Public Class ZalteNia

#Region " Members "


#End Region

#Region " Update "

    ''' <summary>
    ''' Sends the inserted, changed and deleted rows of OFFLINE_MDO through mMasterdossierAdapter
    ''' and returns True when no exception occurred. A value of mDBType that no Case covers saves
    ''' nothing and still returns True.
    ''' </summary>
    Public Function UpdateMasterdossier() As Boolean

        Dim ErrMsg As String
        Dim BError As Boolean = False
        Dim Tab As DataTable

        ' Prefix for error messages: mModuleName followed by the name of the running method, read
        ' by reflection, so each Update function reports its own name.
        ErrMsg = "'" + mModuleName + System.Reflection.MethodBase.GetCurrentMethod.Name

        ' Both adapters start as fresh instances, so OraUpdateDataAdapter is never Nothing when
        ' the Oracle Catch block reads its UpdateCommand. The matching one is replaced below by
        ' the cast adapter field.
        Dim OraUpdateDataAdapter As New OracleDataAdapter
        Dim OleDbUpdateDataAdapter As New OleDbDataAdapter

        Try

            Select Case Me.mDBType

                Case DBTypeEnumeration.ODBC
                    ' The ODBC case works with an OracleDataAdapter. If mMasterdossierAdapter
                    ' holds another adapter type, the cast throws InvalidCastException, which the
                    ' general Catch reports.
                    OraUpdateDataAdapter = CType(Me.mMasterdossierAdapter, OracleDataAdapter)

                    ' GetChanges returns only added, modified and deleted rows, or Nothing when
                    ' the table has no pending changes; in that case no database call is made.
                    Tab = Me.MainDataSet.Tables("OFFLINE_MDO").GetChanges
                    If (Not Tab Is Nothing) Then
                        OraUpdateDataAdapter.Update(Tab)
                    End If

                Case DBTypeEnumeration.AccessDB
                    ' The AccessDB case repeats the same steps with the OleDb adapter, so the
                    ' adapter field must hold an OleDbDataAdapter whenever mDBType is AccessDB.
                    OleDbUpdateDataAdapter = CType(Me.mMasterdossierAdapter, OleDbDataAdapter)

                    Tab = Me.MainDataSet.Tables("OFFLINE_MDO").GetChanges
                    If (Not Tab Is Nothing) Then
                        OleDbUpdateDataAdapter.Update(Tab)
                    End If

            End Select

        Catch OraException As OracleException

            BError = True

            ' Oracle errors are split by code. Code 2292 gets an informational notice that the
            ' master dossier is in use and cannot be deleted; every other code gets an error box.
            Select Case OraException.Code

                Case 2292

                    MessageBox.Show(ML("Dieses Masterdossier wird verwendet und ") + vbCrLf + ML("kann daher nicht gelöscht werden!"), ML("Hinweis"), MessageBoxButtons.OK, MessageBoxIcon.Information)

                Case Else

                    MessageBox.Show(ML("Unerwarteter Fehler in ") + ErrMsg + vbNewLine + OraException.Message, ML("Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' After the error box, the update command of the Oracle adapter is handed to
                    ' DisplayParameter. This happens only for Oracle errors other than 2292.
                    DisplayParameter(OraUpdateDataAdapter.UpdateCommand)

            End Select

        Catch ex As Exception

            BError = True
            ' Any non-Oracle failure, including a failed cast or a missing table, ends here. The
            ' error is shown to the user, not rethrown.
            MessageBox.Show(ML("Unerwarteter Fehler in ") + ErrMsg + vbNewLine + ex.Message, ML("Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        ' True means that no exception occurred during the save, whether or not any rows were
        ' pending.
        Return Not BError
    End Function

    ''' <summary>
    ''' Same pattern as UpdateMasterdossier for OFFLINE_PRAEP_MDS through
    ''' mPraeparatMasterdossierAdapter, but without special handling of Oracle error codes. Every
    ''' exception gets the generic error box and a False result.
    ''' </summary>
    Public Function UpdatePraeparatMasterdossier() As Boolean

        Dim ErrMsg As String
        Dim BError As Boolean = False
        Dim Tab As DataTable

        ErrMsg = "'" + mModuleName + System.Reflection.MethodBase.GetCurrentMethod.Name

        Dim OraUpdateDataAdapter As New OracleDataAdapter
        Dim OleDbUpdateDataAdapter As New OleDbDataAdapter

        Try

            Select Case Me.mDBType

                Case DBTypeEnumeration.ODBC
                    OraUpdateDataAdapter = CType(Me.mPraeparatMasterdossierAdapter, OracleDataAdapter)

                    Tab = Me.MainDataSet.Tables("OFFLINE_PRAEP_MDS").GetChanges
                    If (Not Tab Is Nothing) Then
                        OraUpdateDataAdapter.Update(Tab)
                    End If

                Case DBTypeEnumeration.AccessDB
                    OleDbUpdateDataAdapter = CType(Me.mPraeparatMasterdossierAdapter, OleDbDataAdapter)

                    Tab = Me.MainDataSet.Tables("OFFLINE_PRAEP_MDS").GetChanges
                    If (Not Tab Is Nothing) Then
                        OleDbUpdateDataAdapter.Update(Tab)
                    End If

            End Select

        Catch ex As Exception

            BError = True
            MessageBox.Show(ML("Unerwarteter Fehler in ") + ErrMsg + vbNewLine + ex.Message, ML("Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not BError
    End Function

    ''' <summary>
    ''' Same pattern for OFFLINE_ZUS through mPraeparatZusammensetzungAdapter. Any exception shows
    ''' the generic error and returns False.
    ''' </summary>
    Public Function UpdatePraeparatZusammensetzung() As Boolean

        Dim ErrMsg As String
        Dim BError As Boolean = False
        Dim Tab As DataTable

        ErrMsg = "'" + mModuleName + System.Reflection.MethodBase.GetCurrentMethod.Name

        Dim OraUpdateDataAdapter As New OracleDataAdapter
        Dim OleDbUpdateDataAdapter As New OleDbDataAdapter

        Try

            Select Case Me.mDBType

                Case DBTypeEnumeration.ODBC
                    OraUpdateDataAdapter = CType(Me.mPraeparatZusammensetzungAdapter, OracleDataAdapter)

                    Tab = Me.MainDataSet.Tables("OFFLINE_ZUS").GetChanges
                    If (Not Tab Is Nothing) Then
                        OraUpdateDataAdapter.Update(Tab)
                    End If


                Case DBTypeEnumeration.AccessDB
                    OleDbUpdateDataAdapter = CType(Me.mPraeparatZusammensetzungAdapter, OleDbDataAdapter)

                    Tab = Me.MainDataSet.Tables("OFFLINE_ZUS").GetChanges
                    If (Not Tab Is Nothing) Then
                        OleDbUpdateDataAdapter.Update(Tab)
                    End If


            End Select

        Catch ex As Exception

            BError = True
            MessageBox.Show(ML("Unerwarteter Fehler in ") + ErrMsg + vbNewLine + ex.Message, ML("Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not BError
    End Function

    ''' <summary>
    ''' Same pattern for OFFLINE_PRAEP_GFS through mPraeparatGalenischeFormAdapter. The cast and the
    ''' save must both succeed for a True result.
    ''' </summary>
    Public Function UpdatePraeparatGalenischeForm() As Boolean

        Dim ErrMsg As String
        Dim BError As Boolean = False
        Dim Tab As DataTable

        ErrMsg = "'" + mModuleName + System.Reflection.MethodBase.GetCurrentMethod.Name

        Dim OraUpdateDataAdapter As New OracleDataAdapter
        Dim OleDbUpdateDataAdapter As New OleDbDataAdapter

        Try

            Select Case Me.mDBType

                Case DBTypeEnumeration.ODBC
                    OraUpdateDataAdapter = CType(Me.mPraeparatGalenischeFormAdapter, OracleDataAdapter)

                    Tab = Me.MainDataSet.Tables("OFFLINE_PRAEP_GFS").GetChanges
                    If (Not Tab Is Nothing) Then
                        OraUpdateDataAdapter.Update(Tab)
                    End If


                Case DBTypeEnumeration.AccessDB
                    OleDbUpdateDataAdapter = CType(Me.mPraeparatGalenischeFormAdapter, OleDbDataAdapter)

                    Tab = Me.MainDataSet.Tables("OFFLINE_PRAEP_GFS").GetChanges
                    If (Not Tab Is Nothing) Then
                        OleDbUpdateDataAdapter.Update(Tab)
                    End If

            End Select

        Catch ex As Exception

            BError = True
            MessageBox.Show(ML("Unerwarteter Fehler in ") + ErrMsg + vbNewLine + ex.Message, ML("Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not BError
    End Function

    ''' <summary>
    ''' Looks up POT_CODE in POTENZ for the given id. The filter is built from the integer, so 7
    ''' gives "POT_ID = 7". Only the first match is used, and DBNull.Value comes back when there is
    ''' none.
    ''' </summary>
    Public Function GetPotCode(ByVal POT_ID As Integer) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "POT_ID = " + POT_ID.ToString

        Arr = Me.MainDataSet.Tables("POTENZ").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("POT_CODE")
        End If

        Return DBNull.Value

    End Function

    Public Function GetPotLog(ByVal POT_ID As Integer) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "POT_ID = " + POT_ID.ToString

        Arr = Me.MainDataSet.Tables("POTENZ").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("POT_LOG")
        End If

        ' Unlike its sibling lookups, a missing POTENZ row yields the Integer 1 instead of
        ' DBNull.Value, so a missing row gives a number.
        Return 1

    End Function

    ''' <summary>
    ''' Returns POT_STEP of the first POTENZ row with this id, or DBNull.Value when none exists.
    ''' </summary>
    Public Function GetPotStep(ByVal POT_ID As Integer) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "POT_ID = " + POT_ID.ToString

        Arr = Me.MainDataSet.Tables("POTENZ").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("POT_STEP")
        End If

        Return DBNull.Value

    End Function

    Public Function GetQualtitaetsmonographieName(ByVal QUA_ID As Integer) As Object
        'Name der Qualitätsmonographie


        Dim Arr() As DataRow
        Dim Arg As String
        ' Numeric id, so the filter needs no quotes; for example, 4 becomes "QUA_ID = 4".
        Arg = "QUA_ID = " + QUA_ID.ToString

        Arr = Me.MainDataSet.Tables("QUALITAETS_MONOGR").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("QUA_NAME")
        End If

        Return DBNull.Value

    End Function

    Public Function GetHVFName(ByVal HVF_ID As Integer) As Object
        'Name des Herstellverfahrens


        Dim Arr() As DataRow
        Dim Arg As String
        ' Same numeric filter on HERSTELLVERFAHREN; DBNull.Value is returned when the id is
        ' unknown.
        Arg = "HVF_ID = " + HVF_ID.ToString

        Arr = Me.MainDataSet.Tables("HERSTELLVERFAHREN").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("HVF_NAME")
        End If

        Return DBNull.Value

    End Function

    ''' <summary>
    ''' Returns HVF_MD_REQUIRED as stored, without converting it to Boolean, or DBNull.Value when no
    ''' HERSTELLVERFAHREN row matches.
    ''' </summary>
    Public Function GetHVFMDRequired(ByVal HVF_ID As Integer) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "HVF_ID = " + HVF_ID.ToString

        Arr = Me.MainDataSet.Tables("HERSTELLVERFAHREN").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("HVF_MD_REQUIRED")
        End If

        Return DBNull.Value

    End Function

    ''' <summary>
    ''' The result is a DataView typed as Object. Because the view stays bound to the table, rows
    ''' added or edited later that satisfy the filter also appear in it.
    ''' </summary>
    Public Function GetActiveHerstllerverfahren() As Object
        'Liefert eine gefilterte Sicht mit den aktiven Herstellverfahren. Diese sind aber
        'nicht von der Therapierichtung abhängig.

        Dim sDataView = New DataView(Me.MainDataSet.Tables("HERSTELLVERFAHREN"))

        ' Only rows whose HVS_MSGKEY equals this full key string pass the filter.
        sDataView.RowFilter = "HVS_MSGKEY = 'manufacturingtechnique.status.1'"
        Return sDataView

    End Function


    Public Function GetGalenischeFormPraezierung(ByVal THR_ID As String, ByVal ID_PARENT As String) As DataTable
        'Supplies Galenischeform_Praezierung of a Therapierichtung.
        'If ID_PARENT is given, only the entries below this parent are passed.

        Dim oDataView = New DataView(Me.MainDataSet.Tables("GALENISCHEFORMPRAEZ"))

        ' THR_ID is inserted without quotes, so it must be text the filter parser reads as a
        ' value. For example, THR_ID "3" and ID_PARENT "12" give "GAF_THR_ID = 3 and GAF_ID_PARENT
        ' = 12".
        oDataView.RowFilter = "GAF_THR_ID = " & THR_ID
        ' Passing Nothing for ID_PARENT leaves only the Therapierichtung condition in the filter.
        If Not ID_PARENT Is Nothing Then
            oDataView.RowFilter = oDataView.RowFilter + " and GAF_ID_PARENT = " & ID_PARENT
        End If

        ' ToTable copies the filtered rows into a new DataTable, so edits to the result do not
        ' reach GALENISCHEFORMPRAEZ.
        Return oDataView.ToTable

    End Function

    ''' <summary>
    ''' String ids are wrapped in single quotes, so "AB1" becomes "STF_ID = 'AB1'". The name comes
    ''' from STOFFSYNONYME, while the other Stoff lookups read STOFFDETAILS.
    ''' </summary>
    Public Function GetStoffName(ByVal STF_ID As String) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "STF_ID = '" & STF_ID & "'"

        Arr = Me.MainDataSet.Tables("STOFFSYNONYME").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("STB_NAME")
        End If

        Return DBNull.Value

    End Function

    ''' <summary>
    ''' Returns STF_MD_REQUIRED unconverted, or DBNull.Value when STOFFDETAILS has no row for the
    ''' id.
    ''' </summary>
    Public Function GetStoffMDRequired(ByVal STF_ID As String) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "STF_ID = '" & STF_ID & "'"

        Arr = Me.MainDataSet.Tables("STOFFDETAILS").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("STF_MD_REQUIRED")
        End If

        Return DBNull.Value

    End Function

    ''' <summary>
    ''' Returns STF_TSE_FORM of the first STOFFDETAILS row for the quoted id, or DBNull.Value.
    ''' </summary>
    Public Function GetStoffTSEFormular(ByVal STF_ID As String) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "STF_ID = '" + STF_ID + "'"

        Arr = Me.MainDataSet.Tables("STOFFDETAILS").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("STF_TSE_FORM")
        End If

        Return DBNull.Value

    End Function

    ''' <summary>
    ''' Returns the status id STS_ID from STOFFDETAILS. GetStoffStatusName reads the name column of
    ''' the same row.
    ''' </summary>
    Public Function GetStoffStatusID(ByVal STF_ID As String) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "STF_ID = '" + STF_ID + "'"

        Arr = Me.MainDataSet.Tables("STOFFDETAILS").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("STS_ID")
        End If

        Return DBNull.Value

    End Function

    Public Function GetStoffTherapierichtungID(ByVal STF_ID As String) As Object
        '// Das Herstellverfahen kann abhängig von der Therapierichtung sein.
        '// Die Therapierichtung wird deshalb für einen Stoff herausgelesen

        Dim Arr() As DataRow
        Dim Arg As String
        ' Reads THR_ID from STOFFDETAILS and returns it as the stored object, or DBNull.Value when
        ' no row matches.
        Arg = "STF_ID = '" + STF_ID + "'"

        Arr = Me.MainDataSet.Tables("STOFFDETAILS").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("THR_ID")
        End If

        Return DBNull.Value

    End Function

    ''' <summary>
    ''' Numeric filter on THERAPIE_RICHTUNG returning THR_NAME, or DBNull.Value when nothing
    ''' matches.
    ''' </summary>
    Public Function GetTherapierichtungName(ByVal THR_ID As Integer) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "THR_ID = " + THR_ID.ToString

        Arr = Me.MainDataSet.Tables("THERAPIE_RICHTUNG").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("THR_NAME")
        End If

        Return DBNull.Value

    End Function

    Public Function GetSpezifischePotenzen(ByVal STF_ID As String, ByVal GAF_ID As Integer) As Object

        Dim oDataView = New DataView(Me.MainDataSet.Tables("SPEZIFISCHE_POTENZ"))
        Dim Arg As String
        ' Both keys must match. For example, STF_ID "AB1" and GAF_ID 5 give "STF_ID = 'AB1' and
        ' GAF_ID = 5".
        Arg = "STF_ID = '" + STF_ID + "' and GAF_ID = " + GAF_ID.ToString

        oDataView.RowFilter = Arg
        'gibt eine leere Sicht zurück, wenn keine Spez.Potenzen definiert.

        Return oDataView
    End Function

    ''' <summary>
    ''' Returns the whole first matching DataRow rather than a column, or DBNull.Value. Callers must
    ''' test the type before using row members.
    ''' </summary>
    Public Function GetSpezifischePotenz(ByVal STFMLD_ID As String) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "STFMLD_ID = '" + STFMLD_ID + "'"

        Arr = Me.MainDataSet.Tables("SPEZIFISCHE_POTENZ").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0)
        End If

        Return DBNull.Value

    End Function

    ''' <summary>
    ''' Any THR_EXPLIZITE_POTENZ value above 0 counts as True, so 1 gives True and 0 gives False. A
    ''' missing row also gives False.
    ''' </summary>
    Public Function GetTherapierichtungExplizitePotenzen(ByVal THR_ID As Integer) As Boolean

        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "THR_ID = " & THR_ID.ToString

        Arr = Me.MainDataSet.Tables("THERAPIE_RICHTUNG").Select(Arg)

        If (Arr.Length > 0) Then
            Return CInt(Arr(0).Item("THR_EXPLIZITE_POTENZ")) > 0
        End If

        Return False

    End Function

    ''' <summary>
    ''' Numeric lookup of ZUE_NAME in ZUS_EINHEIT, with DBNull.Value when nothing matches.
    ''' </summary>
    Public Function GetZUSEinheitName(ByVal ZUE_ID As Integer) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "ZUE_ID = " + ZUE_ID.ToString

        Arr = Me.MainDataSet.Tables("ZUS_EINHEIT").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("ZUE_NAME")
        End If

        Return DBNull.Value

    End Function

    ''' <summary>
    ''' Returns PARAM_VALUE of the single FENSAVO_PARAMS row named has.version as a String, or
    ''' Nothing.
    ''' </summary>
    Public Function GetHASVersion() As String

        Dim Arr() As DataRow
        Dim Arg As String
        Dim sVersion As String
        Arg = "PARAM_NAME = 'has.version'"

        Try
            Arr = Me.MainDataSet.Tables("FENSAVO_PARAMS").Select(Arg)
            ' Zero or several matching rows both count as failure. Throwing here jumps to the
            ' Catch, which sets the result to Nothing, so two has.version rows give Nothing.
            If Arr.Length = 0 Or Arr.Length > 1 Then
                Throw New Exception
            End If
            ' CStr on a DBNull value also throws, which likewise yields Nothing.
            sVersion = CStr(Arr(0).Item("PARAM_VALUE"))
        Catch ex As Exception
            sVersion = Nothing
        End Try

        Return sVersion

    End Function

    ''' <summary>
    ''' Returns the status name STS_NAME of the substance, or DBNull.Value when STOFFDETAILS has no
    ''' row for the id.
    ''' </summary>
    Public Function GetStoffStatusName(ByVal STF_ID As String) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "STF_ID = '" + STF_ID + "'"

        Arr = Me.MainDataSet.Tables("STOFFDETAILS").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("STS_NAME")
        End If
        Return DBNull.Value
    End Function

    ''' <summary>
    ''' The OFFLINE_PRP lookups that wrap the search in Try turn any exception, such as a missing
    ''' table, into DBNull.Value instead of an error.
    ''' </summary>
    Public Function GetPraeparatTyp(ByVal PRP_ID As String) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Try
            Arg = "PRP_ID = '" + PRP_ID + "'"

            Arr = Me.MainDataSet.Tables("OFFLINE_PRP").Select(Arg)

            If (Arr.Length > 0) Then
                Return Arr(0).Item("PRT_ID")
            End If

            Return DBNull.Value
        Catch ex As Exception
            Return DBNull.Value
        End Try
    End Function

    ''' <summary>
    ''' Returns the STF_ID linked to the preparation; errors and a missing row both give
    ''' DBNull.Value.
    ''' </summary>
    Public Function GetPraeparatStoff(ByVal PRP_ID As String) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Try
            Arg = "PRP_ID = '" + PRP_ID + "'"

            Arr = Me.MainDataSet.Tables("OFFLINE_PRP").Select(Arg)

            If (Arr.Length > 0) Then
                Return Arr(0).Item("STF_ID")
            End If

            Return DBNull.Value
        Catch ex As Exception
            Return DBNull.Value
        End Try
    End Function

    ''' <summary>
    ''' Returns the FBD_ID of the preparation, which can be passed to GetFBDNummer; errors and a
    ''' missing row give DBNull.Value.
    ''' </summary>
    Public Function GetPraeparatFBDID(ByVal PRP_ID As String) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Try
            Arg = "PRP_ID = '" + PRP_ID + "'"

            Arr = Me.MainDataSet.Tables("OFFLINE_PRP").Select(Arg)

            If (Arr.Length > 0) Then
                Return Arr(0).Item("FBD_ID")
            End If

            Return DBNull.Value
        Catch ex As Exception
            Return DBNull.Value
        End Try
    End Function

    ''' <summary>
    ''' Returns every OFFLINE_PRP row with this status as a DataRow array, which is empty when none
    ''' match. Only an exception turns the result into DBNull.Value, so callers must check for both.
    ''' </summary>
    Public Function GetPraeparatReihenNachStatus(ByVal PST_ID As Integer) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Try
            Arg = "PST_ID = " & PST_ID

            Arr = Me.MainDataSet.Tables("OFFLINE_PRP").Select(Arg)

            Return Arr
        Catch ex As Exception
            Return DBNull.Value
        End Try

    End Function

    ''' <summary>
    ''' Same for OFFLINE_MDO filtered on MDS_ID; for example, 0 gives "MDS_ID = 0".
    ''' </summary>
    Public Function GetMDOReihenNachStatus(ByVal MDS_ID As Integer) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Try
            Arg = "MDS_ID = " & MDS_ID

            Arr = Me.MainDataSet.Tables("OFFLINE_MDO").Select(Arg)

            Return Arr
        Catch ex As Exception
            Return DBNull.Value
        End Try

    End Function

    ''' <summary>
    ''' Numeric lookup of PRT_NAME in PRAEP_TYP, with DBNull.Value when nothing matches.
    ''' </summary>
    Public Function GetPraeparatTypName(ByVal PRT_ID As Integer) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "PRT_ID = " + PRT_ID.ToString

        Arr = Me.MainDataSet.Tables("PRAEP_TYP").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("PRT_NAME")
        End If

        Return DBNull.Value

    End Function

    ''' <summary>
    ''' Has no Try, unlike the other OFFLINE_PRP lookups, so exceptions reach the caller.
    ''' </summary>
    Public Function GetPraeparatSachbezeichnung(ByVal PRP_ID As String) As Object


        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "PRP_ID = '" + PRP_ID + "'"

        Arr = Me.MainDataSet.Tables("OFFLINE_PRP").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("PRP_SACHBEZ")
        End If

        Return DBNull.Value

    End Function

    ''' <summary>
    ''' Numeric lookup of PST_NAME in PRAEP_STATUS, with DBNull.Value when nothing matches.
    ''' </summary>
    Public Function GetPraeparatStatusName(ByVal PST_ID As Integer) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "PST_ID = " + PST_ID.ToString

        Arr = Me.MainDataSet.Tables("PRAEP_STATUS").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("PST_NAME")
        End If

        Return DBNull.Value

    End Function

    Public Function GetGalenischeFormName(ByVal GAF_ID As Integer) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "GAF_ID = " + GAF_ID.ToString

        Arr = Me.MainDataSet.Tables("GALENISCHEFORM").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("GAF_NAME")
        End If

        Return DBNull.Value

    End Function

    ''' <summary>
    ''' Returns GAF_MD_REQUIRED unconverted. The Else branch gives the same DBNull.Value result as
    ''' the other lookups.
    ''' </summary>
    Public Function GetGalenischeMDRequired(ByVal GAF_ID As Integer) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "GAF_ID = " + GAF_ID.ToString

        Arr = Me.MainDataSet.Tables("GALENISCHEFORM").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("GAF_MD_REQUIRED")
        Else
            Return DBNull.Value
        End If

    End Function

    ''' <summary>
    ''' Quoted id lookup of FBD_NUMMER in OFFLINE_FBD, with DBNull.Value when nothing matches.
    ''' </summary>
    Public Function GetFBDNummer(ByVal FBD_ID As String) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "FBD_ID = '" + FBD_ID + "'"

        Arr = Me.MainDataSet.Tables("OFFLINE_FBD").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("FBD_NUMMER")
        End If

        Return DBNull.Value
    End Function

    ''' <summary>
    ''' Returns the DataRow array of all OFFLINE_MDO rows for the given FBD_ID, empty when none
    ''' match. It has no Try, so exceptions reach the caller.
    ''' </summary>
    Public Function GetMDOFirmenbasisdossiers(ByVal FBD_ID As String) As Object

        Dim Arg As String
        Arg = "FBD_ID = '" + FBD_ID + "'"

        Return Me.MainDataSet.Tables("OFFLINE_MDO").Select(Arg)
    End Function

    Public Function GetMDONummer(ByVal MDO_ID As String) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "MDO_ID = '" + MDO_ID + "'"

        Arr = Me.MainDataSet.Tables("OFFLINE_MDO").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("MDO_NUMMER")
        End If

        Return DBNull.Value
    End Function

    ''' <summary>
    ''' Returns the type id MDT_ID; GetMDOTypName turns it into a name.
    ''' </summary>
    Public Function GetMDOTypID(ByVal MDO_ID As String) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "MDO_ID = '" + MDO_ID + "'"

        Arr = Me.MainDataSet.Tables("OFFLINE_MDO").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("MDT_ID")
        End If

        Return DBNull.Value
    End Function

    Public Function GetMDOBenennung(ByVal MDO_ID As String) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "MDO_ID = '" + MDO_ID + "'"

        Arr = Me.MainDataSet.Tables("OFFLINE_MDO").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("MDO_BENENN")
        End If

        Return DBNull.Value

    End Function

    Public Function GetMDOBeschreibung(ByVal MDO_ID As String) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "MDO_ID = '" + MDO_ID + "'"

        Arr = Me.MainDataSet.Tables("OFFLINE_MDO").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("MDO_BESCHREIB")
        End If

        Return DBNull.Value

    End Function

    ''' <summary>
    ''' Treats a master dossier as new when its MDS_ID is 0 or when no OFFLINE_MDO row has this id.
    ''' For example, MDS_ID 0 gives True and 2 gives False.
    ''' </summary>
    Public Function GetMDOIstNeuStatus(ByVal MDO_ID As String) As Boolean


        Dim Arr() As DataRow
        Dim Arg As String


        Dim ErrMsg As String
        ErrMsg = "'" + mModuleName + System.Reflection.MethodBase.GetCurrentMethod.Name


        Try

            Arg = "MDO_ID = '" + MDO_ID + "'"

            Arr = Me.MainDataSet.Tables("OFFLINE_MDO").Select(Arg)

            If (Arr.Length > 0) Then
                ' CInt on a DBNull MDS_ID throws, which leads to the error box and a False result.
                If (CInt(Arr(0).Item("MDS_ID")) = 0) Then
                    Return True
                Else
                    Return False
                End If
            End If

            ' An id that is not found is reported as new.
            Return True

        Catch ex As Exception

            MessageBox.Show(ML("Unerwarteter Fehler in ") + ErrMsg + vbNewLine + ex.Message, ML("Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Numeric lookup of MDT_NAME in MD_TYP, with DBNull.Value when nothing matches.
    ''' </summary>
    Public Function GetMDOTypName(ByVal MDT_ID As Integer) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "MDT_ID = " & MDT_ID

        Arr = Me.MainDataSet.Tables("MD_TYP").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("MDT_NAME")
        End If

        Return DBNull.Value

    End Function

    ''' <summary>
    ''' Returns True as soon as at least one OFFLINE_PRAEP_MDS row refers to the MDO_ID. Select
    ''' searches only current rows, so rows already marked deleted in MainDataSet do not count.
    ''' </summary>
    Public Function GetMDOVerwendet(ByVal MDO_ID As String) As Boolean


        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "MDO_ID = '" + MDO_ID + "'"

        Arr = Me.MainDataSet.Tables("OFFLINE_PRAEP_MDS").Select(Arg)

        If (Arr.Length > 0) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Numeric lookup of MDS_NAME in MDO_STATUS, with DBNull.Value when nothing matches.
    ''' </summary>
    Public Function GetMDOStatusName(ByVal MDS_ID As Integer) As Object

        Dim Arr() As DataRow
        Dim Arg As String
        Arg = "MDS_ID = " & MDS_ID

        Arr = Me.MainDataSet.Tables("MDO_STATUS").Select(Arg)

        If (Arr.Length > 0) Then
            Return Arr(0).Item("MDS_NAME")
        End If

        Return DBNull.Value
    End Function

#End Region

End Class
