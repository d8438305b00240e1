' Builds the select adapters that load the lookup tables for this class: preparation status,
' therapy direction, galenic forms (all, top-level and child), potency and quality monograph. Each
' method checks DBType and picks one backend. For Oracle it queries the base table with no filter.
' For Access it queries a V_ view filtered by the current language code. The finished adapter is
' stored in a class field for later Fill calls. No query runs here, so bad SQL or a closed
' connection only shows up when the adapter is filled.
Option Explicit On 

Imports System
Imports KPA = KPAGlobals
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports System.Data.OracleClient
Imports System.Windows.Forms


Partial Public Class ZalteNia


   ''' <summary>
   ''' Returns True unless building the adapter threw. If DBType is neither OracleDB nor AccessDB,
   ''' no branch runs, mPraeparatStatusAdapter keeps its old value and the result is still True.
   ''' </summary>
   Public Function CreatePraeparatStatusAdapter() As Boolean

     Dim hasErrors As Boolean = False
     ' The method name is put into the error text so the message box shows where the failure
     ' happened.
     Dim lErrorMsg As String = "'" & mModuleName & "CreatePraeparatStatusAdapter'"

     ' Both adapter kinds are created before the backend is known, and only the one for the active
     ' DBType is stored in the field.
     Dim lCmdOracleSelect As New OracleDataAdapter
     Dim lCmdAccessSelect As New OleDbDataAdapter

     Try

       ' The Oracle branches read unfiltered base tables, while the Access branches read
       ' language-specific views. The two backends can therefore return different row sets and
       ' columns for the same lookup.
       Select Case DBType
         Case DBTypeEnumeration.OracleDB
           lCmdOracleSelect.SelectCommand = New OracleCommand

           lCmdOracleSelect.SelectCommand.Connection = mOracleConnection
           ' Status rows for every language are returned, because this query has no language
           ' condition.
           lCmdOracleSelect.SelectCommand.CommandText = "SELECT PST_ID, PST_NAME from PRAEP_STATUS"

           mPraeparatStatusAdapter = lCmdOracleSelect

         Case DBTypeEnumeration.AccessDB
           lCmdAccessSelect.SelectCommand = New OleDbCommand

           lCmdAccessSelect.SelectCommand.Connection = mAccessConnection
           ' OleDb binds parameters by position, not by name. The single "?" takes the first
           ' parameter added, and the "@LanguageId" name is only a label.
           lCmdAccessSelect.SelectCommand.CommandText = "SELECT PST_ID, PST_NAME from V_PRAEP_STATUS WHERE PRAEP_STATUS_LANGUAGE_ID = ?"
           ' Appending "" turns the code into a String, so a Nothing code is passed as an empty
           ' string rather than DBNull. The value is fixed now: if SprachCode changes later, this
           ' adapter keeps filtering on the old code until it is rebuilt.
           lCmdAccessSelect.SelectCommand.Parameters.AddWithValue("@LanguageId", KPAGlobals.SprachCode & "")

           mPraeparatStatusAdapter = lCmdAccessSelect

       End Select

     Catch ex As Exception
       ' Any exception is reported to the user here, and the caller only sees the False result.
       hasErrors = True
       ' ml_string looks up localized text by number and falls back to the given German text.
       ' Entry 3 is the message prefix and entry 4 is the caption.
       MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & lErrorMsg & vbNewLine & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
     End Try

     ' VB returns the value assigned to the function name.
     CreatePraeparatStatusAdapter = Not hasErrors

   End Function


	''' <summary>
	''' Stores the therapy-direction adapter in mTherapierichtungAdapter and follows the same
	''' backend switch and error handling as the status adapter.
	''' </summary>
	Private Function CreateTherapierichtungAdapter() As Boolean

		Dim hasErrors As Boolean = False
		Dim lErrorMsg As String = "'" & mModuleName & "CreateTherapierichtungAdapter'"

     Dim lCmdOracleSelect As New OracleDataAdapter
     Dim lCmdAccessSelect As New OleDbDataAdapter

		Try

			Select Case DBType
         Case DBTypeEnumeration.OracleDB
           lCmdOracleSelect.SelectCommand = New OracleCommand

           lCmdOracleSelect.SelectCommand.Connection = mOracleConnection
           ' THR_LANGUAGE_ID is selected because Oracle returns every language. Consumers can then
           ' tell the rows apart.
           lCmdOracleSelect.SelectCommand.CommandText = "SELECT THR_ID, THR_LANGUAGE_ID, THR_NAME FROM THERAPIE_RICHTUNG"

           mTherapierichtungAdapter = lCmdOracleSelect

				Case DBTypeEnumeration.AccessDB
           lCmdAccessSelect.SelectCommand = New OleDbCommand

           lCmdAccessSelect.SelectCommand.Connection = AccessConnection
           ' The Access view adds THR_EXPLIZITE_POTENZ, which the Oracle query does not return.
           ' Code reading that column must allow for its absence on Oracle. This branch gets its
           ' connection from AccessConnection, not from the mAccessConnection field.
           lCmdAccessSelect.SelectCommand.CommandText = "SELECT THR_ID, THR_LANGUAGE_ID, THR_NAME, THR_EXPLIZITE_POTENZ FROM V_THERAPIERICHTUNG where THR_LANGUAGE_ID = ?"
           lCmdAccessSelect.SelectCommand.Parameters.AddWithValue("@LanguageId", KPAGlobals.SprachCode & "")

           mTherapierichtungAdapter = lCmdAccessSelect

			End Select

		Catch ex As Exception
       hasErrors = True
       MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & lErrorMsg & vbNewLine & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try

		CreateTherapierichtungAdapter = Not hasErrors

	End Function


	''' <summary>
	''' Loads every galenic form, both parents and children, with GAF_ID_PARENT, so callers can
	''' rebuild the hierarchy from one table.
	''' </summary>
	Private Function CreateGalenischeFormAdapter() As Boolean

		Dim hasErrors As Boolean = False
		Dim lErrorMsg As String = "'" & mModuleName & "CreateGalenischeFormAdapter'"

     Dim lCmdOracleSelect As New OracleDataAdapter
     Dim lCmdAccessSelect As New OleDbDataAdapter

		Try

			Select Case DBType
         Case DBTypeEnumeration.OracleDB
           lCmdOracleSelect.SelectCommand = New OracleCommand

           lCmdOracleSelect.SelectCommand.Connection = mOracleConnection
           ' GAF_THR_ID links each form to a therapy direction from the adapter above.
           lCmdOracleSelect.SelectCommand.CommandText = "SELECT GAF_ID_PARENT, GAF_ID, GAF_NAME, GAF_MD_REQUIRED, GAF_THR_ID FROM GALENISCHEFORM"

           mGalenischeFormAdapter = lCmdOracleSelect

				Case DBTypeEnumeration.AccessDB
           lCmdAccessSelect.SelectCommand = New OleDbCommand

           lCmdAccessSelect.SelectCommand.Connection = mAccessConnection
           ' The same five columns as the Oracle query, limited to the current language.
           lCmdAccessSelect.SelectCommand.CommandText = "SELECT GAF_ID_PARENT, GAF_ID, GAF_NAME, GAF_MD_REQUIRED, GAF_THR_ID FROM V_GALENISCHEFORM WHERE GAF_LANGUAGE_ID = ?"
           lCmdAccessSelect.SelectCommand.Parameters.AddWithValue("@LanguageId", KPAGlobals.SprachCode & "")

           mGalenischeFormAdapter = lCmdAccessSelect

			End Select

		Catch ex As Exception
       hasErrors = True
       MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & lErrorMsg & vbNewLine & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try

		CreateGalenischeFormAdapter = Not hasErrors

	End Function


	''' <summary>
	''' Selects only top-level forms, meaning rows whose GAF_ID_PARENT is null. It is the
	''' counterpart of CreateGalenischeFormPraezAdapter, which selects the child rows.
	''' </summary>
	Function CreateGalenischeFormParentAdapter() As Boolean

		Dim hasErrors As Boolean = False
		Dim lErrorMsg As String = "'" & mModuleName & "CreateGaleneischeFormParentAdapter'"

		Dim lCmdOracleSelect As New OracleDataAdapter
		Dim lCmdAccessSelect As New OleDbDataAdapter

		Try

			Select Case DBType
				Case DBTypeEnumeration.OracleDB
           lCmdOracleSelect.SelectCommand = New OracleCommand

           lCmdOracleSelect.SelectCommand.Connection = mOracleConnection
           ' Oracle returns no GAF_THR_ID here, while the Access query does.
           lCmdOracleSelect.SelectCommand.CommandText = "SELECT GAF_ID, GAF_NAME, GAF_MD_REQUIRED FROM GALENISCHEFORM WHERE GAF_ID_PARENT IS NULL"

           mGalenischeFormParentAdapter = lCmdOracleSelect

				Case DBTypeEnumeration.AccessDB
           lCmdAccessSelect.SelectCommand = New OleDbCommand
           lCmdAccessSelect.SelectCommand.Connection = mAccessConnection
           ' DISTINCT removes duplicate parent rows the view may produce. If a form appeared twice
           ' with identical values, it is returned once.
           lCmdAccessSelect.SelectCommand.CommandText = "SELECT DISTINCT GAF_ID, GAF_NAME, GAF_MD_REQUIRED, GAF_THR_ID FROM V_GALENISCHEFORM WHERE GAF_ID_PARENT IS NULL AND GAF_LANGUAGE_ID = ?"
           lCmdAccessSelect.SelectCommand.Parameters.AddWithValue("@LanguageId", KPAGlobals.SprachCode & "")

           mGalenischeFormParentAdapter = lCmdAccessSelect

			End Select

		Catch ex As Exception
       hasErrors = True
       MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & lErrorMsg & vbNewLine & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try

		CreateGalenischeFormParentAdapter = Not hasErrors

	End Function


	''' <summary>
	''' Selects only child forms, rows that have a parent. Together with the parent adapter this
	''' covers every row of the form table.
	''' </summary>
	Private Function CreateGalenischeFormPraezAdapter() As Boolean

		Dim hasErrors As Boolean = False
		Dim lErrorMsg As String = "'" & mModuleName & "CreateGalenischeFormPraezAdapter'"

		Dim lCmdOracleSelect As New OracleDataAdapter
		Dim lCmdAccessSelect As New OleDbDataAdapter

		Try

			Select Case DBType
         Case DBTypeEnumeration.OracleDB
           lCmdOracleSelect.SelectCommand = New OracleCommand

           lCmdOracleSelect.SelectCommand.Connection = mOracleConnection
					' The Oracle query leaves out GAF_ID_PARENT and GAF_THR_ID, so children cannot
					' be matched to their parent from this result on Oracle.
					lCmdOracleSelect.SelectCommand.CommandText = "SELECT GAF_ID, GAF_NAME, GAF_MD_REQUIRED FROM GALENISCHEFORM WHERE GAF_ID_PARENT is not null"

           mGalenischeFormPraezAdapter = lCmdOracleSelect

				Case DBTypeEnumeration.AccessDB
           lCmdAccessSelect.SelectCommand = New OleDbCommand
           lCmdAccessSelect.SelectCommand.Connection = mAccessConnection
           ' The Access query includes GAF_ID_PARENT and GAF_THR_ID, so each child row can be
           ' linked to its parent and to a therapy direction.
           lCmdAccessSelect.SelectCommand.CommandText = "SELECT GAF_ID, GAF_NAME, GAF_MD_REQUIRED, GAF_ID_PARENT, GAF_THR_ID FROM V_GALENISCHEFORM WHERE GAF_ID_PARENT is not null AND GAF_LANGUAGE_ID = ?"
           lCmdAccessSelect.SelectCommand.Parameters.AddWithValue("@LanguageId", KPAGlobals.SprachCode & "")

           mGalenischeFormPraezAdapter = lCmdAccessSelect

			End Select

		Catch ex As Exception
       hasErrors = True
       MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & lErrorMsg & vbNewLine & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try

		CreateGalenischeFormPraezAdapter = Not hasErrors

	End Function


	''' <summary>
	''' Builds the potency lookup, the only lookup here that has no language filter on either
	''' backend.
	''' </summary>
	Private Function CreatePotenzierungsArtAdapter() As Boolean

		Dim hasErrors As Boolean = False
		Dim lErrorMsg As String = "'" & mModuleName & "CreatePotenzierungsArtAdapter'"

     Dim lCmdOracleSelect As New OracleDataAdapter
     Dim lCmdAccessSelect As New OleDbDataAdapter

		Try

			Select Case DBType
         Case DBTypeEnumeration.OracleDB
           lCmdOracleSelect.SelectCommand = New OracleCommand
           lCmdOracleSelect.SelectCommand.Connection = mOracleConnection
					' POT_STEP is not selected for Oracle, so only the Access result carries it.
					lCmdOracleSelect.SelectCommand.CommandText = "SELECT POT_ID, POT_CODE, POT_LOG FROM POTENZ"

           mPotenzierungsArtAdapter = lCmdOracleSelect

         Case DBTypeEnumeration.AccessDB
           lCmdAccessSelect.SelectCommand = New OleDbCommand
           lCmdAccessSelect.SelectCommand.Connection = mAccessConnection
           ' There is no "?" placeholder, so no parameter is added, and the POTENZ table is read
           ' directly instead of through a view.
           lCmdAccessSelect.SelectCommand.CommandText = "SELECT POT_ID, POT_CODE, POT_STEP, POT_LOG FROM POTENZ"

           mPotenzierungsArtAdapter = lCmdAccessSelect

			End Select

		Catch ex As Exception
       hasErrors = True
       MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & lErrorMsg & vbNewLine & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try

		CreatePotenzierungsArtAdapter = Not hasErrors

	End Function


	''' <summary>
	''' Stores the quality-monograph adapter in mQualitaetsMonographieAdapter, using the same
	''' two-backend pattern and error reporting as the other builders.
	''' </summary>
	Function CreateQualitaetsMonographieAdapter() As Boolean

		Dim hasErrors As Boolean = False
		Dim lErrorMsg As String = "'" & mModuleName & "CreateQualitaetsMonographieAdapter'"

     Dim lCmdOracleSelect As New OracleDataAdapter
     Dim lCmdAccessSelect As New OleDbDataAdapter

		Try

			Select Case DBType
         Case DBTypeEnumeration.OracleDB
           lCmdOracleSelect.SelectCommand = New OracleCommand
           lCmdOracleSelect.SelectCommand.Connection = mOracleConnection
           lCmdOracleSelect.SelectCommand.CommandText = "SELECT QUA_ID, QUA_NAME FROM QUALITAETS_MONOGR"

           mQualitaetsMonographieAdapter = lCmdOracleSelect

				Case DBTypeEnumeration.AccessDB
           lCmdAccessSelect.SelectCommand = New OleDbCommand
           lCmdAccessSelect.SelectCommand.Connection = mAccessConnection
           ' The view is filtered on QUA_LANGUAGE_ID by position, like the other Access lookups,
           ' so it returns only names in the current language.
           lCmdAccessSelect.SelectCommand.CommandText = "SELECT QUA_ID, QUA_NAME FROM V_QUALITAETS_MONOGR WHERE QUA_LANGUAGE_ID = ?"
           lCmdAccessSelect.SelectCommand.Parameters.AddWithValue("@LanguageId", KPAGlobals.SprachCode & "")

           mQualitaetsMonographieAdapter = lCmdAccessSelect

			End Select

		Catch ex As Exception
       hasErrors = True
       MessageBox.Show(MLString.ml_string(3, "Unerwarteter Fehler in ") & lErrorMsg & vbNewLine & ex.Message, MLString.ml_string(4, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try

     ' False means the exception was already reported in a message box. Callers only need to check
     ' the result.
     CreateQualitaetsMonographieAdapter = Not hasErrors

   End Function


 End Class
