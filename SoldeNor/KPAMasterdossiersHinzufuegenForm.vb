''' <summary>
''' Lets the user pick master dossier rows from a spreadsheet bound to the OFFLINE_MDO table of the
''' shared data set, and links each picked dossier to a preparation by adding rows to
''' OFFLINE_PRAEP_MDS. DoDataBindings binds the sheet and stores its binding manager, and FormatForm
''' hides ID columns, sets translated headers and enables multi-selection. The apply handler reads
''' the preparation ID from OFFLINE_PRP at the position of whatever manager the BindingManager
''' property holds at click time. Both buttons finish by clearing the selection and switching the
''' shared main mode back to View.
''' </summary>
Public Class KPAMasterdossiersHinzufuegenForm
    Inherits System.Windows.Forms.Form

#Region "Property-Variablen"
    ''' <summary>
    ''' Supplies MainDataSet and the lookups that fill the master dossier columns of each new link
    ''' row.
    ''' </summary>
    Private mZalteNia As ZalteNia.ZalteNia
    ''' <summary>
    ''' Holds the shared main mode, the spreadsheet utilities and the delegates used for formatting.
    ''' </summary>
    Private mKPAGlobals As KPAGlobals.KPAGlobals
#End Region

    'Lokale Variablen
    Private mBindingManager As BindingManagerBase
    Private mNeuesPraeparat As Boolean
    ''' <summary>
    ''' Prefix for ProcName in error messages, giving e.g.
    ''' 'SoldeNor.KPAMasterdossierHinzufuegenForm.DoDataBindings'.
    ''' </summary>
    Private mModuleName As String = "SoldeNor.KPAMasterdossierHinzufuegenForm."

#Region "Properties"
    ''' <summary>
    ''' Its Position is used by the apply handler as the row index into OFFLINE_PRP, and
    ''' DoDataBindings also assigns it.
    ''' </summary>
    Public Property BindingManager() As BindingManagerBase
        Get
            Return mBindingManager
        End Get
        Set(ByVal Value As BindingManagerBase)
            mBindingManager = Value
        End Set
    End Property
    Public Property NeuesPraeparat() As Boolean
        Get
            Return mNeuesPraeparat
        End Get
        Set(ByVal Value As Boolean)
            mNeuesPraeparat = Value
        End Set
    End Property

#End Region

