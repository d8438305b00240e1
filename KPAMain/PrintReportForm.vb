''' <summary>
''' Shows a copy of the main dataset's OFFLINE_PRP table in a Spread grid and sets up that grid when
''' the form loads. The Load handler binds the data first and formats it second. The order matters
''' because binding copies each column's label into its Tag, and every formatting step then finds
''' its column by that Tag. Formatting hides the ID columns, gives the visible columns localized
''' headers, makes the validation column a centered checkbox, and turns on sorting, filters,
''' extended selection and fitted column sizes. Any exception during formatting stops the remaining
''' steps and is shown in a message box.
''' </summary>
Public Class PrintReportForm

#Region "Class level variables"
    ''' <summary>
    ''' Received from the caller through the two-argument constructor and kept for the form's
    ''' lifetime.
    ''' </summary>
    Private mKPAGlobals As KPAGlobals.KPAGlobals
    ''' <summary>
    ''' Supplies MainDataSet, which DoDataBinding copies, so it must be set before the form loads.
    ''' </summary>
    Private mZalteNia As ZalteNia.ZalteNia
    ''' <summary>
    ''' Helper that finds grid columns by their Tag and resizes them to fit the data.
    ''' </summary>
    Private mFarpointUtilities As FarpointUtilities.FarpointUtilities
    ''' <summary>
    ''' Prefix for method names quoted in error messages; the trailing dot separates it from the
    ''' method name.
    ''' </summary>
    Private mModuleName As String = "KPAMain.PrintReportForm."

#End Region

#Region "Constructors"
    ''' <summary>
    ''' Use this constructor to show the form: only it sets the fields that DoDataBinding and
    ''' FormatPrintReportSpread rely on.
    ''' </summary>
    Public Sub New(ByVal kpaGlobals As KPAGlobals.KPAGlobals, _
                   ByVal zalteNia As ZalteNia.ZalteNia)

        ' Runs InitializeComponent first, so the grid and sheet exist before any field is set.
        Me.New()
        mKPAGlobals = kpaGlobals
        mZalteNia = zalteNia
        ' Each form creates its own column helper.
        mFarpointUtilities = New FarpointUtilities.FarpointUtilities()

    End Sub

    ''' <summary>
    ''' Builds the designer controls only and leaves all three object fields Nothing, so Load
    ''' depends on them being set by the other constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

#End Region

