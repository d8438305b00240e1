''' <summary>
''' Edit screen for one OFFLINE_FBD row. KPAMainForm gives it the list's BindingContext and
''' BindingManager, so the text boxes show the row selected in the list; it sets NeuesFBD before
''' calling FormatForm.
''' </summary>
Public Class KPAFirmenbasisdossierEditForm
    Inherits System.Windows.Forms.Form

#Region "Properties"

    Private mZalteNia As ZalteNia.ZalteNia
    Private mKPAGlobals As KPAGlobals.KPAGlobals
    Private mNeuesFBD As Boolean
    Private mBindingManager As BindingManagerBase

    ''' <summary>
    ''' Prefix for procedure names in error messages.
    ''' </summary>
    Private mModuleName As String = "KPAFirmenbasisDossierMain.KPAFirmenbasisdossierEditForm."

#End Region

#Region "Public Interface"

    Public Property NeuesFBD() As Boolean
        Get
            Return mNeuesFBD
        End Get
        Set(ByVal Value As Boolean)
            mNeuesFBD = Value
        End Set
    End Property

    Public Property BindingManager() As BindingManagerBase
        Get
            Return mBindingManager
        End Get
        Set(ByVal Value As BindingManagerBase)
            mBindingManager = Value
        End Set
    End Property

    Public Property KPAGlobals() As KPAGlobals.KPAGlobals
        Get
            Return mKPAGlobals
        End Get
        Set(ByVal Value As KPAGlobals.KPAGlobals)
            mKPAGlobals = Value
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

    Public Sub New(ByVal ZalteNia As ZalteNia.ZalteNia, ByVal KPAGlobals As KPAGlobals.KPAGlobals)
        Me.New()
        Me.ZalteNia = ZalteNia
        Me.KPAGlobals = KPAGlobals
    End Sub

#End Region

