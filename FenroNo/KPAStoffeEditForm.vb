' Runs a modal dialog for entering, editing or viewing one substance line of a recipe, or one
' potency of a single agent when Einzelmittel is set. The caller gives it the ZalteNia data access
' object, KPAGlobals and the read-only flag, sets EditRow and the mode flags, and binds the lookup
' lists with DoDataBindings and FormatForm. On Load, ReadValuesFromDataRow copies the row into
' private fields through property setters, and those setters also select or fill the matching
' controls. Control events keep the same fields in step with the user's input, and each change
' ends in CheckFreigabe, which asks ZalteNia for a concentration verdict and enables or disables
' the accept button. On accept, WriteValuesToDataRow writes the fields back into the same row; the
' markers -1, NaN, 0 and Nothing stand for an empty value and become DBNull.
Imports System.ComponentModel

Public Class KPAStoffeEditForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Row being edited. ReadValuesFromDataRow and WriteValuesToDataRow index it by the column
    ''' names STF_ID, POT_ID, ZUS_POT_HOEHE, ZUS_MENGE, ZUE_ID, QUA_ID, HVF_ID, ZUS_PRAEZIS and
    ''' ZUS_PRAEZIS_2, so all of these columns must exist.
    ''' </summary>
    Private mEditRow As System.Data.DataRow

    ''' <summary>
    ''' Almost every handler calls into this object for names, limits, concentrations and lookup
    ''' tables, so it must be set before Load, normally through the three-argument constructor.
    ''' </summary>
    Private mZalteNia As ZalteNia.ZalteNia
    ''' <summary>
    ''' Supplies the numeric keypress check delegate and the factory delegate that creates the
    ''' substance list form.
    ''' </summary>
    Private mKPAGlobals As KPAGlobals.KPAGlobals

    Property EditRow() As System.Data.DataRow
        Get
            Return mEditRow
        End Get
        Set(ByVal Value As System.Data.DataRow)
            mEditRow = Value
        End Set
    End Property

    Private mEinzelmittel As Boolean
    ''' <summary>
    ''' Switches between single-agent mode and substance mode. Single-agent mode has no amount or
    ''' unit, uses the short UeberpruefeStoffKonzentration call, keeps unit 0 in the unit list and
    ''' requires fewer fields in EingabePruefen.
    ''' </summary>
    Public Property Einzelmittel() As Boolean
        Get
            Return mEinzelmittel
        End Get
        Set(ByVal Value As Boolean)
            mEinzelmittel = Value
        End Set
    End Property
    'NeuerStoff wird True gesetzt wenn es sich um einen Neuanlage eines Stoffes handelt,
    'bei Bearbeitung eines bestehenden Stoffes oder Einzelmittels wird es auf False gesetzt.
    Private mNeuerStoff As Boolean
    ''' <summary>
    ''' Also decides whether UpdateGrenzwert prefills potency type and height from the limit, and
    ''' whether FormatForm shows the substance select button in substance mode.
    ''' </summary>
    Public Property NeuerStoff() As Boolean
        Get
            Return mNeuerStoff
        End Get
        Set(ByVal Value As Boolean)
            mNeuerStoff = Value
        End Set
    End Property
    'NeuesEinzelmittel wird True gesetzt wenn es sich um eine Neuanalge eines Einzelmittels handelt,
    'ansonsten wird es auf False gesetzt.
    Private mNeuesEinzelmittel As Boolean
    ''' <summary>
    ''' Read only by FormatForm in single-agent mode, where it makes the substance select button
    ''' visible.
    ''' </summary>
    Public Property NeuesEinzelmittel() As Boolean
        Get
            Return mNeuesEinzelmittel
        End Get
        Set(ByVal value As Boolean)
            mNeuesEinzelmittel = value
        End Set
    End Property
    ' Wenn es sich bei einem Einzelmittel um die erste Potenz. Sprich, es sind weder Potenz noch Menge
    ' eingegeben, dann kann es vorkommen, dass Fehler nicht ausgegeben werden, wenn in dieser Situation
    ' der Speichernbutton betätigt wird.
    Private mErstePotenz As Boolean
    ''' <summary>
    ''' Read only by FormatForm in single-agent mode. When True, the source, production method and
    ''' both precision fields are enabled; when False they are disabled and greyed out.
    ''' </summary>
    Public Property ErstePotenz() As Boolean
        Get
            Return mErstePotenz
        End Get
        Set(ByVal Value As Boolean)
            mErstePotenz = Value
        End Set
    End Property


    Private mBindingManager As System.Windows.Forms.BindingManagerBase
    Property BindingManager() As System.Windows.Forms.BindingManagerBase
        Get
            Return mBindingManager
        End Get
        Set(ByVal Value As System.Windows.Forms.BindingManagerBase)
            mBindingManager = Value
        End Set
    End Property

    ''' <summary>
    ''' Application form ID. It is passed with STF_ID to every limit, specific-potency and
    ''' concentration lookup, and FormatForm shows its name.
    ''' </summary>
    Private mGAF_ID As KPAGlobals.KPAGlobals.ApplikationsArtEnumeration
    Private mTHR_ID As Integer
    Private mSachbeizeichnung As String
    Private mSTF_ID As String
    ''' <summary>
    ''' -1 means no potency type is chosen. WriteValuesToDataRow turns it into DBNull, and
    ''' CheckFreigabe and UpdateKonzentration skip their lookups while it holds.
    ''' </summary>
    Private mPOT_ID As KPAGlobals.KPAGlobals.PotenzierungsartEnumeration
    ''' <summary>
    ''' NaN means no potency height is entered; it is written as DBNull.
    ''' </summary>
    Private mZUS_POT_HOEHE As Double
    ''' <summary>
    ''' 0 means no amount is entered. An amount of exactly zero is therefore written as DBNull
    ''' rather than 0.
    ''' </summary>
    Private mZUS_MENGE As Decimal
    ''' <summary>
    ''' -1 means no unit is chosen; it is written as DBNull.
    ''' </summary>
    Private mZUE_ID As Integer
    Private mQUA_ID As Integer
    Private mHVF_ID As Integer
    Private mZUS_PRAEZIS As String
    Private mZUS_PRAEZIS_2 As String
    ''' <summary>
    ''' Lowest reportable potency type and height of the current substance, as left by the latest
    ''' GetStoffGrenzwert call in UpdateGrenzwert or in the potency combo handler.
    ''' UpdateGrenzwertDisplay reads them and converts them to the selected potency type.
    ''' </summary>
    Private mGrenz_POT_ID As KPAGlobals.KPAGlobals.PotenzierungsartEnumeration
    Private mGrenz_POT_HOEHE As Double
    ''' <summary>
    ''' Concentration already used by the recipe. UpdateMaxGesamtKonzentration subtracts it from the
    ''' unit's maximum to get MaxStoffKonzentration.
    ''' </summary>
    Private mGesamtKonzentration As Decimal
    Private mMaxGesamtKonzentration As Decimal
    Private mMaxStoffKonzentration As Decimal
    ''' <summary>
    ''' Stays False while Load reads the row, so UpdateGrenzwertDisplay does not overwrite the
    ''' stored height with the computed lowest height. Load sets it to True as its last step.
    ''' </summary>
    Private mPotArtChangedByUser As Boolean = False
    ''' <summary>
    ''' When True, the potency is picked from the SpezifischeTiefstePotenz list instead of typed as
    ''' type plus height. The flag is passed to every limit and concentration lookup.
    ''' </summary>
    Private mExplizitePotenzen As Boolean = False
    ''' <summary>
    ''' Prefix of the method name shown in error boxes, for example
    ''' 'FenroNo.KPAStoffeEditForm.UpdateGrenzwert'.
    ''' </summary>
    Private mModuleName As String = "FenroNo.KPAStoffeEditForm."
    ''' <summary>
    ''' Defaults to True, so a form built with the parameterless constructor opens as read-only
    ''' unless the property is set.
    ''' </summary>
    Private mReadOnlyModus As Boolean = True

    Property ReadOnlyModus() As Boolean
        Get
            Return mReadOnlyModus
        End Get
        Set(Value As Boolean)
            mReadOnlyModus = Value
        End Set
    End Property

    Property THR_ID() As Integer
        Get
            Return mTHR_ID
        End Get
        Set(value As Integer)
            mTHR_ID = value
        End Set
    End Property

    Property Sachbeizeichnung() As String
        Get
            Return mSachbeizeichnung
        End Get
        Set(Value As String)
            mSachbeizeichnung = Value
        End Set
    End Property

    ''' <summary>
    ''' Besides storing the ID, the setter shows the substance name and plant part. Writing
    ''' StoffnameTextBox.Text raises StoffnameTextBox_TextChanged, which reloads the specific
    ''' potencies for the new ID.
    ''' </summary>
    Property STF_ID() As String
        Get
            Return mSTF_ID
        End Get
        Set(ByVal Value As String)
            mSTF_ID = Value
            ' On strings, VB's <> Nothing also treats an empty string as Nothing, so an empty ID
            ' clears both labels as well.
            If mSTF_ID <> Nothing Then
                StoffnameTextBox.Text = ZalteNia.GetStoffName(mSTF_ID)
                PflanzenteilLabel.Text = ZalteNia.GetStoffPflanzenteil(mSTF_ID)
            Else
                StoffnameTextBox.Text = Nothing
                PflanzenteilLabel.Text = Nothing
            End If
        End Set
    End Property

    Property POT_ID() As KPAGlobals.KPAGlobals.PotenzierungsartEnumeration
        Get
            Return mPOT_ID
        End Get
        Set(ByVal Value As KPAGlobals.KPAGlobals.PotenzierungsartEnumeration)

            mPOT_ID = Value
            ' -1 clears the combo selection. Any other value selects by value, which raises
            ' PotenzierungsartComboBox_SelectedIndexChanged and recomputes the limit display when
            ' a substance is set.
            If mPOT_ID = -1 Then
                PotenzierungsartComboBox.SelectedIndex = -1
                PotenzierungsartComboBox.SelectedIndex = -1
            Else
                ' The list holds the POT_ID values as Integer; Mono finds no item for the enum value.
                PotenzierungsartComboBox.SelectedValue = CInt(mPOT_ID)
            End If
        End Set
    End Property

    Property ZUS_POT_HOEHE() As Double
        Get
            Return mZUS_POT_HOEHE
        End Get
        Set(ByVal Value As Double)
            ' Setting the text raises PotenzhoeheTextBox_TextChanged, which parses and clamps the
            ' value again and calls CheckFreigabe.
            Dim rows() As DataRow
            Dim whereClause As String
            mZUS_POT_HOEHE = Value

            ' NaN clears the text box. A D potency is formatted with up to 31 decimals and no
            ' trailing zeros, so 0.5 shows as "0.5" and 6 as "6".
            If Not Double.IsNaN(mZUS_POT_HOEHE) Then
                If POT_ID = Global.KPAGlobals.KPAGlobals.PotenzierungsartEnumeration.POT_D Then
                    Potenzhoehetextbox.Text = Format(mZUS_POT_HOEHE, "0.###############################")
                Else
                    Potenzhoehetextbox.Text = mZUS_POT_HOEHE.ToString()
                End If
                ' Only when an existing entry with a known type is edited is the specific-potency
                ' list filtered by type and height. The height uses invariant culture so the
                ' filter gets a dot as decimal separator, for example "POT_ID = 2 and
                ' STFMLD_POT_HOEHE = 6".
                If Not (NeuerStoff Or NeuesEinzelmittel Or mPOT_ID < 0) Then
                    whereClause = "POT_ID = " & mPOT_ID & " and STFMLD_POT_HOEHE = " & mZUS_POT_HOEHE.ToString(Globalization.CultureInfo.InvariantCulture)
                End If
                ' In the other cases whereClause stays Nothing, and DataTable.Select then returns
                ' every row, so the first specific potency is selected.
                rows = CType(ZalteNia.GetSpezifischePotenzen(mSTF_ID, mGAF_ID), DataView).ToTable.Select(whereClause)
                If rows.Length > 0 Then
                    ' Selecting by STFMLD_ID raises SpezifischeTiefstePotenz_SelectedIndexChanged,
                    ' which writes that entry's height and type back into the controls.
                    SpezifischeTiefstePotenz.SelectedValue = rows(0)("STFMLD_ID")
                End If
            Else
                Potenzhoehetextbox.Text = Nothing
            End If
        End Set
    End Property

    Property ZUS_MENGE() As Decimal
        Get
            Return mZUS_MENGE
        End Get
        Set(ByVal Value As Decimal)
            mZUS_MENGE = Value
            ' An amount of 0 is shown as an empty box. Setting the text raises
            ' MengeTextBox_TextChanged, which stores the parsed value again.
            If mZUS_MENGE <> 0 Then
                Mengetextbox.Text = mZUS_MENGE.ToString()
            Else
                Mengetextbox.Text = Nothing
            End If
        End Set
    End Property

    Property ZUE_ID() As Integer
        Get
            Return mZUE_ID
        End Get
        Set(ByVal Value As Integer)
            mZUE_ID = Value
            ' -1 clears the selection. Otherwise the unit is selected by value, which raises the
            ' unit combo handlers that recompute the maximum amount and the verdict.
            If Not mZUE_ID = -1 Then
                UnitComboBox.SelectedValue = Value
            Else
                UnitComboBox.SelectedIndex = -1
                UnitComboBox.SelectedIndex = -1
            End If
        End Set
    End Property

    Property QUA_ID() As Integer
        Get
            Return mQUA_ID
        End Get
        Set(ByVal Value As Integer)
            mQUA_ID = Value
            ' -1 clears the source selection; any other value selects the source whose QUA_ID
            ' matches.
            If Not mQUA_ID = -1 Then
                QuellenangabeComboBox.SelectedValue = mQUA_ID
            Else
                QuellenangabeComboBox.SelectedIndex = -1
                QuellenangabeComboBox.SelectedIndex = -1
            End If
        End Set
    End Property

    Property HVF_ID() As Integer
        Get
            Return mHVF_ID
        End Get
        Set(ByVal Value As Integer)
            mHVF_ID = Value
            ' Both method combos get the same value. FormatForm shows the full list only in
            ' read-only mode and the other combo otherwise, so both must agree.
            If Not mHVF_ID = -1 Then
                HerstellungsverfahrenComboBox.SelectedValue = mHVF_ID
                AlleHerstellungsverfahrenComboBox.SelectedValue = mHVF_ID
            Else
                HerstellungsverfahrenComboBox.SelectedIndex = -1
                AlleHerstellungsverfahrenComboBox.SelectedIndex = -1
            End If
        End Set
    End Property

    Property ZUS_PRAEZIS_2() As String
        Get
            Return mZUS_PRAEZIS_2
        End Get
        Set(ByVal Value As String)
            ' Setting the text raises PraezisierungHerstellungsvorschriftTextBox_TextChanged,
            ' which stores the same value in the field again.
            mZUS_PRAEZIS_2 = Value
            PraezisierungHerstellungsvorschriftTextBox.Text = mZUS_PRAEZIS_2
        End Set
    End Property

    Property ZUS_PRAEZIS() As String
        Get
            Return mZUS_PRAEZIS
        End Get
        Set(ByVal Value As String)
            ' Setting the text raises PraezisierungAusgangsmaterialTextBox_TextChanged, which
            ' copies the text back into mZUS_PRAEZIS.
            mZUS_PRAEZIS = Value
            PraezisierungAusgangsmaterialTextBox.Text = mZUS_PRAEZIS
        End Set
    End Property

    ''' <summary>
    ''' Has no control of its own. It is passed to the lookups and shown by name in FormatForm.
    ''' </summary>
    Property GAF_ID() As KPAGlobals.KPAGlobals.ApplikationsArtEnumeration
        Get
            Return mGAF_ID
        End Get
        Set(ByVal Value As KPAGlobals.KPAGlobals.ApplikationsArtEnumeration)
            mGAF_ID = Value
        End Set
    End Property

    Property ZalteNia() As ZalteNia.ZalteNia
        Get
            Return mZalteNia
        End Get
        Set(ByVal value As ZalteNia.ZalteNia)
            mZalteNia = value
        End Set
    End Property

    Property KPAGlobals() As KPAGlobals.KPAGlobals
        Get
            Return mKPAGlobals
        End Get
        Set(ByVal value As KPAGlobals.KPAGlobals)
            mKPAGlobals = value
        End Set
    End Property

    Private Property Grenz_POT_ID() As KPAGlobals.KPAGlobals.PotenzierungsartEnumeration
        Get
            Return mGrenz_POT_ID
        End Get
        Set(ByVal Value As KPAGlobals.KPAGlobals.PotenzierungsartEnumeration)
            mGrenz_POT_ID = Value
        End Set
    End Property

    Private Property Grenz_POT_HOEHE() As Double
        Get
            Return mGrenz_POT_HOEHE
        End Get
        Set(ByVal Value As Double)
            mGrenz_POT_HOEHE = Value
        End Set
    End Property

    Public Property GesamtKonzentration() As Decimal
        Get
            Return mGesamtKonzentration
        End Get
        Set(ByVal Value As Decimal)
            mGesamtKonzentration = Value
        End Set
    End Property

    'ErsterStoff wird auf true gesetzt, wenn es sich um den ersten eingegebenen Stoff im Rezept handelt.
    'Er wird ansonsten auf false gesetzt.
    Private mErsterStoff As Boolean

    Property ErsterStoff() As Boolean
        Get
            Return mErsterStoff
        End Get
        Set(Value As Boolean)
            mErsterStoff = Value
        End Set
    End Property

    Public Property MaxGesamtKonzentration() As Decimal
        Get
            Return mMaxGesamtKonzentration
        End Get
        Set(ByVal Value As Decimal)
            mMaxGesamtKonzentration = Value
        End Set
    End Property

    Public Property MaxStoffKonzentration() As Decimal
        Get
            Return mMaxStoffKonzentration
        End Get
        Set(ByVal Value As Decimal)
            mMaxStoffKonzentration = Value
        End Set
    End Property

    Public Property ExplizitePotenzen() As Boolean
        Get
            Return mExplizitePotenzen
        End Get
        Set(Value As Boolean)
            mExplizitePotenzen = Value
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The constructor to use. The parameterless one leaves ZalteNia and KPAGlobals unset, and
    ''' most handlers call into them.
    ''' </summary>
    Public Sub New(ByVal dataAccess As ZalteNia.ZalteNia, ByVal globals As KPAGlobals.KPAGlobals, readOnlyMode As Boolean)
        ' Me.New runs InitializeComponent first, so all controls exist before the dependencies are
        ' stored.
        Me.New()
        Me.ZalteNia = dataAccess
        Me.KPAGlobals = globals
        Me.ReadOnlyModus = readOnlyMode
    End Sub

    Private Sub KPAStoffeEditForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The setters select combo items by value, so the lists bound by DoDataBindings and
        ' FormatForm must already be in place for the selections to take effect.
        ReadValuesFromDataRow(EditRow)

        ' Not binds tighter than Or, so the limit is computed when an existing entry is edited or
        ' whenever the form is in single-agent mode.
        If Not NeuerStoff Or Einzelmittel Then
            UpdateGrenzwert()
        End If
        CheckFreigabe()
        ' Set only after the initial reads, so later limit updates may overwrite the height.
        mPotArtChangedByUser = True

    End Sub

    Private Sub UebernehmenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UebernehmenButton.Click
        ' The row is written before validation. When EingabePruefen fails, the row already holds
        ' the entered values and the dialog stays open because DialogResult is not set.
        WriteValuesToDataRow(EditRow)

        If EingabePruefen() Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Setting DialogResult closes the modal dialog without writing the row.
    ''' </summary>
    Private Sub AbbrechenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbbrechenButton.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub StoffAuswahlButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StoffAuswahlButton.Click

        Dim KPAStoffList As KPAStoffListeForm
        Dim moduleName As String = "'" + mModuleName + "StoffAuswahlButton_Click" + "'"

        Try
            Me.Cursor = Cursors.WaitCursor

            ' The list form comes from a delegate held by KPAGlobals; its THR_ID restricts which
            ' substances it offers.
            KPAStoffList = CType(KPAGlobals.GetStofflisteFormDelegateInvoked.Invoke(), KPAStoffListeForm)

            KPAStoffList.THR_ID = THR_ID

            ' The cursor is reset before the modal list opens, so the list is not shown with the
            ' wait cursor.
            Me.Cursor = Cursors.Default

            KPAStoffList.ShowDialog(Me)


            If KPAStoffList.StoffUebernehmen = True Then
                ' The STF_ID setter updates the name and plant-part labels. UpdateGrenzwert then
                ' fetches the new limit and, for a new entry, prefills type and height.
                STF_ID = KPAStoffList.StoffID
                UpdateGrenzwert()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(MLString.ml_string(19, "Unerwarteter Fehler in ") + moduleName + ControlChars.CrLf + ex.Message, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub PotenzhoeheTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Potenzhoehetextbox.KeyPress
        ' Decides which keystrokes the height box accepts. D potencies take decimals and no sign.
        ' Other types take whole numbers, and a minus only when the substance's limit is type Q
        ' with height -1, which matches the -1 lower bound in PotenzhoeheTextBox_TextChanged.
        Dim floating, negativeAllowed As Boolean
        ' These locals hide the Grenz_ properties, so the lookup made on each keystroke does not
        ' change the stored limit.
        Dim Grenz_POT_ID As KPAGlobals.KPAGlobals.PotenzierungsartEnumeration
        Dim Grenz_POT_HOEHE As Double
        Dim result As Boolean

        If POT_ID = Global.KPAGlobals.KPAGlobals.PotenzierungsartEnumeration.POT_D Then
            floating = True
            negativeAllowed = False
        Else
            floating = False
            If STF_ID <> Nothing Then
                result = ZalteNia.GetStoffGrenzwert(ExplizitePotenzen, STF_ID, GAF_ID, POT_ID, ZUS_POT_HOEHE, Grenz_POT_ID, Grenz_POT_HOEHE)
                If Grenz_POT_ID = Global.KPAGlobals.KPAGlobals.PotenzierungsartEnumeration.Q And Grenz_POT_HOEHE = -1 Then
                    negativeAllowed = True
                End If
            End If

        End If

        ' The delegate returns True for an acceptable keystroke. Setting Handled to True discards
        ' the key.
        e.Handled = Not mKPAGlobals.IsNumericTextBoxInputDelegateInvoked.Invoke(e, Me.Potenzhoehetextbox.Text, negativeAllowed, floating)

    End Sub


    Private Sub MengeTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Mengetextbox.KeyPress

        ' Amounts accept decimals but never a minus sign.
        e.Handled = Not mKPAGlobals.IsNumericTextBoxInputDelegateInvoked.Invoke(e, Me.Mengetextbox.Text, False, True)

    End Sub

    ''' <summary>
    ''' Normalises the height when focus leaves. Non-D heights go through CInt, which rounds halves
    ''' to even ("2.5" becomes "2", "3.5" becomes "4"); D heights go through CDbl. Text that fails
    ''' to convert clears the box. Validation is never cancelled.
    ''' </summary>
    Private Sub PotenzhoeheTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Potenzhoehetextbox.Validating
        Dim moduleName As String = "'" + mModuleName + "PotenzhoeheTextBox_Validating" + "'"

        Try
            If Me.Potenzhoehetextbox.Text <> Nothing Then
                If POT_ID <> Global.KPAGlobals.KPAGlobals.PotenzierungsartEnumeration.POT_D Then
                    Me.Potenzhoehetextbox.Text = CInt(Potenzhoehetextbox.Text).ToString
                Else
                    Me.Potenzhoehetextbox.Text = (CDbl(Potenzhoehetextbox.Text)).ToString
                End If
            End If
        Catch ex As Exception
            Me.Potenzhoehetextbox.Text = Nothing
        End Try


    End Sub

    ''' <summary>
    ''' The new type is written to mPOT_ID directly rather than through the POT_ID setter, which
    ''' would set SelectedValue on the same combo again.
    ''' </summary>
    Private Sub PotenzierungsartComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PotenzierungsartComboBox.SelectedIndexChanged
        Dim oldValue As KPAGlobals.KPAGlobals.PotenzierungsartEnumeration
        Dim newValue As KPAGlobals.KPAGlobals.PotenzierungsartEnumeration
        Try
            oldValue = mPOT_ID
            newValue = CType(PotenzierungsartComboBox.SelectedValue, Integer)
            mPOT_ID = CType(PotenzierungsartComboBox.SelectedValue, Integer)
            If Me.STF_ID <> Nothing Then

                ' With a substance set, the limit is fetched for the new type, converted for
                ' display and the verdict is refreshed.
                ZalteNia.GetStoffGrenzwert(ExplizitePotenzen, STF_ID, GAF_ID, POT_ID, ZUS_POT_HOEHE, Grenz_POT_ID, Grenz_POT_HOEHE)

                UpdateGrenzwertDisplay()
                CheckFreigabe()
            End If
        Catch ex As Exception
            ' When SelectedValue cannot be converted to Integer, the type is treated as not
            ' chosen.
            mPOT_ID = -1
        End Try

    End Sub

    ''' <summary>
    ''' Stores the typed height and clamps it: D heights at most 100, other types between -1 and
    ''' 99999. A clamp rewrites the text, which re-enters this handler with the clamped value and
    ''' stores it; for example, typing 150 for a D potency turns the text into "100" and stores 100.
    ''' </summary>
    Private Sub PotenzhoeheTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Potenzhoehetextbox.TextChanged
        Dim moduleName As String = "'" + mModuleName + "PotenzhoeheTextBox_TextChanged" + "'"

        Try
            If Me.Potenzhoehetextbox.Text <> Nothing Then
                If IsNumeric(Potenzhoehetextbox.Text) Then
                    If Me.POT_ID = Global.KPAGlobals.KPAGlobals.PotenzierungsartEnumeration.POT_D Then
                        If CDbl(Potenzhoehetextbox.Text) <= 100 Then
                            mZUS_POT_HOEHE = CType(Potenzhoehetextbox.Text, Double)
                        Else
                            PotenzhoeheTextBox.Text = "100"
                        End If
                    Else
                        If CDbl(Potenzhoehetextbox.Text) <= 99999 Then
                            If CDbl(Potenzhoehetextbox.Text) >= -1 Then
                                mZUS_POT_HOEHE = CType(Potenzhoehetextbox.Text, Double)
                            Else
                                PotenzhoeheTextBox.Text = (-1).ToString
                            End If
                        Else
                            PotenzhoeheTextBox.Text = 99999.ToString
                        End If
                    End If
                Else
                    ' Text that is not numeric, or an empty box, leaves the height as NaN, so
                    ' CheckFreigabe treats it as not entered.
                    mZUS_POT_HOEHE = Double.NaN

                End If
            Else
                mZUS_POT_HOEHE = Double.NaN
            End If
            CheckFreigabe()
        Catch ex As Exception
            MessageBox.Show(MLString.ml_string(19, "Unerwarteter Fehler in ") + moduleName + ControlChars.CrLf + ex.Message, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    Private Sub MengeTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Mengetextbox.TextChanged
        Dim moduleName As String = "'" + mModuleName + "MengeTextBox_TextChanged" + "'"

        Try
            ' An empty or non-numeric amount becomes 0, the marker for no amount, which
            ' CheckFreigabe treats as incomplete.
            If Me.Mengetextbox.Text <> Nothing Then
                If IsNumeric(Mengetextbox.Text) Then
                    mZUS_MENGE = (CType(Mengetextbox.Text, Decimal))
                Else
                    mZUS_MENGE = 0

                End If
            Else
                mZUS_MENGE = 0
            End If
            CheckFreigabe()
        Catch ex As Exception
            mZUS_MENGE = 0
            MessageBox.Show(MLString.ml_string(19, "Unerwarteter Fehler in ") + moduleName + ControlChars.CrLf + ex.Message, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the chosen unit, recomputes the maximum amount for it and refreshes the verdict. A
    ''' value that cannot be converted leaves -1.
    ''' </summary>
    Private Sub UnitComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UnitComboBox.SelectedIndexChanged

        Try
            mZUE_ID = CInt(UnitComboBox.SelectedValue)
            UpdateMaxGesamtKonzentration(mZUE_ID)
            CheckFreigabe()
        Catch ex As Exception
            mZUE_ID = -1
        End Try

    End Sub

    Private Sub QuellenangabeComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles QuellenangabeComboBox.SelectedIndexChanged
        Try
            ' A value that cannot be converted to Integer, including a missing selection, leaves
            ' -1.
            mQUA_ID = CInt(QuellenangabeComboBox.SelectedValue)
        Catch ex As Exception
            mQUA_ID = -1
        End Try
    End Sub

    Private Sub HerstellungsverfahrenComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HerstellungsverfahrenComboBox.SelectedIndexChanged
        Try
            ' After the ID is stored, CheckFreigabe also refreshes the master-dossier hint for the
            ' chosen method.
            mHVF_ID = CInt(HerstellungsverfahrenComboBox.SelectedValue)
        Catch ex As Exception

            mHVF_ID = -1
        End Try

        CheckFreigabe()
    End Sub

    Private Sub PraezisierungAusgangsmaterialTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PraezisierungAusgangsmaterialTextBox.TextChanged
        ' Keeps the field in step with the box so WriteValuesToDataRow writes the current text.
        mZUS_PRAEZIS = Praezisierungausgangsmaterialtextbox.Text
    End Sub


    Private Sub PraezisierungHerstellungsvorschriftTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PraezisierungHerstellungsvorschriftTextBox.TextChanged
        mZUS_PRAEZIS_2 = PraezisierungHerstellungsvorschriftTextBox.Text
    End Sub
    ''' <summary>
    ''' Binds every lookup list to ZalteNia data. It returns True on success and False after showing
    ''' an error box.
    ''' </summary>
    Public Function DoDataBindings() As Boolean
        Dim errorOccured As Boolean = False
        Dim moduleName As String = "'" + mModuleName + "DoDataBindings" + "'"

        Try


            ' A copy is used, so removing unit 0 in substance mode leaves the shared dataset table
            ' unchanged.
            Dim ZUS_EINHEIT As System.Data.DataTable = ZalteNia.MainDataSet.Tables("ZUS_EINHEIT").Copy
            Dim row As System.Data.DataRow


            If Not Einzelmittel Then
                ' Select(...)(0) throws if there is no row with ZUE_ID 0. The catch then reports
                ' the error and the method returns False.
                row = ZUS_EINHEIT.Select("ZUE_ID = 0")(0)
                ZUS_EINHEIT.Rows.Remove(row)
            End If
            Me.UnitComboBox.DataSource = ZUS_EINHEIT
            Me.UnitComboBox.DisplayMember = "ZUE_NAME"
            Me.UnitComboBox.ValueMember = "ZUE_ID"


            PotenzierungsartComboBox.DataBindings.Clear()
            ' The full POTENZ table is bound here; FormatForm later replaces it with a view
            ' filtered by THR_ID.
            PotenzierungsartComboBox.DataSource = ZalteNia.MainDataSet.Tables("POTENZ")
            PotenzierungsartComboBox.DisplayMember = "POT_CODE"
            PotenzierungsartComboBox.ValueMember = "POT_ID"

            SpezifischeTiefstePotenz.DataBindings.Clear()
            ' Specific potencies for the current substance and application form.
            ' StoffnameTextBox_TextChanged reloads this list when the substance changes.
            SpezifischeTiefstePotenz.DataSource = ZalteNia.GetSpezifischePotenzen(STF_ID, GAF_ID)
            SpezifischeTiefstePotenz.DisplayMember = "POTENZ"
            SpezifischeTiefstePotenz.ValueMember = "STFMLD_ID"


            Me.Potenzhoehetextbox.DataBindings.Clear()
            Me.Potenzhoehetextbox.DataSource = ZalteNia.MainDataSet
            Mengetextbox.DataBindings.Clear()
            Mengetextbox.DataSource = ZalteNia.MainDataSet


            AlleHerstellungsverfahrenComboBox.DataBindings.Clear()
            ' The full method table. FormatForm shows this combo only in read-only mode.
            AlleHerstellungsverfahrenComboBox.DataSource = ZalteNia.MainDataSet.Tables("HERSTELLVERFAHREN")
            AlleHerstellungsverfahrenComboBox.DisplayMember = "HVF_NAME"
            AlleHerstellungsverfahrenComboBox.ValueMember = "HVF_ID"

            HerstellungsverfahrenComboBox.DataBindings.Clear()
            ' The editable method combo gets its list from GetActiveHerstllerverfahren instead of
            ' the full table.
            HerstellungsverfahrenComboBox.DataSource = ZalteNia.GetActiveHerstllerverfahren
            HerstellungsverfahrenComboBox.DisplayMember = "HVF_NAME"
            HerstellungsverfahrenComboBox.ValueMember = "HVF_ID"

            QuellenangabeComboBox.DataBindings.Clear()
            QuellenangabeComboBox.DataSource = ZalteNia.MainDataSet.Tables("QUALITAETS_MONOGR")
            QuellenangabeComboBox.DisplayMember = "QUA_NAME"
            QuellenangabeComboBox.ValueMember = "QUA_ID"

            Me.Praezisierungausgangsmaterialtextbox.DataBindings.Clear()
            Me.Praezisierungausgangsmaterialtextbox.DataSource = ZalteNia.MainDataSet
            Me.PraezisierungHerstellungsvorschriftTextBox.DataBindings.Clear()
            Me.PraezisierungHerstellungsvorschriftTextBox.DataSource = ZalteNia.MainDataSet



        Catch ex As Exception
            errorOccured = True
            MessageBox.Show(MLString.ml_string(19, "Unerwarteter Fehler in ") + moduleName + ControlChars.CrLf + ex.Message, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return (Not errorOccured)

    End Function

    ''' <summary>
    ''' Collects the label of each missing or invalid input into a 1-based array, grown with ReDim
    ''' Preserve so slot 0 stays unused. It shows one warning listing all of them and returns True
    ''' only when none were found. The checks read control texts, not the backing fields.
    ''' </summary>
    Public Function EingabePruefen() As Boolean
        Dim ret As Boolean = True
        Dim i As Integer = 0
        Dim FehlerHinweis() As String
        Dim str As String

        If Me.StoffnameTextBox.Text = Nothing Then
            i = i + 1
            ret = False
            ReDim Preserve FehlerHinweis(i)
            FehlerHinweis(i) = MLString.ml_string(21, "Stoffname")
        End If

        If Me.PotenzierungsartComboBox.Text = Nothing Then
            i = i + 1
            ret = False
            ReDim Preserve FehlerHinweis(i)
            FehlerHinweis(i) = MLString.ml_string(22, "Potenzierungsart")
        End If

        If Me.PotenzhoeheTextBox.Text = Nothing Then
            i = i + 1
            ret = False
            ReDim Preserve FehlerHinweis(i)
            FehlerHinweis(i) = MLString.ml_string(23, "Tiefste Potenz")
        End If


        ' Unit and amount are required only in substance mode.
        If Not Einzelmittel Then

            If Me.UnitComboBox.Text = Nothing Then
                i = i + 1
                ret = False
                ReDim Preserve FehlerHinweis(i)
                FehlerHinweis(i) = MLString.ml_string(24, "Einheit")
            End If

            If Me.MengeTextBox.Text = Nothing Then
                i = i + 1
                ret = False
                ReDim Preserve FehlerHinweis(i)
                FehlerHinweis(i) = MLString.ml_string(25, "Menge")
            ElseIf Not Einzelmittel Then
                ' An amount above MaxStoffKonzentration is rejected unless the unit ID is 4. For
                ' example, with MaxStoffKonzentration 30, an amount of 35 fails.
                If Not ZUE_ID = 4 Then
                    If Me.ZUS_MENGE > Me.MaxStoffKonzentration Then
                        i = i + 1
                        ret = False
                        ReDim Preserve FehlerHinweis(i)
                        FehlerHinweis(i) = MLString.ml_string(51, "Menge")
                    End If
                End If
            End If

        End If

        If Me.QuellenangabeComboBox.Text = Nothing Then
            i = i + 1
            ret = False
            ReDim Preserve FehlerHinweis(i)
            FehlerHinweis(i) = MLString.ml_string(26, "Quellenangabe")
        ElseIf CInt(Me.QuellenangabeComboBox.SelectedValue) = 5 Then
            If Me.PraezisierungAusgangsmaterialTextBox.Text = Nothing Then
                i = i + 1
                ret = False
                ReDim Preserve FehlerHinweis(i)
                FehlerHinweis(i) = MLString.ml_string(27, "Präzisierung Ausgangsmaterial")
            End If
        End If

        If Me.HerstellungsverfahrenComboBox.Text = Nothing Then
            i = i + 1
            ret = False
            ReDim Preserve FehlerHinweis(i)
            FehlerHinweis(i) = MLString.ml_string(28, "Herstellvorschrift")
        End If

        If ret = False Then
            str = MLString.ml_string(29, "Folgende Eingaben fehlen oder sind nicht korrekt: ") & ControlChars.CrLf
            ' i is the number of entries added, so the loop covers exactly slots 1 to i.
            For j As Integer = 1 To i
                str = str + " - " + FehlerHinweis(j) + ControlChars.CrLf
            Next j
            MessageBox.Show(str, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        Return ret
    End Function


    ''' <summary>
    ''' Loads the row through the property setters, so the controls update too, and maps DBNull to
    ''' the empty markers Nothing, -1, NaN and 0. STF_ID and POT_ID are read before the height
    ''' because the height setter uses both for formatting and for the specific-potency lookup.
    ''' </summary>
    Public Sub ReadValuesFromDataRow(ByVal EditRow As System.Data.DataRow)

        If EditRow("STF_ID") Is System.DBNull.Value Then
            STF_ID = Nothing
        Else
            STF_ID = CStr(EditRow("STF_ID"))
        End If
        If EditRow("POT_ID") Is System.DBNull.Value Then
            POT_ID = -1
        Else
            POT_ID = CInt(EditRow("POT_ID"))
        End If
        If EditRow("ZUS_POT_HOEHE") Is System.DBNull.Value Then
            ZUS_POT_HOEHE = Double.NaN
        Else
            ZUS_POT_HOEHE = CDbl(EditRow("ZUS_POT_HOEHE"))
        End If
        If EditRow("ZUS_MENGE") Is System.DBNull.Value Then
            ZUS_MENGE = 0
        Else
            ZUS_MENGE = CDec(EditRow("ZUS_MENGE"))
        End If
        If EditRow("ZUE_ID") Is System.DBNull.Value Then
            ZUE_ID = -1
        Else
            ZUE_ID = CInt(EditRow("ZUE_ID"))
        End If
        If EditRow("QUA_ID") Is System.DBNull.Value Then
            QUA_ID = -1

        Else
            QUA_ID = CInt(EditRow("QUA_ID"))
        End If

        If EditRow("HVF_ID") Is System.DBNull.Value Then
            HVF_ID = -1

        Else
            HVF_ID = CInt(EditRow("HVF_ID"))
        End If

        If EditRow("ZUS_PRAEZIS") Is System.DBNull.Value Then
            ZUS_PRAEZIS = Nothing
        Else
            ZUS_PRAEZIS = CStr(EditRow("ZUS_PRAEZIS"))
        End If
        If EditRow("ZUS_PRAEZIS_2") Is System.DBNull.Value Then
            ZUS_PRAEZIS_2 = Nothing
        Else
            ZUS_PRAEZIS_2 = CStr(EditRow("ZUS_PRAEZIS_2"))
        End If

    End Sub

    ''' <summary>
    ''' Inverse of ReadValuesFromDataRow: every empty marker becomes DBNull, every other value is
    ''' written as is.
    ''' </summary>
    Public Sub WriteValuesToDataRow(ByVal EditRow As System.Data.DataRow)
        If STF_ID = Nothing Then
            EditRow("STF_ID") = System.DBNull.Value
        Else
            EditRow("STF_ID") = STF_ID
        End If
        If POT_ID = -1 Then
            EditRow("POT_ID") = System.DBNull.Value
        Else
            EditRow("POT_ID") = POT_ID
        End If

        If Double.IsNaN(ZUS_POT_HOEHE) Then
            EditRow("ZUS_POT_HOEHE") = System.DBNull.Value
        Else
            EditRow("ZUS_POT_HOEHE") = ZUS_POT_HOEHE
        End If


        ' An amount of 0 is stored as DBNull, the same as no amount.
        If ZUS_MENGE = 0 Then
            EditRow("ZUS_MENGE") = System.DBNull.Value
        Else
            EditRow("ZUS_MENGE") = ZUS_MENGE
        End If

        If ZUE_ID = -1 Then
            EditRow("ZUE_ID") = System.DBNull.Value
        Else
            EditRow("ZUE_ID") = ZUE_ID
        End If

        If QUA_ID = -1 Then
            EditRow("QUA_ID") = System.DBNull.Value
        Else
            EditRow("QUA_ID") = QUA_ID
        End If

        If HVF_ID = -1 Then
            EditRow("HVF_ID") = System.DBNull.Value
        Else
            EditRow("HVF_ID") = HVF_ID
        End If

        If ZUS_PRAEZIS = Nothing Then
            EditRow("ZUS_PRAEZIS") = System.DBNull.Value
        Else
            EditRow("ZUS_PRAEZIS") = ZUS_PRAEZIS
        End If
        If ZUS_PRAEZIS_2 = Nothing Then
            EditRow("ZUS_PRAEZIS_2") = System.DBNull.Value
        Else
            EditRow("ZUS_PRAEZIS_2") = ZUS_PRAEZIS_2
        End If
    End Sub

    ''' <summary>
    ''' Fetches the substance's lowest reportable potency into Grenz_POT_ID and Grenz_POT_HOEHE and
    ''' refreshes the display. A False return from the lookup is turned into an exception and shown
    ''' as an error box.
    ''' </summary>
    Private Sub UpdateGrenzwert()
        Dim moduleName As String = "'" + mModuleName + "UpdateGrenzwert" + "'"

        Try
            If Me.STF_ID <> Nothing Then

                If Not ZalteNia.GetStoffGrenzwert(ExplizitePotenzen, STF_ID, GAF_ID, POT_ID, ZUS_POT_HOEHE, Grenz_POT_ID, Grenz_POT_HOEHE) Then
                    Throw New Exception(MLString.ml_string(43, "Ermitteln des Stoff Grenzwertes fehlgeschlagen!"))
                End If
                'Falls es sich um eine Neuanlage eines Stoffes handelt, werden Potenzhöhe und Potenzart vorbelegt.
                If Not Grenz_POT_ID = 0 Then
                    If Me.NeuerStoff Then
                        mPOT_ID = mGrenz_POT_ID
                        If Not Me.Grenz_POT_HOEHE = 9999999.0 Then
                            mZUS_POT_HOEHE = mGrenz_POT_HOEHE
                        End If
                    End If
                End If

            Else
                ' With no substance, a new entry is reset to no type and no height.
                If Me.NeuerStoff Then
                    mZUS_POT_HOEHE = Double.NaN
                    mPOT_ID = -1
                End If
            End If

            ' Runs in every branch, so the limit label always matches the current substance.
            UpdateGrenzwertDisplay()

        Catch ex As Exception
            MessageBox.Show(MLString.ml_string(19, "Unerwarteter Fehler in ") + moduleName + ControlChars.CrLf + ex.Message, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Sets up the dialog for its mode: title, visible panels, enabled fields, the potency list
    ''' filtered by THR_ID, the initial limit and, in read-only mode, locks every input. ret is an
    ''' error flag, so the function returns True on success.
    ''' </summary>
    Public Function FormatForm() As Boolean
        Dim ret As Boolean = False
        Dim moduleName As String = "'" + mModuleName + "FormatForm" + "'"

        Dim ComboTableView As DataView
        Dim Filter As String

        Try

            If Einzelmittel Then
                Text = MLString.ml_string(30, "Potenz")
            Else
                Text = MLString.ml_string(1, "Stoff")
            End If

            ' The title gets a suffix for the mode, for example "Stoff - Neu", "Potenz -
            ' Bearbeiten" or "Stoff - Ansehen".
            If ReadOnlyModus = False Then
                If NeuerStoff Then
                    Me.Text = Me.Text + MLString.ml_string(31, " - Neu")
                Else
                    Me.Text = Me.Text + MLString.ml_string(32, " - Bearbeiten")
                End If
            Else
                Me.Text = Me.Text + MLString.ml_string(59, " - Ansehen")
            End If
            ' The name box is always read-only; a substance can only be chosen through the select
            ' button.
            StoffnameTextBox.ReadOnly = True
            StoffnameTextBox.BackColor = Color.GhostWhite
            StoffnameTextBox.ForeColor = SystemColors.GrayText

            If Einzelmittel Then
                If NeuesEinzelmittel Then
                    Me.StoffAuswahlButton.Visible = True
                Else
                    Me.StoffAuswahlButton.Visible = False
                End If
            Else
                If NeuerStoff Then
                    Me.StoffAuswahlButton.Visible = True
                Else
                    Me.StoffAuswahlButton.Visible = False
                End If
            End If


            If Einzelmittel Then
                MengePanel.Visible = False
                KonzentrationPanel.Visible = False
            Else
                MengePanel.Visible = True
                KonzentrationPanel.Visible = False

                'Defaultwert der Einheit bei Einheit Prozent
                If Not ErsterStoff Then
                    ' Only the first substance of a recipe may pick a unit; for later substances
                    ' the unit combo is disabled.
                    UnitComboBox.Enabled = False
                    UnitComboBox.BackColor = Color.GhostWhite
                    UnitComboBox.ForeColor = SystemColors.GrayText
                Else
                    UnitComboBox.Enabled = True
                    UnitComboBox.BackColor = Color.White
                    UnitComboBox.ForeColor = Color.Black
                End If
                ' Computes the maximum amount for whatever unit the combo currently holds, which
                ' also fills MaxMengeLabel.
                UpdateMaxGesamtKonzentration(CInt(UnitComboBox.SelectedValue))


            End If

            If ExplizitePotenzen Then
                ' Explicit potencies show the specific-potency list and hide the type and height
                ' inputs; otherwise it is the other way round.
                SpezifischePotenzenPanel.Visible = True
                PotenzFlowLayoutPanel.Visible = False

            Else
                SpezifischePotenzenPanel.Visible = False
                PotenzFlowLayoutPanel.Visible = True
            End If
            If Einzelmittel Then
                Me.PotenzhoeheLabel.Text = MLString.ml_string(23, "Tiefste Potenz")
                SpezifischePotenzhoeheLabel.Text = MLString.ml_string(23, "Tiefste Potenz")
            Else
                Me.PotenzhoeheLabel.Text = MLString.ml_string(33, "Potenzhöhe")
                SpezifischePotenzhoeheLabel.Text = MLString.ml_string(33, "Potenzhöhe")
            End If


            ' Hidden here and shown again only in the read-only block further down.
            AlleHerstellungsverfahrenComboBox.Visible = False
            If Einzelmittel Then
                If ErstePotenz Then
                    QuellenangabeComboBox.Enabled = True
                    QuellenangabeComboBox.BackColor = Color.White
                    QuellenangabeComboBox.ForeColor = Color.Black
                    HerstellungsverfahrenComboBox.Enabled = True
                    HerstellungsverfahrenComboBox.BackColor = Color.White
                    HerstellungsverfahrenComboBox.ForeColor = Color.Black
                    PraezisierungAusgangsmaterialTextBox.Enabled = True
                    PraezisierungAusgangsmaterialTextBox.BackColor = Color.White
                    PraezisierungAusgangsmaterialTextBox.ForeColor = Color.Black
                    PraezisierungHerstellungsvorschriftTextBox.Enabled = True
                    PraezisierungHerstellungsvorschriftTextBox.BackColor = Color.GhostWhite
                    PraezisierungHerstellungsvorschriftTextBox.ForeColor = Color.Black
                Else
                    QuellenangabeComboBox.Enabled = False
                    QuellenangabeComboBox.BackColor = Color.GhostWhite
                    QuellenangabeComboBox.ForeColor = SystemColors.GrayText
                    HerstellungsverfahrenComboBox.Enabled = False
                    HerstellungsverfahrenComboBox.BackColor = Color.GhostWhite
                    HerstellungsverfahrenComboBox.ForeColor = SystemColors.GrayText
                    PraezisierungAusgangsmaterialTextBox.Enabled = False
                    PraezisierungAusgangsmaterialTextBox.BackColor = Color.GhostWhite
                    PraezisierungAusgangsmaterialTextBox.ForeColor = SystemColors.GrayText
                    PraezisierungHerstellungsvorschriftTextBox.Enabled = False
                    PraezisierungHerstellungsvorschriftTextBox.BackColor = Color.GhostWhite
                    PraezisierungHerstellungsvorschriftTextBox.ForeColor = SystemColors.GrayText
                End If

            End If

            ApplikationsArtInhaltLabel.Text = ZalteNia.GetGalenischeFormName(GAF_ID)
            SachbezeichnungInhaltLabel.Text = Sachbeizeichnung

            ' A separate DataView is filtered, so the RowFilter does not change the POTENZ table
            ' itself.
            ComboTableView = New DataView(ZalteNia.MainDataSet.Tables("POTENZ"))

            ' THR_ID 1 allows POT_ID 2 or 6; THR_ID 3 and 12 allow only 2; every other value
            ' allows everything except 6.
            Select Case THR_ID
                Case 1 'Tamisierung
                    Filter = "POT_ID = 2 or POT_ID = 6"
                Case 3 'Direktverreibung
                    Filter = "POT_ID = 2"
                Case 12 'tropfenweise vereinnahmung/ Direktverimpfung
                    Filter = "POT_ID = 2"
                Case Else
                    Filter = "POT_ID <> 6"
            End Select
            ComboTableView.RowFilter = Filter
            ' Replacing the data source can change the selection and raise
            ' PotenzierungsartComboBox_SelectedIndexChanged.
            PotenzierungsartComboBox.DataSource = ComboTableView

            ' The limit is computed after the potency list has been restricted.
            UpdateGrenzwert()


            If ReadOnlyModus = True Then

                ' In read-only mode the dialog can only be closed: the accept button is hidden and
                ' the cancel button becomes "Schliessen".
                UebernehmenButton.Visible = False
                AbbrechenButton.Text = MLString.ml_string(60, "Schliessen")

                StoffAuswahlButton.Visible = False

                StoffnameTextBox.ReadOnly = True
                StoffnameTextBox.BackColor = Color.GhostWhite
                StoffnameTextBox.ForeColor = SystemColors.GrayText

                PotenzierungsartComboBox.Enabled = False
                PotenzierungsartComboBox.BackColor = Color.GhostWhite
                PotenzierungsartComboBox.ForeColor = SystemColors.GrayText

                SpezifischeTiefstePotenz.Enabled = False
                SpezifischeTiefstePotenz.BackColor = Color.GhostWhite
                SpezifischeTiefstePotenz.ForeColor = SystemColors.GrayText

                PotenzhoeheTextBox.ReadOnly = True
                PotenzhoeheTextBox.BackColor = Color.GhostWhite
                PotenzhoeheTextBox.ForeColor = SystemColors.GrayText
                MengeTextBox.ReadOnly = True
                MengeTextBox.BackColor = Color.GhostWhite
                MengeTextBox.ForeColor = SystemColors.GrayText
                UnitComboBox.Enabled = False
                UnitComboBox.BackColor = Color.GhostWhite
                UnitComboBox.ForeColor = SystemColors.GrayText
                QuellenangabeComboBox.Enabled = False
                QuellenangabeComboBox.BackColor = Color.GhostWhite
                QuellenangabeComboBox.ForeColor = SystemColors.GrayText
                ' The full method list replaces the active-only combo, so a stored method shows
                ' even when it is missing from the active list.
                AlleHerstellungsverfahrenComboBox.Visible = True
                AlleHerstellungsverfahrenComboBox.Enabled = False
                HerstellungsverfahrenComboBox.Visible = False
                PraezisierungAusgangsmaterialTextBox.ReadOnly = True
                PraezisierungAusgangsmaterialTextBox.BackColor = Color.GhostWhite
                PraezisierungAusgangsmaterialTextBox.ForeColor = SystemColors.GrayText
                PraezisierungHerstellungsvorschriftTextBox.ReadOnly = True
                PraezisierungHerstellungsvorschriftTextBox.BackColor = Color.GhostWhite
                PraezisierungHerstellungsvorschriftTextBox.ForeColor = SystemColors.GrayText
            End If
            ' Sets the plant-part row's visibility for the current THR_ID.
            ShowHidePflanzenteil()

        Catch ex As Exception
            ret = True
            MessageBox.Show(MLString.ml_string(19, "Unerwarteter Fehler in ") + moduleName + ControlChars.CrLf + ex.Message, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return (Not ret)
    End Function

    ''' <summary>
    ''' Computes the verdict and shows it with an icon and a message. The verdict is none unless a
    ''' substance, a potency type and a height are set, and in substance mode also a non-zero amount
    ''' and a unit other than 0.
    ''' </summary>
    Private Sub CheckFreigabe()
        Dim KZG As ZalteNia.ZalteNia.KonzentrationsGrenzwertEnumeration

        If Me.STF_ID <> Nothing Then
            If Einzelmittel Then
                If POT_ID <> -1 And Not Double.IsNaN(ZUS_POT_HOEHE) Then
                    ' Single agents are checked by potency alone. Substances use the overload that
                    ' also takes the amount and unit.
                    KZG = ZalteNia.UeberpruefeStoffKonzentration(ExplizitePotenzen, STF_ID, GAF_ID, POT_ID, ZUS_POT_HOEHE)
                Else
                    KZG = ZalteNia.KonzentrationsGrenzwertEnumeration.none
                End If
            Else
                If Not (ZUS_MENGE = 0 Or ZUE_ID = 0) Then
                    If POT_ID <> -1 And Not Double.IsNaN(ZUS_POT_HOEHE) Then
                        KZG = ZalteNia.UeberpruefeStoffKonzentration(ExplizitePotenzen, STF_ID, GAF_ID, POT_ID, ZUS_POT_HOEHE, Me.mZUS_MENGE, ZUE_ID)
                    Else

                        KZG = ZalteNia.KonzentrationsGrenzwertEnumeration.none
                    End If
                Else
                    KZG = ZalteNia.KonzentrationsGrenzwertEnumeration.none
                End If
            End If
        Else
            KZG = ZalteNia.KonzentrationsGrenzwertEnumeration.none
        End If

        ' The accept button is enabled only for Normal and UeberMasterdossier, and disabled for
        ' none and UeberVerbot.
        Select Case KZG

            Case ZalteNia.KonzentrationsGrenzwertEnumeration.none
                StoffMessagePicBox.Image = Nothing
                StoffMessageLabel.Text = Nothing
                UebernehmenButton.Enabled = False
            Case ZalteNia.KonzentrationsGrenzwertEnumeration.Normal
                StoffMessagePicBox.Image = MessageImageList.Images.Item(0)
                StoffMessageLabel.Text = MLString.ml_string(45, "Meldefähig")
                UebernehmenButton.Enabled = True
            Case ZalteNia.KonzentrationsGrenzwertEnumeration.UeberMasterdossier
                StoffMessagePicBox.Image = MessageImageList.Images.Item(1)
                StoffMessageLabel.Text = MLString.ml_string(6, "Masterdossier erforderlich!")
                UebernehmenButton.Enabled = True
            Case ZalteNia.KonzentrationsGrenzwertEnumeration.UeberVerbot
                StoffMessagePicBox.Image = MessageImageList.Images.Item(2)
                StoffMessageLabel.Text = MLString.ml_string(44, "Nicht meldefähig!")
                UebernehmenButton.Enabled = False
        End Select



        ' Independently of the verdict, the chosen production method may need a master dossier. A
        ' failed lookup counts as not required.
        Dim MasterdossierErforderich As Boolean = False

        If HVF_ID <> -1 Then
            Try
                MasterdossierErforderich = ZalteNia.GetHVFMDRequired(HVF_ID)
            Catch
                MasterdossierErforderich = False
            End Try
        Else
            MasterdossierErforderich = False
        End If


        If MasterdossierErforderich Then
            HSTVMessageImageBox.Image = MessageImageList.Images.Item(1)
            HSTVMessageLabel.Text = MLString.ml_string(6, "Masterdossier erforderlich!")
        Else
            HSTVMessageImageBox.Image = Nothing
            HSTVMessageLabel.Text = Nothing
        End If
        ' Refreshes the effective concentration label last, from the same fields.
        UpdateKonzentration()
    End Sub

    ''' <summary>
    ''' Shows the lowest reportable potency in the selected type. With no type selected, the limit
    ''' is shown in its own type. When the types are equal, the limit height is used as is. When
    ''' they differ, TransformStoffKonzentration converts it, rounded up for non-D types: for
    ''' example 3.2 becomes 4.
    ''' </summary>
    Private Sub UpdateGrenzwertDisplay()
        Dim potid As Integer
        Dim potHoehe As Double

        'Nur wenn ein Stoff vorhanden ist, kann die Potenz erfragt werden
        If Me.STF_ID <> Nothing Then
            If POT_ID <> -1 Then
                potid = POT_ID

                If potid <> Grenz_POT_ID Then
                    ' A limit of no_pot or -1 cannot be converted. potid 0 then leads to a "?"
                    ' label.
                    If Grenz_POT_ID <> Global.KPAGlobals.KPAGlobals.PotenzierungsartEnumeration.no_pot And Grenz_POT_ID <> -1 Then
                        If potid <> Global.KPAGlobals.KPAGlobals.PotenzierungsartEnumeration.POT_D Then
                            potHoehe = System.Math.Ceiling(ZalteNia.TransformStoffKonzentration(Grenz_POT_ID, Grenz_POT_HOEHE, potid, False)) 'Runden auf grosse ganze Zahl
                        Else
                            potHoehe = ZalteNia.TransformStoffKonzentration(Grenz_POT_ID, Grenz_POT_HOEHE, potid, True)
                        End If
                    Else
                        potid = 0
                    End If
                Else
                    potHoehe = Grenz_POT_HOEHE
                End If


            Else

                potid = Grenz_POT_ID
                potHoehe = Grenz_POT_HOEHE
            End If


            If Not potid = 0 Then
                ' A limit height of 9999999.0 shows "-" instead of a value, and no height is
                ' written.
                If Not Grenz_POT_HOEHE = 9999999.0 Then
                    If POT_ID <> Global.KPAGlobals.KPAGlobals.PotenzierungsartEnumeration.POT_D Then
                        Grenzwertlabel.Text = MLString.ml_string(46, "Tiefste meldefähige Potenz: ") + Me.ZalteNia.GetPotCode(potid) + potHoehe.ToString

                    Else
                        Grenzwertlabel.Text = MLString.ml_string(46, "Tiefste meldefähige Potenz: ") + Me.ZalteNia.GetPotCode(potid) + potHoehe.ToString("0.###############################")

                    End If

                    ' The property also shows the new height in the text box.
                    If mPotArtChangedByUser Then
                        ' The converted height is written only after Load has finished.
                        ZUS_POT_HOEHE = potHoehe
                    End If

                Else
                    Grenzwertlabel.Text = MLString.ml_string(47, "Tiefste meldefähige Potenz: ") + "-"
                End If
            Else
                Grenzwertlabel.Text = MLString.ml_string(10, "Tiefste meldefähige Potenz: ") + "?"
            End If

            ' Re-evaluates the verdict with the possibly changed height.
            CheckFreigabe()

        Else
            Grenzwertlabel.Text = MLString.ml_string(10, "Tiefste meldefähige Potenz: ") + "?"
        End If


    End Sub

    ''' <summary>
    ''' Shows the effective concentration as the potency code followed by the computed value, with
    ''' up to 31 decimals. It is shown only when substance, type, height, unit and amount are all
    ''' set; otherwise the label is cleared, and in single-agent mode it is always empty.
    ''' </summary>
    Private Sub UpdateKonzentration()
        Dim strAddition As String
        Dim konzentrationDisplayed As Boolean = False
        If Einzelmittel Then
            KonzentrationOutLabel.Text = Nothing
            Exit Sub
        Else
            If Me.STF_ID <> Nothing And POT_ID <> -1 And Not Double.IsNaN(ZUS_POT_HOEHE) And ZUE_ID <> 0 And mZUS_MENGE <> 0 Then

                strAddition = Format(ZalteNia.GetEffektiveStoffKonzentration(POT_ID, ZUS_POT_HOEHE, CDbl(mZUS_MENGE), ZUE_ID), "0.###############################")
                KonzentrationOutLabel.Text = ZalteNia.GetPotCode(POT_ID) & strAddition
                konzentrationDisplayed = True
            End If
            If Not konzentrationDisplayed Then
                KonzentrationOutLabel.Text = Nothing
            End If
        End If


    End Sub

    ''' <summary>
    ''' Sets the total maximum for the unit: percent 100, ppm and microlitre per litre 1, millilitre
    ''' per litre 1000, no unit and potency 0. Units not listed keep the previous maximum.
    ''' </summary>
    Private Sub UpdateMaxGesamtKonzentration(ByVal Unit As KPAGlobals.KPAGlobals.KonzentrationsEinheitEnumeration)
        Dim moduleName As String = "'" + mModuleName + "UpdateMaxGesamtKonzentration" + "'"

        Dim Einheit As String
        Try
            Select Case Unit
                Case Global.KPAGlobals.KPAGlobals.KonzentrationsEinheitEnumeration.keine_einheit
                    Me.MaxGesamtKonzentration = 0
                Case Global.KPAGlobals.KPAGlobals.KonzentrationsEinheitEnumeration.Prozent
                    Me.MaxGesamtKonzentration = 100
                Case Global.KPAGlobals.KPAGlobals.KonzentrationsEinheitEnumeration.ppm, Global.KPAGlobals.KPAGlobals.KonzentrationsEinheitEnumeration.Mikroliter_pro_Liter
                    Me.MaxGesamtKonzentration = 1
                Case Global.KPAGlobals.KPAGlobals.KonzentrationsEinheitEnumeration.Milliliter_pro_Liter
                    Me.MaxGesamtKonzentration = 1000
                Case Global.KPAGlobals.KPAGlobals.KonzentrationsEinheitEnumeration.potenz
                    Me.MaxGesamtKonzentration = 0 'keine Potenz bei einer Misch-Application !!!
            End Select

            If MaxGesamtKonzentration <> Double.PositiveInfinity Then
                ' The room left for this substance is the maximum minus what the recipe already
                ' uses, never below 0. For example, with percent and GesamtKonzentration 70 the
                ' result is 30; with 120 it is 0.
                Me.MaxStoffKonzentration = Me.MaxGesamtKonzentration - Me.GesamtKonzentration
                If MaxStoffKonzentration < 0 Then
                    Me.MaxStoffKonzentration = 0
                End If
            End If
            ' The unit text for the label is taken from the combo, so the label reads, for
            ' example, "(max. 30 %)".
            Einheit = Me.UnitComboBox.Text
            If Unit <> Global.KPAGlobals.KPAGlobals.KonzentrationsEinheitEnumeration.potenz And Unit <> Global.KPAGlobals.KPAGlobals.KonzentrationsEinheitEnumeration.keine_einheit Then
                Me.MaxMengeLabel.Text = "(" + MLString.ml_string(52, "max. ") + MaxStoffKonzentration.ToString + " " + Einheit + ")"
            Else
                Me.MaxMengeLabel.Text = Nothing
            End If
            MaxMengeLabel.Refresh() 'refresh needed, seems to be a known bug


        Catch ex As Exception
            MessageBox.Show(MLString.ml_string(19, "Unerwarteter Fehler in ") + moduleName + ControlChars.CrLf + ex.Message, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Recomputes the maximum from the stored ZUE_ID field rather than from the combo's current
    ''' value.
    ''' </summary>
    Private Sub UnitComboBox_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UnitComboBox.SelectedValueChanged
        'No knock out when change only Einheit from Prozent to No Unit
        UpdateMaxGesamtKonzentration(ZUE_ID)
    End Sub

    ''' <summary>
    ''' Warns when the text is longer than 65536 characters, but never cancels validation, so focus
    ''' can still leave and the long text stays in the box.
    ''' </summary>
    Private Sub PraezisierungAusgangsmaterialTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles PraezisierungAusgangsmaterialTextBox.Validating
        Dim errorMessage As String

        If PraezisierungAusgangsmaterialTextBox.TextLength > 65536 Then
            errorMessage = MLString.ml_string(55, "Der eingegebene Text ist") + " " + CStr(PraezisierungAusgangsmaterialTextBox.TextLength) + " " + MLString.ml_string(56, "Zeichen lang.") + ControlChars.CrLf + MLString.ml_string(57, "Es können aber maximal nur 65536 Zeichen gespeichert werden! ") + ControlChars.CrLf + ControlChars.CrLf

            MessageBox.Show(errorMessage, MLString.ml_string(27, "Präzisierung Ausgangsmaterial"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        e.Cancel = False

    End Sub

    ''' <summary>
    ''' The name box only changes through the STF_ID setter, so this reloads the specific potencies
    ''' whenever the substance changes.
    ''' </summary>
    Private Sub StoffnameTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles StoffnameTextBox.TextChanged
        ShowHidePflanzenteil()
        SpezifischeTiefstePotenz.DataBindings.Clear()
        SpezifischeTiefstePotenz.DataSource = ZalteNia.GetSpezifischePotenzen(STF_ID, GAF_ID)
    End Sub

    ''' <summary>
    ''' The plant-part caption and value are visible only for THR_ID 12.
    ''' </summary>
    Private Sub ShowHidePflanzenteil()
        ' Fall Pflanzenteil, d.h nur bei Wasserlösliche Trockensubstanz
        If THR_ID = 12 Then
            Label1.Visible = True
            PflanzenteilLabel.Visible = True
        Else
            Label1.Visible = False
            PflanzenteilLabel.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Looks up the chosen specific potency by its STFMLD_ID as a string. When a row is found, it
    ''' copies the height into the text box, where TextChanged stores and clamps it, and selects the
    ''' potency type, which makes the combo handler recompute the limit.
    ''' </summary>
    Private Sub SpezifischeTiefstePotenz_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SpezifischeTiefstePotenz.SelectedIndexChanged
        Dim stoffmeldedaten As Object
        Dim row As DataRow
        stoffmeldedaten = ZalteNia.GetSpezifischePotenz(Convert.ToString(SpezifischeTiefstePotenz.SelectedValue))
        ' A lookup that returns Nothing or DBNull leaves the controls unchanged.
        If Not (stoffmeldedaten Is Nothing Or stoffmeldedaten Is System.DBNull.Value) Then
            row = CType(stoffmeldedaten, DataRow)
            PotenzhoeheTextBox.Text = row("STFMLD_POT_HOEHE").ToString
            PotenzierungsartComboBox.SelectedValue = row("POT_ID")
        End If
    End Sub

    Private Sub HerstellervorschriftTextPanel_Paint(sender As Object, e As PaintEventArgs) Handles HerstellervorschriftTextPanel.Paint

    End Sub
End Class
