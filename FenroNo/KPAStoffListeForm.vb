' Shows a searchable list of substances from the STOFFSYNONYME table in a FarPoint spread and lets
' the user pick one, either as a dialog or as a window that is hidden and shown again.
' DoDataBindings must run first, because it puts the DataView into StoffSpread.DataSource.
' FilterGrid later reads that view back and refilters it by search text, STS_ID and THR_ID, then
' calls FormatForm. Picking a row by button or double click runs StoffAuswaehlen, which copies the
' row's IDs and name into properties and sets DialogResult. The Closing handler turns that result
' into StoffUebernehmen for the caller to read.
Imports System.ComponentModel
Imports C1.Win.C1Input
Imports ZalteNia
Imports KPAGlobals
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Public Class KPAStoffListeForm
#Region "Declarations"
    Private mZalteNia As Global.ZalteNia.ZalteNia
    Private mKPAGlobals As Global.KPAGlobals.KPAGlobals
    Private mBindingManager As BindingManagerBase

    Private mStoffID As String
    Private mStoffBezeichnungID As String
    Private mStoffName As String
    Private mTHR_ID As Integer
    Private mStoffUebernehmen As Boolean
    ''' <summary>
    ''' The three column widths are reapplied by FormatForm only when nonzero, so zero keeps
    ''' whatever width the standard spread formatting chose.
    ''' </summary>
    Private mStoffNameColWidth As Single
    Private mSynonymeColWidth As Single
    Private mPflanzenteileColWidth As Single
    Private mRowHeaderWidth As Single

    ''' <summary>
    ''' Prefix joined with a method name into the procedure name shown in each error message box.
    ''' </summary>
    Private mModuleName As String = "FenroNo.KPAStoffListeForm."
#End Region

#Region "Properties"
    Public Property ZalteNia() As Global.ZalteNia.ZalteNia
        Get
            ZalteNia = mZalteNia
        End Get
        Set(ByVal Value As Global.ZalteNia.ZalteNia)
            mZalteNia = Value
        End Set
    End Property

    Public Property KPAGlobals() As Global.KPAGlobals.KPAGlobals
        Get
            KPAGlobals = mKPAGlobals
        End Get
        Set(ByVal Value As Global.KPAGlobals.KPAGlobals)
            mKPAGlobals = Value
        End Set
    End Property

    Public Property BindingManager() As BindingManagerBase
        Get
            BindingManager = mBindingManager
        End Get
        Set(ByVal Value As BindingManagerBase)
            mBindingManager = Value
        End Set
    End Property

    Public Property StoffID() As String
        Get
            StoffID = mStoffID
        End Get
        Set(ByVal Value As String)
            mStoffID = Value
        End Set
    End Property

    Public Property StoffBezeichnungID() As String
        Get
            StoffBezeichnungID = mStoffBezeichnungID
        End Get
        Set(ByVal Value As String)
            mStoffBezeichnungID = Value
        End Set
    End Property

    Public Property StoffName() As String
        Get
            StoffName = mStoffName
        End Get
        Set(ByVal Value As String)
            mStoffName = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting the therapy direction refilters the list at once. FilterGrid reads THR_ID for its
    ''' extra row condition, so the DataView from DoDataBindings must already be bound before this
    ''' is set.
    ''' </summary>
    Public Property THR_ID() As Integer
        Get
            THR_ID = mTHR_ID
        End Get
        Set(ByVal Value As Integer)
            mTHR_ID = Value

            ' String.Empty takes FilterGrid's no-search branch, because VB's = comparison with
            ' Nothing treats an empty string as no text. Only the STS_ID and THR_ID conditions
            ' apply, and any typed search is dropped from the filter.
            FilterGrid(String.Empty)

        End Set
    End Property

    Public Property StoffUebernehmen() As Boolean
        Get
            StoffUebernehmen = mStoffUebernehmen
        End Get
        Set(ByVal Value As Boolean)
            mStoffUebernehmen = Value
        End Set
    End Property