#Region "EventHandlers"

    ''' <summary>
    ''' A new dossier exists only as an added row, so rejecting the table's changes removes it. An
    ''' existing dossier only has its current edit undone.
    ''' </summary>
    Private Sub AbbrechenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbbrechenButton.Click
        If NeuesFBD Then
            mZalteNia.MainDataSet.Tables("OFFLINE_FBD").RejectChanges()
        Else
            CType(mBindingManager.Current, DataRowView).Row.CancelEdit()
        End If
        ' Drops control values that were typed but not yet pushed into the row.
        mBindingManager.CancelCurrentEdit()

        mKPAGlobals.MainMode = Global.KPAGlobals.KPAGlobals.MainModeEnumeration.FirmenbasisdossierMode
    End Sub

    ''' <summary>
    ''' Saves only after the number has been checked; the list is shown again whether or not the
    ''' update succeeded.
    ''' </summary>
    Private Sub SpeichernButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpeichernButton.Click
        If FBDEingabenPruefen() Then
            Dim dRow As DataRow = CType(mBindingManager.Current, DataRowView).Row

            ' Writes the values of the bound controls into the current row; EndCurrentEdit alone
            ' does not do so under Mono.
            For Each Box As Control In Me.DataPanel.Controls
                For Each Bindung As Binding In Box.DataBindings
                    Bindung.WriteValue()
                Next
            Next
            mBindingManager.EndCurrentEdit()
            dRow.EndEdit()

            If Not Me.ZalteNia.UpdateFirmenBasisDossier() Then
                ' Discards every pending change in OFFLINE_FBD, for a new dossier the added row too.
                Me.ZalteNia.MainDataSet.Tables("OFFLINE_FBD").RejectChanges()
                MessageBox.Show(MLString.ml_string(16, "Speichern fehlgeschlagen"), MLString.ml_string(2, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Me.ZalteNia.MainDataSet.Tables("OFFLINE_FBD").AcceptChanges()
            End If

            Me.KPAGlobals.FormatFBDMainFormDelegateInvoked(False)

            'the main mode has to be set after the update of the main window
            Me.KPAGlobals.MainMode = Global.KPAGlobals.KPAGlobals.MainModeEnumeration.FirmenbasisdossierMode
        End If
    End Sub

#End Region

#Region "Methoden"

    Public Function DoDataBindings() As Boolean
        Dim ErrorOccured As Boolean = False
        Dim ProcName As String = "'" + mModuleName + "DoDataBindings" + "'"

        Try
            ' All text boxes use the data set with "OFFLINE_FBD." paths, so they share one binding
            ' manager and follow the same current row.
            BindTextBox(Me.FBDNummerTextBox, "FBD_NUMMER")
            BindTextBox(Me.FBDBemerkungTextBox, "FBD_BEMERK")
            BindTextBox(Me.ZIHNummerTextBox, "ZIH_NUMMER")
            BindTextBox(Me.ZIHBemerkungTextBox, "ZIH_BEMERK")
            BindTextBox(Me.HSTNummerTextBox, "HST_NUMMER")
            BindTextBox(Me.HSTBemerkungTextBox, "HST_BEMERK")

        Catch ex As Exception
            ErrorOccured = True
            MessageBox.Show(MLString.ml_string(1, "Unerwarteter Fehler in ") + ProcName + vbNewLine + ex.Message, MLString.ml_string(2, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Not ErrorOccured
    End Function

    Private Sub BindTextBox(ByVal Box As TextBox, ByVal ColumnName As String)
        ' Cleared first so that calling DoDataBindings again does not bind the property twice.
        Box.DataBindings.Clear()
        Box.DataBindings.Add("Text", Me.mZalteNia.MainDataSet, "OFFLINE_FBD." & ColumnName)
    End Sub

    ''' <summary>
    ''' Sets the title; the number can be typed only for a new dossier, because the numbers of its
    ''' master dossiers are derived from it.
    ''' </summary>
    Public Function FormatForm() As Boolean
        Dim ErrorOccured As Boolean = False
        Dim ProcName As String = "'" + mModuleName + "FormatForm" + "'"

        Try
            If NeuesFBD Then
                Me.TitleLabel.Text = MLString.ml_string(10, "Firmenbasisdossier - Erfassen")
                Me.FBDNummerTextBox.ReadOnly = False
                Me.FBDNummerTextBox.BackColor = System.Drawing.Color.White
                Me.FBDNummerTextBox.ForeColor = System.Drawing.Color.Black
            Else
                Me.TitleLabel.Text = MLString.ml_string(11, "Firmenbasisdossier '") & CStr(CType(mBindingManager.Current, DataRowView)("FBD_NUMMER")) & MLString.ml_string(12, "' - Bearbeiten")
                Me.FBDNummerTextBox.ReadOnly = True
                Me.FBDNummerTextBox.BackColor = System.Drawing.Color.GhostWhite
                Me.FBDNummerTextBox.ForeColor = System.Drawing.SystemColors.GrayText
            End If

        Catch ex As Exception
            ErrorOccured = True
            MessageBox.Show(MLString.ml_string(1, "Unerwarteter Fehler in ") + ProcName + vbNewLine + ex.Message, MLString.ml_string(2, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Not ErrorOccured
    End Function

    ''' <summary>
    ''' The number is required, has at most 6 characters and must not belong to another dossier
    ''' (the same check as the import of company base dossiers).
    ''' </summary>
    Private Function FBDEingabenPruefen() As Boolean
        Dim Nummer As String = Me.FBDNummerTextBox.Text
        Dim CurrentRow As DataRow = CType(mBindingManager.Current, DataRowView).Row

        If Nummer = Nothing OrElse Nummer.Length > 6 Then
            MessageBox.Show(MLString.ml_string(13, "Folgende Eingaben fehlen oder sind nicht korrekt: ") & vbNewLine &
                            " - " & MLString.ml_string(4, "Firmenbasisdossier Nr.") & MLString.ml_string(24, " (max. 6 Zeichen)"),
                            MLString.ml_string(2, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        For Each Row As DataRow In Me.ZalteNia.MainDataSet.Tables("OFFLINE_FBD").Select("FBD_NUMMER='" + Replace(Nummer, "'", "''") + "'")
            If Row IsNot CurrentRow Then
                MessageBox.Show(MLString.ml_string(14, "Es ist bereits ein Firmenbasisdossier mit der Nummer '") + Nummer + MLString.ml_string(15, "' vorhanden!"),
                                MLString.ml_string(2, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        Next

        Return True
    End Function

#End Region

End Class
