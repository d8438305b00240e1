''' <summary>
''' List of the company base dossiers (OFFLINE_FBD). KPAMainForm hosts it, calls DoDataBindings
''' and hands its BindingManager to the edit screen, which therefore follows the selected row.
''' </summary>
Public Class KPAFirmenbasisDossierMainForm
    Inherits System.Windows.Forms.Form

#Region "Properties"

    Private mZalteNia As ZalteNia.ZalteNia
    Private mKPAGlobals As KPAGlobals.KPAGlobals
    ''' <summary>
    ''' Currency manager of OFFLINE_FBD in this form's BindingContext. It is Nothing until
    ''' DoDataBindings succeeds, and CheckAllowedActions tests for that.
    ''' </summary>
    Private mBindingManager As BindingManagerBase
    ''' <summary>
    ''' Scratch selection model shared by the two sort handlers. AutoSortingColumn points it at the
    ''' sheet's live model and clears it. AutoSortedColumn refills it with view rows and installs it
    ''' as the sheet's selection.
    ''' </summary>
    Private FPSelectionModel As FarPoint.Win.Spread.Model.DefaultSheetSelectionModel = New FarPoint.Win.Spread.Model.DefaultSheetSelectionModel
    ''' <summary>
    ''' Holds the saved whole-row selections as model rows between the two sort events. It is
    ''' emptied again at the end of AutoSortedColumn.
    ''' </summary>
    Private FPSelectionModel2 As FarPoint.Win.Spread.Model.DefaultSheetSelectionModel = New FarPoint.Win.Spread.Model.DefaultSheetSelectionModel

    ''' <summary>
    ''' Prefix of the CurrentAction text in error messages. With "NeuButton_Click" appended it reads
    ''' 'KPAFirmenbasisDossierMain.KPAFirmenbasisDossierMainForm.NeuButton_Click'.
    ''' </summary>
    Private mModuleName As String = "KPAFirmenbasisDossierMain.KPAFirmenbasisDossierMainForm."

#End Region

#Region "Public Interface"

    ''' <summary>
    ''' Supplies the key generator, the FarPoint helpers, the formatting and edit delegates and
    ''' MainMode that this form calls.
    ''' </summary>
    Public Property KPAGlobals() As KPAGlobals.KPAGlobals
        Get
            Return mKPAGlobals
        End Get
        Set(ByVal Value As KPAGlobals.KPAGlobals)
            mKPAGlobals = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds MainDataSet with the OFFLINE_FBD and OFFLINE_PRP tables, and provides the
    ''' master-dossier lookup and the save call used when deleting.
    ''' </summary>
    Public Property ZalteNia() As ZalteNia.ZalteNia
        Get
            Return mZalteNia
        End Get
        Set(ByVal Value As ZalteNia.ZalteNia)
            mZalteNia = Value
        End Set
    End Property

    ''' <summary>
    ''' Set by DoDataBindings; KPAMainForm passes it on to the edit screen.
    ''' </summary>
    Public Property BindingManager() As BindingManagerBase
        Get
            Return mBindingManager
        End Get
        Set(ByVal Value As BindingManagerBase)
            mBindingManager = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Me.New() runs InitializeComponent first, so the designer controls exist before the
    ''' dependencies are stored.
    ''' </summary>
    Public Sub New(ByVal ZalteNia As ZalteNia.ZalteNia, ByVal KPAGlobals As KPAGlobals.KPAGlobals)
        Me.New()
        Me.ZalteNia = ZalteNia
        Me.KPAGlobals = KPAGlobals
    End Sub

#End Region