#Region "Public subs"
    ''' <summary>
    ''' Hides, labels, sorts and filters the bound columns. Every lookup goes by Tag, so it has to
    ''' run after DoDataBinding has stored the Tags.
    ''' </summary>
    Public Sub FormatPrintReportSpread()
        ' Used only to build the error text shown in the Catch block.
        Dim methodName As String = "'" & mModuleName & "FormatPrintRportSpread'"

        ' One Try covers every step, so a failure in one lookup skips all the formatting after it.
        Try

            ' --- Allgemein
            '   -- Hide row headers
            PrintReportSpread_Sheet1.RowHeader.Visible = False

            ' --- Hide columns
            mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "STF_ID").Visible = False
            ' Hidden columns stay bound to the data and keep their values; they are only out of
            ' view.
            mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "PRP_ID").Visible = False
            mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "FBD_ID").Visible = False
            mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "GAF_ID").Visible = False
            mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "GAF_MD_REQUIRED").Visible = False
            mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "THR_ID").Visible = False
            mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "PST_ID").Visible = False
            mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "PRT_ID").Visible = False
            mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "PRP_LAST_EXPORTED").Visible = False

            ' --- Set column headers
            mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "STB_NAME").Label = MLString.ml_string(79, "Stoffname")
            ' Changing Label here leaves Tag unchanged, so later lookups by the same name still
            ' find this column after it has been renamed.
            mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "PRP_ART_NR").Label = MLString.ml_string(86, "Artikel Nr.")
            mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "FBD_NUMMER").Label = MLString.ml_string(136, "Firmenbasisdossier Nr.")
            mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "GAF_NAME").Label = MLString.ml_string(135, "Applikationsart")
            mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "THR_NAME").Label = MLString.ml_string(87, "Therapierichtung")
            mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "PRT_NAME").Label = MLString.ml_string(59, "Typ")
            mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "PST_NAME").Label = MLString.ml_string(58, "Status")
            mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "PRP_FIRST_EXPORTED").Label = MLString.ml_string(137, "Exportiert am")
            mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "PRP_LAST_SAVED").Label = MLString.ml_string(138, "Zuletzt gespeichert")
            mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "PRP_SACHBEZ").Label = MLString.ml_string(80, "Sachbezeichnung")
            mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "PRP_VALIDIERT").Label = MLString.ml_string(106, "Validiert")

            ' --- Einstellungen für die Spalte "Validiert"
            mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "PRP_VALIDIERT").CellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType
            ' Applies to the whole column, including the checkbox cells set on the line above.
            mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "PRP_VALIDIERT").HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center

            ' --- Allow sorting on every visible column, and align
            ' the header of every column
            Dim column As FarPoint.Win.Spread.Column
            ' Has to run after the hiding steps: only columns still visible get auto-sort and a
            ' sort indicator, so the hidden ID columns cannot be sorted from their headers.
            For Each column In PrintReportSpread_Sheet1.Columns
                If column.Visible = True Then
                    PrintReportSpread_Sheet1.SetColumnAllowAutoSort(column.Index, True)
                    PrintReportSpread_Sheet1.SetColumnShowSortIndicator(column.Index, True)
                End If
            Next

            ' Unlike the loop above, this goes over every header column, hidden ones included, and
            ' left-aligns the header text.
            For Each column In PrintReportSpread_Sheet1.ColumnHeader.Columns
                column.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
            Next

            ' --- Filters
            If mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "FBD_NUMMER").AllowAutoFilter = False Then
                ' Each check-then-set pair ends with the filter on, whether or not it was already
                ' enabled.
                mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "FBD_NUMMER").AllowAutoFilter = True
            End If

            ' The same pattern is repeated for the other filterable columns down to PRP_VALIDIERT.
            If mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "GAF_NAME").AllowAutoFilter = False Then
                mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "GAF_NAME").AllowAutoFilter = True
            End If
            If mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "THR_NAME").AllowAutoFilter = False Then
                mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "THR_NAME").AllowAutoFilter = True
            End If
            If mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "PRT_NAME").AllowAutoFilter = False Then
                mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "PRT_NAME").AllowAutoFilter = True
            End If
            If mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "PST_NAME").AllowAutoFilter = False Then
                mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "PST_NAME").AllowAutoFilter = True
            End If
            If mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "PRP_VALIDIERT").AllowAutoFilter = False Then
                mFarpointUtilities.GetColumnByIdentification(PrintReportSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, "PRP_VALIDIERT").AllowAutoFilter = True
            End If

            ' -- Einstellungen für das Spread als ganzes
            '   -- Extended selection
            PrintReportSpread_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.ExtendedSelect

            ' -- Adjust column sizes and row heights so that all data fits
            mFarpointUtilities.ResizeColumnsToFitData(PrintReportSpread_Sheet1)

        Catch ex As Exception
            ' The message joins a localized prefix, the quoted method name and the exception text,
            ' so the user can see which step failed.
            MessageBox.Show(MLString.ml_string(139, "Unerwarteter Fehler in ") & methodName & vbNewLine & ex.Message, _
                            MLString.ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "Private subs"
    ''' <summary>
    ''' Binds the grid to a copy of the data and stores each column's label in its Tag as the key
    ''' for the lookups in FormatPrintReportSpread.
    ''' </summary>
    Private Sub DoDataBinding()
        ' DataSet.Copy copies both the structure and the rows, so sorting, filtering or edits in
        ' the grid do not change mZalteNia.MainDataSet.
        Dim printreportDataset As DataSet = mZalteNia.MainDataSet.Copy

        With PrintReportSpread
            .DataSource = printreportDataset
            ' Selects which table of the copied dataset fills the sheet; its columns decide which
            ' Tags exist later.
            .DataMember = "OFFLINE_PRP"
        End With

        ' Store column header text in the tags
        Dim i As Integer
        ' Runs before any label is changed: if binding labels a column "FBD_NUMMER", its Tag
        ' becomes "FBD_NUMMER" and stays that way after the header is renamed.
        For i = 0 To PrintReportSpread_Sheet1.Columns.Count - 1
            PrintReportSpread_Sheet1.Columns(i).Tag = PrintReportSpread_Sheet1.Columns(i).Label
        Next
    End Sub
#End Region


#Region "Event-Handlers"
    ''' <summary>
    ''' Binding has to come before formatting, because FormatPrintReportSpread looks up the Tags
    ''' that DoDataBinding sets.
    ''' </summary>
    Private Sub PrintReportForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DoDataBinding()
        FormatPrintReportSpread()
    End Sub

#End Region

End Class
