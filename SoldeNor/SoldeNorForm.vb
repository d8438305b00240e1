' Lists the OFFLINE_PRP rows of ZalteNia.MainDataSet in a FarPoint grid, with a one-row text
' filter sheet above it, and starts new, edit, view, delete, copy, release and Word export actions
' for the chosen entries. DoDataBindings(True, …) must run before the form loads, because it sets
' the BindingManager that Load and most handlers read. FormatForm then shapes the grid, rebuilds
' the filter sheet and refreshes the title and buttons. The BindingManager position names the
' current table row, while the grid selection, mapped from view rows to model rows, names the rows
' that copy and release act on. Sort events carry that selection across a sort through two shared
' selection models.
Imports ZalteNia.ZalteNia
Imports FarpointUtilities.FarpointUtilities
Imports KPAGlobals.KPAGlobals
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win
Imports System.Enum
Imports System.IO.File
Imports System.IO
Imports Microsoft.Office.Interop
Imports KPAEncryption.KPAEncryption
Imports System.Text.StringBuilder
Imports KPAGlobals.KPAGlobals.KPADataFunctionAccess

''' <summary>
''' The form holds two FarPoint spreads: PraeparateSpread, bound to OFFLINE_PRP, and FilterSpread,
''' whose single row of cells takes the search texts. A filter column index is also used directly as
''' the grid column to search, so the two sheets' columns are expected to line up by index.
''' </summary>
Public Class SoldeNorForm
    Inherits System.Windows.Forms.Form

#Region "Class wide varbiables"
    ''' <summary>
    ''' Holds the data layer object. Every table this form reads or changes is reached through its
    ''' MainDataSet.
    ''' </summary>
    Private mZalteNia As ZalteNia.ZalteNia

    Public Property ZalteNia() As ZalteNia.ZalteNia
        Get
            Return mZalteNia
        End Get
        Set(ByVal Value As ZalteNia.ZalteNia)
            mZalteNia = Value
        End Set
    End Property

    ''' <summary>
    ''' Read from KPAGlobals.FarpointUtilities in the two-argument constructor. It stays Nothing
    ''' when only the parameterless constructor runs, so FormatPraeparateSpread needs the
    ''' two-argument constructor to have run first.
    ''' </summary>
    Private mFarpointUtilities As FarpointUtilities.FarpointUtilities

    Private mKPAGlobals As KPAGlobals.KPAGlobals

    Public Property KPAGlobals() As KPAGlobals.KPAGlobals
        Get
            Return mKPAGlobals
        End Get
        Set(ByVal Value As KPAGlobals.KPAGlobals)
            mKPAGlobals = Value
        End Set
    End Property

    ''' <summary>
    ''' Set by DoDataBindings(True, …) to the manager for MainDataSet/OFFLINE_PRP, and cleared by
    ''' DoDataBindings(False, …). Its Position is used across the form as a direct index into the
    ''' OFFLINE_PRP table's Rows, so the bound list order has to match the table's row order.
    ''' </summary>
    Private mBindingManager As BindingManagerBase

    Public Property BindingManager() As BindingManagerBase
        Get
            Return mBindingManager
        End Get
        Set(ByVal Value As BindingManagerBase)
            mBindingManager = Value
        End Set
    End Property

    ''' <summary>
    ''' FPSelectionModel and FPSelectionModel2 carry the grid selection across an auto sort.
    ''' PraeparateSpread_AutoSortingColumn stores the full-row ranges as model rows in
    ''' FPSelectionModel2, and PraeparateSpread_AutoSortedColumn turns them back into view rows. The
    ''' two handlers work as a pair, because the second one empties FPSelectionModel2 for the next
    ''' sort.
    ''' </summary>
    Private FPSelectionModel As FarPoint.Win.Spread.Model.DefaultSheetSelectionModel = New DefaultSheetSelectionModel
    Private FPSelectionModel2 As FarPoint.Win.Spread.Model.DefaultSheetSelectionModel = New DefaultSheetSelectionModel

    ''' <summary>
    ''' Prefix for the function names shown in error boxes. For example, DoDataBindings shows
    ''' 'SoldeNor.SoldeNorForm.DoDataBindings' in single quotes.
    ''' </summary>
    Private mModuleName As String = "SoldeNor.SoldeNorForm."

#End Region


