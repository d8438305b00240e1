' Lists the rows of the OFFLINE_MDO table in a FarPoint spread and offers create, edit, delete and
' release actions on them. The caller supplies the data object, the globals object and a binding
' manager before the form loads. DoDataBindings later binds the spread and two text boxes to that
' table and fetches the manager again from the form's BindingContext. Grid selections are in view
' rows, so each action converts them to model rows, which index the table rows directly. After
' each change, FormatForm reformats the grid and CheckAllowedActions sets the buttons from the
' selection and the current row's status.
Imports C1.Win.C1Input

Public Class DraveRiaForm

  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Supplies MainDataSet with the OFFLINE_MDO table and the status, usage, update and release
  ''' checks that the actions rely on.
  ''' </summary>
  Private mZalteNia As ZalteNia.ZalteNia
  ''' <summary>
  ''' Shared services: spread formatting helpers, GUID creation, the main-mode switch and the
  ''' delegates that open the detail view.
  ''' </summary>
  Private mMINEMEXGlobals As KPAGlobals.KPAGlobals
  ''' <summary>
  ''' Must be set through the BindingManager property before Load runs, because Load attaches its
  ''' handler to it. DoDataBindings replaces it with the manager from this form's BindingContext.
  ''' </summary>
  Private mBindingManager As BindingManagerBase
  ''' <summary>
  ''' The binding position at the last position change.
  ''' </summary>
  Private mLetztePosition As Integer = -1
  ''' <summary>
  ''' Work selection model. AutoSortingColumn points it at the sheet's live selection model, and
  ''' AutoSortedColumn refills it in new view rows and assigns it back to the sheet.
  ''' </summary>
  Private FPSelectionModel As FarPoint.Win.Spread.Model.DefaultSheetSelectionModel = New FarPoint.Win.Spread.Model.DefaultSheetSelectionModel
  ''' <summary>
  ''' Holds the selected rows as single-row model-row ranges while a sort is running, so they can be
  ''' mapped to their new view rows afterwards.
  ''' </summary>
  Private FPSelectionModel2 As FarPoint.Win.Spread.Model.DefaultSheetSelectionModel = New FarPoint.Win.Spread.Model.DefaultSheetSelectionModel

  ''' <summary>
  ''' Prefix placed before the method name in the action text shown by the error message boxes.
  ''' </summary>
  Private mModuleName As String = "MINEMEXMasterdossierMain.MINEMEXMasterdossierMainForm."
  Public Property MINEMEXGlobals() As KPAGlobals.KPAGlobals
    Set(Value As KPAGlobals.KPAGlobals)
      mMINEMEXGlobals = Value
    End Set
    Get
      Return mMINEMEXGlobals
    End Get
  End Property
  Public Property ZalteNia() As ZalteNia.ZalteNia
    Set(Value As ZalteNia.ZalteNia)
      mZalteNia = Value
    End Set
    Get
      Return mZalteNia
    End Get
  End Property
  Public Property BindingManager() As BindingManagerBase
    Set(Value As BindingManagerBase)
      mBindingManager = Value
    End Set
    Get
      Return mBindingManager
    End Get
  End Property


  Public Sub New()
    MyBase.New()
    'This call is required by the Windows Form Designer.
    InitializeComponent()
    'Add any initialization after the InitializeComponent() call.
  End Sub

  ''' <summary>
  ''' Calls the designer constructor first so the controls exist, then stores the two collaborators
  ''' through their properties. The binding manager still has to be set separately.
  ''' </summary>
  Public Sub New(ByVal ZalteNia As ZalteNia.ZalteNia, ByVal MINEMEXGlobals As KPAGlobals.KPAGlobals)
    Me.New()
    Me.ZalteNia = ZalteNia
    Me.MINEMEXGlobals = MINEMEXGlobals

  End Sub


  Private Sub DraveRiaForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    'Binding Manager 
    AddHandler Me.BindingManager.PositionChanged, AddressOf BindingManager_PositionChanged
    ' Seeds the last-position check, so the first PositionChanged event only counts when it
    ' reports a different row.
    mLetztePosition = Me.BindingManager.Position

    AddHandler Me.MasterdossierSpread.CellDoubleClick, AddressOf Me.MasterdossierSpread_CellDoubleClick
    AddHandler Me.MasterdossierSpread.AutoSortedColumn, AddressOf Me.MasterdossierSpread_AutoSortedColumn
    AddHandler Me.MasterdossierSpread.AutoSortingColumn, AddressOf Me.MasterdossierSpread_AutoSortingColumn
    AddHandler Me.MasterdossierSpread.SelectionChanged, AddressOf Me.MasterdossierSpread_SelectionChanged

    ' Sets the active row to -1 and then to 0, so that row 0 counts as a change even if it was
    ' already active. The whole first row is then selected (-1 as column and column count means
    ' all columns). This is skipped for an empty sheet.
    If Me.MasterdossierSpread_Sheet1.Rows.Count > 0 Then
      Me.MasterdossierSpread_Sheet1.ActiveRowIndex = -1
      Me.MasterdossierSpread_Sheet1.ActiveRowIndex = 0
      Me.MasterdossierSpread_Sheet1.Models.Selection.SetSelection(0, -1, 1, -1)
    End If

    ' Passes True so the standard formatting also sets the operation mode. CheckAllowedActions
    ' then sets the buttons for the initial selection.
    FormatForm(True)
    CheckAllowedActions()
  End Sub


  Private Sub BindingManager_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    ' Mono's CurrencyManager reports a position change after every reset of the list (AcceptChanges) even when the
    ' position stays; as under .NET, only a new position counts, so a deleted row's place is not selected anew.
    If Me.BindingManager.Position = mLetztePosition Then Exit Sub
    mLetztePosition = Me.BindingManager.Position
    ' Adds a selection only when the grid has none, so an existing user selection is left as it
    ' is. The model position is converted to its view row, so this still works when the grid is
    ' sorted.
    If Me.MasterdossierSpread_Sheet1.Models.Selection.Count = 0 Then
      Me.MasterdossierSpread_Sheet1.Models.Selection.AddSelection(Me.MasterdossierSpread_Sheet1.GetViewRowFromModelRow(Me.BindingManager.Position), -1, 1, -1)
    End If
  End Sub

  Private Sub MasterdossierSpread_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs)
    MasterdossierBearbeiten()
  End Sub

  Private Sub MasterdossierSpread_SelectionChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.SelectionChangedEventArgs)
    CheckAllowedActions()
  End Sub

  Private Sub NeuButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NeuButton.Click
    Dim SortedColumn As FarPoint.Win.Spread.Column
    Dim SortedColumnIndex As Integer = -1
    Dim SortedColumnOrder As FarPoint.Win.Spread.Model.SortIndicator

    ' Records the sort column, because Reset below drops the grid's sort. If several columns show
    ' an indicator, the last one in column order wins.
    For Each SortedColumn In Me.MasterdossierSpread_Sheet1.Columns
      If SortedColumn.SortIndicator <> FarPoint.Win.Spread.Model.SortIndicator.None Then
        SortedColumnIndex = SortedColumn.Index
        SortedColumnOrder = SortedColumn.SortIndicator
      End If
    Next

    Dim NewRow As DataRow
    ' Clears the sheet before the new row is added. DoDataBindings below rebinds it and FormatForm
    ' sets it up again.
    Me.MasterdossierSpread_Sheet1.Reset()

    NewRow = Me.ZalteNia.MainDataSet.Tables("OFFLINE_MDO").NewRow
    ' The row is added to the table while still in edit. It gets a new GUID as MDO_ID and the
    ' status Neu, which is what GetMDOIstNeuStatus later checks for.
    NewRow.BeginEdit()
    Me.ZalteNia.MainDataSet.Tables("OFFLINE_MDO").Rows.Add(NewRow)
    NewRow("MDO_ID") = Me.mMINEMEXGlobals.KPAEncryption.CreateGUID
    NewRow("MDS_ID") = KPAGlobals.KPAGlobals.MasterdossierStatusEnumeration.Neu

    ' The rebinding replaces mBindingManager, so every later step in this method uses the manager
    ' just fetched for the dataset and table.
    Me.DoDataBindings()
    FormatForm(True)

    ' Sorts again by the recorded column and direction. Any indicator other than Ascending sorts
    ' descending.
    If SortedColumnIndex <> -1 Then
      If SortedColumnOrder = FarPoint.Win.Spread.Model.SortIndicator.Ascending Then
        Me.MasterdossierSpread_Sheet1.SortRows(SortedColumnIndex, True, True)
      Else
        Me.MasterdossierSpread_Sheet1.SortRows(SortedColumnIndex, False, True)
      End If
    End If

    ' In binding order the added row is the last one, so Count - 1 makes it current. For example,
    ' with 5 existing rows the position becomes 5. The selection is then cleared and set to that
    ' row's view row, which after a sort may differ from 5.
    Me.mBindingManager.Position = Me.mBindingManager.Count - 1
    Me.MasterdossierSpread_Sheet1.Models.Selection.ClearSelection()
    Me.MasterdossierSpread_Sheet1.Models.Selection.AddSelection(Me.MasterdossierSpread_Sheet1.GetViewRowFromModelRow(Me.BindingManager.Position), -1, 1, -1)

    ' The Details mode is given Nothing first and then the manager just obtained from
    ' DoDataBindings.
    Me.MINEMEXGlobals.SetBindingManagerDelegateInvoked(Nothing, Global.KPAGlobals.KPAGlobals.MainModeEnumeration.Details)
    Me.MINEMEXGlobals.SetBindingManagerDelegateInvoked(Me.BindingManager, Global.KPAGlobals.KPAGlobals.MainModeEnumeration.Details)

    ' Here the first argument is True, whereas MasterdossierBearbeiten passes False. In the same
    ' positions as there, the second and third arguments give "not used" and "new status" for the
    ' fresh row.
    Me.MINEMEXGlobals.EditMasterdossierDelegateInvoked(True, False, True)
    Me.MINEMEXGlobals.MainMode = Global.KPAGlobals.KPAGlobals.MainModeEnumeration.Details
  End Sub

  Private Sub LoeschenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoeschenButton.Click
    Dim CurrentAction As String = "'" & Me.mModuleName & "LoeschenButton_Click'"

    Try
      If MessageBox.Show(MLString.ml_string(36, "Sollen die markierten Masterdossiers wirklich gelöscht werden?"),
                         MLString.ml_string(25, "Masterdossiers löschen"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
        ' GetSelections returns view-row ranges. These may cover several rows or be several
        ' separate ranges, because the sheet uses ExtendedSelect.
        Dim SelectedCellRanges() As FarPoint.Win.Spread.Model.CellRange = Me.MasterdossierSpread_Sheet1.GetSelections
        Dim SelectedCellRange As FarPoint.Win.Spread.Model.CellRange
        Dim DataRow As DataRow
        Dim Row, RowIndex As Integer
        Dim MDO_ID As String
        Dim NumberOfDeletedMasterdossiers As Integer = 0
        Dim SelectedRows As New List(Of DataRow)

        ' The selected rows are all looked up before the first deletion, which shifts the row
        ' indices of the table and of the grid.
        For Each SelectedCellRange In SelectedCellRanges
          For Row = SelectedCellRange.Row To SelectedCellRange.Row + SelectedCellRange.RowCount - 1
            ' The grid's model row index is used directly as the index into the table's Rows, so
            ' the grid model and the table must keep the same row order.
            RowIndex = Me.MasterdossierSpread_Sheet1.GetModelRowFromViewRow(Row)
            SelectedRows.Add(Me.ZalteNia.MainDataSet.Tables("OFFLINE_MDO").Rows(RowIndex))
          Next Row
        Next SelectedCellRange

        For Each DataRow In SelectedRows
            ' 1. Löschkriterium: Muss im Status "(neu)" sein
            ' 2. Löschkriterium: Darf nicht verwendet ( in OFFLINE_DOK enthalten) sein
            MDO_ID = CStr(DataRow("MDO_ID"))
            If Me.ZalteNia.GetMDOIstNeuStatus(MDO_ID) AndAlso
               Not Me.ZalteNia.GetMDOVerwendet(MDO_ID) Then
              ' Each row is deleted and stored on its own. If UpdateMasterdossier fails,
              ' RejectChanges on the whole table brings the row back, along with any other pending
              ' change in the table. If it succeeds, AcceptChanges removes the row for good.
              DataRow.Delete()
              If Not Me.ZalteNia.UpdateMasterdossier() Then
                Me.ZalteNia.MainDataSet.Tables("OFFLINE_MDO").RejectChanges()
              Else
                Me.ZalteNia.MainDataSet.Tables("OFFLINE_MDO").AcceptChanges()
                ' Counts only rows that were removed. For example, with three selected rows of
                ' which one is already used, the message reports 2.
                NumberOfDeletedMasterdossiers = NumberOfDeletedMasterdossiers + 1
              End If

            End If

        Next DataRow

        MessageBox.Show(MLString.ml_string(45, "Es wurden") & " " & NumberOfDeletedMasterdossiers & " " & MLString.ml_string(38, "Masterdossiers gelöscht!"),
                        MLString.ml_string(25, "Masterdossiers löschen"), MessageBoxButtons.OK, MessageBoxIcon.Information)

      End If
      ' Runs whether or not the user confirmed, so the grid and buttons are refreshed in both
      ' cases.
      FormatForm(False)
      CheckAllowedActions()
    Catch ex As Exception
      ' Undoes the table's pending changes, so a row deleted before the exception does not stay
      ' marked as deleted.
      Me.ZalteNia.MainDataSet.Tables("OFFLINE_MDO").RejectChanges()
      MessageBox.Show(MLString.ml_string(17, "Unerwarteter Fehler in ") & CurrentAction & vbNewLine & ex.Message,
                      MLString.ml_string(18, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try

  End Sub

  Private Sub BearbeitenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BearbeitenButton.Click
    MasterdossierBearbeiten()
  End Sub

  Private Sub FreigebenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FreigebenButton.Click
    Dim CurrentAction As String = "'" & Me.mModuleName & "FreigebenButton_Click'"
    Dim SelectedCellRange As FarPoint.Win.Spread.Model.CellRange
    Dim DataRow As DataRow
    Dim Row, RowIndex As Integer
    ' Starts at 0 by VB default and counts only the rows that were actually released.
    Dim NumberOfFreigegebenMasterdossiers As Integer
    ' Ensures the summary is shown only after the user answers Yes, while the reformat below runs
    ' either way.
    Dim Confirmed As Boolean = False

    Try
      If MessageBox.Show(MLString.ml_string(39, "Nach Freigabe der Masterdossiers können diese ") &
                         vbNewLine & MLString.ml_string(40, "nicht mehr bearbeitet werden!") &
                         vbNewLine & vbNewLine & MLString.ml_string(41, "Sind Sie sicher, dass die markierten Masterdossiers freigegeben werden sollen?"),
                         MLString.ml_string(42, "Masterdossiers freigeben"),
                         MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
        Confirmed = True
        Dim SelectedCellRanges() As FarPoint.Win.Spread.Model.CellRange = Me.MasterdossierSpread_Sheet1.GetSelections
        For Each SelectedCellRange In SelectedCellRanges
          For Row = SelectedCellRange.Row To SelectedCellRange.Row + SelectedCellRange.RowCount - 1
            RowIndex = Me.MasterdossierSpread_Sheet1.GetModelRowFromViewRow(Row)
            DataRow = Me.ZalteNia.MainDataSet.Tables("OFFLINE_MDO").Rows(RowIndex)
            ' Rows not in status Neu are skipped without calling MasterdossierFreigeben. For the
            ' others, a True result from that call counts as a release.
            If CInt(DataRow("MDS_ID")) = KPAGlobals.KPAGlobals.MasterdossierStatusEnumeration.Neu AndAlso Me.ZalteNia.MasterdossierFreigeben(DataRow) Then
              NumberOfFreigegebenMasterdossiers = NumberOfFreigegebenMasterdossiers + 1
            End If
          Next Row
        Next SelectedCellRange
      End If

      FormatForm(False)
      CheckAllowedActions()

      If Confirmed Then
        MessageBox.Show(MLString.ml_string(37, "Es wurden") & " " & NumberOfFreigegebenMasterdossiers & " " & MLString.ml_string(43, "Masterdossiers freigegeben!"),
                        MLString.ml_string(42, "Masterdossiers freigeben"), MessageBoxButtons.OK, MessageBoxIcon.Information)
      End If
    Catch ex As Exception
      MessageBox.Show(MLString.ml_string(17, "Unerwarteter Fehler in ") & CurrentAction & vbNewLine & ex.Message,
                      MLString.ml_string(18, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  Private Sub MasterdossierSpread_AutoSortedColumn(sender As Object, e As FarPoint.Win.Spread.AutoSortedColumnEventArgs)
    Dim CurrentAction As String = "'" & Me.mModuleName & "MasterdossierSpread_AutoSortedColumn'"
    Dim range As FarPoint.Win.Spread.Model.CellRange

    Try

      ' After the sort, moves the active row to wherever the binding position's row now appears in
      ' the view.
      Me.MasterdossierSpread_Sheet1.ActiveRowIndex = Me.MasterdossierSpread_Sheet1.GetViewRowFromModelRow(Me.BindingManager.Position)

      'Selection auf den neuen Stand aktualisieren
      FPSelectionModel.ClearSelection()
      ' FPSelectionModel2 holds single-row ranges in model rows. Each is converted to its new view
      ' row, so a block selected before the sort may come back as scattered single rows.
      For Each range In FPSelectionModel2
        FPSelectionModel.AddSelection(e.Sheet.GetViewRowFromModelRow(range.Row), range.Column, range.RowCount, range.ColumnCount)
      Next range

      ' Assigning the rebuilt model puts the selection back on the same data rows in the new
      ' order.
      Me.MasterdossierSpread_Sheet1.Models.Selection = FPSelectionModel  ' der aktuellen Reihenfolge anpassen

      ' Cleared so the next sort starts from an empty list.
      FPSelectionModel2.ClearSelection()  ' löschen, da alles aktualisiert wurde

      ' Sorting changes which values are visible, so column widths, the filling of the last column
      ' and the standard formatting are applied again, this time without setting the operation
      ' mode.
      Me.MINEMEXGlobals.FarpointUtilities.ResizeColumnsToFitData(Me.MasterdossierSpread_Sheet1)
      Me.MINEMEXGlobals.FarpointUtilities.FillLastColumn(Me.MasterdossierSpread, Me.MasterdossierSpread_Sheet1, MLString.ml_string(26, "Inhaltsangabe"))
      Me.mMINEMEXGlobals.StandardSpreadFormatingInvoked(Me.MasterdossierSpread_Sheet1, Me.MasterdossierSpread, False)

    Catch ex As Exception
      MessageBox.Show(MLString.ml_string(17, "Unerwarteter Fehler in ") & CurrentAction & vbNewLine & ex.Message,
                      MLString.ml_string(18, "Fehler!"), MessageBoxButtons.OK)
    End Try
  End Sub

  Private Sub MasterdossierSpread_AutoSortingColumn(sender As Object, e As FarPoint.Win.Spread.AutoSortingColumnEventArgs)
    Dim CurrentAction As String = "'" & Me.mModuleName & "MasterdossierSpread_AutoSortingColumn'"
    Dim range As FarPoint.Win.Spread.Model.CellRange
    Dim viewRow As Integer

    Try

      ' Takes the sheet's live selection model, not a copy, so the ClearSelection below also
      ' clears the grid's selection before the sort.
      FPSelectionModel = DirectCast(Me.MasterdossierSpread_Sheet1.Models.Selection, FarPoint.Win.Spread.Model.DefaultSheetSelectionModel)   ' aktuelle Selection auslesen
      ' Copies the policy and unit so that the stored selection behaves like the grid's own.
      FPSelectionModel2.SelectionPolicy = FPSelectionModel.SelectionPolicy
      FPSelectionModel2.SelectionUnit = FPSelectionModel.SelectionUnit

      ' die Selectionrows aus der ViewSicht auf die ModelSicht umrechnen
      For Each range In FPSelectionModel
        ' Only whole-row ranges (ColumnCount -1) are kept. Each view row is stored separately in
        ' its model row, so rows 2 to 4 of the view become three one-row entries that can each
        ' move on their own during the sort.
        If range.ColumnCount = -1 Then
          For viewRow = range.Row To range.Row + range.RowCount - 1
            FPSelectionModel2.AddSelection(e.Sheet.GetModelRowFromViewRow(viewRow), range.Column, 1, range.ColumnCount)
          Next viewRow
        End If
      Next range

      FPSelectionModel.ClearSelection()

    Catch ex As Exception
      MessageBox.Show(MLString.ml_string(17, "Unerwarteter Fehler in ") & CurrentAction & vbNewLine & ex.Message,
                     MLString.ml_string(18, "Fehler!"), MessageBoxButtons.OK)
    End Try

  End Sub


  Public Function DoDataBindings() As Boolean
    Dim Failure As Boolean = False
    Dim CurrentAction As String = "'" & Me.mModuleName & "DoDataBindings'"
    Try

      ' Binds the spread to the table by data source and member. After binding, each column's
      ' label is copied into its Tag, before FormatMasterdossierDossierSpread relabels the
      ' columns.
      Me.MasterdossierSpread.DataBindings.Clear()
      Me.MasterdossierSpread.DataSource = Me.ZalteNia.MainDataSet
      Me.MasterdossierSpread.DataMember = "OFFLINE_MDO"

      For Index As Integer = 0 To Me.MasterdossierSpread_Sheet1.Columns.Count - 1
        Me.MasterdossierSpread_Sheet1.Columns(Index).Tag = Me.MasterdossierSpread_Sheet1.Columns(Index).Label
      Next

      Me.InhaltsangabeTextBox.DataBindings.Clear()
      Me.InhaltsangabeTextBox.DataSource = Me.ZalteNia.MainDataSet.Tables("OFFLINE_MDO")
      ' The text boxes bind through the dataset with the path OFFLINE_MDO.column. This is the same
      ' source and member as the manager fetched below, so they follow its current row.
      Me.InhaltsangabeTextBox.DataBindings.Add("Text", Me.ZalteNia.MainDataSet, "OFFLINE_MDO.MDO_BESCHREIB")

      Me.BenennungTextBox.DataBindings.Clear()
      Me.BenennungTextBox.DataSource = Me.ZalteNia.MainDataSet.Tables("OFFLINE_MDO")
      Me.BenennungTextBox.DataBindings.Add("Text", Me.ZalteNia.MainDataSet, "OFFLINE_MDO.MDO_BENENN")
      ' Gets the shared manager for the dataset and table from this form's BindingContext, which
      ' the grid, the text boxes and the buttons all follow.
      Me.mBindingManager = Me.BindingContext.Item(Me.ZalteNia.MainDataSet, "OFFLINE_MDO")

    Catch ex As Exception
      MessageBox.Show(MLString.ml_string(17, "Unerwarteter Fehler in ") & CurrentAction & vbNewLine & ex.Message,
                      MLString.ml_string(18, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    Return Not Failure
  End Function

  ''' <summary>
  ''' SetOperationMode is passed through to the standard formatting. Column setup, width fitting and
  ''' filling the last column with the Inhaltsangabe label follow, and the buttons are updated last.
  ''' </summary>
  Public Sub FormatForm(ByVal SetOperationMode As Boolean)
    Me.mMINEMEXGlobals.StandardSpreadFormatingInvoked(Me.MasterdossierSpread_Sheet1, Me.MasterdossierSpread, SetOperationMode)
    Me.FormatMasterdossierDossierSpread()
    Me.mMINEMEXGlobals.FarpointUtilities.ResizeColumnsToFitData(Me.MasterdossierSpread_Sheet1)
    Me.MINEMEXGlobals.FarpointUtilities.FillLastColumn(Me.MasterdossierSpread, Me.MasterdossierSpread_Sheet1, MLString.ml_string(26, "Inhaltsangabe"))
    CheckAllowedActions()
  End Sub


  Public Sub FormatMasterdossierDossierSpread()
    Dim CurrentAction As String = "'" & Me.mModuleName & "FormatMasterDossierSpread'"

    Try

      ' Columns are found by their bound name. The ID, status, type and export-time columns are
      ' hidden before auto-sort is turned on below, so only visible columns get sorting.
      Me.MasterdossierSpread_Sheet1.RowHeader.Visible = False

      Me.mMINEMEXGlobals.FarpointUtilities.GetColumnByIdentification(Me.MasterdossierSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "MDO_ID").Visible = False
      Me.mMINEMEXGlobals.FarpointUtilities.GetColumnByIdentification(Me.MasterdossierSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "FBD_ID").Visible = False
      Me.mMINEMEXGlobals.FarpointUtilities.GetColumnByIdentification(Me.MasterdossierSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "MDS_ID").Visible = False
      Me.mMINEMEXGlobals.FarpointUtilities.GetColumnByIdentification(Me.MasterdossierSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "MDT_ID").Visible = False
      Me.mMINEMEXGlobals.FarpointUtilities.GetColumnByIdentification(Me.MasterdossierSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "MDO_LAST_EXPORTED").Visible = False

      Me.mMINEMEXGlobals.FarpointUtilities.GetColumnByIdentification(Me.MasterdossierSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "MDO_NUMMER").Label = MLString.ml_string(23, "Masterdossier Nr.")
      Me.mMINEMEXGlobals.FarpointUtilities.GetColumnByIdentification(Me.MasterdossierSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "FBD_NUMMER").Label = MLString.ml_string(22, "Firmenbasisdossier Nr.")
      Me.mMINEMEXGlobals.FarpointUtilities.GetColumnByIdentification(Me.MasterdossierSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "MDO_BENENN").Label = MLString.ml_string(27, "Benennung")
      Me.mMINEMEXGlobals.FarpointUtilities.GetColumnByIdentification(Me.MasterdossierSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "MDO_BESCHREIB").Label = MLString.ml_string(26, "Inhaltsangabe")
      Me.mMINEMEXGlobals.FarpointUtilities.GetColumnByIdentification(Me.MasterdossierSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "MDO_FIRST_EXPORTED").Label = MLString.ml_string(28, "Exportiert am")
      Me.mMINEMEXGlobals.FarpointUtilities.GetColumnByIdentification(Me.MasterdossierSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "MDO_LAST_SAVED").Label = MLString.ml_string(29, "Zuletzt gespeichert")
      Me.mMINEMEXGlobals.FarpointUtilities.GetColumnByIdentification(Me.MasterdossierSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "MDS_NAME").Label = MLString.ml_string(30, "Status")
      Me.mMINEMEXGlobals.FarpointUtilities.GetColumnByIdentification(Me.MasterdossierSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "MDT_NAME").Label = MLString.ml_string(31, "Typ")

      ' Turns on auto-sort and the sort indicator for visible columns only. The sort handlers and
      ' NeuButton_Click depend on these indicators.
      For Each Column As FarPoint.Win.Spread.Column In Me.MasterdossierSpread_Sheet1.Columns
        If Column.Visible Then
          Me.MasterdossierSpread_Sheet1.SetColumnAllowAutoSort(Column.Index, True)
          Me.MasterdossierSpread_Sheet1.SetColumnShowSortIndicator(Column.Index, True)
        End If
      Next Column

      Me.mMINEMEXGlobals.FarpointUtilities.GetColumnByIdentification(Me.MasterdossierSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "FBD_NUMMER").AllowAutoFilter = True
      Me.mMINEMEXGlobals.FarpointUtilities.GetColumnByIdentification(Me.MasterdossierSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "MDS_NAME").AllowAutoFilter = True
      Me.mMINEMEXGlobals.FarpointUtilities.GetColumnByIdentification(Me.MasterdossierSpread_Sheet1, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "MDT_NAME").AllowAutoFilter = True

      ' Extended selection allows several rows, which the delete and release actions process one
      ' by one.
      Me.MasterdossierSpread_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.ExtendedSelect
      Me.MasterdossierSpread_Sheet1.RowFilter.DropDownBorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      Me.MasterdossierSpread_Sheet1.RowFilter.AllString = MLString.ml_string(46, "(alle)")
      Me.MasterdossierSpread_Sheet1.RowFilter.NonBlanksString = MLString.ml_string(47, "(nicht leer)")
      Me.MasterdossierSpread_Sheet1.RowFilter.BlanksString = MLString.ml_string(48, "(leer)")
    Catch ex As Exception
      MessageBox.Show(MLString.ml_string(17, "Unerwarteter Fehler in ") & CurrentAction & vbNewLine & ex.Message,
                      MLString.ml_string(18, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub


  Private Sub CheckAllowedActions()
    Dim CurrentAction As String = "'" & Me.mModuleName & "CheckAllowedActions'"
    ' The binding manager is assumed to be a CurrencyManager, because its Position and Current are
    ' read here.
    Dim CurrencyManager As CurrencyManager = CType(Me.BindingManager, CurrencyManager)
    Dim SelectedCellRanges() As FarPoint.Win.Spread.Model.CellRange
    Dim AllowLoeschenAndFreigeben As Boolean = False
    Dim MDO_ID As String


    Try

      SelectedCellRanges = Me.MasterdossierSpread_Sheet1.GetSelections
      ' genau 1 Zeile muss selektiert sein
      If SelectedCellRanges.Length = 1 AndAlso SelectedCellRanges(0).RowCount = 1 Then AllowLoeschenAndFreigeben = True

      If AllowLoeschenAndFreigeben Then
        ' keine aktuelle Position vorhanden
        If CurrencyManager.Position = -1 Then
          Me.BearbeitenButton.Enabled = False
          Me.LoeschenButton.Enabled = False
          Me.FreigebenButton.Enabled = False
          Exit Sub
        End If
        ' Davor muss vor 2 Fällen abgeklärt werden: Ob ein Eintrag in der Datenquelle ist, und ob der Eintrag eine Row ist, oder ob die NewRow dasteht
        If CurrencyManager.Current IsNot Nothing Then
          MDO_ID = CType(CType(CurrencyManager.Current, DataRowView).Row("MDO_ID"), String)
          ' A new and used row can be edited and released but not deleted. A new and unused row
          ' allows all three actions, and a row that is not new allows none.
          If Me.ZalteNia.GetMDOIstNeuStatus(MDO_ID) Then
            If Me.ZalteNia.GetMDOVerwendet(MDO_ID) Then
              Me.FreigebenButton.Enabled = True
              Me.LoeschenButton.Enabled = False
              Me.BearbeitenButton.Enabled = True
            Else
              Me.FreigebenButton.Enabled = True
              Me.LoeschenButton.Enabled = True
              Me.BearbeitenButton.Enabled = True
            End If
          Else
            Me.BearbeitenButton.Enabled = False
            Me.FreigebenButton.Enabled = False
            Me.LoeschenButton.Enabled = False
          End If
        Else
          Me.BearbeitenButton.Enabled = False
          Me.LoeschenButton.Enabled = False
          Me.FreigebenButton.Enabled = False
          Exit Sub
        End If
      Else
        ' With several rows or ranges, editing is disabled but delete and release are enabled.
        ' Each row is checked later in the click handlers, so some may be skipped. With no
        ' selection, every button is disabled.
        Me.BearbeitenButton.Enabled = False
        If SelectedCellRanges.Length = 0 Then
          Me.LoeschenButton.Enabled = False
          Me.FreigebenButton.Enabled = False
          Me.BearbeitenButton.Enabled = False
        Else
          Me.LoeschenButton.Enabled = True
          Me.FreigebenButton.Enabled = True
          Me.BearbeitenButton.Enabled = False
        End If
      End If

    Catch ex As Exception
      MessageBox.Show(MLString.ml_string(17, "Unerwarteter Fehler in ") & CurrentAction & vbNewLine & ex.Message, 
                      MLString.ml_string(18, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  Private Sub MasterdossierBearbeiten()
    Dim CurrentAction As String = "'" & Me.mModuleName & "MasterdossierBearbeiten'"
    Dim MDO_ID As String
    Dim MDO_IstNeuStatus As Boolean
    Dim MDO_Verwendet As Boolean

    Try
      ' Works on the current binding row, not directly on the grid selection. The status and usage
      ' checks are repeated here, so a double-click cannot bypass the button state.
      MDO_ID = CType(CType(Me.BindingManager.Current, DataRowView).Row("MDO_ID"), String)
      MDO_IstNeuStatus = Me.ZalteNia.GetMDOIstNeuStatus(MDO_ID)
      MDO_Verwendet = Me.ZalteNia.GetMDOVerwendet(MDO_ID)

      If MDO_IstNeuStatus Then
        ' Puts the row into edit before the detail view opens, passing False for a row that
        ' already exists, together with the usage and status flags.
        CType(Me.BindingManager.Current, DataRowView).Row.BeginEdit()
        Me.mMINEMEXGlobals.EditMasterdossierDelegateInvoked(False, MDO_Verwendet, MDO_IstNeuStatus)
        Me.mMINEMEXGlobals.MainMode = Global.KPAGlobals.KPAGlobals.MainModeEnumeration.Details
      Else
        ' Rows that are not in status Neu only show a hint and are left unchanged.
        MessageBox.Show(MLString.ml_string(44, "Dieses Masterdossier kann nicht bearbeitet werden!"),
                        MLString.ml_string(33, "Hinweis"), MessageBoxButtons.OK, MessageBoxIcon.Information)
      End If

    Catch ex As Exception
      MessageBox.Show(MLString.ml_string(17, "Unerwarteter Fehler in ") & CurrentAction & vbNewLine & ex.Message, 
                      MLString.ml_string(18, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

End Class