#Region "Constructors"
    ''' <summary>
    ''' Leaves mZalteNia and mKPAGlobals unset, and every handler and formatting method dereferences
    ''' one of them, so the two-argument overload is needed at run time.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Die Initialisierung steht nach dem Aufruf von InitializeComponent()
    End Sub
    Public Sub New(ByVal ZalteNia As ZalteNia.ZalteNia, ByVal KPAGlobals As KPAGlobals.KPAGlobals)
        Me.New()
        mZalteNia = ZalteNia
        mKPAGlobals = KPAGlobals
    End Sub

#End Region

#Region "Events"
    Private Sub AbbrechenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                        AbbrechenButton.Click
        ' Clearing first means no stale selection is carried into the next time the form is used.
        MasterdossierSpread_Sheet1.ClearSelection()
        mKPAGlobals.MainMode = KPAGlobals.KPAGlobals.MainModeEnumeration.View
    End Sub

    Private Sub UebernehmenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                           UebernehmenButton.Click
        Dim ProcName As String = "'" & mModuleName & "UebernehmenButton_Click'"
        Dim tmpRow As DataRow
        Dim tmpRange As FarPoint.Win.Spread.Model.CellRange
        Dim tmpRowIndex As Integer
        Dim tmpMDOCurrencyManager As CurrencyManager

        ' Sheet row indexes below are used directly as indexes into this manager's list, so the
        ' sheet's row order is taken to match the list order.
        tmpMDOCurrencyManager = Me.BindingContext(MasterdossierSpread.DataSource)

        Try
            ' One link row is added per selected row of each selection range.
            ' MultiSelect, set in FormatForm, is what allows several ranges.
            For Each tmpRange In MasterdossierSpread_Sheet1.GetSelections
                ' A range starting at row 2 with RowCount 3 yields indexes 2, 3 and 4.
                For tmpRowIndex = tmpRange.Row To tmpRange.Row + tmpRange.RowCount - 1
                    tmpRow = mZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_MDS").NewRow
                    ' The same PRP_ID goes into every row added in this click.
                    tmpRow("PRP_ID") = mZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position)("PRP_ID")
                    tmpRow("MDO_ID") = DirectCast(tmpMDOCurrencyManager.List(tmpRowIndex), DataRowView).Row("MDO_ID")
                    ' The display columns are filled by lookups keyed on MDO_ID as a string;
                    ' MDT_ID must be set before MDT_NAME, because the type name is looked up from
                    ' it.
                    tmpRow("MDO_NUMMER") = mZalteNia.GetMDONummer(CStr(tmpRow("MDO_ID")))
                    tmpRow("MDO_BENENN") = mZalteNia.GetMDOBenennung(CStr(tmpRow("MDO_ID")))
                    tmpRow("MDO_BESCHREIB") = mZalteNia.GetMDOBeschreibung(CStr(tmpRow("MDO_ID")))
                    tmpRow("MDT_ID") = mZalteNia.GetMDOTypID(CStr(tmpRow("MDO_ID")))
                    tmpRow("MDT_NAME") = mZalteNia.GetMDOTypName(CInt(tmpRow("MDT_ID")))
                    ' Rows added in earlier iterations are not removed if a later one throws, so a
                    ' failure can leave a partial set of links in the table.
                    mZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_MDS").Rows.Add(tmpRow)
                Next tmpRowIndex
            Next tmpRange
            ' Reached only when every selected row was added, so the grid is not reformatted after
            ' a failure.
            mKPAGlobals.FormatEditPraeparatMasterdossierGridDelegateInvoked()
        Catch Exc As Exception
            MessageBox.Show(ml_string(49, "Unerwarteter Fehler in ") & ProcName & vbNewLine & Exc.Message, _
               ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on success and on error alike, so the form always leaves its selection empty
            ' and the mode at View.
            MasterdossierSpread_Sheet1.ClearSelection()
            mKPAGlobals.MainMode = KPAGlobals.KPAGlobals.MainModeEnumeration.View
        End Try

    End Sub
#End Region

#Region "DataBindings"
    Public Function DoDataBindings() As Boolean
        Dim ProcName As String = "'" & mModuleName & "DoDataBindings'"
        ' Nothing converts to False for a Boolean, so the function returns True unless the Catch
        ' block runs.
        Dim errOccured As System.Boolean = Nothing

        Try
            'Lösche alle existierenden Binding des relevanten Controls
            MasterdossierSpread.DataBindings.Clear()
            MasterdossierSpread.DataSource = mZalteNia.MainDataSet
            MasterdossierSpread.DataMember = "OFFLINE_MDO"

            ' Copies each column's current label into its Tag; when this runs before
            ' FormatMasterdossierSpread, Tag keeps the label as it was before the translated
            ' headers replace it.
            For i As Integer = 0 To MasterdossierSpread_Sheet1.Columns.Count - 1
                MasterdossierSpread_Sheet1.Columns(i).Tag = MasterdossierSpread_Sheet1.Columns(i).Label
            Next i

            'Setze den DefaultBindingManager auf das aktuelle DataSet
            mBindingManager = CType(Me.BindingContext.Item(mZalteNia.MainDataSet, "OFFLINE_MDO"), BindingManagerBase)
        Catch ex As Exception
            errOccured = True
            MessageBox.Show(ml_string(49, "Unerwarteter Fehler in ") & ProcName & vbNewLine & ex.Message, _
                            ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' Callers get False after an error has already been shown to the user.
        Return Not errOccured
    End Function
#End Region

    ''' <summary>
    ''' Column-specific formatting runs first, then the shared standard formatting, and switching to
    ''' MultiSelect is the final step.
    ''' </summary>
    Public Sub FormatForm()
        FormatMasterdossierSpread()
        mKPAGlobals.StandardSpreadFormatingInvoked(MasterdossierSpread_Sheet1, MasterdossierSpread, True)
        MasterdossierSpread_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.MultiSelect
    End Sub
    Public Sub FormatMasterdossierSpread()
        Dim ProcName As String = "'" & mModuleName & "FormatMasterdossierSpread'"
        Try
            ' Hides the row header, then the ID, status-ID and last-export columns, which are
            ' looked up by their OFFLINE_MDO field names.
            MasterdossierSpread_Sheet1.RowHeader.Visible = False
            'Unsichtbare Spalten
            mKPAGlobals.FarpointUtilities.GetColumnByIdentification(MasterdossierSpread_Sheet1, _
               FarpointUtilities.FarpointUtilities.ColumnIdentification.ColumnName, "MDO_ID").Visible = False
            mKPAGlobals.FarpointUtilities.GetColumnByIdentification(MasterdossierSpread_Sheet1, _
               FarpointUtilities.FarpointUtilities.ColumnIdentification.ColumnName, "FBD_ID").Visible = False
            mKPAGlobals.FarpointUtilities.GetColumnByIdentification(MasterdossierSpread_Sheet1, _
               FarpointUtilities.FarpointUtilities.ColumnIdentification.ColumnName, "MDO_LAST_EXPORTED").Visible = False
            mKPAGlobals.FarpointUtilities.GetColumnByIdentification(MasterdossierSpread_Sheet1, _
              FarpointUtilities.FarpointUtilities.ColumnIdentification.ColumnName, "MDT_ID").Visible = False
            mKPAGlobals.FarpointUtilities.GetColumnByIdentification(MasterdossierSpread_Sheet1, _
               FarpointUtilities.FarpointUtilities.ColumnIdentification.ColumnName, "MDS_ID").Visible = False
            'Sichtbare Spalten
            ' Labels (Überschriften)
            mKPAGlobals.FarpointUtilities.GetColumnByIdentification(MasterdossierSpread_Sheet1, _
               FarpointUtilities.FarpointUtilities.ColumnIdentification.ColumnName, "MDO_NUMMER").Label = _
               ml_string(51, "Masterdossier Nr.")
            ' Each header text comes from ml_string with a numeric key and a German fallback text.
            mKPAGlobals.FarpointUtilities.GetColumnByIdentification(MasterdossierSpread_Sheet1, _
               FarpointUtilities.FarpointUtilities.ColumnIdentification.ColumnName, "MDO_BENENN").Label = _
               ml_string(52, "Benennung")
            mKPAGlobals.FarpointUtilities.GetColumnByIdentification(MasterdossierSpread_Sheet1, _
               FarpointUtilities.FarpointUtilities.ColumnIdentification.ColumnName, "MDO_BESCHREIB").Label = _
               ml_string(53, "Inhaltsangabe")
            mKPAGlobals.FarpointUtilities.GetColumnByIdentification(MasterdossierSpread_Sheet1, _
               FarpointUtilities.FarpointUtilities.ColumnIdentification.ColumnName, "FBD_NUMMER").Label = _
               ml_string(54, "Firmenbasisdossier Nr.")
            mKPAGlobals.FarpointUtilities.GetColumnByIdentification(MasterdossierSpread_Sheet1, _
               FarpointUtilities.FarpointUtilities.ColumnIdentification.ColumnName, "MDO_FIRST_EXPORTED").Label = _
               ml_string(55, "Exportiert am")
            mKPAGlobals.FarpointUtilities.GetColumnByIdentification(MasterdossierSpread_Sheet1, _
              FarpointUtilities.FarpointUtilities.ColumnIdentification.ColumnName, "MDO_LAST_SAVED").Label = _
              ml_string(56, "Zuletzt gespeichert")
            mKPAGlobals.FarpointUtilities.GetColumnByIdentification(MasterdossierSpread_Sheet1, _
               FarpointUtilities.FarpointUtilities.ColumnIdentification.ColumnName, "MDS_NAME").Label = ml_string(58, "Status")
            ' After the labels, column widths are fitted to the data and the Inhaltsangabe column
            ' is stretched to fill the remaining width.
            mKPAGlobals.FarpointUtilities.GetColumnByIdentification(MasterdossierSpread_Sheet1, _
               FarpointUtilities.FarpointUtilities.ColumnIdentification.ColumnName, "MDT_NAME").Label = ml_string(59, "Typ")
            'Spaltenbreiten
            mKPAGlobals.FarpointUtilities.ResizeColumnsToFitData(MasterdossierSpread_Sheet1)
            'Ausrichtung
            mKPAGlobals.FarpointUtilities.FillLastColumn(MasterdossierSpread, MasterdossierSpread_Sheet1, ml_string(53, "Inhaltsangabe"))
        Catch ex As Exception
            ' Any exception stops the remaining steps, and the changes already made to the sheet
            ' stay in place.
            MessageBox.Show(ml_string(49, "Unerwarteter Fehler in ") & ProcName & vbNewLine & ex.Message, _
               ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