#End Region

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen unter Aufruf von InitializeComponent hinzu.
    End Sub
    ''' <summary>
    ''' Use this constructor when the form needs data. DoDataBindings and FilterGrid reach the
    ''' dataset through ZalteNia, and FormatForm reaches the shared formatting through KPAGlobals.
    ''' </summary>
    Public Sub New(ByVal ZalteNia As Global.ZalteNia.ZalteNia, ByVal KPAGlobals As Global.KPAGlobals.KPAGlobals)
        MyClass.New()
        mZalteNia = ZalteNia
        mKPAGlobals = KPAGlobals
    End Sub

    ''' <summary>
    ''' Runs after every refilter. It hides the key and helper columns, gives the visible ones
    ''' translated headers, applies the shared spread formatting, and then puts back any stored
    ''' nonzero column widths. The two Boolean parameters are passed by FilterGrid but not read
    ''' here.
    ''' </summary>
    Public Sub FormatForm(ByVal DetermineOptimalWidth As Boolean, ByVal SetDefaultWidth As Boolean)
        Dim SpreadUtilities As New FarpointUtilities.FarpointUtilities
        With SpreadUtilities

            .GetColumnByIdentification(StoffSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Label, "STF_ID").Visible = False
            .GetColumnByIdentification(StoffSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Label, "STB_ID").Visible = False
            .GetColumnByIdentification(StoffSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Label, "STF_SYNS_INC").Visible = False
            .GetColumnByIdentification(StoffSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Label, "STS_ID").Visible = False
            .GetColumnByIdentification(StoffSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Label, "THR_ID").Visible = False
            ' Only the header text changes here. DoDataBindings has already saved each column's
            ' bound label into its Tag.
            .GetColumnByIdentification(StoffSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Label, "STB_NAME").Label = ml_string(21, "Stoffname")
            .GetColumnByIdentification(StoffSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Label, "STF_SYNS_EXC").Label = ml_string(64, "Synonyme")
            .GetColumnByIdentification(StoffSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Label, "STF_PFLANZENTEIL").Label = ml_string(65, "Pflanzenteile")

            ' Shared formatting runs after the labels are set, so the saved widths below override
            ' whatever widths it sets.
            KPAGlobals.StandardSpreadFormatingInvoked.Invoke(StoffSpread.Sheets(0), StoffSpread, True)

            If mStoffNameColWidth <> 0 Then
                KPAGlobals.FarpointUtilities.GetColumnByIdentification(StoffSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Label, "STB_NAME").Width = mStoffNameColWidth
            End If

            If mSynonymeColWidth <> 0 Then
                KPAGlobals.FarpointUtilities.GetColumnByIdentification(StoffSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Label, "STF_SYNS_EXC").Width = mSynonymeColWidth
            End If
            If mPflanzenteileColWidth <> 0 Then
                KPAGlobals.FarpointUtilities.GetColumnByIdentification(StoffSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Label, "STF_PFLANZENTEIL").Width = mPflanzenteileColWidth
            End If
            ' The row header width is set on every call, unlike the columns above, so a zero here
            ' is applied as it stands.
            StoffSpread.Sheets(0).RowHeader.Columns(0).Width = mRowHeaderWidth
        End With
    End Sub
    Private Sub KPAStoffListeForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A double click on a cell picks the row exactly like the Übernehmen button.
        AddHandler StoffSpread.CellDoubleClick, AddressOf StoffSpread_CellDoubleClick

    End Sub
    Private Sub KPAStoffListeForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        'Damit das Suchfenster sofort das Topmost Control ist
        FilterTextBox.Focus()

    End Sub
    Private Sub KPAStoffListeForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' A form shown without ShowDialog only hides, so the same instance and its filter state are
        ' reused on the next show; a dialog closes (ShowDialog does not dispose it). StoffUebernehmen
        ' records whether it was left with OK.
        e.Cancel = Not Me.Modal

        ' The form is hidden before the result is read, so in the non-modal case it disappears
        ' even though closing is cancelled.
        Me.Visible = False
        ' Any result other than OK counts as not taken. This includes the None that VisibleChanged
        ' sets and the close box leaves unchanged.
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            StoffUebernehmen = True
        Else
            StoffUebernehmen = False

        End If

    End Sub
    Private Sub KPAStoffListeForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ' Each new showing starts from a clean state: no pending pick, no leftover result, and no
        ' old search text.
        If Me.Visible Then
            StoffUebernehmen = False
            ' Mono's ShowDialog keeps the result of the last use, so Closing would take the close box
            ' for an earlier OK; closing the dialog is a cancel.
            Me.DialogResult = Windows.Forms.DialogResult.None
            ' The list is only refiltered when there was text. FilterGrid(Nothing) still keeps the
            ' STS_ID and THR_ID conditions, so the list is unfiltered only by search text.
            If FilterTextBox.Text <> Nothing Then
                Me.Cursor = Cursors.WaitCursor
                FilterTextBox.Text = Nothing
                FilterGrid(Nothing)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub
    ''' <summary>
    ''' Picks the active row. Whether the form then closes depends on the DialogResult that
    ''' StoffAuswaehlen leaves.
    ''' </summary>
    Private Sub UebernehmenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UebernehmenButton.Click
        StoffAuswaehlen()
    End Sub
    Private Sub AbbrechenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbbrechenButton.Click
        ' Closing sees Cancel, so StoffUebernehmen stays False.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    ''' <summary>
    ''' Applies the same filter as typing does, for the current text.
    ''' </summary>
    Private Sub FilterButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FilterButton.Click
        FilterGrid(FilterTextBox.Text)
    End Sub

    ''' <summary>
    ''' Refilters on every keystroke, so each character rebuilds the RowFilter and reformats the
    ''' grid.
    ''' </summary>
    Private Sub FilterTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FilterTextBox.TextChanged
        FilterGrid(FilterTextBox.Text)
    End Sub

    Private Sub StoffSpread_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs)
        StoffAuswaehlen()
    End Sub

    ''' <summary>
    ''' Binds the spread to a new DataView over the STOFFSYNONYME table and records the form's
    ''' binding manager for that view. It returns True on success and False after showing an error
    ''' box.
    ''' </summary>
    Public Function DoDataBindings() As Boolean
        Dim ErrorOccured As Boolean = False
        Dim StrProcedureName As String = "'" & mModuleName & "DoDataBindings" & "'"
        Try

            Dim StoffView As New DataView
            StoffView.Table = ZalteNia.MainDataSet.Tables("STOFFSYNONYME")
            'Erstmal gibt es nur eine Standard- / Fachbegriff Synonymliste
            StoffView.RowFilter = "STS_ID = '1'"
            StoffSpread.DataSource = StoffView

            ' The manager comes from this form's BindingContext for the same view object, so its
            ' position follows the rows the spread shows.
            mBindingManager = BindingContext(StoffView)

            Dim Col As Integer
            ' Each column's bound label is copied into its Tag before FormatForm replaces the
            ' visible labels with translated text.
            For Col = 0 To StoffSpread_Sheet1.Columns.Count - 1
                StoffSpread_Sheet1.Columns(Col).Tag = StoffSpread_Sheet1.Columns(Col).Label
            Next Col


        Catch ex As Exception
            ErrorOccured = True
            MessageBox.Show(ml_string(19, "Unerwarteter Fehler in ") & StrProcedureName & vbNewLine & ex.Message, ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return Not ErrorOccured

    End Function
    ''' <summary>
    ''' Rebuilds the view's RowFilter from three parts: the search text, the fixed STS_ID = '1' and
    ''' an optional THR_ID condition. It then reformats the grid. The Pflanzenteile column is hidden
    ''' at the start of each call and shown again only for THR_ID 12.
    ''' </summary>
    Public Function FilterGrid(ByVal SearchString As String) As Boolean
        Dim ErrorOccured As Boolean
        Dim StrProcedureName As String = "'" & mModuleName & "FilterGrid" & "'"
        Dim StrFilter As String
        Dim StoffView As DataView = StoffSpread.DataSource
        Dim THRFilterString As String = String.Empty
        Dim SpreadUtilities As New FarpointUtilities.FarpointUtilities
        SpreadUtilities.GetColumnByIdentification(StoffSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Label, "STF_PFLANZENTEIL").Visible = False
        ' Condition per THR_ID. For 2, 10 and 4 to 9, only rows with THR_ID NULL are kept. For 1,
        ' rows with NULL or '1' are kept. For 3 and 12, only rows with exactly that value are
        ' kept. Any other nonzero value, and zero, leaves THRFilterString empty, so no THR_ID
        ' condition is added.
        If THR_ID <> 0 Then
            If THR_ID = 2 Then ' "Aurics"
                THRFilterString = " AND THR_ID IS NULL "
            End If
            If THR_ID = 1 Then ' "Schulmedizin"
                THRFilterString = " AND (THR_ID IS NULL OR THR_ID = '1') "
            End If
            If THR_ID = 10 Then ' "Labor" 
                THRFilterString = " AND THR_ID IS NULL "
            End If
            If THR_ID = 4 Or THR_ID = 5 Or THR_ID = 6 Or _
               THR_ID = 7 Or THR_ID = 8 Or THR_ID = 9 Then 'ORTHOMOLEKULARMEDIZIN

                THRFilterString = " AND THR_ID IS NULL "
            End If
            If THR_ID = 3 Then ''FLOWER
                THRFilterString = " AND THR_ID = '3' "
            End If
            If THR_ID = 12 Then ''PFLANZENHEILKUNDE
                SpreadUtilities.GetColumnByIdentification(StoffSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Label, "STF_PFLANZENTEIL").Visible = True
                THRFilterString = " AND THR_ID = '12' "

            End If

        End If
        Try
            Me.Cursor = Cursors.WaitCursor
            'Beim ersten Aufruf (Suchfeld leer) werden alle Einträge angezeigt, bei weiteren Aufrufen nur noch die Einträge
            'deren Namen auf den Suchtext passen
            If SearchString = Nothing Then
                StoffView.RowFilter = "STS_ID = '1'" & THRFilterString
            Else
                ' Unless the user starts with *, the pattern requires the text to follow an '@' in
                ' STF_SYNS_INC. For example, abc becomes *@abc*, while *abc becomes *abc* and
                ' matches anywhere.
                If Not SearchString.StartsWith("*") Then
                    SearchString = "*@" & SearchString
                End If
                If Not SearchString.EndsWith("*") Then
                    SearchString = SearchString & "*"
                End If

                ' Quotes are doubled for the DataView expression. For example, O'B with THR_ID 3
                ' gives STF_SYNS_INC LIKE '*@O''B*' AND STS_ID = '1' AND THR_ID = '3'.
                StrFilter = "STF_SYNS_INC LIKE '" & SearchString.Replace("'", "''") & "' AND STS_ID = '1'" & THRFilterString
                StoffView.RowFilter = StrFilter
            End If
            ' The row count is read after the new filter, so the branch depends on the filtered
            ' result: more than 50 rows, 1 to 50 rows, or none.
            If StoffSpread.Sheets(0).Rows.Count > 50 Then
                FormatForm(False, False)


            ElseIf StoffSpread.Sheets(0).Rows.Count >= 1 Then
                FormatForm(True, False)

            Else
                FormatForm(False, False)

            End If
        Catch ex As Exception
            ErrorOccured = True
            MessageBox.Show(ml_string(19, "Unerwarteter Fehler in ") & StrProcedureName & vbNewLine & ex.Message, ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The wait cursor is reset even when the filter expression throws.
            Me.Cursor = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Reads STF_ID, STB_ID and STB_NAME from the active row into the public properties, locating
    ''' the columns by label. When a THR_ID is set, it checks the substance's own therapy direction
    ''' first. It ends with DialogResult OK unless the user declines a warning.
    ''' </summary>
    Private Function StoffAuswaehlen() As Boolean
        Dim ErrorOccured As Boolean
        Dim StrProcedureName As String = "'" & mModuleName & "StoffAuswaehlen" & "'"

        Try
            Dim SpreadUtilities As New FarpointUtilities.FarpointUtilities
            Dim StoffIDCol As Integer
            Dim StoffBezeichnungIDCol As Integer
            Dim StoffNameCol As Integer
            Dim CurRow As Integer
            With SpreadUtilities
                StoffIDCol = .GetColumnByIdentification(StoffSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Label, "STF_ID").Index
                StoffBezeichnungIDCol = .GetColumnByIdentification(StoffSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Label, "STB_ID").Index
                StoffNameCol = .GetColumnByIdentification(StoffSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Label, "STB_NAME").Index
                CurRow = StoffSpread_Sheet1.ActiveRowIndex
                StoffID = StoffSpread_Sheet1.Cells(CurRow, StoffIDCol).Value
                StoffBezeichnungID = StoffSpread_Sheet1.Cells(CurRow, StoffBezeichnungIDCol).Value
                StoffName = StoffSpread_Sheet1.Cells(CurRow, StoffNameCol).Value
                If Not THR_ID = 0 Then
                    Dim StrTherapierichtungenName As String = ZalteNia.GetTherapierichtungName(THR_ID)

                    ' A substance with its own therapy direction asks for confirmation when that
                    ' direction differs from THR_ID. A substance with none (DBNull) asks only when
                    ' THR_ID is 3. In every other case it is accepted without a prompt.
                    If Not ZalteNia.GetStoffTherapierichtungID(StoffID) Is DBNull.Value Then
                        Dim StoffTherapierichtungenID As Integer = ZalteNia.GetStoffTherapierichtungID(StoffID)
                        If StoffTherapierichtungenID <> THR_ID Then
                            Dim StrStoffIDTherapierichtungName As String = ZalteNia.GetTherapierichtungName(StoffTherapierichtungenID)
                            If MessageBox.Show(ml_string(34, "Der ausgewählte Stoff ist nur für die Therapierichtung '") & StrStoffIDTherapierichtungName & ml_string(35, "' zulässig!") & vbNewLine & _
                            ml_string(36, "Es ist aber die Therapierichtung '") & StrTherapierichtungenName & ml_string(37, "' ausgewählt.") & vbNewLine & vbNewLine & _
                            ml_string(38, "Den gewählten Stoff trotzdem übernehmen?"), ml_string(39, "Stoff/Therapierichtung"), MessageBoxButtons.YesNo, _
                            MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) <> Windows.Forms.DialogResult.Yes Then
                                ' With DialogResult None the dialog stays open after the user
                                ' declines.
                                Me.DialogResult = Windows.Forms.DialogResult.None
                                Exit Function
                            End If
                        End If

                    ElseIf (THR_ID = 3) Then
                        If MessageBox.Show(ml_string(40, "Der ausgewählt Stoff darf nicht für die Therapierichtung '") & StrTherapierichtungenName & ml_string(41, "' verwendet werden.") & vbNewLine & vbNewLine & _
                                ml_string(38, "Den gewählten Stoff trotzdem übernehmen?"), ml_string(39, "Stoff/Therapierichtung"), MessageBoxButtons.YesNo, _
                                MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) <> Windows.Forms.DialogResult.Yes Then
                            ' The properties above were already overwritten with this row before
                            ' the user declined.
                            Me.DialogResult = Windows.Forms.DialogResult.None
                            Exit Function
                        End If
                    End If
                End If
                ' Closing turns OK into StoffUebernehmen = True.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End With
        Catch ex As Exception
            ErrorOccured = True
            MessageBox.Show(ml_string(19, "Unerwarteter Fehler in ") & StrProcedureName & vbNewLine & ex.Message, ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' A failure while reading the row or looking up directions ends as Cancel, so Closing
            ' sets StoffUebernehmen to False.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel

        End Try
    End Function

    Private Sub StoffSpread_CellClick(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles StoffSpread.CellClick

    End Sub
End Class