#Region "EventHandlers"

    ''' <summary>
    ''' DoDataBindings must have run before the form loads, because the PositionChanged handler is
    ''' attached to the BindingManager here.
    ''' </summary>
    Private Sub KPAFirmenbasisDossierMainForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        AddHandler Me.BindingManager.PositionChanged, AddressOf BindingManager_PositionChanged

        ' The spread events are attached here rather than with Handles, so none of these handlers
        ' runs before the form has loaded.
        AddHandler Me.FirmenBasisDossierSpread.CellDoubleClick, AddressOf Me.FirmenBasisDossierSpread_CellDoubleClick
        AddHandler Me.FirmenBasisDossierSpread.AutoSortedColumn, AddressOf Me.FirmenBasisDossierSpread_AutoSortedColumn
        AddHandler Me.FirmenBasisDossierSpread.AutoSortingColumn, AddressOf Me.FirmenBasisDossierSpread_AutoSortingColumn
        AddHandler Me.FirmenBasisDossierSpread.SelectionChanged, AddressOf Me.FirmenBasisDossierSpread_SelectionChanged

        ' Sets Edit and Delete for whatever selection exists at load.
        CheckAllowedActions()
    End Sub

    Private Sub BindingManager_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Only an empty selection is filled, so rows the user already selected are kept. Position
        ' -1 has no model row to map and is skipped. The view-row lookup matters after sorting: if
        ' model row 3 is shown at view row 0, row 0 becomes the whole-row selection.
        If Me.FirmenBasisDossierSpread_Sheet1.Models.Selection.Count = 0 AndAlso Me.BindingManager.Position <> -1 Then
            Me.FirmenBasisDossierSpread_Sheet1.Models.Selection.AddSelection(Me.FirmenBasisDossierSpread_Sheet1.GetViewRowFromModelRow(Me.BindingManager.Position), -1, 1, -1)
        End If
    End Sub

    Private Sub FirmenBasisDossierSpread_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs)
        FirmenbasisdossierBearbeiten()
    End Sub

    Private Sub FirmenBasisDossierSpread_SelectionChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.SelectionChangedEventArgs)
        ' Every selection change re-evaluates whether Edit and Delete are enabled.
        CheckAllowedActions()
    End Sub

    ''' <summary>
    ''' Adds an OFFLINE_FBD row with a new key, moves the list onto it and opens the edit screen.
    ''' Cancelling there removes the row again.
    ''' </summary>
    Private Sub NeuButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NeuButton.Click
        Dim CurrentAction As String = "'" & Me.mModuleName & "NeuButton_Click'"
        Dim NewRow As DataRow

        Try
            ' NewRow only creates a detached row with the table's schema. It joins the table and
            ' the bound list at Rows.Add.
            NewRow = Me.ZalteNia.MainDataSet.Tables("OFFLINE_FBD").NewRow
            ' The key is filled before Add, so the row never sits in the table without an FBD_ID.
            NewRow("FBD_ID") = Me.mKPAGlobals.KPAEncryption.CreateGUID
            Me.ZalteNia.MainDataSet.Tables("OFFLINE_FBD").Rows.Add(NewRow)

            ' The new row is last in the bound list; the spread may show it elsewhere when sorted,
            ' which is why the selection uses the view-row lookup.
            Me.mBindingManager.Position = Me.mBindingManager.Count - 1
            ' Without clearing, AddSelection would add the new row to the earlier selection
            ' instead of replacing it.
            Me.FirmenBasisDossierSpread_Sheet1.Models.Selection.ClearSelection()
            Me.FirmenBasisDossierSpread_Sheet1.Models.Selection.AddSelection(Me.FirmenBasisDossierSpread_Sheet1.GetViewRowFromModelRow(Me.mBindingManager.Position), -1, 1, -1)

            ' The argument True here and False in FirmenbasisdossierBearbeiten tell the edit
            ' delegate apart for a new row and an existing one. MainMode switches to editing only
            ' when the delegate returns True.
            If Me.mKPAGlobals.EditFBDDelegateInvoked(True) Then
                Me.mKPAGlobals.MainMode = Global.KPAGlobals.KPAGlobals.MainModeEnumeration.EditFirmenbasisdossierMode
            End If

        Catch ex As Exception
            ' The message joins the localized prefix, the quoted method name and the exception
            ' text on two lines.
            MessageBox.Show(MLString.ml_string(1, "Unerwarteter Fehler in ") & CurrentAction & vbNewLine & ex.Message,
                            MLString.ml_string(2, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub BearbeitenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BearbeitenButton.Click
        FirmenbasisdossierBearbeiten()
    End Sub

    ''' <summary>
    ''' Deletes the current dossier unless a master dossier or a preparation refers to it; the
    ''' deletion is saved at once.
    ''' </summary>
    Private Sub LoeschenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoeschenButton.Click
        Dim CurrentAction As String = "'" & Me.mModuleName & "LoeschenButton_Click'"
        Dim DataRow As DataRow
        Dim FBD_ID As String

        Try
            ' Current throws when there is no current row, and the Catch then reports it.
            ' CheckAllowedActions keeps the button disabled at Position -1.
            DataRow = CType(Me.BindingManager.Current, DataRowView).Row
            FBD_ID = CStr(DataRow("FBD_ID"))

            ' Two usage checks run: master dossiers returned for this ID, and OFFLINE_PRP rows
            ' with the same FBD_ID. Either one being non-empty blocks the deletion. OrElse skips
            ' the OFFLINE_PRP scan once the first check finds a match.
            If CType(Me.ZalteNia.GetMDOFirmenbasisdossiers(FBD_ID), DataRow()).Length > 0 OrElse
               Me.ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Select("FBD_ID = '" & FBD_ID & "'").Length > 0 Then
                MessageBox.Show(MLString.ml_string(19, "Dieses Firmenbasisdossier wird verwendet und ") & vbNewLine & MLString.ml_string(20, "kann daher nicht gelöscht werden!"),
                                MLString.ml_string(3, "Hinweis"), MessageBoxButtons.OK, MessageBoxIcon.Information)

            ElseIf MessageBox.Show(MLString.ml_string(17, "Soll das Firmenbasisdossier wirklich gelöscht werden?"),
                                   MLString.ml_string(18, "Firmenbasisdossier löschen"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                ' An unchanged row is only marked Deleted and stays in the table, so
                ' UpdateFirmenBasisDossier can send the deletion.
                DataRow.Delete()
                ' If the save fails, RejectChanges brings the row back. If it succeeds,
                ' AcceptChanges removes the deleted row for good. Both act on every pending change
                ' in OFFLINE_FBD, not just this row.
                If Not Me.ZalteNia.UpdateFirmenBasisDossier() Then
                    Me.ZalteNia.MainDataSet.Tables("OFFLINE_FBD").RejectChanges()
                Else
                    Me.ZalteNia.MainDataSet.Tables("OFFLINE_FBD").AcceptChanges()
                End If
            End If

            ' Runs after each outcome, including a refused or declined deletion, so the grid
            ' layout and the button states are refreshed.
            FormatForm(False)
        Catch ex As Exception
            ' Rolls back OFFLINE_FBD, which undoes a Delete that was not saved, before the error
            ' is shown.
            Me.ZalteNia.MainDataSet.Tables("OFFLINE_FBD").RejectChanges()
            MessageBox.Show(MLString.ml_string(1, "Unerwarteter Fehler in ") & CurrentAction & vbNewLine & ex.Message,
                            MLString.ml_string(2, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after the grid sorts. It maps the rows saved by AutoSortingColumn back to their new view
    ''' positions, so the same dossier stays selected under the new order.
    ''' </summary>
    Private Sub FirmenBasisDossierSpread_AutoSortedColumn(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.AutoSortedColumnEventArgs)
        Dim CurrentAction As String = "'" & Me.mModuleName & "FirmenBasisDossierSpread_AutoSortedColumn'"
        Dim range As FarPoint.Win.Spread.Model.CellRange

        Try
            ' The active row follows the bound position under the new order. For example, model
            ' row 5 now sorted to view row 2 makes row 2 active.
            Me.FirmenBasisDossierSpread_Sheet1.ActiveRowIndex = Me.FirmenBasisDossierSpread_Sheet1.GetViewRowFromModelRow(Me.BindingManager.Position)

            ' After AutoSortingColumn this is the sheet's own model and is already empty. Clearing
            ' again drops anything left in it otherwise.
            FPSelectionModel.ClearSelection()
            For Each range In FPSelectionModel2
                ' range.Row is the model row saved before sorting, and mapping it back gives its
                ' view row under the new order. Column and counts pass through unchanged, so each
                ' range stays a whole-row selection.
                FPSelectionModel.AddSelection(e.Sheet.GetViewRowFromModelRow(range.Row), range.Column, range.RowCount, range.ColumnCount)
            Next range
            ' Assigning the model makes the rebuilt ranges the sheet's selection. If
            ' AutoSortingColumn did not run first, the form's initial model is installed instead.
            Me.FirmenBasisDossierSpread_Sheet1.Models.Selection = FPSelectionModel
            ' Emptied so the next sort starts with no saved rows.
            FPSelectionModel2.ClearSelection()

        Catch ex As Exception
            MessageBox.Show(MLString.ml_string(1, "Unerwarteter Fehler in ") & CurrentAction & vbNewLine & ex.Message,
                            MLString.ml_string(2, "Fehler!"), MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Runs before the grid sorts. It saves the whole-row selections as model rows so they can be
    ''' rebuilt after the view order changes.
    ''' </summary>
    Private Sub FirmenBasisDossierSpread_AutoSortingColumn(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.AutoSortingColumnEventArgs)
        Dim CurrentAction As String = "'" & Me.mModuleName & "FirmenBasisDossierSpread_AutoSortingColumn'"
        Dim range As FarPoint.Win.Spread.Model.CellRange

        Try
            ' DirectCast needs the sheet's model to be a DefaultSheetSelectionModel, otherwise the
            ' InvalidCastException goes to the Catch. From here on, FPSelectionModel is the live
            ' model, so clearing it clears the grid.
            FPSelectionModel = DirectCast(Me.FirmenBasisDossierSpread_Sheet1.Models.Selection, FarPoint.Win.Spread.Model.DefaultSheetSelectionModel)
            ' Copying the policy and unit lets FPSelectionModel2 hold the same kind of ranges as
            ' the grid.
            FPSelectionModel2.SelectionPolicy = FPSelectionModel.SelectionPolicy
            FPSelectionModel2.SelectionUnit = FPSelectionModel.SelectionUnit

            For Each range In FPSelectionModel
                ' ColumnCount -1 marks a whole-row range. Cell and block selections are not saved
                ' and do not survive the sort. The row is stored as a model row because the view
                ' order is about to change.
                If range.ColumnCount = -1 Then
                    FPSelectionModel2.AddSelection(e.Sheet.GetModelRowFromViewRow(range.Row), range.Column, range.RowCount, range.ColumnCount)
                End If
            Next range

            ' Clearing before the sort keeps the old view rows from staying highlighted on rows
            ' that will then hold other dossiers.
            FPSelectionModel.ClearSelection()

        Catch ex As Exception
            MessageBox.Show(MLString.ml_string(1, "Unerwarteter Fehler in ") & CurrentAction & vbNewLine & ex.Message,
                            MLString.ml_string(2, "Fehler!"), MessageBoxButtons.OK)
        End Try
    End Sub

#End Region

#Region "Methoden"

    Public Function DoDataBindings() As Boolean
        Dim Failure As Boolean = False
        Dim CurrentAction As String = "'" & Me.mModuleName & "DoDataBindings'"

        Try
            ' Removes earlier property bindings of the spread control before it is bound to the
            ' table again.
            Me.FirmenBasisDossierSpread.DataBindings.Clear()
            ' DataSource together with DataMember gives the sheet one column per OFFLINE_FBD
            ' column. FormatFirmenBasisDossierSpread later finds these columns by their field
            ' names.
            Me.FirmenBasisDossierSpread.DataSource = Me.ZalteNia.MainDataSet
            Me.FirmenBasisDossierSpread.DataMember = "OFFLINE_FBD"

            ' Stores each column's bound label in Tag before FormatFirmenBasisDossierSpread
            ' replaces the labels with translated text.
            For Index As Integer = 0 To Me.FirmenBasisDossierSpread_Sheet1.Columns.Count - 1
                Me.FirmenBasisDossierSpread_Sheet1.Columns(Index).Tag = Me.FirmenBasisDossierSpread_Sheet1.Columns(Index).Label
            Next

            ' Same data source and path as the edit screen's text boxes, so both follow this
            ' manager's position once KPAMainForm shares the BindingContext.
            Me.mBindingManager = Me.BindingContext.Item(Me.ZalteNia.MainDataSet, "OFFLINE_FBD")

        Catch ex As Exception
            ' Failure makes the function return False. mBindingManager then keeps its previous
            ' value, which is Nothing on the first call.
            Failure = True
            MessageBox.Show(MLString.ml_string(1, "Unerwarteter Fehler in ") & CurrentAction & vbNewLine & ex.Message,
                            MLString.ml_string(2, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return Not Failure
    End Function

    Public Sub FormatForm(ByVal SetOperationMode As Boolean)
        ' The shared standard formatting runs before the form-specific settings below.
        Me.mKPAGlobals.StandardSpreadFormatingInvoked(Me.FirmenBasisDossierSpread_Sheet1, Me.FirmenBasisDossierSpread, SetOperationMode)
        ' Labels are translated before resizing, so the widths fit the translated headers.
        Me.FormatFirmenBasisDossierSpread()
        Me.mKPAGlobals.FarpointUtilities.ResizeColumnsToFitData(Me.FirmenBasisDossierSpread_Sheet1)
        ' Finds HST_BEMERK by the translated label that FormatFirmenBasisDossierSpread gave it
        ' (text ID 9), so both must use the same ID. Example: client width 800, minus 17 for the
        ' scrollbar, minus 2, minus 600 for the other visible columns leaves 181. That width is
        ' applied only if it exceeds the current one.
        Me.mKPAGlobals.FarpointUtilities.FillLastColumn(Me.FirmenBasisDossierSpread, Me.FirmenBasisDossierSpread_Sheet1, MLString.ml_string(9, "Bemerkung Hersteller"))
        ' Rechecks the buttons, since formatting and reloading can change the selection.
        CheckAllowedActions()
    End Sub

    Private Sub FormatFirmenBasisDossierSpread()
        Dim CurrentAction As String = "'" & Me.mModuleName & "FormatFirmenBasisDossierSpread'"
        Dim Sheet As FarPoint.Win.Spread.SheetView = Me.FirmenBasisDossierSpread_Sheet1
        Dim Utilities As FarpointUtilities.FarpointUtilities = Me.mKPAGlobals.FarpointUtilities

        Try
            ' With the row header hidden, FillLastColumn subtracts no header width.
            Sheet.RowHeader.Visible = False

            ' Name matches the bound field first. When no column matches, the lookup returns
            ' Nothing, the property assignment throws, and the Catch skips all remaining steps.
            Utilities.GetColumnByIdentification(Sheet, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "FBD_ID").Visible = False

            ' The localized captions replace the labels. Tag still holds the original label saved
            ' in DoDataBindings, which the Tag fallback of GetColumnByIdentification can match.
            Utilities.GetColumnByIdentification(Sheet, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "FBD_NUMMER").Label = MLString.ml_string(4, "Firmenbasisdossier Nr.")
            Utilities.GetColumnByIdentification(Sheet, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "FBD_BEMERK").Label = MLString.ml_string(5, "Bemerkung")
            Utilities.GetColumnByIdentification(Sheet, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "ZIH_NUMMER").Label = MLString.ml_string(6, "Zulassungsinhaber Nr.")
            Utilities.GetColumnByIdentification(Sheet, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "ZIH_BEMERK").Label = MLString.ml_string(7, "Bemerkung Zulassungsinhaber")
            Utilities.GetColumnByIdentification(Sheet, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "HST_NUMMER").Label = MLString.ml_string(8, "Hersteller Nr.")
            Utilities.GetColumnByIdentification(Sheet, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "HST_BEMERK").Label = MLString.ml_string(9, "Bemerkung Hersteller")

            ' Runs after the key column is hidden, so hidden columns get no sorting.
            For Each Column As FarPoint.Win.Spread.Column In Sheet.Columns
                If Column.Visible Then
                    Sheet.SetColumnAllowAutoSort(Column.Index, True)
                    Sheet.SetColumnShowSortIndicator(Column.Index, True)
                End If
            Next Column

            ' Filter row: the three numbers can be filtered.
            Utilities.GetColumnByIdentification(Sheet, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "FBD_NUMMER").AllowAutoFilter = True
            Utilities.GetColumnByIdentification(Sheet, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "ZIH_NUMMER").AllowAutoFilter = True
            Utilities.GetColumnByIdentification(Sheet, FarpointUtilities.FarpointUtilities.ColumnIdentification.Name, "HST_NUMMER").AllowAutoFilter = True
            ' These texts are the drop-down entries for showing all rows, only non-blank values,
            ' or only blank values.
            Sheet.RowFilter.DropDownBorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Sheet.RowFilter.AllString = MLString.ml_string(21, "(alle)")
            Sheet.RowFilter.NonBlanksString = MLString.ml_string(22, "(nicht leer)")
            Sheet.RowFilter.BlanksString = MLString.ml_string(23, "(leer)")
        Catch ex As Exception
            MessageBox.Show(MLString.ml_string(1, "Unerwarteter Fehler in ") & CurrentAction & vbNewLine & ex.Message,
                            MLString.ml_string(2, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Edit and delete need a current row; whether a dossier may be deleted is checked on the
    ''' click, so the user gets the in-use notice.
    ''' </summary>
    Private Sub CheckAllowedActions()
        ' RowSelected requires a bound manager, a current row and at least one selected range. For
        ' example, Position 0 with an empty selection disables both buttons.
        Dim RowSelected As Boolean = Me.BindingManager IsNot Nothing AndAlso Me.BindingManager.Position <> -1 AndAlso
                                     Me.FirmenBasisDossierSpread_Sheet1.GetSelections.Length > 0

        Me.BearbeitenButton.Enabled = RowSelected
        Me.LoeschenButton.Enabled = RowSelected
    End Sub

    ''' <summary>
    ''' Reached from a double-click as well as from the button.
    ''' </summary>
    Private Sub FirmenbasisdossierBearbeiten()
        Dim CurrentAction As String = "'" & Me.mModuleName & "FirmenbasisdossierBearbeiten'"

        Try
            ' BeginEdit keeps the proposed values apart from the original ones, so the edit
            ' screen's Cancel can restore the original values with CancelEdit.
            CType(Me.BindingManager.Current, DataRowView).Row.BeginEdit()
            ' False marks an existing row. MainMode switches to editing only when the delegate
            ' returns True.
            If Me.mKPAGlobals.EditFBDDelegateInvoked(False) Then
                Me.mKPAGlobals.MainMode = Global.KPAGlobals.KPAGlobals.MainModeEnumeration.EditFirmenbasisdossierMode
            End If

        Catch ex As Exception
            MessageBox.Show(MLString.ml_string(1, "Unerwarteter Fehler in ") & CurrentAction & vbNewLine & ex.Message,
                            MLString.ml_string(2, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

End Class
