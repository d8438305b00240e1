' Edits one row of the OFFLINE_MDO table in the ZalteNia main data set, either a newly added row
' or an existing one. The caller sets the mode flags and BM, then calls DoDataBindings to tie the
' controls to that row and FormatForm to decide which fields can be edited. Saving checks the
' required fields, pushes control values into the row, fills the derived name columns, writes
' through ZalteNia and then accepts or rejects the table changes. Cancelling discards the edit.
' Both paths end by switching the shared globals back to the detail mode.
#Region "Imports"

Imports ZalteNia
Imports KPAGlobals

#End Region

Public Class KPAMasterdossierEditForm
    Inherits System.Windows.Forms.Form

#Region "Properties"

    ''' <summary>
    ''' Supplies the data set, the lookup methods and the save call. It must be assigned before
    ''' DoDataBindings or a save runs, since both dereference it.
    ''' </summary>
    Private mZalteNia As ZalteNia.ZalteNia
    ''' <summary>
    ''' Shared application state: the main mode is written here when the form finishes an edit, and
    ''' a save calls its format delegate.
    ''' </summary>
    Private mMINEMEXGlobals As KPAGlobals.KPAGlobals

    ''' <summary>
    ''' True when the row being edited was just added. It picks RejectChanges over CancelEdit on
    ''' cancel, enables the FBD and type combos, and makes an FBD selection generate a number.
    ''' </summary>
    Private mNeuesMDO As Boolean
    ''' <summary>
    ''' Read only by FormatForm: for an existing row with StatusNeu set, True locks the Benennung
    ''' field.
    ''' </summary>
    Private mInVerwendung As Boolean
    ''' <summary>
    ''' Read only by FormatForm: for an existing row, True unlocks the description and possibly the
    ''' name, and False makes both read-only.
    ''' </summary>
    Private mStatusNeu As Boolean

    ''' <summary>
    ''' Gives the row being edited. Save and cancel take mBM.Current as a DataRowView, and
    ''' FormatForm uses its Position, so it must be set before these run.
    ''' </summary>
    Private mBM As BindingManagerBase
    Private mCM As CurrencyManager

    ''' <summary>
    ''' Prefix for the procedure name shown in unexpected-error messages.
    ''' </summary>
    Private mModuleName As String = "MINEMEXMasterdossierMain.MINEMEXMasterdossierEditForm."

#End Region

#Region "Public Interface"

    Public Property NeuesMDO() As Boolean
        Get
            Return mNeuesMDO
        End Get
        Set(ByVal Value As Boolean)
            mNeuesMDO = Value
        End Set
    End Property

    Public Property InVerwendung() As Boolean
        Get
            Return mInVerwendung
        End Get
        Set(ByVal Value As Boolean)
            mInVerwendung = Value
        End Set
    End Property

    Public Property StatusNeu() As Boolean
        Get
            Return mStatusNeu
        End Get
        Set(ByVal Value As Boolean)
            mStatusNeu = Value
        End Set
    End Property

    Public Property BM() As BindingManagerBase
        Get
            Return mBM
        End Get
        Set(ByVal Value As BindingManagerBase)
            mBM = Value
        End Set
    End Property

    Public Property CM() As CurrencyManager
        Get
            Return mCM
        End Get
        Set(ByVal Value As CurrencyManager)
            mCM = Value
        End Set
    End Property

    Public Property MINEMEXGlobals() As KPAGlobals.KPAGlobals
        Get
            Return mMINEMEXGlobals
        End Get
        Set(ByVal Value As KPAGlobals.KPAGlobals)
            mMINEMEXGlobals = Value
        End Set
    End Property

    Public Property ZalteNia() As ZalteNia.ZalteNia
        Get
            Return mZalteNia
        End Get
        Set(ByVal Value As ZalteNia.ZalteNia)
            mZalteNia = Value
        End Set
    End Property

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Me.New() runs first so InitializeComponent creates the controls before the references are
    ''' stored.
    ''' </summary>
    Public Sub New(ByVal ZalteNia As ZalteNia.ZalteNia, _
                   ByVal MINEMEXGlobals As KPAGlobals.KPAGlobals)
        Me.New()
        Me.ZalteNia = ZalteNia
        Me.MINEMEXGlobals = MINEMEXGlobals
    End Sub

#End Region

#Region "EventHandlers"

    Private Sub AbbrechenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbbrechenButton.Click

        ' A new row exists only as an addition to OFFLINE_MDO, so rejecting the table's changes
        ' removes it, along with any other pending changes in that table. An existing row only has
        ' its edit cancelled and keeps its last accepted values.
        If NeuesMDO Then
            mZalteNia.MainDataSet.Tables("OFFLINE_MDO").RejectChanges()
        Else
            CType(mBM.Current, DataRowView).Row.CancelEdit()
        End If

        ' Every binding uses the data set with a member path under OFFLINE_MDO, so this binding
        ' manager is the one shared by all bound controls, and cancelling here drops values the
        ' controls still hold.
        Me.MasterdossierInhaltsangabeTextBox.DataBindings("Text").BindingManagerBase.CancelCurrentEdit()

        mMINEMEXGlobals.MainMode = MINEMEXGlobals.MainModeEnumeration.MasterdossierDetail

    End Sub

    Private Sub SpeichernButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpeichernButton.Click

        ' When a required field is empty, nothing is written and the form stays in edit mode; the
        ' check shows its own message.
        If MDOEingabenPruefen() Then
            Dim dRow As DataRow

            dRow = CType(mBM.Current, DataRowView).Row
            ' Pushes the pending values from the bound controls into the current row before the
            ' ids are read from it (under Mono EndCurrentEdit alone does not write them).
            For Each Feld As Control In Me.DataPanel.Controls
                For Each Bindung As Binding In Feld.DataBindings
                    Bindung.WriteValue()
                Next
            Next
            ' Ends the pending edit on the shared OFFLINE_MDO binding manager so the row holds the
            ' control values before the derived columns are computed.
            Me.MasterdossierTextBox.DataBindings("Text").BindingManagerBase.EndCurrentEdit()

            ' The combos bind only ids, so the matching type name, status name and FBD number
            ' columns are filled from ZalteNia lookups on those ids.
            dRow.Item("MDT_NAME") = Me.ZalteNia.GetMDOTypName(dRow.Item("MDT_ID"))
            dRow.Item("MDS_NAME") = Me.ZalteNia.GetMDOStatusName(dRow.Item("MDS_ID"))
            dRow.Item("FBD_NUMMER") = Me.ZalteNia.GetFBDNummer(dRow.Item("FBD_ID"))
            dRow.Item("MDO_LAST_SAVED") = Now

            ' Commits the row's own edit so its values are the current version before
            ' UpdateMasterdossier runs.
            dRow.EndEdit()

            ' On failure all pending changes in OFFLINE_MDO are rejected, so a new row disappears
            ' and an existing row returns to its last accepted values. On success AcceptChanges
            ' clears the added and modified state of the table's rows.
            If Not Me.ZalteNia.UpdateMasterdossier() Then
                Me.ZalteNia.MainDataSet.Tables("OFFLINE_MDO").RejectChanges()
                System.Windows.Forms.MessageBox.Show(MLString.ml_string(35, "Speichern fehlgeschlagen"), MLString.ml_string(18, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Me.ZalteNia.MainDataSet.Tables("OFFLINE_MDO").AcceptChanges()
            End If

            ' The main window is refreshed with False whatever the save outcome.
            Me.MINEMEXGlobals.FormatMasterdossierMainFormDelegateInvoked.Invoke(False)

            'the main mode has to be set after the update of the main window
            Me.MINEMEXGlobals.MainMode = MINEMEXGlobals.MainModeEnumeration.MasterdossierDetail

        End If

    End Sub

    ''' <summary>
    ''' Only new rows get a generated number; for existing rows the combo is disabled and this does
    ''' nothing.
    ''' </summary>
    Private Sub FBDComboBox_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FBDComboBox.SelectedValueChanged

        Dim tmpmaxNummer As Integer

        If NeuesMDO Then
            ' Example: FBD text "123" whose highest MDO number is 41 gives "123.0042". "0000" pads
            ' to at least four digits, so 12345 gives "12346". If the lookup returns False the
            ' number is cleared, which then fails validation, and because the text box is
            ' read-only this is the only way it gets filled.
            If mZalteNia.GetMaxMDONumberForFBD(FBDComboBox.SelectedValue, tmpmaxNummer) Then
                Dim newMaxnumberText As String
                newMaxnumberText = Format(tmpmaxNummer + 1, "0000")
                MasterdossierTextBox.Text = String.Concat(FBDComboBox.Text, ".", newMaxnumberText)
            Else
                MasterdossierTextBox.Text = Nothing
            End If
        End If

    End Sub

    Private Sub MasterdossierTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MasterdossierTextBox.KeyPress

    End Sub

#End Region

#Region " Methoden "

    ''' <summary>
    ''' Returns False after showing a message if any step throws; bindings added before the failure
    ''' stay in place.
    ''' </summary>
    Public Function DoDataBindings() As Boolean

        Dim ErrorOccured As Boolean = False
        Dim ProcName As String = "'" + mModuleName + "DoDataBindings" + "'"

        Try

            ' Clearing first lets the method run again without adding a second binding to the same
            ' property, which Windows Forms rejects with an exception.
            Me.FBDComboBox.DataBindings.Clear()
            ' The list comes from the lookup table, while SelectedValue is bound to the id column
            ' of the edited row, so picking an entry writes its FBD_ID into OFFLINE_MDO.
            Me.FBDComboBox.DataSource = Me.mZalteNia.MainDataSet.Tables("OFFLINE_FBD")
            Me.FBDComboBox.DisplayMember = "FBD_NUMMER"
            Me.FBDComboBox.ValueMember = "FBD_ID"
            Me.FBDComboBox.DataBindings.Add("SelectedValue", Me.mZalteNia.MainDataSet, "OFFLINE_MDO.FBD_ID")

            Me.MasterdossierArtComboBox.DataBindings.Clear()
            ' Same pattern with MD_TYP: the visible MDT_NAME selects the MDT_ID stored in the row.
            Me.MasterdossierArtComboBox.DataSource = Me.mZalteNia.MainDataSet.Tables("MD_TYP")
            Me.MasterdossierArtComboBox.DisplayMember = "MDT_NAME"
            Me.MasterdossierArtComboBox.ValueMember = "MDT_ID"
            Me.MasterdossierArtComboBox.DataBindings.Add("SelectedValue", Me.mZalteNia.MainDataSet, "OFFLINE_MDO.MDT_ID")

            Me.MasterdossierTextBox.DataBindings.Clear()
            Me.MasterdossierTextBox.DataSource = Me.mZalteNia.MainDataSet.Tables("OFFLINE_MDO")
            Me.MasterdossierTextBox.DataBindings.Add("Text", Me.mZalteNia.MainDataSet, "OFFLINE_MDO.MDO_NUMMER")

            Me.MasterdossierBenennungTextBox.DataBindings.Clear()
            Me.MasterdossierBenennungTextBox.DataSource = Me.mZalteNia.MainDataSet.Tables("OFFLINE_MDO")
            Me.MasterdossierBenennungTextBox.DataBindings.Add("Text", Me.mZalteNia.MainDataSet, "OFFLINE_MDO.MDO_BENENN")

            Me.MasterdossierInhaltsangabeTextBox.DataBindings.Clear()
            Me.MasterdossierInhaltsangabeTextBox.DataSource = Me.mZalteNia.MainDataSet.Tables("OFFLINE_MDO")
            Me.MasterdossierInhaltsangabeTextBox.DataBindings.Add("Text", Me.mZalteNia.MainDataSet, "OFFLINE_MDO.MDO_BESCHREIB")

        Catch ex As Exception

            ErrorOccured = True
            MessageBox.Show(MLString.ml_string(17, "Unerwarteter Fehler in ") + ProcName + vbNewLine + ex.Message, MLString.ml_string(18, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return Not ErrorOccured

    End Function

    ''' <summary>
    ''' Sets the title and which fields can be edited; a white background means editable, GhostWhite
    ''' with gray text means locked.
    ''' </summary>
    Public Sub FormatForm()

        If NeuesMDO Then
            Me.TitleLabel.Text = MLString.ml_string(19, "Masterdossier - Erfassen")
        Else
            ' For an existing row the title shows its number, read from the table row at the
            ' binding position.
            Dim s As String = mZalteNia.MainDataSet.Tables("OFFLINE_MDO").Rows.Item(Me.BM.Position).Item("MDO_NUMMER")
            Me.TitleLabel.Text = MLString.ml_string(20, "Masterdossier '") + s + MLString.ml_string(21, "' - Bearbeiten")
        End If

        'FBD-Nummer
        If NeuesMDO Then
            Me.FBDComboBox.Enabled = True
            Me.FBDComboBox.BackColor = System.Drawing.Color.White
        Else
            Me.FBDComboBox.Enabled = False
            Me.FBDComboBox.BackColor = System.Drawing.Color.GhostWhite
        End If

        'Art des Masterdossiers
        If NeuesMDO Then
            Me.MasterdossierArtComboBox.Enabled = True
            Me.MasterdossierArtComboBox.BackColor = System.Drawing.Color.White
        Else
            Me.MasterdossierArtComboBox.Enabled = False
            Me.MasterdossierArtComboBox.BackColor = System.Drawing.Color.GhostWhite
        End If

        'Nummer
        Me.MasterdossierTextBox.ReadOnly = True
        Me.MasterdossierTextBox.BackColor = System.Drawing.Color.GhostWhite
        Me.MasterdossierTextBox.ForeColor = System.Drawing.SystemColors.GrayText

        ' New rows unlock name and description. Existing rows with StatusNeu unlock the
        ' description, and unlock the name only when InVerwendung is False. Every other existing
        ' row locks both.
        If NeuesMDO Then
            'alle Felder freischalten
            Me.MasterdossierBenennungTextBox.ReadOnly = False
            Me.MasterdossierBenennungTextBox.BackColor = System.Drawing.Color.White
            Me.MasterdossierBenennungTextBox.ForeColor = System.Drawing.Color.Black
            Me.MasterdossierInhaltsangabeTextBox.ReadOnly = False
            Me.MasterdossierInhaltsangabeTextBox.BackColor = System.Drawing.Color.White
            Me.MasterdossierInhaltsangabeTextBox.ForeColor = System.Drawing.Color.Black
        Else
            If StatusNeu Then
                'Beschreibung
                Me.MasterdossierInhaltsangabeTextBox.ReadOnly = False
                Me.MasterdossierInhaltsangabeTextBox.BackColor = System.Drawing.Color.White
                Me.MasterdossierInhaltsangabeTextBox.ForeColor = System.Drawing.Color.Black

                'Bezeichnung
                If InVerwendung Then
                    Me.MasterdossierBenennungTextBox.ReadOnly = True
                    Me.MasterdossierBenennungTextBox.BackColor = System.Drawing.Color.GhostWhite
                    Me.MasterdossierBenennungTextBox.ForeColor = System.Drawing.SystemColors.GrayText
                Else
                    Me.MasterdossierBenennungTextBox.ReadOnly = False
                    Me.MasterdossierBenennungTextBox.BackColor = System.Drawing.Color.White
                    Me.MasterdossierBenennungTextBox.ForeColor = System.Drawing.Color.Black
                End If
            Else
                'Bezeichnung
                Me.MasterdossierBenennungTextBox.ReadOnly = True
                Me.MasterdossierBenennungTextBox.BackColor = System.Drawing.Color.GhostWhite
                Me.MasterdossierBenennungTextBox.ForeColor = System.Drawing.SystemColors.GrayText

                'Beschreibung
                Me.MasterdossierInhaltsangabeTextBox.ReadOnly = True
                Me.MasterdossierInhaltsangabeTextBox.BackColor = System.Drawing.Color.GhostWhite
                Me.MasterdossierInhaltsangabeTextBox.ForeColor = System.Drawing.SystemColors.GrayText
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns False and shows one warning listing every missing field. Because i is incremented
    ''' before each ReDim, entries go into FehlerFeldName(1) to (i) and index 0 stays empty; for
    ''' example, a missing type and name give i = 2 and a two-line list.
    ''' </summary>
    Private Function MDOEingabenPruefen() As Boolean
        Dim EingabenKorrekt As Boolean = True
        Dim i As Integer = 0
        Dim FehlerFeldName() As String

        ' In Visual Basic a string compared with Nothing is equal when it is empty, so both empty
        ' and unset text count as missing.
        If Me.FBDComboBox.Text = Nothing Then
            i = i + 1
            EingabenKorrekt = False
            ReDim Preserve FehlerFeldName(i)
            FehlerFeldName(i) = MLString.ml_string(22, "Firmenbasisdossier Nr.")
        End If

        If Me.MasterdossierTextBox.Text = Nothing Then
            i = i + 1
            EingabenKorrekt = False
            ReDim Preserve FehlerFeldName(i)
            FehlerFeldName(i) = MLString.ml_string(23, "Masterdossier Nr.")
        End If

        If Me.MasterdossierArtComboBox.Text = Nothing Then
            i = i + 1
            EingabenKorrekt = False
            ReDim Preserve FehlerFeldName(i)
            FehlerFeldName(i) = MLString.ml_string(34, "Art d. Masterdossiers")
        End If

        If Me.MasterdossierBenennungTextBox.Text = Nothing Then
            i = i + 1
            EingabenKorrekt = False
            ReDim Preserve FehlerFeldName(i)
            FehlerFeldName(i) = MLString.ml_string(27, "Benennung")
        End If

        If Not EingabenKorrekt Then
            Dim Fehlertext As String
            Dim j As Integer

            Fehlertext = MLString.ml_string(24, "Folgende Eingaben fehlen oder sind nicht korrekt: ") + vbNewLine
            For j = 1 To i
                Fehlertext = Fehlertext + " - " + FehlerFeldName(j) + vbNewLine
            Next
            System.Windows.Forms.MessageBox.Show(Fehlertext, MLString.ml_string(18, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        Return EingabenKorrekt
    End Function

#End Region

End Class