#Region "Constructur"
    ''' <summary>
    ''' Runs InitializeComponent only; ZalteNia, KPAGlobals and the FarPoint helper stay Nothing
    ''' until they are set.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Chains to New() first so the controls exist before anything else is stored, then keeps both
    ''' collaborators and takes the FarPoint helper from the KPAGlobals argument.
    ''' </summary>
    Public Sub New(ByVal ZalteNia As ZalteNia.ZalteNia, ByVal KPAGlobals As KPAGlobals.KPAGlobals)

        Me.New()

        Me.ZalteNia = ZalteNia
        Me.KPAGlobals = KPAGlobals
        mFarpointUtilities = KPAGlobals.FarpointUtilities

    End Sub

#End Region


    ''' <summary>
    ''' Binds or unbinds the grid. With DoBinding True it sets DataMember before DataSource, then
    ''' fetches the BindingManager for the same MainDataSet/OFFLINE_PRP pair the grid uses, so grid
    ''' rows and Position refer to one list. Returns False only when an exception was caught and
    ''' shown, and True otherwise.
    ''' </summary>
    Public Function DoDataBindings(ByVal DoBinding As Boolean, ByVal ChangeTag As Boolean) As Boolean

        Dim hasErrors As Boolean = False
        Dim functionName As String = "'" + mModuleName + "DoDataBindings'"

        Try

            If DoBinding Then

                DataBindings.Clear()
                PraeparateSpread.DataMember = "OFFLINE_PRP"
                PraeparateSpread.DataSource = ZalteNia.MainDataSet


                ' Copies each column's current Label into its Tag. Callers pass ChangeTag True
                ' right before FormatForm, so the Tag keeps the label that came from binding while
                ' FormatPraeparateSpread later replaces Label with the display text.
                If ChangeTag Then
                    Dim i As Integer
                    For i = 0 To PraeparateSpread_Sheet1.Columns.Count - 1
                        PraeparateSpread_Sheet1.Columns(i).Tag = PraeparateSpread_Sheet1.Columns(i).Label
                    Next
                End If

                ' Fetched after the grid is bound, so this manager matches the list the grid
                ' shows. The other handlers read Current and Position from it.
                mBindingManager = BindingContext.Item(ZalteNia.MainDataSet, "OFFLINE_PRP")

            Else
                ' Unbinding clears the grid source and sets BindingManager to Nothing. After that,
                ' Load, CheckAllowedActions and the button handlers that read BindingManager need
                ' DoDataBindings(True, …) to run again.
                DataBindings.Clear()
                PraeparateSpread_Sheet1.DataSource = Nothing
                PraeparateSpread_Sheet1.DataMember = Nothing
                BindingContext = Nothing

                BindingManager = Nothing

            End If

        Catch ex As Exception
            hasErrors = True
            MessageBox.Show(ml_string(49, "Unerwarteter Fehler in ") + functionName + vbNewLine + ex.Message, ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return Not (hasErrors)
    End Function

    ''' <summary>
    ''' Runs a full refresh in a fixed order. First the grid columns are hidden, labelled and sized.
    ''' Then the filter sheet is created from that grid, styled, and sized to the grid columns.
    ''' Last, the title count and the button states are updated. setOperationMode is passed on to
    ''' the standard grid formatting, and preserveColumnWidth True keeps the widths the user set.
    ''' </summary>
    Public Sub FormatForm(ByVal setOperationMode As Boolean, ByVal preserveColumnWidth As Boolean)

        FormatPraeparateSpread(setOperationMode, preserveColumnWidth)
        KPAGlobals.CreateFPFilterSpreadDelegateInvoked(PraeparateSpread_Sheet1, FilterSpread_Sheet1)
        FormatFilterSpread()
        KPAGlobals.ResizeFPFilterSpreadDelegateInvoked(PraeparateSpread_Sheet1, FilterSpread_Sheet1)

        UpdateTitleLable()

        CheckAllowedActions()

    End Sub

    ''' <summary>
    ''' Finds each grid column by its data field name rather than by index, so the column order from
    ''' binding does not matter. An exception is caught and shown, which can leave the grid only
    ''' partly formatted.
    ''' </summary>
    Public Sub FormatPraeparateSpread(ByVal setOperationMode As Boolean, ByVal preserveColumnWidth As Boolean)

        Dim functionName As String = "'" + mModuleName + "SetOperationMode'"


        Try

            PraeparateSpread_Sheet1.RowHeader.Visible = False

            'Header ausblenden
            mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "STF_ID").Visible = False
            ' PRP_ID, PST_ID and PRT_ID stay bound because other methods read them from the rows.
            ' Like the other fields hidden here, they are only removed from view.
            mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "PRP_ID").Visible = False
            mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "FBD_ID").Visible = False
            mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "GAF_ID").Visible = False
            mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "GAF_MD_REQUIRED").Visible = False
            mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "THR_ID").Visible = False
            mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "PST_ID").Visible = False
            mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "PRT_ID").Visible = False
            mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "PRP_LAST_EXPORTED").Visible = False

            'Header umbenennen
            mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "STB_NAME").Label = ml_string(79, "Stoffname")
            ' Only Label changes, each set from ml_string with a number and a German default text.
            ' Lookups by data field therefore still work after the renaming.
            mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "PRP_ART_NR").Label = ml_string(86, "Artikel Nr.")
            mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "FBD_NUMMER").Label = ml_string(54, "Firmenbasisdossier Nr.")
            mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "GAF_NAME").Label = ml_string(135, "Applikationsart")
            mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "THR_NAME").Label = ml_string(87, "Therapierichtung")
            mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "PRT_NAME").Label = ml_string(59, "Typ")
            mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "PST_NAME").Label = ml_string(58, "Status")
            mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "PRP_FIRST_EXPORTED").Label = ml_string(55, "Exportiert am")
            mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "PRP_LAST_SAVED").Label = ml_string(56, "Zuletzt gespeichert")
            mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "PRP_SACHBEZ").Label = ml_string(80, "Sachbezeichnung")
            mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "PRP_VALIDIERT").Label = ml_string(106, "Validiert")

            'Cell-Typ für Validiert
            Dim CT As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
            ' PRP_VALIDIERT is shown as a centred check box. ExportWord reads the same field as a
            ' Boolean and writes Ja or Nein.
            mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "PRP_VALIDIERT").CellType = CT
            mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "PRP_VALIDIERT").HorizontalAlignment = CellHorizontalAlignment.Center

            'Autosort für alle Spalten einschalten            
            Dim Column As Column
            ' Auto sort and its indicator are switched on here only for visible columns. A
            ' click-sort raises AutoSortingColumn and AutoSortedColumn, which keep the selection
            ' on the same records.
            For Each Column In PraeparateSpread_Sheet1.Columns
                If Column.Visible Then
                    PraeparateSpread_Sheet1.SetColumnAllowAutoSort(Column.Index, True)
                    PraeparateSpread_Sheet1.SetColumnShowSortIndicator(Column.Index, True)
                End If
            Next Column
            ' Header cells of every column, hidden ones included, are aligned to the left.
            For Each Column In PraeparateSpread_Sheet1.ColumnHeader.Columns
                Column.HorizontalAlignment = CellHorizontalAlignment.Left
            Next Column


            'für die Galeniche Form und MDOs AutoFilter aktivieren
            If Not mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "FBD_NUMMER").AllowAutoFilter Then
                ' Each AutoFilter flag is set only when it is not already on. Six columns get a
                ' drop-down filter this way: FBD_NUMMER, GAF_NAME, THR_NAME, PRT_NAME, PST_NAME
                ' and PRP_VALIDIERT. Typed text filtering is done separately through FilterSpread.
                mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "FBD_NUMMER").AllowAutoFilter = True
            End If

            If Not mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "GAF_NAME").AllowAutoFilter Then
                mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "GAF_NAME").AllowAutoFilter = True
            End If

            If Not mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "THR_NAME").AllowAutoFilter Then
                mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "THR_NAME").AllowAutoFilter = True
            End If

            If Not mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "PRT_NAME").AllowAutoFilter Then
                mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "PRT_NAME").AllowAutoFilter = True
            End If

            If Not mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "PST_NAME").AllowAutoFilter Then
                mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "PST_NAME").AllowAutoFilter = True
            End If

            If Not mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "PRP_VALIDIERT").AllowAutoFilter Then
                mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "PRP_VALIDIERT").AllowAutoFilter = True
            End If

            ' Sets the drop-down texts of the auto filter lists: the entry for all rows, the entry
            ' for non-blank cells and the entry for blank cells.
            PraeparateSpread_Sheet1.RowFilter.DropDownBorderStyle = BorderStyle.FixedSingle
            PraeparateSpread_Sheet1.RowFilter.AllString = ml_string(138, "(alle)")
            PraeparateSpread_Sheet1.RowFilter.NonBlanksString = ml_string(139, "nicht leer")
            PraeparateSpread_Sheet1.RowFilter.BlanksString = ml_string(140, "leer")

            ' The shared formatting runs with the caller's setOperationMode, and ExtendedSelect is
            ' set after it. The grid therefore ends in multi-row selection, which copy and release
            ' act on.
            KPAGlobals.StandardSpreadFormatingInvoked(PraeparateSpread_Sheet1, PraeparateSpread, setOperationMode)
            PraeparateSpread_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.ExtendedSelect

            ' Without preserveColumnWidth, all columns are first fitted to their data. The two
            ' long text columns are then fixed at 220 after the fit, so the fit does not decide
            ' their width. The sort handlers, the delete path and the new-entry path pass True to
            ' keep the current widths.
            If Not preserveColumnWidth Then
                mFarpointUtilities.ResizeColumnsToFitData(PraeparateSpread_Sheet1)
                mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "PRP_SACHBEZ").Width = 220
                mFarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, "STB_NAME").Width = 220
            End If

        Catch ex As Exception

            MessageBox.Show(ml_string(49, "Unerwarteter Fehler in ") + functionName + vbNewLine + ex.Message, ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Styles the filter sheet with its own FarPoint helper instance, so the gray colour and flat
    ''' borders set here do not change the shared mFarpointUtilities. Both border sides are set to a
    ''' solid dark gray line one unit wide.
    ''' </summary>
    Public Sub FormatFilterSpread()

        Dim LocalFarpointUtilities As FarpointUtilities.FarpointUtilities = New FarpointUtilities.FarpointUtilities()

        LocalFarpointUtilities.StandardGrayAreaColor = Color.Gainsboro
        LocalFarpointUtilities.StandardFlatStyle = True
        LocalFarpointUtilities.StandardSingleLineBorder = New FarPoint.Win.ComplexBorderSide(Color.DarkGray, 1, Drawing2D.DashStyle.Solid)
        LocalFarpointUtilities.StandardDottedLineBorder = New FarPoint.Win.ComplexBorderSide(Color.DarkGray, 1, Drawing2D.DashStyle.Solid)

        LocalFarpointUtilities.StandardFormatSheet(FilterSpread_Sheet1)

        Dim Column As Column
        ' Filter columns are matched by their Tag. Only the STB_NAME and PRP_SACHBEZ columns are
        ' white and unlocked; every other column is gray and locked.
        For Each Column In FilterSpread_Sheet1.Columns
            Select Case CType(Column.Tag, String)
                Case "STB_NAME", "PRP_SACHBEZ"
                    Column.BackColor = Color.White
                    Column.Locked = False
                Case Else
                    Column.BackColor = LocalFarpointUtilities.StandardGrayAreaColor
                    Column.Locked = True
            End Select
        Next Column

    End Sub

    ''' <summary>
    ''' Handlers are attached here instead of with Handles. The first one uses BindingManager, so
    ''' DoDataBindings(True, …) must have run before the form loads; otherwise AddHandler meets
    ''' Nothing and throws.
    ''' </summary>
    Private Sub SoldeNorForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        AddHandler BindingManager.PositionChanged, AddressOf BindingManager_PositionChanged
        AddHandler PraeparateSpread.ColumnWidthChanged, AddressOf PraeparateSpread_ColumnWidthChanged
        AddHandler PraeparateSpread.CellDoubleClick, AddressOf PraeparateSpread_CellDoubleClick
        AddHandler PraeparateSpread.SelectionChanged, AddressOf PraeparateSpread_SelectionChanged
        AddHandler PraeparateSpread.AutoSortingColumn, AddressOf PraeparateSpread_AutoSortingColumn
        AddHandler PraeparateSpread.AutoSortedColumn, AddressOf PraeparateSpread_AutoSortedColumn
        AddHandler PraeparateSpread.LeftChange, AddressOf PraeparateSpread_LeftChange

        AddHandler FilterSpread.EditChange, AddressOf FilterSpread_EditChange
        AddHandler FilterSpread.EditModeStarting, AddressOf FilterSpread_EditModeStarting
        AddHandler FilterSpread.Change, AddressOf FilterSpread_Change

        ' With at least one row, row 0 is made active and selected as a whole row (column -1,
        ' count -1), which gives CheckAllowedActions a single-row selection to work from. An empty
        ' grid has no selection, so CheckAllowedActions leaves every action button disabled.
        If PraeparateSpread_Sheet1.Rows.Count > 0 Then
            ' sort order of rows from OFFLINE_PRP table is ok -> select first row
            PraeparateSpread_Sheet1.ActiveRowIndex = -1
            'Binding position changed will not fire if you select row before the first row has been selected
            PraeparateSpread_Sheet1.ActiveRowIndex = 0
            'Select next row before first row has been explicitly selected in the grid
            PraeparateSpread_Sheet1.Models.Selection.SetSelection(0, -1, 1, -1)
        End If

        Select Case KPAGlobals.SprachCode
            Case "de"
            Case "fr"
        End Select

        ' Button states are set once here. SelectionChanged and PositionChanged keep them current
        ' afterwards.
        CheckAllowedActions()

    End Sub

    ''' <summary>
    ''' Creates a new entry after the user picks Einzelmittel or Komplexmittel in the dialog. The
    ''' table row is added, the grid is rebound and reformatted, and the earlier sort is reapplied.
    ''' Only then is the new row keyed and selected and the edit view opened. Cancelling the dialog
    ''' changes nothing, and the dialog is disposed in Finally either way.
    ''' </summary>
    Private Sub NeuButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NeuButton.Click

        Dim functionName As String = "'" + mModuleName + "NeuButton_Click'"
        Dim PraeparateArt As KPAEinzelKomplexAbfrageForm = New KPAEinzelKomplexAbfrageForm
        Dim LocalFPSelectionModel As DefaultSheetSelectionModel = New DefaultSheetSelectionModel
        Dim NewPraeparatRow As DataRow

        Try

            Cursor = Cursors.WaitCursor

            ' Check for "Einzelmittel" or "Komplexmittel"
            If PraeparateArt.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                'Sorting wird kurzzeitig aufgehoben
                Dim sortedColumn As Integer = -1
                Dim Order As SortIndicator
                Dim Column As FarPoint.Win.Spread.Column

                ' Finds the sorted column. If several columns show an indicator, the last one
                ' wins. Its index and direction are kept because Reset below clears them.
                For Each Column In PraeparateSpread_Sheet1.Columns
                    If Column.SortIndicator <> SortIndicator.None Then
                        sortedColumn = Column.Index
                        Order = Column.SortIndicator
                    End If
                Next

                ' Reset clears the sheet, sort and formatting included, before the new row is
                ' added. DoDataBindings and FormatForm below then rebuild the sheet.
                PraeparateSpread_Sheet1.Reset()

                ' Create new Praeparat
                NewPraeparatRow = ZalteNia.MainDataSet.Tables("OFFLINE_PRP").NewRow()
                ' The new row is added with no values. PRP_ID, PST_ID and PRT_ID are filled in
                ' only after the rebinding.
                ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows.Add(NewPraeparatRow)

                ' ChangeTag True refreshes the tags from the new binding, and preserveColumnWidth
                ' True keeps the current column widths.
                DoDataBindings(True, True)
                FormatForm(True, True)

                'Vorher aufgehobenes Sorting wiederherstellen
                If sortedColumn <> -1 Then
                    ' The second argument of SortRows picks ascending order and the third shows
                    ' the sort indicator again. Order is read only when a sorted column was found.
                    If Order = SortIndicator.Ascending Then
                        PraeparateSpread_Sheet1.SortRows(sortedColumn, True, True)
                    Else
                        PraeparateSpread_Sheet1.SortRows(sortedColumn, False, True)
                    End If
                End If

                ' The value returned by KPAEncryption.CreateGUID becomes PRP_ID, and the status
                ' starts as NeuErfassung.
                NewPraeparatRow.Item("PRP_ID") = mKPAGlobals.KPAEncryption.CreateGUID()
                NewPraeparatRow.Item("PST_ID") = PraeparatStatusEnumeration.NeuErfassung

                ' Call MainForm so that in Databinding Panel, NewPraeparat ist in Binding Manager
                mBindingManager.Position = mBindingManager.Count - 1

                ' The new row is last in the bound list, so Position was set to Count - 1 above.
                ' Because the grid may be sorted, the view row of that model row is looked up
                ' before it is selected as a whole row. For example, with 10 existing rows the new
                ' row has Position 10 but may sit at view row 0 after a sort by name.
                PraeparateSpread_Sheet1.Models.Selection.ClearSelection()
                PraeparateSpread_Sheet1.Models.Selection.AddSelection(PraeparateSpread_Sheet1.GetViewRowFromModelRow(BindingManager.Position), -1, 1, -1)

                ' Set prpId for new insert Praeparat
                KPAGlobals.SetPRPIDelegateInvoked(CType(NewPraeparatRow.Item("PRP_ID"), String))

                ' PRT_ID follows the dialog: Einzelmittel gives PRTID.EinzelMittel, anything else
                ' PRTID.KombiMittel. PraeparatBearbeiten and PraeparatAnsehen read PRT_ID back the
                ' same way.
                If PraeparateArt.Einzelmittel Then
                    NewPraeparatRow.Item("PRT_ID") = KPAGlobals.PRTID.EinzelMittel
                Else
                    NewPraeparatRow.Item("PRT_ID") = KPAGlobals.PRTID.KombiMittel
                End If

                ' Make sure that NotwendigeMD Dataset is empty before start Angaben
                ZalteNia.MainDataSet.Tables("NOTWENDIGEMDO").Rows.Clear()
                ' Opens the edit view with the second argument True, where PraeparatBearbeiten and
                ' PraeparatAnsehen pass False. MainMode then switches to Edit.
                KPAGlobals.EditPraeparatDelegateInvoked(PraeparateArt.Einzelmittel, True, False, False)
                KPAGlobals.MainMode = KPAGlobals.MainModeEnumeration.Edit

            End If

        Catch ex As Exception

            ' On an exception, the added row is marked deleted before the message is shown.
            NewPraeparatRow.Delete()

            MessageBox.Show(ml_string(49, "Unerwarteter Fehler in ") + functionName + vbNewLine + ex.Message, ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            Cursor = Cursors.Default
            PraeparateArt.Dispose()
        End Try

    End Sub

    Private Sub BearbeitenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BearbeitenButton.Click

        PraeparatBearbeiten()

    End Sub

    Private Sub AnsehenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnsehenButton.Click

        PraeparatAnsehen()

    End Sub

    ''' <summary>
    ''' Deletes the current row only when its PST_ID equals PSTID.IN_PREPARATION and the user
    ''' confirms. The question names the entry by the text from GetPraeparatSachbezeichnung, and
    ''' other statuses get an information box instead. FormatForm(False, True) runs on every path
    ''' that does not throw, so grid, filter, title and buttons are refreshed while widths are kept.
    ''' </summary>
    Private Sub LoeschenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoeschenButton.Click

        Dim functionName As String = "'" + mModuleName + "LoeschenButton_Click'"

        Try

            Dim prpID As String
            ' The current row is the OFFLINE_PRP table row at BindingManager.Position.
            prpID = CType(ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position).Item("PRP_ID"), String)

            If CType(ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position).Item("PST_ID"), Integer) = KPAGlobals.PSTID.IN_PREPARATION Then

                Dim ErgebnisResult As DialogResult = MessageBox.Show(ml_string(88, "Soll das Präparat '") + CType(ZalteNia.GetPraeparatSachbezeichnung(prpID), String) + ml_string(89, "' wirklich gelöscht werden?"), ml_string(90, "Präparat löschen"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                If ErgebnisResult = Windows.Forms.DialogResult.Yes Then

                    ' PraeparatLoeschen reports its result as a Boolean. False shows the failure
                    ' text, and True refreshes the title count.
                    If Not ZalteNia.PraeparatLoeschen(ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position)) Then

                        MessageBox.Show(ml_string(131, "Löschen fehlgeschlagen"))

                    Else
                        UpdateTitleLable()
                    End If

                End If

            Else
                MessageBox.Show(ml_string(132, "Das Präparat darf nicht gelöscht werden!"), ml_string(90, "Präparat löschen"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            FormatForm(False, True)

        Catch ex As Exception

            MessageBox.Show(ml_string(49, "Unerwarteter Fehler in ") + functionName + vbNewLine + ex.Message, ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Asks before releasing all selected rows, because released entries can no longer be edited.
    ''' PraeparateFreigeben does the work and the reporting. FormatForm(False, False) then refits
    ''' the column widths whether or not the user agreed.
    ''' </summary>
    Private Sub FreigebenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FreigebenButton.Click

        Dim functionName As String = "'" + mModuleName + "FreigebenButton_Click'"

        Try

            Dim ErgebnisResult As DialogResult = MessageBox.Show(ml_string(91, "Nach Freigabe der Präparate, können diese nicht mehr ") + vbNewLine + ml_string(92, "bearbeitet werden!") + vbNewLine + vbNewLine + ml_string(93, "Sind Sie sicher, dass die markierten Präparate freigegeben werden sollen?"), ml_string(40, "Präparate freigeben"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

            If ErgebnisResult = Windows.Forms.DialogResult.Yes Then

                PraeparateFreigeben()

            End If

            FormatForm(False, False)

        Catch ex As Exception

            MessageBox.Show(ml_string(49, "Unerwarteter Fehler in ") + functionName + vbNewLine + ex.Message, ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Copies every selected entry. The two filter texts in cells (0, 2) and (0, 3) and the sorted
    ''' column are saved first, because FormatForm rebuilds the filter sheet and refits the grid.
    ''' They are written back afterwards by the same fixed indexes.
    ''' </summary>
    Private Sub KopierenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KopierenButton.Click

        Dim HilfeStoffName As String = CType(FilterSpread_Sheet1.Cells(0, 2).Value, String)
        Dim HilfeSachbezeichnung As String = CType(FilterSpread_Sheet1.Cells(0, 3).Value, String)

        Dim sortedColumn As Integer = -1
        Dim Order As Boolean

        Dim i As Integer
        ' If several columns show a sort indicator, the last one is kept. Order is True for
        ' ascending.
        For i = 0 To PraeparateSpread_Sheet1.Columns.Count - 1
            If PraeparateSpread_Sheet1.Columns(i).SortIndicator <> FarPoint.Win.Spread.Model.SortIndicator.None Then
                Order = (PraeparateSpread_Sheet1.Columns(i).SortIndicator = FarPoint.Win.Spread.Model.SortIndicator.Ascending)
                sortedColumn = i
            End If
        Next

        PraeparatKopieren()

        FormatForm(True, False)

        FilterSpread_Sheet1.Cells(0, 2).Value = HilfeStoffName
        FilterSpread_Sheet1.Cells(0, 3).Value = HilfeSachbezeichnung

        If sortedColumn <> -1 Then
            ' Reapplies the saved sort only when a sorted column was found before copying.
            PraeparateSpread_Sheet1.AutoSortColumn(sortedColumn, Order)
        End If

    End Sub

    Private Sub ExportWordButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportWordButton.Click

        ExportWord()

    End Sub

    ''' <summary>
    ''' A double-click on a data cell opens the current row: the edit view for IN_PREPARATION, the
    ''' read-only view for any other status. Header clicks, and double-clicks with no current row,
    ''' do nothing.
    ''' </summary>
    Private Sub PraeparateSpread_CellDoubleClick(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs)

        If Not e.ColumnHeader Then
            Dim BindingManagerDataview As CurrencyManager
            ' The BindingManager is used as a CurrencyManager so that Current yields the
            ' DataRowView of the current row.
            BindingManagerDataview = BindingManager
            If Not BindingManagerDataview.Current Is Nothing Then
                If CType(CType(BindingManagerDataview.Current, DataRowView).Row.Item("PST_ID"), Integer) = KPAGlobals.PSTID.IN_PREPARATION Then
                    PraeparatBearbeiten()
                Else
                    PraeparatAnsehen()
                End If
            End If
        End If

    End Sub

    Private Sub PraeparateSpread_SelectionChanged(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.SelectionChangedEventArgs)

        CheckAllowedActions()

    End Sub

    ''' <summary>
    ''' When the position moves while nothing is selected, the row at that position is selected, so
    ''' grid and BindingManager agree. An existing selection is left alone. The view row is looked
    ''' up because Position 3 in a sorted grid may be view row 0. The button states are then
    ''' recalculated.
    ''' </summary>
    Private Sub BindingManager_PositionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If PraeparateSpread_Sheet1.Models.Selection.Count = 0 Then
            PraeparateSpread_Sheet1.Models.Selection.AddSelection(PraeparateSpread_Sheet1.GetViewRowFromModelRow(BindingManager.Position), -1, 1, -1)
        End If

        CheckAllowedActions()

    End Sub

    ''' <summary>
    ''' Keeps the filter sheet's column widths in step with the grid's. The Nothing check covers
    ''' width changes raised while KPAGlobals is still Nothing.
    ''' </summary>
    Private Sub PraeparateSpread_ColumnWidthChanged(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs)

        If Not KPAGlobals Is Nothing Then
            KPAGlobals.ResizeFPFilterSpreadDelegateInvoked(PraeparateSpread_Sheet1, FilterSpread_Sheet1)
        End If

    End Sub

    ''' <summary>
    ''' Runs before an auto sort. Full-row ranges (ColumnCount -1) are stored in FPSelectionModel2
    ''' row by row, each view row turned into its model row. Cell or column selections are dropped.
    ''' Each stored range covers one row.
    ''' </summary>
    Private Sub PraeparateSpread_AutoSortingColumn(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.AutoSortingColumnEventArgs)

        Dim functionName As String = "'" + mModuleName + "PraeparateSpread_AutoSortingColumn'"

        Try

            'Selection merken
            FPSelectionModel = PraeparateSpread_Sheet1.Models.Selection
            ' FPSelectionModel now holds the sheet's selection model. FPSelectionModel2 copies its
            ' policy and unit, so the single-row ranges added below are kept as they are given.
            FPSelectionModel2.SelectionPolicy = FPSelectionModel.SelectionPolicy
            FPSelectionModel2.SelectionUnit = FPSelectionModel.SelectionUnit

            Dim sr As CellRange
            For Each sr In FPSelectionModel
                ' Only full-row ranges are stored, one range per row, because rows that are next
                ' to each other now need not be next to each other after the sort. For example, a
                ' range over view rows 2 to 4 adds three ranges, one for the model row of each of
                ' view rows 2, 3 and 4.
                If sr.ColumnCount = -1 Then
                    Dim viewRow As Integer
                    For viewRow = sr.Row To sr.Row + sr.RowCount - 1
                        FPSelectionModel2.AddSelection(e.Sheet.GetModelRowFromViewRow(viewRow), sr.Column, 1, sr.ColumnCount)
                    Next viewRow
                End If
            Next sr

            ' Empties the selection the sheet held, so the sort runs with no selection.
            ' AutoSortedColumn puts it back.
            FPSelectionModel.ClearSelection()

        Catch ex As Exception

            MessageBox.Show(ml_string(49, "Unerwarteter Fehler in ") + functionName + vbNewLine + ex.Message, ml_string(50, "Fehler!"), MessageBoxButtons.OK)
        End Try

    End Sub

    ''' <summary>
    ''' Runs after the sort. It sets the active row back to the current record, rebuilds the
    ''' selection from the model rows saved before the sort, hands it back to the sheet and empties
    ''' FPSelectionModel2. For example, model row 4, saved from view row 0, ends at view row 2 if
    ''' the sort moved it there. Formatting is then reapplied with widths kept, and the filter sheet
    ''' is resized.
    ''' </summary>
    Private Sub PraeparateSpread_AutoSortedColumn(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.AutoSortedColumnEventArgs)

        Dim functionName As String = "'" + mModuleName + "PraeparateSpread_AutoSortedColumn'"

        Try

            'ActiveRowIndex verschiebt sich nach dem sortieren auf erste Zeile, daher neu setzen
            PraeparateSpread_Sheet1.ActiveRowIndex = PraeparateSpread_Sheet1.GetViewRowFromModelRow(BindingManager.Position())

            'Selektierte Zeilen wiederherstellen
            FPSelectionModel.ClearSelection()

            Dim sr As CellRange
            For Each sr In FPSelectionModel2
                FPSelectionModel.AddSelection(e.Sheet.GetViewRowFromModelRow(sr.Row), sr.Column, sr.RowCount, sr.ColumnCount)
            Next sr

            PraeparateSpread_Sheet1.Models.Selection = FPSelectionModel
            FPSelectionModel2.ClearSelection()

            'Formating
            FormatPraeparateSpread(False, True)
            KPAGlobals.ResizeFPFilterSpreadDelegateInvoked(PraeparateSpread_Sheet1, FilterSpread_Sheet1)

        Catch ex As Exception

            MessageBox.Show(ml_string(49, "Unerwarteter Fehler in ") + functionName + vbNewLine + ex.Message, ml_string(50, "Fehler!"), MessageBoxButtons.OK)
        End Try

    End Sub

    Private Sub PraeparateSpread_LeftChange(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.LeftChangeEventArgs)

        KPAGlobals.AdaptFPLeftColumnDelegateInvoked(PraeparateSpread_Sheet1, FilterSpread, e)

    End Sub

    ''' <summary>
    ''' On each edit change in a filter cell, runs FilterBySearch for that column with the cell's
    ''' current value as the search text.
    ''' </summary>
    Private Sub FilterSpread_EditChange(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs)

        Dim functionName As String = "'" + mModuleName + "FilterSpread_EditChange'"

        Try

            Dim FilterSpreadColumnIndex As Integer = e.Column
            Dim FilterText As String = CType(FilterSpread_Sheet1.Cells(0, FilterSpreadColumnIndex).Value, String)

            ' An empty string compares equal to Nothing in VB, so an empty cell is passed on
            ' unchanged and FilterBySearch then shows all rows. Other text gets a trailing
            ' asterisk unless it already ends in one; for example, 'Arn' becomes 'Arn*' and 'Arn*'
            ' stays as it is.
            If FilterText <> Nothing AndAlso Not FilterText.EndsWith("*") Then
                FilterText += "*"
            End If

            FilterBySearch(FilterSpreadColumnIndex, FilterText)

        Catch ex As Exception

            MessageBox.Show(ml_string(49, "Unerwarteter Fehler in ") + functionName + vbNewLine + ex.Message, ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Before a filter cell enters edit mode, the texts in every other filter column are cleared,
    ''' so only one column's text is kept at a time.
    ''' </summary>
    Private Sub FilterSpread_EditModeStarting(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.EditModeStartingEventArgs)

        Dim CheckColumnIndex As Integer = FilterSpread_Sheet1.ActiveCell.Column.Index

        Dim Column As Column
        For Each Column In FilterSpread_Sheet1.Columns
            If Column.Index <> CheckColumnIndex Then FilterSpread_Sheet1.Cells(0, Column.Index).Text = Nothing
        Next Column

    End Sub

    Private Sub FilterSpread_Change(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.ChangeEventArgs)


    End Sub

    ''' <summary>
    ''' Sets the button states from the grid selection and the current record. A single range of
    ''' exactly one row counts as a single selection: Ansehen is enabled, and Bearbeiten, Loeschen
    ''' and Freigeben only when PST_ID is IN_PREPARATION. Any other selection disables the three
    ''' single-row buttons and enables Freigeben when at least one range exists. For example, rows 1
    ''' and 3 picked separately make two ranges, so only Freigeben stays enabled.
    ''' </summary>
    Private Sub CheckAllowedActions()

        Dim BindingManagerDataView As CurrencyManager
        BindingManagerDataView = BindingManager

        Dim Ranges() As CellRange
        Dim SingleRowSelected As Boolean = False

        Ranges = PraeparateSpread_Sheet1.GetSelections()
        If Ranges.Length = 1 AndAlso Ranges(0).RowCount = 1 Then
            SingleRowSelected = True
        End If

        If SingleRowSelected Then

            If Not BindingManagerDataView.Current Is Nothing Then

                Dim currentPraeparatRow As DataRow
                currentPraeparatRow = CType(BindingManagerDataView.Current, DataRowView).Row

                AnsehenButton.Enabled = True

                If CType(currentPraeparatRow.Item("PST_ID"), Integer) = KPAGlobals.PSTID.IN_PREPARATION Then
                    BearbeitenButton.Enabled = True
                    LoeschenButton.Enabled = True
                    FreigebenButton.Enabled = True
                Else
                    BearbeitenButton.Enabled = False
                    LoeschenButton.Enabled = False
                    FreigebenButton.Enabled = False
                End If

            Else
                BearbeitenButton.Enabled = False
                LoeschenButton.Enabled = False
                FreigebenButton.Enabled = False
            End If

        Else
            BearbeitenButton.Enabled = False
            LoeschenButton.Enabled = False
            AnsehenButton.Enabled = False

            If Ranges.Length = 0 Then
                FreigebenButton.Enabled = False
            Else
                FreigebenButton.Enabled = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Shows in TitleLabel how many entries have status DONE_AND_EXPORTED.
    ''' GetPraeparatReihenNachStatus returns either DBNull.Value, counted as 0, or a DataRow array
    ''' whose length is the count. Refresh repaints the label at once.
    ''' </summary>
    Private Sub UpdateTitleLable()

        Dim AnzReihen As Integer
        Dim rows As Object

        rows = ZalteNia.GetPraeparatReihenNachStatus(KPAGlobals.PSTID.DONE_AND_EXPORTED)
        If rows IsNot DBNull.Value Then
            AnzReihen = CType(rows, DataRow()).Length
        Else
            AnzReihen = 0
        End If

        TitleLabel.Text = ml_string(94, "Präparate (") + AnzReihen.ToString + ml_string(116, " Präparate bereit für Export)")
        TitleLabel.Refresh()

    End Sub

    ''' <summary>
    ''' Finds the first row, searching from view row 0, whose text in column ColumnIndex matches.
    ''' That row becomes the current row and the only selection. When nothing matches, the position
    ''' and the selection are left as they were.
    ''' </summary>
    Private Sub SearchColumn(ByVal ColumnIndex As Integer, ByVal SearchText As String)

        Dim FPSelectionModel As DefaultSheetSelectionModel = New DefaultSheetSelectionModel

        Dim FoundViewRowIndex, FoundViewColumnIndex, RowIndex As Integer
        Dim ColumnIdentificationValue As String = CType(FilterSpread_Sheet1.Columns(ColumnIndex).Tag, String)

        Dim ColumnIndexInPraeparateSpread As Integer = Me.KPAGlobals.FarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, ColumnIdentificationValue).Index

        Dim SearchResult As FarPoint.Win.Spread.SearchFoundFlags = PraeparateSpread.Search(0, SearchText, False, False, False, True, True, False, False, True, 0, ColumnIndex, PraeparateSpread_Sheet1.RowCount - 1, ColumnIndex, FoundViewRowIndex, FoundViewColumnIndex)

        ' Only a CellText hit counts. The view row found is turned into a model row before it
        ' becomes the Position, because the grid may be sorted.
        If SearchResult = FarPoint.Win.Spread.SearchFoundFlags.CellText Then
            RowIndex = PraeparateSpread_Sheet1.GetModelRowFromViewRow(FoundViewRowIndex)
            BindingManager.Position = RowIndex

            'Selection muss gesetzt werden, nachdem Position geändert wird
            CType(PraeparateSpread_Sheet1.Models.Selection, DefaultSheetSelectionModel).ClearSelection()
            CType(PraeparateSpread_Sheet1.Models.Selection, DefaultSheetSelectionModel).AddSelection(FoundViewRowIndex, -1, 1, -1)
        End If

    End Sub

    ''' <summary>
    ''' Hides every grid row whose cell in the given column does not match SearchText, keeps the
    ''' matches visible and makes the first match current. An empty or Nothing SearchText shows all
    ''' rows again. Each Search runs from CurrentStartRow to the last row within that one column.
    ''' Rows between the start and the hit are hidden, the hit is shown, and the next search starts
    ''' below it.
    ''' </summary>
    Private Sub FilterBySearch(ByVal ColumnIndex As Integer, ByVal SearchText As String)

        Dim FPSelectionModel As DefaultSheetSelectionModel = New DefaultSheetSelectionModel

        Dim FoundViewRowIndex, FoundViewColumnIndex, RowIndex As Integer
        Dim ColumnIdentificationValue As String
        Dim CurrentStartRow As Integer
        Dim NextRowFound As Boolean
        Dim ActiveRowIndex As Integer = -1

        If SearchText = Nothing Then
            Dim Row As Integer
            For Row = 0 To PraeparateSpread_Sheet1.Rows.Count - 1
                PraeparateSpread_Sheet1.Rows(Row).Visible = True
            Next Row
        Else
            ColumnIdentificationValue = CType(FilterSpread_Sheet1.Columns(ColumnIndex).Tag, String)

            Dim ColumnIndexInPraeparateSpread As Integer = Me.KPAGlobals.FarpointUtilities.GetColumnByIdentification(PraeparateSpread_Sheet1, ColumnIdentification.DataField, ColumnIdentificationValue).Index

            CurrentStartRow = 0
            NextRowFound = True

            ' For example, with 5 rows and matches at view rows 1 and 3: the hit at 1 hides row 0
            ' and the search restarts at 2; the hit at 3 hides row 2 and restarts at 4; no further
            ' hit hides row 4 and ends the loop. ActiveRowIndex keeps 1, the first hit.
            Do While NextRowFound = True

                Dim SearchResult As FarPoint.Win.Spread.SearchFoundFlags = PraeparateSpread.Search(0, SearchText, False, True, True, True, True, False, False, True, CurrentStartRow, ColumnIndex, PraeparateSpread_Sheet1.RowCount - 1, ColumnIndex, FoundViewRowIndex, FoundViewColumnIndex)

                If SearchResult = FarPoint.Win.Spread.SearchFoundFlags.CellText Then
                    If ActiveRowIndex = -1 Then
                        ActiveRowIndex = FoundViewRowIndex
                    End If

                    For RowIndex = CurrentStartRow To FoundViewRowIndex - 1
                        PraeparateSpread_Sheet1.Rows(RowIndex).Visible = False
                    Next RowIndex
                    PraeparateSpread_Sheet1.Rows(FoundViewRowIndex).Visible = True
                    ' A hit on the last row ends the loop, since no row is left to start from.
                    If FoundViewRowIndex < PraeparateSpread_Sheet1.Rows.Count - 1 Then
                        CurrentStartRow = FoundViewRowIndex + 1
                    Else
                        NextRowFound = False
                    End If
                Else
                    For RowIndex = CurrentStartRow To PraeparateSpread_Sheet1.Rows.Count - 1
                        PraeparateSpread_Sheet1.Rows(RowIndex).Visible = False
                    Next RowIndex
                    NextRowFound = False
                End If

            Loop

            ' The first hit is mapped to its model row, becomes the Position and then the only
            ' selection. Without any hit, Position is set to -1 and the selection is cleared.
            If ActiveRowIndex <> -1 Then
                RowIndex = PraeparateSpread_Sheet1.GetModelRowFromViewRow(ActiveRowIndex)
                BindingManager.Position = RowIndex

                'Selection muss gesetzt werden, nachdem Position geändert wird
                CType(PraeparateSpread_Sheet1.Models.Selection, DefaultSheetSelectionModel).ClearSelection()
                CType(PraeparateSpread_Sheet1.Models.Selection, DefaultSheetSelectionModel).AddSelection(ActiveRowIndex, -1, 1, -1)
            Else    'Currency Manager entsprechend setzen
                BindingManager.Position = ActiveRowIndex
                CType(PraeparateSpread_Sheet1.Models.Selection, DefaultSheetSelectionModel).ClearSelection()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies each selected entry through ZalteNia.KopierePraeparat, with one call per selected
    ''' view row. Each view row is first mapped to the model row that indexes OFFLINE_PRP. An
    ''' exception stops the loop at that row, and copies already made stay.
    ''' </summary>
    Private Sub PraeparatKopieren()

        Dim functionName As String = "'" + mModuleName + "PraeparatKopieren'"


        Try

            Dim Ranges() As CellRange = PraeparateSpread_Sheet1.GetSelections()

            Dim Range As CellRange
            For Each Range In Ranges

                Dim viewRow As Integer
                For viewRow = Range.Row To Range.Row + Range.RowCount - 1

                    Dim modelRow As Integer = PraeparateSpread_Sheet1.GetModelRowFromViewRow(viewRow)
                    'Copy kopiert das Praeparat sowie folgende:
                    'OfflineZusammensetzung
                    'OfflineMengenangaben
                    'OfflineMdo

                    Dim prpID As String = CType(ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(modelRow).Item("PRP_ID"), String)
                    ZalteNia.KopierePraeparat(prpID)


                Next viewRow

            Next Range


        Catch ex As Exception

            MessageBox.Show(ml_string(49, "Unerwarteter Fehler in ") + functionName + vbNewLine + ex.Message, ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the current entry into a new Word document based on the template at WordTemplatePath
    ''' plus TemplateName. Header values go into custom document properties, composition rows into
    ''' table 2, MDS rows into table 3, required MDO rows into table 4, and the joined galenic form
    ''' names into another property. Fields are then updated, and the user picks where to save a
    ''' .doc file. Word runs hidden, and Finally closes the document and quits Word, also after Exit
    ''' Sub for a missing template.
    ''' </summary>
    Private Sub ExportWord()

        Dim functionName As String = "'" + mModuleName + System.Reflection.MethodBase.GetCurrentMethod().Name

        Dim WordApplication As Word.Application
        Dim WordDocument As Word.Document
        Dim PraeparateSachbezeichnung As String = ""
        Dim i As Integer

        Try

            ' PRP_ID is read from the row at BindingManager.Position and then used to select the
            ' matching rows of each table.
            Dim prpID As String = CType(ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position).Item("PRP_ID"), String)

            WordApplication = New Word.Application
            WordApplication.Visible = False

            'Bereitstellen des Worddokumentes
            If System.IO.File.Exists(KPAGlobals.WordTemplatePath & KPAGlobals.TemplateName) Then

                ' Documents.Add creates a new document from the template, so the template file is
                ' not written to. The document is closed without saving in Finally, after any
                ' SaveAs.
                WordDocument = WordApplication.Documents.Add(KPAGlobals.WordTemplatePath & KPAGlobals.TemplateName, , 0, True)

            Else
                MessageBox.Show(ml_string(147, "Template '") + KPAGlobals.WordTemplatePath & KPAGlobals.TemplateName + ml_string(149, "' konnte nicht gefunden werden!"))

                Exit Sub
            End If


            'Bereitstellen der Daten        
            Dim PraeparateRows As DataRow() = ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Select("PRP_ID='" & prpID & "'")

            ' If no OFFLINE_PRP row has this PRP_ID, the data part is skipped. An unfilled
            ' document is then still offered for saving, with an empty proposed file name.
            If PraeparateRows.Length > 0 Then

                Dim PraeparateRow As DataRow = PraeparateRows(0)

                'Bookmark im Praeparate Kopf des Worddokumentes setzen, und Werte eintragen
                If PraeparateRow.Item("PRP_SACHBEZ") IsNot DBNull.Value Then

                    ' Sachbezeichnung also becomes the proposed file name further down. Each
                    ' header field is written as its text, or as an empty string when the column
                    ' holds DBNull, so every header property is set whenever the entry row exists.
                    PraeparateSachbezeichnung = CType(PraeparateRow.Item("PRP_SACHBEZ"), String)
                    SetWordProperty("Sachbezeichnung", PraeparateSachbezeichnung, WordDocument)

                Else
                    SetWordProperty("Sachbezeichnung", "", WordDocument)
                End If

                If PraeparateRow.Item("STB_NAME") IsNot DBNull.Value Then

                    SetWordProperty("Stoffname", CType(PraeparateRow.Item("STB_NAME"), String), WordDocument)

                Else
                    SetWordProperty("Stoffname", "", WordDocument)
                End If

                If PraeparateRow.Item("THR_NAME") IsNot DBNull.Value Then

                    SetWordProperty("Therapierichtung", CType(PraeparateRow.Item("THR_NAME"), String), WordDocument)

                Else
                    SetWordProperty("Therapierichtung", "", WordDocument)
                End If

                If PraeparateRow.Item("PRT_NAME") IsNot DBNull.Value Then

                    SetWordProperty("Typ", CType(PraeparateRow.Item("PRT_NAME"), String), WordDocument)

                Else
                    SetWordProperty("Typ", "", WordDocument)
                End If

                'Applikationsart wird für Komposition der GalenischenForm benötigt und löst sich daher vom Praeparate-Kopf ab
                If PraeparateRow.Item("GAF_NAME") IsNot DBNull.Value Then

                    SetWordProperty("Applikationsart", CType(PraeparateRow.Item("GAF_NAME"), String), WordDocument)

                Else
                    SetWordProperty("Applikationsart", "", WordDocument)
                End If

                If PraeparateRow.Item("FBD_NUMMER") IsNot DBNull.Value Then

                    SetWordProperty("FBD", CType(PraeparateRow.Item("FBD_NUMMER"), String), WordDocument)

                Else
                    SetWordProperty("FBD", "", WordDocument)
                End If

                If PraeparateRow.Item("PRP_ART_NR") IsNot DBNull.Value Then

                    SetWordProperty("ArtikelNr", CType(PraeparateRow.Item("PRP_ART_NR"), String), WordDocument)

                Else
                    SetWordProperty("ArtikelNr", "", WordDocument)
                End If

                If PraeparateRow.Item("PRP_FIRST_EXPORTED") IsNot DBNull.Value Then

                    SetWordProperty("ZuerstExportiert", CType(PraeparateRow.Item("PRP_FIRST_EXPORTED"), String), WordDocument)

                Else
                    SetWordProperty("ZuerstExportiert", "", WordDocument)
                End If

                If PraeparateRow.Item("PRP_LAST_EXPORTED") IsNot DBNull.Value Then

                    SetWordProperty("ZuletztExportiert", CType(PraeparateRow.Item("PRP_LAST_EXPORTED"), String), WordDocument)

                Else
                    SetWordProperty("ZuletztExportiert", "", WordDocument)
                End If

                If PraeparateRow.Item("PRP_LAST_SAVED") IsNot DBNull.Value Then

                    SetWordProperty("Gespeichert", CType(PraeparateRow.Item("PRP_LAST_SAVED"), String), WordDocument)

                Else
                    SetWordProperty("Gespeichert", "", WordDocument)
                End If

                If PraeparateRow.Item("PST_NAME") IsNot DBNull.Value Then

                    SetWordProperty("Status", CType(PraeparateRow.Item("PST_NAME"), String), WordDocument)

                Else
                    SetWordProperty("Status", "", WordDocument)
                End If

                If PraeparateRow.Item("PRP_VALIDIERT") IsNot DBNull.Value Then

                    ' PRP_VALIDIERT is written as the Ja or Nein text, and as an empty string when
                    ' it is DBNull.
                    If CType(PraeparateRow.Item("PRP_VALIDIERT"), Boolean) Then
                        SetWordProperty("Validiert", ml_string(145, "Ja"), WordDocument)
                    Else
                        SetWordProperty("Validiert", ml_string(146, "Nein"), WordDocument)
                    End If

                Else
                    SetWordProperty("Validiert", "", WordDocument)
                End If

                'Sachbezeichnung für Zusammensetzung, Constraint beachten
                Dim SachbezeichnungRows As DataRow() = ZalteNia.MainDataSet.Tables("OFFLINE_ZUS").Select("PRP_ID='" & prpID & "'")
                ' Table 2 holds two Word rows per composition row: row (i + 1) * 2 takes the
                ' values and the row after it takes the precision texts. Rows 2 and 3 form the
                ' pattern pair.
                Dim WordTable As Word.Table = WordDocument.Tables.Item(2)

                If SachbezeichnungRows.Length > 0 Then

                    ' Rows 2 and 3 are selected by extending the selection down one line from row
                    ' 2, then copied and pasted once for each further composition row. For
                    ' example, 3 composition rows paste twice, giving three pairs from row 2 to
                    ' row 7.
                    WordTable.Rows.Item(2).Select()
                    WordApplication.Selection.MoveDown(Word.WdUnits.wdLine, 1, Word.WdMovementType.wdExtend)
                    WordApplication.Selection.Copy()

                    For i = 1 To SachbezeichnungRows.Length - 1
                        WordTable.Rows.Item(2).Select()
                        WordApplication.Selection.PasteAppendTable()
                    Next i

                End If

                ' Cells 3 to 6 of row 3 are merged once here. The pasted pairs were copied before
                ' this merge, so they get the same merge inside the loop for i > 0.
                WordTable.Rows.Item(3).Cells.Item(3).Merge(WordTable.Rows.Item(3).Cells.Item(6))


                For i = 0 To SachbezeichnungRows.Length - 1

                    Dim SachbezeichnungRow As DataRow = SachbezeichnungRows(i)
                    ' For example, i = 1 gives value row 4 and precision row 5.
                    Dim WordRow As Word.Row = WordTable.Rows.Item((i + 1) * 2)
                    Dim WordRowTSE As Word.Row = WordTable.Rows.Item((i + 1) * 2 + 1)

                    If i > 0 Then
                        WordRowTSE.Cells.Item(3).Merge(WordRowTSE.Cells.Item(6))
                    End If

                    If SachbezeichnungRow.Item("STB_NAME") IsNot DBNull.Value Then

                        WordRow.Cells.Item(1).Range.Text = CType(SachbezeichnungRow.Item("STB_NAME"), String)

                    Else
                        WordRow.Cells.Item(1).Range.Text = ""
                    End If

                    If SachbezeichnungRow.Item("POT_CODE") IsNot DBNull.Value Then

                        WordRow.Cells.Item(2).Range.Text = CType(SachbezeichnungRow.Item("POT_CODE"), String)

                    Else
                        WordRow.Cells.Item(2).Range.Text = ""
                    End If

                    If SachbezeichnungRow.Item("ZUS_POT_HOEHE") IsNot DBNull.Value Then

                        WordRow.Cells.Item(3).Range.Text = CType(SachbezeichnungRow.Item("ZUS_POT_HOEHE"), String)

                    Else
                        WordRow.Cells.Item(3).Range.Text = ""
                    End If

                    If SachbezeichnungRow.Item("ZUS_MENGE") IsNot DBNull.Value Then

                        WordRow.Cells.Item(4).Range.Text = CType(SachbezeichnungRow.Item("ZUS_MENGE"), String)

                    Else
                        WordRow.Cells.Item(4).Range.Text = ""
                    End If

                    If SachbezeichnungRow.Item("ZUE_NAME") IsNot DBNull.Value Then
                        ' The unit text 'no unit' is written as an empty cell, the same as DBNull.
                        If Not CType(SachbezeichnungRow.Item("ZUE_NAME"), String) = "no unit" Then
                            WordRow.Cells.Item(5).Range.Text = CType(SachbezeichnungRow.Item("ZUE_NAME"), String)
                        Else
                            WordRow.Cells.Item(5).Range.Text = ""
                        End If
                    Else
                        WordRow.Cells.Item(5).Range.Text = ""
                    End If

                    If SachbezeichnungRow.Item("QUA_NAME") IsNot DBNull.Value Then

                        WordRow.Cells.Item(6).Range.Text = CType(SachbezeichnungRow.Item("QUA_NAME"), String)

                    Else
                        WordRow.Cells.Item(6).Range.Text = ""
                    End If

                    If SachbezeichnungRow.Item("HVF_NAME") IsNot DBNull.Value Then

                        WordRow.Cells.Item(7).Range.Text = CType(SachbezeichnungRow.Item("HVF_NAME"), String)

                    Else
                        WordRow.Cells.Item(7).Range.Text = ""
                    End If

                    If SachbezeichnungRow.Item("ZUS_PRAEZIS") IsNot DBNull.Value Then

                        WordRowTSE.Cells.Item(3).Range.Text = CType(SachbezeichnungRow.Item("ZUS_PRAEZIS"), String)

                    Else
                        WordRowTSE.Cells.Item(3).Range.Text = ""
                    End If

                    If SachbezeichnungRow.Item("ZUS_PRAEZIS_2") IsNot DBNull.Value Then

                        ' With a second precision text, cells 4 to the last are merged and take
                        ' that text, next to the first text in cell 3. Without it, cells 3 to the
                        ' last are merged so the first text spans the rest of the row.
                        WordRowTSE.Cells.Item(4).Merge(WordRowTSE.Cells.Item(WordRowTSE.Cells.Count))
                        WordRowTSE.Cells.Item(4).Range.Text = CType(SachbezeichnungRow.Item("ZUS_PRAEZIS_2"), String)

                    Else
                        WordRowTSE.Cells.Item(3).Merge(WordRowTSE.Cells.Item(WordRowTSE.Cells.Count))
                    End If

                    ' STF_TSE_FORM goes into cell 8 of the value row as Ja or Nein, and as an
                    ' empty string when it is DBNull.
                    If SachbezeichnungRow.Item("STF_TSE_FORM") IsNot DBNull.Value Then
                        If CType(SachbezeichnungRow.Item("STF_TSE_FORM"), Boolean) Then
                            WordRow.Cells.Item(8).Range.Text = ml_string(145, "Ja")
                        Else
                            WordRow.Cells.Item(8).Range.Text = ml_string(146, "Nein")
                        End If
                    Else
                        WordRow.Cells.Item(8).Range.Text = ""
                    End If

                Next i

                'Constraints löschen
                WordTable.Cell(2, 1).Merge(WordTable.Cell(3, 1))

                ' Column 1 is merged across each pair, starting with rows 2 and 3 above. For i =
                ' 1, rows 4 and 5 are merged; for i = 2, rows 6 and 7. With no composition rows,
                ' the template pair at rows 2 and 3 is still merged.
                For i = 1 To SachbezeichnungRows.Length - 1
                    WordTable.Cell(i * 2 + 2, 1).Merge(WordTable.Cell(i * 2 + 3, 1))
                Next i

                'Bereitstellen der Daten
                Dim PraeparateMDSRows As DataRow() = ZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_MDS").Select("PRP_ID='" & prpID & "'")
                ' In table 3, data starts at row 2, and Length - 1 rows are added, so row 2 of the
                ' template takes the first record. For example, 4 records add 3 rows and fill rows
                ' 2 to 5. With no records, no row is added or written.
                WordTable = WordDocument.Tables.Item(3)

                For i = 2 To PraeparateMDSRows.Length
                    WordTable.Rows.Add()
                Next

                For i = 0 To PraeparateMDSRows.Length - 1
                    Dim PraeparateMDSRow As DataRow = PraeparateMDSRows(i)
                    Dim WordRow As Word.Row = WordTable.Rows.Item(i + 2)

                    If PraeparateMDSRow.Item("MDO_NUMMER") IsNot DBNull.Value Then

                        WordRow.Cells.Item(1).Range.Text = CType(PraeparateMDSRow.Item("MDO_NUMMER"), String)

                    Else
                        WordRow.Cells.Item(1).Range.Text = ""
                    End If

                    If PraeparateMDSRow.Item("MDO_BENENN") IsNot DBNull.Value Then

                        WordRow.Cells.Item(2).Range.Text = CType(PraeparateMDSRow.Item("MDO_BENENN"), String)

                    Else
                        WordRow.Cells.Item(2).Range.Text = ""
                    End If

                    If PraeparateMDSRow.Item("MDO_BESCHREIB") IsNot DBNull.Value Then

                        WordRow.Cells.Item(3).Range.Text = CType(PraeparateMDSRow.Item("MDO_BESCHREIB"), String)

                    Else
                        WordRow.Cells.Item(3).Range.Text = ""
                    End If

                Next i

                ' UpdateNotwendigeMD refreshes NOTWENDIGEMDO for the current row. Table 4 is
                ' filled only when it returns True, from every row of that table, with the same
                ' row-2-first layout as table 3.
                If ZalteNia.UpdateNotwendigeMD(ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position), Nothing, Nothing) Then
                    'Bereitstellen der Daten
                    Dim NotwendigeMDORows As DataRow() = ZalteNia.MainDataSet.Tables("NOTWENDIGEMDO").Select
                    WordTable = WordDocument.Tables.Item(4)

                    For i = 2 To NotwendigeMDORows.Length
                        WordTable.Rows.Add()
                    Next

                    For i = 0 To NotwendigeMDORows.Length - 1
                        Dim NotwendigeMDORow As DataRow = NotwendigeMDORows(i)
                        Dim WordRow As Word.Row = WordTable.Rows.Item(i + 2)

                        If NotwendigeMDORow.Item("TYP") IsNot DBNull.Value Then

                            WordRow.Cells.Item(1).Range.Text = CType(NotwendigeMDORow.Item("TYP"), String)

                        Else
                            WordRow.Cells.Item(1).Range.Text = ""
                        End If

                        If NotwendigeMDORow.Item("REFERENZ") IsNot DBNull.Value Then

                            WordRow.Cells.Item(2).Range.Text = CType(NotwendigeMDORow.Item("REFERENZ"), String)

                        Else
                            WordRow.Cells.Item(2).Range.Text = ""
                        End If
                    Next i
                End If

                'Galenische Form(en) bestimmen und in Feld weitergeben
                Dim GalenischeFormen As String = ""
                ' This entry's galenic form names are joined with ', '; for example, two rows give
                ' 'A, B'. Rows whose name is DBNull are skipped.
                Dim PraeparateGFRows As DataRow() = ZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_GFS").Select("PRP_ID='" & prpID & "'")

                For i = 0 To PraeparateGFRows.Length - 1
                    Dim PraeparateGFRow As DataRow = PraeparateGFRows(i)

                    If PraeparateGFRow.Item("GAF_NAME") IsNot DBNull.Value Then
                        If i > 0 Then
                            GalenischeFormen = GalenischeFormen & ", "
                        End If
                        GalenischeFormen = GalenischeFormen & CType(PraeparateGFRow.Item("GAF_NAME"), String)
                    End If

                Next i

                SetWordProperty("GalenischeForm", GalenischeFormen, WordDocument)

            End If

            ' Fields.Update runs after all properties are set, so the document's fields show the
            ' new property values. It also runs when no entry row was found.
            WordDocument.Fields.Update()

            ' The proposed file name is the Sachbezeichnung with the characters listed below
            ' replaced by underscores.
            Dim fileName As String = PraeparateSachbezeichnung
            Dim InitialDirectory As String = KPAGlobals.WordExportPath

            'Grundliste Zeichen aus Pfadnamen entfernen, die NICHT im Dateinamen vorkommen dürfen
            Dim InvalidChars As Char() = IO.Path.InvalidPathChars
            ' ReDim Preserve with upper bound Length + 6 makes the array seven entries longer.
            ' With n original entries, indexes n to n + 6 receive *, ?, :, \, /, CR and LF. For
            ' example, n = 10 gives 17 entries, with the new ones at 10 through 16.
            ReDim Preserve InvalidChars(InvalidChars.Length + 6)
            InvalidChars(InvalidChars.Length - 7) = CType("*", Char)
            InvalidChars(InvalidChars.Length - 6) = CType("?", Char)
            InvalidChars(InvalidChars.Length - 5) = CType(":", Char)
            InvalidChars(InvalidChars.Length - 4) = CType("\", Char)
            InvalidChars(InvalidChars.Length - 3) = CType("/", Char)
            InvalidChars(InvalidChars.Length - 2) = Chr(13)
            InvalidChars(InvalidChars.Length - 1) = Chr(10)

            ' Every occurrence of each listed character is replaced by '_'; for example, 'A/B: C'
            ' becomes 'A_B_ C'.
            For i = 0 To (InvalidChars.Length - 1)
                If fileName.IndexOf(InvalidChars(i)) <> -1 Then
                    fileName = fileName.Replace(CType(InvalidChars(i), String), "_")
                End If
            Next i

            ' If the first dialog or the save throws, a second dialog is shown with no start
            ' folder and no file name. Cancelling either dialog saves nothing.
            Try
                ' Create a SaveFileDialog to request a path and file name to save to.
                Dim saveFileDialog1 As System.Windows.Forms.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()

                ' Initialize the SaveFileDialog to specify the DOC extention for the file.
                saveFileDialog1.InitialDirectory = InitialDirectory
                saveFileDialog1.FileName = fileName
                saveFileDialog1.Filter = "(*.doc)|*.doc"

                If saveFileDialog1.ShowDialog() = DialogResult.OK Then
                    ' Save the document to the disk file with the FileName
                    ' property of the SaveFileDialog object.
                    WordDocument.SaveAs(saveFileDialog1.FileName)
                End If

            Catch

                ' Create a SaveFileDialog to request a path and file name to save to.
                Dim saveFileDialog1 As System.Windows.Forms.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()

                ' Initialize the SaveFileDialog to specify the DOC extention for the file.
                saveFileDialog1.InitialDirectory = ""
                saveFileDialog1.FileName = ""
                saveFileDialog1.Filter = "(*.doc)|*.doc"

                If saveFileDialog1.ShowDialog() = DialogResult.OK Then
                    ' Save the document to the disk file with the FileName
                    ' property of the SaveFileDialog object.
                    WordDocument.SaveAs(saveFileDialog1.FileName)
                End If

            End Try

        Catch ex As Exception

            MessageBox.Show(ml_string(49, "Unerwarteter Fehler in ") + functionName + vbNewLine + ex.Message, ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            ' Errors during cleanup are ignored, so closing Word cannot replace an earlier error
            ' message or leave the method. The document is closed without saving, since SaveAs has
            ' already written the file if the user chose one.
            Try
                'Generell Bereinigung durchführen
                If WordDocument IsNot Nothing Then
                    WordDocument.Close(Word.WdSaveOptions.wdDoNotSaveChanges)
                    WordDocument = Nothing
                End If
                If WordApplication IsNot Nothing Then
                    WordApplication.Quit()
                    WordApplication = Nothing
                End If
            Catch

            End Try

        End Try

    End Sub

    ''' <summary>
    ''' Sets one custom document property by name through late binding: InvokeMember sets the
    ''' collection's Item with the name and the value. A failure shows an error box for that
    ''' property only, and ExportWord goes on with the next one.
    ''' </summary>
    Private Sub SetWordProperty(ByVal propertyName As String, ByVal propertyValue As String, ByRef wordDoc As Word.Document)

        Dim functionName As String = "'" + mModuleName + System.Reflection.MethodBase.GetCurrentMethod().Name

        Try

            Dim dp As Object
            dp = wordDoc.CustomDocumentProperties
            dp.GetType.InvokeMember("Item", System.Reflection.BindingFlags.SetProperty, Nothing, dp, New Object() {propertyName, propertyValue})

        Catch ex As Exception

            MessageBox.Show(ml_string(49, "Unerwarteter Fehler in ") + functionName + vbNewLine + ex.Message, ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Releases every selected entry and reports the outcome for each one. Each selected view row
    ''' is mapped to its OFFLINE_PRP row and sorted into one of four lists. A PST_ID other than 0
    ''' means already released; otherwise UeberpruefePraepart False means not ready yet,
    ''' PraeparatFreigeben True means released, and PraeparatFreigeben False means the release
    ''' failed.
    ''' </summary>
    Private Sub PraeparateFreigeben()

        Dim functionName As String = "'" + mModuleName + "PraeparatFreigeben'"

        Dim praeparatMessageFrm As KPAPraeparateExportMessageForm = New KPAPraeparateExportMessageForm()

        Dim Range As CellRange
        Dim ViewRow As Integer
        Dim ModelRow As Integer
        Dim PraeparateRow As DataRow
        Dim Sachbezeichnung As String
        ' Each list starts with one unused slot at index 0. Adding an entry grows the list by one
        ' and writes the new last slot, so names sit at index 1 and up. For example, two released
        ' names give length 3, with the names at 1 and 2. A list is reported only when its length
        ' is over 1.
        Dim arrPraeparatFreigegeben(0) As String
        Dim arrPraeparatNOK(0) As String
        Dim arrPraeparatAlreadyReleased(0) As String
        Dim arrPraeparatErrorReleasing(0) As String

        Try

            Dim Ranges() As CellRange = PraeparateSpread_Sheet1.GetSelections()

            For Each Range In Ranges

                For ViewRow = Range.Row To Range.Row + Range.RowCount - 1

                    ModelRow = PraeparateSpread_Sheet1.GetModelRowFromViewRow(ViewRow)
                    PraeparateRow = ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(ModelRow)
                    ' The report lists entries by this name.
                    Sachbezeichnung = CType(PraeparateRow.Item("PRP_SACHBEZ"), String)

                    If CType(PraeparateRow.Item("PST_ID"), Integer) <> 0 Then
                        ReDim Preserve arrPraeparatAlreadyReleased(arrPraeparatAlreadyReleased.Length)
                        arrPraeparatAlreadyReleased(arrPraeparatAlreadyReleased.Length - 1) = Sachbezeichnung
                    Else
                        If ZalteNia.UeberpruefePraepart(PraeparateRow, Nothing, Nothing, Nothing, False, Nothing) = False Then
                            ReDim Preserve arrPraeparatNOK(arrPraeparatNOK.Length)
                            arrPraeparatNOK(arrPraeparatNOK.Length - 1) = Sachbezeichnung

                        ElseIf ZalteNia.PraeparatFreigeben(PraeparateRow) Then
                            ReDim Preserve arrPraeparatFreigegeben(arrPraeparatFreigegeben.Length)
                            arrPraeparatFreigegeben(arrPraeparatFreigegeben.Length - 1) = Sachbezeichnung
                        Else
                            ReDim Preserve arrPraeparatErrorReleasing(arrPraeparatErrorReleasing.Length)
                            arrPraeparatErrorReleasing(arrPraeparatErrorReleasing.Length - 1) = Sachbezeichnung
                        End If
                    End If
                Next
            Next

        Catch ex As Exception
            MessageBox.Show(ml_string(49, "Unerwarteter Fehler in ") + functionName + vbNewLine + ex.Message, ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally

            ' The report is built and shown in Finally, so entries handled before an exception
            ' still appear in it. FormatForm runs before the dialog, so the grid is refreshed
            ' before the report opens.
            Dim MessageText As New System.Text.StringBuilder
            Dim i As Integer

            If arrPraeparatFreigegeben.Length > 1 Then
                MessageText.Append(ml_string(96, "Folgende Präparate wurden freigegeben:"))
                MessageText.Append(vbNewLine)
                For i = 1 To arrPraeparatFreigegeben.Length - 1
                    MessageText.Append(vbTab)
                    MessageText.Append("- ")
                    MessageText.Append(arrPraeparatFreigegeben(i))
                    MessageText.Append(vbNewLine)
                Next
                MessageText.Append(vbNewLine)
            End If

            If arrPraeparatNOK.Length > 1 Then
                MessageText.Append(ml_string(97, "Folgende Präparate können noch nicht freigegeben werden:"))
                MessageText.Append(vbNewLine)
                For i = 1 To arrPraeparatNOK.Length - 1
                    MessageText.Append(vbTab)
                    MessageText.Append("- ")
                    MessageText.Append(arrPraeparatNOK(i))
                    MessageText.Append(vbNewLine)
                Next
                MessageText.Append(vbNewLine)
            End If

            If arrPraeparatAlreadyReleased.Length > 1 Then
                MessageText.Append(ml_string(98, "Folgende Präparate sind bereits freigegeben bzw. exportiert:"))
                MessageText.Append(vbNewLine)
                For i = 1 To arrPraeparatAlreadyReleased.Length - 1
                    MessageText.Append(vbTab)
                    MessageText.Append("- ")
                    MessageText.Append(arrPraeparatAlreadyReleased(i))
                    MessageText.Append(vbNewLine)
                Next
                MessageText.Append(vbNewLine)
            End If

            If arrPraeparatErrorReleasing.Length > 1 Then
                MessageText.Append(ml_string(133, "Bei der Freigabe folgender Präparate ist ein Fehler aufgetreten:"))
                MessageText.Append(vbNewLine)
                For i = 1 To arrPraeparatErrorReleasing.Length - 1
                    MessageText.Append(vbTab)
                    MessageText.Append("- ")
                    MessageText.Append(arrPraeparatErrorReleasing(i))
                    MessageText.Append(vbNewLine)
                Next
                MessageText.Append(vbNewLine)
            End If

            praeparatMessageFrm.MessageTextBox.Text = MessageText.ToString
            FormatForm(False, False)
            praeparatMessageFrm.ShowDialog(Me)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the current entry for editing only when its status is IN_PREPARATION. The PRP_ID is
    ''' passed on, BeginEdit starts an edit on the table row, NOTWENDIGEMDO is refreshed, and the
    ''' edit view opens with the second argument False, unlike the new-entry path. Other statuses
    ''' only get an information box. Every step reaches the row through BindingManager.Position.
    ''' </summary>
    Private Sub PraeparatBearbeiten()

        Dim functionName As String = "'" + mModuleName + "PraeparatBearbeiten'"

        Try

            If CType(mZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position).Item("PST_ID"), Integer) = KPAGlobals.PSTID.IN_PREPARATION Then

                KPAGlobals.SetPRPIDelegateInvoked(CType(mZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position).Item("PRP_ID"), String))
                mZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position).BeginEdit()

                Dim IseinEinzelmittel As Boolean
                If CType(mZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position).Item("PRT_ID"), Integer) = KPAGlobals.PRTID.EinzelMittel Then
                    IseinEinzelmittel = True
                Else
                    IseinEinzelmittel = False
                End If

                ' Update NotwendigeMD 
                ZalteNia.UpdateNotwendigeMD(mZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position), Nothing, Nothing)

                ' Change to edit form delegate invoke
                KPAGlobals.EditPraeparatDelegateInvoked(IseinEinzelmittel, False, False, False)
                KPAGlobals.MainMode = KPAGlobals.MainModeEnumeration.Edit

            Else
                MessageBox.Show(ml_string(134, "Präparat darf nicht bearbeitet werden!"), ml_string(99, "Präparat bearbeiten"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception

            MessageBox.Show(ml_string(49, "Unerwarteter Fehler in ") + functionName + vbNewLine + ex.Message, ml_string(50, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the current entry read-only, with the third delegate argument True. The fourth
    ''' argument is True for every status other than IN_PREPARATION. NOTWENDIGEMDO is refreshed for
    ''' the row first, as in PraeparatBearbeiten.
    ''' </summary>
    Private Sub PraeparatAnsehen()

        Dim IseinEinzelmittel As Boolean
        If CType(mZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position).Item("PRT_ID"), Integer) = KPAGlobals.PRTID.EinzelMittel Then
            IseinEinzelmittel = True
        Else
            IseinEinzelmittel = False
        End If

        ' Update NotwendigeMD
        ZalteNia.UpdateNotwendigeMD(mZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position), Nothing, Nothing)

        Dim IsExported As Boolean
        If CType(mZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows(BindingManager.Position).Item("PST_ID"), Integer) = KPAGlobals.PSTID.IN_PREPARATION Then
            IsExported = False
        Else
            IsExported = True
        End If

        ' Change to view form
        KPAGlobals.EditPraeparatDelegateInvoked(IseinEinzelmittel, False, True, IsExported)
        KPAGlobals.MainMode = KPAGlobals.MainModeEnumeration.Edit

    End Sub

    ''' <summary>
    ''' Resorts the grid against the BindingManager. It then reformats the grid with the column
    ''' widths refitted and resizes the filter sheet to match.
    ''' </summary>
    Public Sub ResortPraeparateSpread()

        KPAGlobals.FarpointUtilities.ResortSpreadSheet(PraeparateSpread_Sheet1, BindingManager)
        FormatPraeparateSpread(False, False)
        KPAGlobals.ResizeFPFilterSpreadDelegateInvoked(PraeparateSpread_Sheet1, FilterSpread_Sheet1)

    End Sub

End Class
