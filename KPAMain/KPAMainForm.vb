' Hosts the main window: it embeds the list, edit and add screens as non-top-level forms in
' MainPanel and shows the one that matches KPAGlobals.MainMode. The constructor reads registry and
' XML ini settings and creates the child forms around one shared ZalteNia and KPAGlobals pair. It
' then registers this form's grid, spread, filter and edit helpers as KPAGlobals delegates, which
' are how the child forms call back into it. File menu handlers export data to XML files and
' import XML files into the database through ZalteNia's adapters inside transactions. Imports that
' changed data close the window without the exit question after a restart notice.
Imports ZalteNia
Imports SoldeNor
Imports DraveRia
Imports KPAFirmenbasisDossierMain
Imports FenroNo
Imports C1.Win.C1Command
Imports System.Data.OleDb
Imports System.Data.OracleClient
Imports System.Globalization
Imports System.Text
Imports System.IO
Imports System.Xml
Imports System.Threading
Imports System.Reflection
Imports System.ComponentModel
Imports Microsoft.Win32
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarpointUtilities
Imports XMLInIReader
Imports KPAGlobals
Imports KPAEncryption


Public Class KPAMainForm

#Region "Deklarationen"
    ''' <summary>
    ''' Shared settings object handed to every child form. The constructor creates it first because
    ''' ZalteNia and all child forms take it in their constructors. The delegate wiring at the end
    ''' of the constructor stores this form's callbacks on it.
    ''' </summary>
    Private mKPAGlobals As KPAGlobals.KPAGlobals
    ''' <summary>
    ''' The same ZalteNia instance is passed to every child form, so all screens work on the one
    ''' MainDataSet it exposes. The export and import routines here use its connections and
    ''' adapters.
    ''' </summary>
    Private mZalteNia As ZalteNia.ZalteNia
    Private mSoldeNorForm As SoldeNor.SoldeNorForm
    Private mKPAPraeparateEditForm As SoldeNor.KPAPraeparateEditForm
    Private mKPAMasterdossierMainForm As DraveRia.DraveRiaForm
    Private mKPAMasterdossierEditForm As DraveRia.KPAMasterdossierEditForm
    Private mKPAFirmenbasisdossierMainForm As KPAFirmenbasisDossierMain.KPAFirmenbasisDossierMainForm
    Private mKPAFirmenbasisdossierEditForm As KPAFirmenbasisDossierMain.KPAFirmenbasisdossierEditForm
    ''' <summary>
    ''' The preparation edit form also reaches this screen through its MDOHinzufuegenForm property,
    ''' and DoDataBindings gives it that edit form's binding context.
    ''' </summary>
    Private mKPAMasterdossierHinzufuegenForm As SoldeNor.KPAMasterdossiersHinzufuegenForm
    ''' <summary>
    ''' Created like the other child forms but never added to MainPanel, so UpdateVisibleChildForm
    ''' never shows or hides it; GetKPAStoffListeForm returns it.
    ''' </summary>
    Private mKPAStofflisteForm As FenroNo.KPAStoffListeForm
    ''' <summary>
    ''' Replaced by a new PrintReportForm on each CreateExportList call; the previous instance is no
    ''' longer referenced here.
    ''' </summary>
    Private mPrintReportForm As PrintReportForm
    ''' <summary>
    ''' When True, the next Closing event skips the exit question and resets the flag to False. The
    ''' import routines set it just before calling Close, so the close after a restart notice is not
    ''' interrupted by the question.
    ''' </summary>
    Private mCloseWithoutQuestion As Boolean = False

    ''' <summary>
    ''' Prefix for the method names shown in error messages; each method appends its own name, e.g.
    ''' 'KPAMain.KPAMainForm.ReadIniSettings'.
    ''' </summary>
    Private mModuleName As String = "KPAMain.KPAMainForm."

#End Region

#Region "Properties"

    ''' <summary>
    ''' The properties below only read and write their backing fields. The constructor assigns every
    ''' child form through these setters, and later code uses the properties and the fields
    ''' interchangeably.
    ''' </summary>
    Property KPAGlobals() As KPAGlobals.KPAGlobals
        Get
            Return Me.mKPAGlobals
        End Get
        Set(ByVal Value As KPAGlobals.KPAGlobals)
            Me.mKPAGlobals = Value
        End Set
    End Property

    Property ZalteNia() As ZalteNia.ZalteNia
        Get
            Return Me.mZalteNia
        End Get
        Set(ByVal Value As ZalteNia.ZalteNia)
            Me.mZalteNia = Value
        End Set
    End Property
    Property SoldeNorForm() As SoldeNor.SoldeNorForm
        Get
            Return Me.mSoldeNorForm
        End Get
        Set(ByVal Value As SoldeNor.SoldeNorForm)
            Me.mSoldeNorForm = Value
        End Set
    End Property
    Property KPAPraeparateEditForm() As SoldeNor.KPAPraeparateEditForm
        Get
            Return Me.mKPAPraeparateEditForm
        End Get
        Set(ByVal Value As SoldeNor.KPAPraeparateEditForm)
            Me.mKPAPraeparateEditForm = Value
        End Set
    End Property
    Property KPAMasterdossierMainForm() As DraveRia.DraveRiaForm
        Get
            Return Me.mKPAMasterdossierMainForm
        End Get
        Set(ByVal Value As DraveRia.DraveRiaForm)
            Me.mKPAMasterdossierMainForm = Value
        End Set
    End Property
    Property KPAMasterdossierEditForm() As DraveRia.KPAMasterdossierEditForm
        Get
            Return Me.mKPAMasterdossierEditForm
        End Get
        Set(ByVal Value As DraveRia.KPAMasterdossierEditForm)
            Me.mKPAMasterdossierEditForm = Value
        End Set
    End Property
    Property KPAFirmenbasisdossierMainForm() As KPAFirmenbasisDossierMain.KPAFirmenbasisDossierMainForm
        Get
            Return Me.mKPAFirmenbasisdossierMainForm
        End Get
        Set(ByVal Value As KPAFirmenbasisDossierMain.KPAFirmenbasisDossierMainForm)
            Me.mKPAFirmenbasisdossierMainForm = Value
        End Set
    End Property
    Property KPAFirmenbasisdossierEditForm() As KPAFirmenbasisDossierMain.KPAFirmenbasisdossierEditForm
        Get
            Return Me.mKPAFirmenbasisdossierEditForm
        End Get
        Set(ByVal Value As KPAFirmenbasisDossierMain.KPAFirmenbasisdossierEditForm)
            Me.mKPAFirmenbasisdossierEditForm = Value
        End Set
    End Property
    Property KPAMasterdossierHinzufuegenForm() As SoldeNor.KPAMasterdossiersHinzufuegenForm
        Get
            Return Me.mKPAMasterdossierHinzufuegenForm
        End Get
        Set(ByVal Value As SoldeNor.KPAMasterdossiersHinzufuegenForm)
            Me.mKPAMasterdossierHinzufuegenForm = Value
        End Set
    End Property
    Property KPAStofflisteForm() As FenroNo.KPAStoffListeForm
        Get
            Return Me.mKPAStofflisteForm
        End Get
        Set(ByVal Value As FenroNo.KPAStoffListeForm)
            Me.mKPAStofflisteForm = Value
        End Set
    End Property


#End Region

#Region "Init"
    ''' <summary>
    ''' Builds the shared objects, the embedded child forms and the KPAGlobals callbacks in an order
    ''' that matters. KPAGlobals must exist before ZalteNia, and the settings are read before
    ''' InitializeComponent. Child forms are created before they are embedded, and the delegates
    ''' that point at child-form methods can only be created once those forms exist.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Me.KPAGlobals = New KPAGlobals.KPAGlobals
        ' ReadIniSettings writes DBType, the connection data and the Access path into this
        ' instance, so it must exist before the settings are read.
        Me.ZalteNia = New ZalteNia.ZalteNia(Me.KPAGlobals)

        'Read Registry
        If Not ReadRegistrySettings() Then
            MessageBox.Show(MLString.ml_string(29, "Fehler beim Einlesen von Registry-Settings") & ControlChars.NewLine & _
                MLString.ml_string(32, "Die Anwendung wird beendet!"), _
             MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Leaves the constructor right after the message, so neither the designer controls nor
            ' the child forms are created; the ini failure below ends the same way.
            Exit Sub
        End If

        'Read Fensavo Ini
        If Not ReadIniSettings() Then
            MessageBox.Show(MLString.ml_string(34, "Fehler beim Lesen der ini-Datei (KPAOfflineIni.xml)") & ControlChars.NewLine & _
            MLString.ml_string(32, "Die Anwendung wird beendet!"), _
                MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.SoldeNorForm = New SoldeNor.SoldeNorForm(ZalteNia, KPAGlobals)
        Me.KPAPraeparateEditForm = New SoldeNor.KPAPraeparateEditForm(ZalteNia, KPAGlobals)
        Me.KPAMasterdossierMainForm = New DraveRia.DraveRiaForm(ZalteNia, KPAGlobals)
        Me.KPAMasterdossierEditForm = New DraveRia.KPAMasterdossierEditForm(ZalteNia, KPAGlobals)
        Me.KPAFirmenbasisdossierMainForm = New KPAFirmenbasisDossierMain.KPAFirmenbasisDossierMainForm(ZalteNia, KPAGlobals)
        Me.KPAFirmenbasisdossierEditForm = New KPAFirmenbasisDossierMain.KPAFirmenbasisdossierEditForm(ZalteNia, KPAGlobals)
        Me.KPAMasterdossierHinzufuegenForm = New SoldeNor.KPAMasterdossiersHinzufuegenForm(ZalteNia, KPAGlobals)
        Me.KPAStofflisteForm = New FenroNo.KPAStoffListeForm(ZalteNia, KPAGlobals)

        ' A Form must have TopLevel set to False before it can be added to another control's
        ' Controls collection, otherwise WinForms rejects it. The Stoffliste form is left
        ' top-level and is not embedded.
        CType(SoldeNorForm, System.Windows.Forms.Form).TopLevel = False
        CType(KPAPraeparateEditForm, System.Windows.Forms.Form).TopLevel = False
        CType(KPAMasterdossierMainForm, System.Windows.Forms.Form).TopLevel = False
        CType(KPAMasterdossierEditForm, System.Windows.Forms.Form).TopLevel = False
        CType(KPAFirmenbasisdossierMainForm, System.Windows.Forms.Form).TopLevel = False
        CType(KPAFirmenbasisdossierEditForm, System.Windows.Forms.Form).TopLevel = False
        CType(KPAMasterdossierHinzufuegenForm, System.Windows.Forms.Form).TopLevel = False


        ' All seven forms are stacked in MainPanel and each one is docked to fill it, so they
        ' overlap completely. UpdateVisibleChildForm makes at most one of them visible for the
        ' current MainMode.
        Me.MainPanel.Controls.Add(SoldeNorForm)
        Me.MainPanel.Controls.Add(KPAPraeparateEditForm)
        Me.MainPanel.Controls.Add(KPAMasterdossierMainForm)
        Me.MainPanel.Controls.Add(KPAMasterdossierEditForm)
        Me.MainPanel.Controls.Add(KPAFirmenbasisdossierMainForm)
        Me.MainPanel.Controls.Add(KPAFirmenbasisdossierEditForm)
        Me.MainPanel.Controls.Add(KPAMasterdossierHinzufuegenForm)

        DirectCast(Me.SoldeNorForm, Control).Dock = DockStyle.Fill
        DirectCast(Me.KPAPraeparateEditForm, Control).Dock = DockStyle.Fill
        DirectCast(Me.KPAMasterdossierMainForm, Control).Dock = DockStyle.Fill
        DirectCast(Me.KPAMasterdossierEditForm, Control).Dock = DockStyle.Fill
        DirectCast(Me.KPAFirmenbasisdossierMainForm, Control).Dock = DockStyle.Fill
        DirectCast(Me.KPAFirmenbasisdossierEditForm, Control).Dock = DockStyle.Fill
        DirectCast(Me.KPAMasterdossierHinzufuegenForm, Control).Dock = DockStyle.Fill

        'Drop-down Forms referenzieren um den zugriff zu erleichtern
        Me.KPAPraeparateEditForm.MDOHinzufuegenForm = Me.KPAMasterdossierHinzufuegenForm

        ' Child forms hold only KPAGlobals, so these delegates are how they reach this form's
        ' grid, spread and navigation helpers and each other's FormatForm, DoDataBindings and
        ' resort methods. Several delegates are bound to methods of the child-form instances, so
        ' this block must run after all child forms are created.
        With Me.KPAGlobals
            .StandardSpreadFormatingInvoked = New KPAGlobals.KPAGlobals.StandardSpreadFormatingDelegate(AddressOf StandardSpreadFormating)
            .StandardMSGridFormatingDelegateInvoked = New KPAGlobals.KPAGlobals.StandardMSGridFormatingDelegate(AddressOf StandardMSGridFormating)
            .GetSelectedRowsDelegateInvoked = New KPAGlobals.KPAGlobals.GetSelectedRowsDelegate(AddressOf GetSelectedRows)
            .GetMSGridColumnAutoSizeWidthDelegateInvoked = New KPAGlobals.KPAGlobals.GetMSGridColumnAutoSizeWidthDelegate(AddressOf GetMSGridColumnAutoSizeWidth)
            .GetMSGridColumnIndexByMappingNameDelegateInvoked = New KPAGlobals.KPAGlobals.GetMSGridColumnIndexByMappingNameDelegate(AddressOf GetMSGridColumnIndexByMappingName)
            .SelectMSGridRowDelegateInvoked = New KPAGlobals.KPAGlobals.SelectMSGridRowDelegate(AddressOf SelectMSGridRow)
            ' UpdateVisibleChildForm is registered here as MainModeDelegateChanged. The menu
            ' handlers and Load only assign MainMode and never call it directly.
            .MainModeDelegateChanged = New KPAGlobals.KPAGlobals.MainModeDelegate(AddressOf UpdateVisibleChildForm)
            .EditPraeparatDelegateInvoked = New KPAGlobals.KPAGlobals.EditPraeparatDelegate(AddressOf EditPraeparat)
            .EditFBDDelegateInvoked = New KPAGlobals.KPAGlobals.EditFBDDelegate(AddressOf EditFBD)

            .EditMasterdossierDelegateInvoked = New KPAGlobals.KPAGlobals.EditMasterdossierDelegate(AddressOf EditMasterdossier)

            ' Each of these delegates captures the child-form instance that exists at this moment.
            ' If a child form were later replaced through its property setter, the delegate would
            ' still call the earlier instance.
            .FormatFBDMainFormDelegateInvoked = New KPAGlobals.KPAGlobals.FormatFBDMainFormDelegate(AddressOf Me.KPAFirmenbasisdossierMainForm.FormatForm)
            .FormatPraeparatMainFormDelegateInvoked = New KPAGlobals.KPAGlobals.FormatPraeparatMainFormDelegate(AddressOf Me.SoldeNorForm.FormatForm)

            .FormatMasterdossierMainFormDelegateInvoked = New KPAGlobals.KPAGlobals.FormatMasterdossierMainFormDelegate(AddressOf Me.KPAMasterdossierMainForm.FormatForm)
            .FormatMasterdossierHinzufuegenFormDelegateInvoked = New KPAGlobals.KPAGlobals.FormatMasterdossierHinzufuegenFormDelegate(AddressOf Me.KPAMasterdossierHinzufuegenForm.FormatForm)

            .DoDataBindingsPraeparatMainFormDelegateInvoked = New KPAGlobals.KPAGlobals.DoDataBindingsPraeparatMainFormDelegate(AddressOf Me.SoldeNorForm.DoDataBindings)


            .CreateFPFilterSpreadDelegateInvoked = New KPAGlobals.KPAGlobals.CreateFPFilterSpreadDelegate(AddressOf CreateFPFilterSpread)
            .ResizeFPFilterSpreadDelegateInvoked = New KPAGlobals.KPAGlobals.ResizeFPFilterSpreadDelegate(AddressOf ResizeFPFilterSpread)
            .IsNumericTextBoxInputDelegateInvoked = New KPAGlobals.KPAGlobals.IsNumericTextBoxInputDelegate(AddressOf IsNumericTextBoxInput)

            .SetPRPIDelegateInvoked = New KPAGlobals.KPAGlobals.SetPRPIDelegate(AddressOf SetPRPIDelegate)
            .CreateFPFilterSpreadDelegateInvoked = New KPAGlobals.KPAGlobals.CreateFPFilterSpreadDelegate(AddressOf CreateFPFilterSpread)
            .CreateFPFilterStringDelegateInvoked = New KPAGlobals.KPAGlobals.CreateFPFilterStringDelegate(AddressOf CreateFPFilterString)
            .AdaptFPLeftColumnDelegateInvoked = New KPAGlobals.KPAGlobals.AdaptFPLeftColumnDelegate(AddressOf AdaptFPLeftColumn)

            .FormatEditPraeparatMasterdossierGridDelegateInvoked = New KPAGlobals.KPAGlobals.FormatEditPraeparatMasterdossierGridDelegate(AddressOf KPAPraeparateEditForm.FormatMasterdossierGrid)
            .GetStofflisteFormDelegateInvoked = New KPAGlobals.KPAGlobals.GetStofflisteFormDelegate(AddressOf GetKPAStoffListeForm)
            .ResortPraeparateSpreadDelegateInvoked = New KPAGlobals.KPAGlobals.ResortPraeparateSpreadDelegate(AddressOf Me.SoldeNorForm.ResortPraeparateSpread)

            .SetBindingManagerDelegateInvoked = New KPAGlobals.KPAGlobals.SetBindingManagerDelegate(AddressOf SetBindingManager)
        End With

    End Sub
#End Region

#Region "Events"
    ''' <summary>
    ''' Starts in NothingSelectedMode. In that mode UpdateVisibleChildForm hides every embedded
    ''' screen and enables the main menu.
    ''' </summary>
    Private Sub KPAMainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        mKPAGlobals.MainMode = Global.KPAGlobals.KPAGlobals.MainModeEnumeration.NothingSelectedMode

    End Sub

    ''' <summary>
    ''' Asks for confirmation unless mCloseWithoutQuestion is set; answering No sets e.Cancel and
    ''' the form stays open. A set flag is used up here, so the next close asks again. Any exception
    ''' is only shown in a message box and the close goes ahead.
    ''' </summary>
    Private Sub KPAMainForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            If Not mCloseWithoutQuestion Then
                If MessageBox.Show(MLString.ml_string(19, "Fensavo schliessen?"), "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    e.Cancel = True
                End If
            Else
                mCloseWithoutQuestion = False
            End If

        Catch exp As Exception
            MsgBox(exp.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Exports approved data in three phases. First it counts the preparations and masterdossiers
    ''' waiting for approval, then it re-checks every waiting preparation and returns failing ones
    ''' to NeuErfassung, then it writes the export through PraeparatMeldungenExportieren and reports
    ''' the counts. Example: 5 preparations and 2 masterdossiers wait and 1 preparation fails the
    ''' check. The failure is shown, that row is saved with the new status, and the summary reports
    ''' 4 preparations and 2 masterdossiers.
    ''' </summary>
    Private Sub DateiPraeparatmeldungenExportierenCommand_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles DateiPraeparatmeldungenExportierenCommand.Click

        Dim PraeparateFreigabeCounter As Integer
        Dim MDOFreigabeCounter As Integer
        Dim ErrorMessageOut As String
        Dim FehlerNachricht As StringBuilder = New StringBuilder
        Dim PraeparatStatus As KPAGlobals.KPAGlobals.PraeparatStatusEnumeration
        Dim Prp_Sachbez As String
        'Check ob alle freigegebenen Daten komplett sind
        'Wenn nicht, Datenset wieder auf Status neu resetten
        'und Meldung ausgeben
        'Dataset speichern

        'Anzahl Präparate und MDOs evaluieren

        Dim Count As Object

        ' The result is treated as either DBNull.Value or a DataRow array, and only the array
        ' length is used; the masterdossier count below follows the same pattern.
        Count = Me.ZalteNia.GetPraeparatReihenNachStatus(Global.KPAGlobals.KPAGlobals.PraeparatStatusEnumeration.FreigabeWarten)

        If Count IsNot DBNull.Value Then
            PraeparateFreigabeCounter = CType(Count, DataRow()).Length
        Else
            PraeparateFreigabeCounter = 0
        End If

        Count = Me.ZalteNia.GetMDOReihenNachStatus(Global.KPAGlobals.KPAGlobals.PraeparatStatusEnumeration.FreigabeWarten)

        If Count IsNot DBNull.Value Then
            MDOFreigabeCounter = CType(Count, DataRow()).Length
        Else
            MDOFreigabeCounter = 0
        End If


        ' Only column values of the enumerated rows change inside this loop. Adding or removing
        ' rows of the same table during a For Each would make the enumeration throw.
        For Each Praeparatrow As DataRow In Me.ZalteNia.MainDataSet.Tables("OFFLINE_PRP").Rows
            PraeparatStatus = Praeparatrow.Item("PST_ID")

            If PraeparatStatus = Global.KPAGlobals.KPAGlobals.PraeparatStatusEnumeration.FreigabeWarten Then
                'Check ob Datenset komplett ist
                'wenn nicht mit Status neu speichern
                If PraeparatStatus = Global.KPAGlobals.KPAGlobals.PraeparatStatusEnumeration.FreigabeWarten Then
                    ' A False result from UeberpruefePraepart counts as a failed check. The text
                    ' it returns in ErrorMessageOut goes into the message shown to the user.
                    If Not Me.ZalteNia.UeberpruefePraepart(Praeparatrow, Nothing, Nothing, Nothing, False, ErrorMessageOut) Then
                        'Wenn die Prüfung False zurückgegeben hat,
                        'werden die Daten zur Korrektur wieder auf Status neu zurückgesetzt.
                        PraeparateFreigabeCounter -= 1
                        Prp_Sachbez = Me.ZalteNia.GetPraeparatSachbezeichnung(Praeparatrow("PRP_ID"))
                        FehlerNachricht.Append(MLString.ml_string(51, "Export nicht möglich für: "))
                        FehlerNachricht.Append(ControlChars.NewLine)
                        FehlerNachricht.Append("'")
                        FehlerNachricht.Append(Prp_Sachbez)
                        FehlerNachricht.Append("'")
                        FehlerNachricht.Append(ControlChars.NewLine)
                        FehlerNachricht.Append(ControlChars.NewLine)
                        FehlerNachricht.Append(ErrorMessageOut)
                        FehlerNachricht.Append(ControlChars.NewLine)
                        FehlerNachricht.Append(ControlChars.NewLine)
                        FehlerNachricht.Append(MLString.ml_string(52, "Das Präparat wird auf den Status"))
                        FehlerNachricht.Append("'")
                        FehlerNachricht.Append(MLString.ml_string(53, "Neu"))
                        FehlerNachricht.Append("' ")
                        FehlerNachricht.Append(MLString.ml_string(54, "zurückgesetzt"))
                        MessageBox.Show(FehlerNachricht.ToString(), MLString.ml_string(55, "Export nicht möglich"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        ' The status id and its display name change together inside one
                        ' BeginEdit/EndEdit pair, and then UpdatePraeparat writes the table. If
                        ' that write fails, the handler ends before any export and no summary is
                        ' shown.
                        Praeparatrow.BeginEdit()
                        Praeparatrow("PST_ID") = Global.KPAGlobals.KPAGlobals.PraeparatStatusEnumeration.NeuErfassung
                        Praeparatrow("PST_NAME") = CStr(Me.ZalteNia.GetPraeparatStatusName(Global.KPAGlobals.KPAGlobals.PraeparatStatusEnumeration.NeuErfassung))
                        Praeparatrow.EndEdit()
                        If Not Me.ZalteNia.UpdatePraeparat Then
                            Exit Sub
                        Else
                            ' After a successful write, the row and the whole OFFLINE_PRP table
                            ' are marked unchanged, so the status reset no longer counts as a
                            ' pending change in the data set.
                            Praeparatrow.AcceptChanges()
                            'Änderungen akzeptieren
                            Me.ZalteNia.MainDataSet.Tables("OFFLINE_PRP").AcceptChanges()
                        End If
                    End If
                End If
            End If
        Next

        'Datenset exportieren

        If Not Me.PraeparatMeldungenExportieren Then
            ' Both outcomes call the three FormatForm delegates with False arguments before
            ' showing a message; only the message differs between them.
            Me.KPAGlobals.FormatFBDMainFormDelegateInvoked(False)
            Me.KPAGlobals.FormatMasterdossierMainFormDelegateInvoked(False)
            Me.KPAGlobals.FormatPraeparatMainFormDelegateInvoked(False, False)

            MessageBox.Show(MLString.ml_string(36, "Präparatmeldungen wurden nicht exportiert!"), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        Else
            Me.KPAGlobals.FormatFBDMainFormDelegateInvoked(False)
            Me.KPAGlobals.FormatMasterdossierMainFormDelegateInvoked(False)
            Me.KPAGlobals.FormatPraeparatMainFormDelegateInvoked(False, False)
            ' The preparation count has already been lowered once per failed check, while the
            ' masterdossier count is still the one taken before the checks.
            MessageBox.Show(MLString.ml_string(37, "Es wurden") & " " & PraeparateFreigabeCounter.ToString & " " & _
            MLString.ml_string(38, "Präparate und") & " " & ControlChars.NewLine & _
            MDOFreigabeCounter.ToString & " " & _
            MLString.ml_string(39, "Masterdossiers exportiert! "), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Private Sub DateiExportlisteErstellenCommand_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles DateiExportlisteErstellenCommand.Click
        Me.CreateExportList()
    End Sub

    ''' <summary>
    ''' Clears the flag so that closing from this menu always shows the exit question.
    ''' </summary>
    Private Sub DateiBeendenCommand_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles DateiBeendenCommand.Click
        mCloseWithoutQuestion = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only switches the mode; unlike the Firmenbasisdossier menu, no row is preselected here.
    ''' </summary>
    Private Sub MasterdossiersCommandMenu_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles MasterdossiersCommandMenu.Click
        mKPAGlobals.MainMode = Global.KPAGlobals.KPAGlobals.MainModeEnumeration.MasterdossierMode
    End Sub

    ''' <summary>
    ''' When no row of the dossier spread is selected but rows exist, the first row is selected
    ''' before the mode changes. An empty spread is switched to without any selection.
    ''' </summary>
    Private Sub FirmenbasisdossiersCommandMenu_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles FirmenbasisdossiersCommandMenu.Click
        If Me.KPAFirmenbasisdossierMainForm.FirmenBasisDossierSpread.Sheets(0).SelectionCount = 0 Then
            If Me.KPAFirmenbasisdossierMainForm.FirmenBasisDossierSpread.Sheets(0).Rows.Count > 0 Then
                Me.KPAGlobals.FarpointUtilities.SelectRow(Me.KPAFirmenbasisdossierMainForm.FirmenBasisDossierSpread.ActiveSheet, 0)
            End If
        End If

        mKPAGlobals.MainMode = Global.KPAGlobals.KPAGlobals.MainModeEnumeration.FirmenbasisdossierMode
    End Sub

    ''' <summary>
    ''' The wait cursor is shown only while the MainMode assignment runs and is reset as soon as
    ''' that assignment returns.
    ''' </summary>
    Private Sub PraeparateCommandMenu_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles PraeparateCommandMenu.Click
        Me.Cursor = Cursors.WaitCursor
        mKPAGlobals.MainMode = Global.KPAGlobals.KPAGlobals.MainModeEnumeration.PraeparatMode
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Creates a new info dialog on each click and shows it modally with this form as owner.
    ''' </summary>
    Private Sub InfoCommandMenu_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles InfoCommandMenu.Click
        Dim InfoForm As FensavoInfoForm = New FensavoInfoForm(Me.KPAGlobals)
        InfoForm.ShowDialog(Me)
    End Sub

#End Region

#Region "Eigene Methoden"
    ''' <summary>
    ''' Walks Behaelter and all nested controls recursively and rebinds every DataGrid whose
    ''' DataMember is a relation path to that relation's child table. For a DataMember "T.R", the
    ''' part after the first dot is looked up in MainDataSet.Relations and replaced by R's
    ''' ChildTable.TableName; with "T.R1.R2" only R1 is used. Members without a dot are left alone,
    ''' so a repeated call changes nothing. A relation name that is not found yields Nothing and the
    ''' access fails inside the caller's exception handler.
    ''' </summary>
    Private Sub RelationenLoesen(ByVal Behaelter As Control)
        For Each Steuerelement As Control In Behaelter.Controls
            Dim Raster As DataGrid = TryCast(Steuerelement, DataGrid)
            If Raster IsNot Nothing AndAlso InStr(Raster.DataMember, ".") > 0 Then
                Raster.DataMember = Me.ZalteNia.MainDataSet.Relations(Raster.DataMember.Split("."c)(1)).ChildTable.TableName
            End If
            RelationenLoesen(Steuerelement)
        Next
    End Sub

    ''' <summary>
    ''' Shows the embedded form whose runtime type name matches the current MainMode and hides all
    ''' the others. In the list modes it then rebinds the edit form's relation grids, and it enables
    ''' the main menu only in the list and nothing-selected modes. The match is made on the full
    ''' type-name string, so renaming a child form class or its namespace makes that mode hide every
    ''' screen without raising an error. Every control in MainPanel is cast to Form, so a control of
    ''' another type in the panel ends in the error message.
    ''' </summary>
    Private Sub UpdateVisibleChildForm()
        Dim Formular As Control
        Dim ThisMethod As String = "'" & mModuleName & "UpdateVisibleChildForms'"

        Try

            Select Case mKPAGlobals.MainMode

                Case Global.KPAGlobals.KPAGlobals.MainModeEnumeration.NothingSelectedMode
                    For Each Formular In Me.MainPanel.Controls
                        CType(Formular, System.Windows.Forms.Form).Visible = False
                    Next

                Case Global.KPAGlobals.KPAGlobals.MainModeEnumeration.FirmenbasisdossierMode
                    For Each Formular In Me.MainPanel.Controls
                        ' GetType.ToString returns the namespace-qualified name, e.g.
                        ' "DraveRia.DraveRiaForm". The strings in all the cases below must match
                        ' those names exactly.
                        If Not Formular.GetType.ToString = "KPAFirmenbasisDossierMain.KPAFirmenbasisDossierMainForm" Then
                            CType(Formular, System.Windows.Forms.Form).Visible = False
                        Else
                            CType(Formular, System.Windows.Forms.Form).Visible = True
                        End If
                    Next

                Case Global.KPAGlobals.KPAGlobals.MainModeEnumeration.MasterdossierMode
                    For Each Formular In Me.MainPanel.Controls
                        If Not Formular.GetType.ToString = "DraveRia.DraveRiaForm" Then
                            CType(Formular, System.Windows.Forms.Form).Visible = False
                        Else
                            CType(Formular, System.Windows.Forms.Form).Visible = True
                        End If
                    Next
                Case Global.KPAGlobals.KPAGlobals.MainModeEnumeration.EditMasterdossierMode
                    For Each Formular In Me.MainPanel.Controls
                        If Not Formular.GetType.ToString = "DraveRia.KPAMasterdossierEditForm" Then
                            CType(Formular, System.Windows.Forms.Form).Visible = False
                        Else
                            CType(Formular, System.Windows.Forms.Form).Visible = True
                        End If
                    Next

                Case Global.KPAGlobals.KPAGlobals.MainModeEnumeration.PraeparatMode
                    For Each Formular In Me.MainPanel.Controls
                        If Not Formular.GetType.ToString = "SoldeNor.SoldeNorForm" Then
                            CType(Formular, System.Windows.Forms.Form).Visible = False
                        Else
                            CType(Formular, System.Windows.Forms.Form).Visible = True
                        End If
                    Next

                Case Global.KPAGlobals.KPAGlobals.MainModeEnumeration.EditPraeparatMode
                    For Each Formular In Me.MainPanel.Controls
                        If Not Formular.GetType.ToString = "SoldeNor.KPAPraeparateEditForm" Then
                            CType(Formular, System.Windows.Forms.Form).Visible = False
                        Else
                            CType(Formular, System.Windows.Forms.Form).Visible = True
                        End If
                    Next
                Case Global.KPAGlobals.KPAGlobals.MainModeEnumeration.EditFirmenbasisdossierMode
                    For Each Formular In Me.MainPanel.Controls
                        If Not Formular.GetType.ToString = "KPAFirmenbasisDossierMain.KPAFirmenbasisdossierEditForm" Then
                            CType(Formular, System.Windows.Forms.Form).Visible = False
                        Else
                            CType(Formular, System.Windows.Forms.Form).Visible = True
                        End If
                    Next
                Case Global.KPAGlobals.KPAGlobals.MainModeEnumeration.EditMasterdossierHinzufuegenMode
                    For Each Formular In Me.MainPanel.Controls
                        If Not Formular.GetType.ToString = "SoldeNor.KPAMasterdossiersHinzufuegenForm" Then
                            CType(Formular, System.Windows.Forms.Form).Visible = False
                        Else
                            CType(Formular, System.Windows.Forms.Form).Visible = True
                            ' Each time this mode becomes active, the add form copies the edit
                            ' form's NeuesPraeparat flag, so it knows whether the preparation
                            ' being edited is new.
                            Me.KPAMasterdossierHinzufuegenForm.NeuesPraeparat = Me.KPAPraeparateEditForm.NeuesPraeparat
                        End If
                    Next

            End Select

            ' Mono's DataGrid fails when the parent row of its relation moves to one with more child rows
            ' (it rebuilds its rows only after the move): outside the edit screens the edit form's relation
            ' grids show their child tables, and its FormatForm binds the relations again.
            If Me.KPAGlobals.MainMode = Global.KPAGlobals.KPAGlobals.MainModeEnumeration.PraeparatMode OrElse _
                Me.KPAGlobals.MainMode = Global.KPAGlobals.KPAGlobals.MainModeEnumeration.NothingSelectedMode Then
                RelationenLoesen(Me.KPAPraeparateEditForm)
            End If

            'Enable or disable the hauptmenu
            Select Case Me.KPAGlobals.MainMode
                ' The menu is enabled in these four modes and greyed out and disabled in every
                ' other mode, including the edit and add screens. Switching screens through the
                ' menu therefore only works from the list views.
                Case Global.KPAGlobals.KPAGlobals.MainModeEnumeration.NothingSelectedMode, _
                    Global.KPAGlobals.KPAGlobals.MainModeEnumeration.PraeparatMode, _
                    Global.KPAGlobals.KPAGlobals.MainModeEnumeration.MasterdossierMode, _
                    Global.KPAGlobals.KPAGlobals.MainModeEnumeration.FirmenbasisdossierMode

                    Me.MainMenu.Enabled = True
                    Me.MainMenu.ForeColor = Color.Black
                Case Else
                    Me.MainMenu.Enabled = False
                    Me.MainMenu.ForeColor = SystemColors.GrayText

            End Select
        Catch excpt As Exception
            MessageBox.Show(MLString.ml_string(21, "Unerwarteter Fehler in ") & ThisMethod & ControlChars.NewLine & _
                excpt.Message, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    ''' <summary>
    ''' Runs DoDataBindings on each child form in a fixed order and stops at the first one that
    ''' returns False. The thrown exception only serves to reach the catch, which turns it into a
    ''' False result. After every binding succeeds, each edit form takes its list form's
    ''' BindingContext and manager, so both screens share one current position. The add form is
    ''' wired last because it copies from the preparation edit form, which must already hold the
    ''' list form's context.
    ''' </summary>
    Function DoDataBindings() As Boolean
        Dim IsError As Boolean = False
        Try
            'Bindings für alle involvierten Formulare durchführen
            If Not Me.SoldeNorForm.DoDataBindings(True, True) Then Throw New Exception()
            If Not Me.KPAPraeparateEditForm.DoDataBindings Then Throw New Exception()

            If Not Me.KPAMasterdossierMainForm.DoDataBindings Then Throw New Exception()
            If Not Me.KPAMasterdossierEditForm.DoDataBindings Then Throw New Exception()

            If Not Me.KPAFirmenbasisdossierMainForm.DoDataBindings Then Throw New Exception()
            If Not Me.KPAFirmenbasisdossierEditForm.DoDataBindings Then Throw New Exception()

            If Not Me.KPAMasterdossierHinzufuegenForm.DoDataBindings Then Throw New Exception()

            If Not Me.KPAStofflisteForm.DoDataBindings Then Throw New Exception()

            'Bindingmanager ermöglichen das herumwandern der Liste
            'BindingsManager wieder besorgen
            Me.KPAFirmenbasisdossierEditForm.BindingContext = Me.KPAFirmenbasisdossierMainForm.BindingContext
            ' The manager is copied together with the context, so the edit form navigates the same
            ' manager object that the list form created in its own DoDataBindings.
            Me.KPAFirmenbasisdossierEditForm.BindingManager = Me.KPAFirmenbasisdossierMainForm.BindingManager

            Me.KPAPraeparateEditForm.BindingContext = Me.SoldeNorForm.BindingContext
            Me.KPAPraeparateEditForm.BindingManager = Me.SoldeNorForm.BindingManager

            Me.KPAMasterdossierEditForm.BindingContext = Me.KPAMasterdossierMainForm.BindingContext
            ' The masterdossier edit form exposes its manager as BM; SetBindingManager writes the
            ' same property when a manager is passed in later.
            Me.KPAMasterdossierEditForm.BM = Me.KPAMasterdossierMainForm.BindingManager

            'Dropdown forms repositionieren
            Me.KPAMasterdossierHinzufuegenForm.BindingContext = Me.KPAPraeparateEditForm.BindingContext
            Me.KPAMasterdossierHinzufuegenForm.BindingManager = Me.KPAPraeparateEditForm.BindingManager

        Catch exp As Exception
            IsError = True

        End Try

        'Return IsError false, wenn keine Fehler aufgetreten sind
        Return Not IsError

    End Function

    ''' <summary>
    ''' Reads KPAOfflineIni.xml from the application base directory into KPAGlobals and
    ''' ZalteNia. Returns False after showing the error, which makes the constructor stop.
    ''' </summary>
    Function ReadIniSettings() As Boolean
        Dim IsError As Boolean
        Dim ThisMethod As String = "'" & mModuleName & "ReadIniSettings'"

        Try
            ' The file name is fixed and resolved against the application base directory, so the
            ' process's working directory makes no difference.
            Dim KPAXMLIni As New XMLInIReader.XMLIniReader(AppDomain.CurrentDomain.BaseDirectory & "KPAOfflineIni.xml")

            Me.KPAGlobals.SprachCode = KPAXMLIni.GetInIValue("Sprache", "Sprache")

            ' Only the values Oracle and Access are accepted. Any other value, a missing entry
            ' included, throws, and the method then returns False, which ends construction.
            Select Case KPAXMLIni.GetInIValue("DBVerbindung", "DatenbankTyp")
                Case "Oracle"
                    Me.ZalteNia.DBType = Global.ZalteNia.ZalteNia.DBTypeEnumeration.Oracle
                Case "Access"
                    Me.ZalteNia.DBType = Global.ZalteNia.ZalteNia.DBTypeEnumeration.Access
                Case Else
                    Throw New Exception(MLString.ml_string(22, "Kein gültiger Datenbanktyp (Access oder Oracle) in ini-File eingetragen!"))
            End Select

            Select Case Me.ZalteNia.DBType
                Case Global.ZalteNia.ZalteNia.DBTypeEnumeration.Oracle
                    Me.ZalteNia.OracleDB = KPAXMLIni.GetInIValue("DBVerbindung", "OracleDB")
                    Me.ZalteNia.OracleUsername = KPAXMLIni.GetInIValue("DBVerbindung", "OracleUsername")
                    Me.ZalteNia.OraclePassword = KPAXMLIni.GetInIValue("DBVerbindung", "OraclePassword")
                ' In VB a string equals Nothing both when it is Nothing and when it is empty, so a
                ' missing or blank AccessDBPfad falls back to the .mdb file in the executing
                ' assembly's directory. That directory comes from the assembly location, not from
                ' AppDomain.BaseDirectory, which is used for the ini file.
                Case Global.ZalteNia.ZalteNia.DBTypeEnumeration.Access
                    'Try to read the desired access db path from the ini file
                    Me.ZalteNia.AccessDBPath = KPAXMLIni.GetInIValue("DBVerbindung", "AccessDBPfad")

                    'If reading value from ini file didn't work out
                    If Me.ZalteNia.AccessDBPath = Nothing Then
                        'Set access db path to Fensavo.mdb in the application directory
                        Me.ZalteNia.AccessDBPath = System.IO.Path.GetDirectoryName([Assembly].GetExecutingAssembly.Location) & System.IO.Path.DirectorySeparatorChar & "Fensavo.mdb"
                    End If
            End Select

            ' The export path and file name are stored exactly as read, empty values included. The
            ' two export routines use them only as the save dialog's starting folder and default
            ' name.
            Me.KPAGlobals.DefaultExportPath = KPAXMLIni.GetInIValue("Pfade", "DefaultExportPfad")
            Me.KPAGlobals.DefaultExportFileName = KPAXMLIni.GetInIValue("Pfade", "DefaultExportFileName")

            Me.KPAGlobals.WordTemplatePath = KPAXMLIni.GetInIValue("Pfade", "WordTemplatePath")
            If Me.KPAGlobals.WordTemplatePath = "" Then
                Me.KPAGlobals.WordTemplatePath = System.AppDomain.CurrentDomain.BaseDirectory.ToString
            End If
            Me.KPAGlobals.TemplateDefaultName = KPAXMLIni.GetInIValue("Pfade", "WordTemplateDefaultName")

            ' The language code is read again here. A non-empty value becomes the current thread's
            ' UI culture, and an unknown culture name throws, so the method returns False.
            Me.KPAGlobals.SprachCode = KPAXMLIni.GetInIValue("Sprache", "Sprache")
            If Me.KPAGlobals.SprachCode <> Nothing Then
                System.Threading.Thread.CurrentThread.CurrentUICulture = New CultureInfo(Me.KPAGlobals.SprachCode)
            End If
            ' Example: WordTemplateDefaultName "Brief" with Sprache "de-CH" gives
            ' "Brief_de-CH.dot"; an empty language code gives "Brief_.dot".
            Me.KPAGlobals.TemplateName = _
                Me.KPAGlobals.TemplateDefaultName & "_" & Me.KPAGlobals.SprachCode & ".dot"

            Me.KPAGlobals.WordExportPath = KPAXMLIni.GetInIValue("Pfade", "WordExportPath")

        Catch exp As System.Exception
            IsError = True
            MessageBox.Show(MLString.ml_string(21, "Unerwarteter Fehler in ") & ThisMethod & ControlChars.NewLine & _
            exp.Message, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        'Return IsError false, wenn keine Fehler aufgetreten sind
        Return Not IsError
    End Function

    ''' <summary>
    ''' Reads the AppVersion value of a fixed subkey under HKEY_LOCAL_MACHINE into the version
    ''' property of KPAGlobals. Any failure is caught, such as a missing subkey, where OpenSubKey
    ''' returns Nothing and GetValue then throws, and a fixed fallback version is stored instead.
    ''' IsError is never set, so the method reports success in both cases.
    ''' </summary>
    Function ReadRegistrySettings() As Boolean
        Dim IsError As Boolean

        Try

            Dim regKey As RegistryKey
            Dim KeyPath As String
            Dim EntryValue As String

            regKey = Registry.LocalMachine
            KeyPath = "Software\Dalrovel\Fensavo"
            EntryValue = regKey.OpenSubKey(KeyPath).GetValue("AppVersion")
            Me.KPAGlobals.FensavoVersion = EntryValue

        Catch exp As System.Exception
            Me.KPAGlobals.FensavoVersion = "2.1.0"

        End Try

        'Return IsError false, wenn keine Fehler aufgetreten sind
        Return Not IsError
    End Function

    ''' <summary>
    ''' Applies the common look to a FarPoint sheet. The standard colours, flat style and border
    ''' sides are set on the shared FarpointUtilities object before StandardFormatSheet runs on the
    ''' sheet, and they stay set for later calls. Scroll bars appear only when needed. With
    ''' SetSelectionMode True the sheet allows one whole row to be selected at a time; with False
    ''' its own selection settings are left as they are.
    ''' </summary>
    Public Sub StandardSpreadFormating(ByVal FarpointSpreadView As SheetView, ByVal FarpointSpread As FpSpread, ByVal SetSelectionMode As Boolean)

        With Me.KPAGlobals.FarpointUtilities
            .NoColumnHeaderWordWrap(FarpointSpreadView)
            .StandardColomnHeaderBackColor = Color.LightGray
            .StandardRowHeaderColor = Color.PowderBlue
            .StandardGrayAreaColor = Color.Gainsboro
            .StandardFlatStyle = True
            .StandardSingleLineBorder = New FarPoint.Win.ComplexBorderSide(Color.DarkGray, 1, Drawing2D.DashStyle.Solid)
            .StandardDottedLineBorder = New FarPoint.Win.ComplexBorderSide(Color.DarkGray, 1, Drawing2D.DashStyle.Solid)
            .StandardFormatSheet(FarpointSpreadView)

        End With

        FarpointSpread.HorizontalScrollBarPolicy = ScrollBarPolicy.AsNeeded
        FarpointSpread.VerticalScrollBarPolicy = ScrollBarPolicy.AsNeeded

        If SetSelectionMode Then
            FarpointSpreadView.OperationMode = OperationMode.SingleSelect
            FarpointSpreadView.SelectionPolicy = SelectionPolicy.Single
            FarpointSpreadView.SelectionUnit = SelectionUnit.Row
        End If

    End Sub
    ''' <summary>
    ''' Replaces all table styles of the DataGrid with one read-only style whose MappingName is the
    ''' name of the list the grid is bound to. The DataGrid applies a table style only when its
    ''' MappingName matches that list name. The name comes from the CurrencyManager's list through
    ''' ITypedList.GetListName, so a list that does not implement ITypedList makes the cast fail.
    ''' Errors are shown and the method returns False.
    ''' </summary>
    Public Function StandardMSGridFormating(ByVal MSGrid As DataGrid) As Boolean
        Dim IsError As Boolean
        Dim ThisMethod As String = "'" & mModuleName & "StandardMSGridFormating'"
        Dim DGTS As DataGridTableStyle = New DataGridTableStyle

        Try

            Dim XMLDataTableName As String = _
                CType(CType(Me.BindingContext.Item( _
                    MSGrid.DataSource, _
                    MSGrid.DataMember), CurrencyManager). _
                List, ITypedList).GetListName(Nothing)


            'Datagrid formatieren
            MSGrid.TableStyles.Clear()

            MSGrid.TableStyles.Add(DGTS)

            DGTS.MappingName = XMLDataTableName
            DGTS.HeaderBackColor = Color.LightGray
            DGTS.GridLineStyle = DataGridLineStyle.Solid
            DGTS.GridLineColor = Color.LightGray
            DGTS.ReadOnly = True

            DGTS.SelectionBackColor = Color.FromArgb(159, 169, 197)
            DGTS.RowHeadersVisible = False
            DGTS.AllowSorting = False

        Catch exp As Exception
            IsError = True
            MessageBox.Show(MLString.ml_string(21, "Unerwarteter Fehler in ") & ThisMethod & ControlChars.NewLine & _
                exp.Message, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        'Return IsError false, wenn keine Fehler aufgetreten sind
        Return Not IsError
    End Function

    ''' <summary>
    ''' Returns the indexes, in the current list order, of all rows the DataGrid marks as selected,
    ''' e.g. {0, 3} when the first and fourth rows are selected. The bound list must be a DataView,
    ''' otherwise the cast fails. The binding context comes from the caller, not from this form.
    ''' </summary>
    Public Function GetSelectedRows(ByVal BindingContext As BindingContext, ByVal dg As DataGrid) As ArrayList
        Dim aryIndex As New ArrayList
        For lngIndex As Integer = 0 To ( _
            CType(CType(BindingContext.Item(dg.DataSource, dg.DataMember), CurrencyManager).List, DataView).Count - 1)

            If dg.IsSelected(lngIndex) Then aryIndex.Add(lngIndex)
        Next
        Return aryIndex
    End Function

    ''' <summary>
    ''' Returns the width needed to show column ColIndex of the first table style, in the graphics
    ''' units of the grid's window. It measures the header text with the style's header font and
    ''' then every cell of the bound table with the grid font, and keeps the largest value. Example:
    ''' header 40, cells 35, 62 and 50 give 62. Text wider than 500 is wrapped for measuring. The
    ''' data source must be a DataSet that holds a table named like the bound list.
    ''' </summary>
    Public Function GetMSGridColumnAutoSizeWidth(ByVal MSGrid As DataGrid, ByVal ColIndex As Integer) As Double

        Dim Index As Integer
        Dim ColWidth As Double
        Dim DataBaseEinheit As Graphics
        Dim SF As StringFormat
        Dim MS As SizeF
        Dim totalRows As Integer
        Dim DGTS As DataGridTableStyle

        Dim XMLDataTableName As String = _
            CType(CType(Me.BindingContext.Item( _
                MSGrid.DataSource, _
                MSGrid.DataMember), CurrencyManager). _
            List, ITypedList).GetListName(Nothing)

        ' The row count comes from the DataSet table that has the bound list's name, not from the
        ' grid itself.
        totalRows = CType(MSGrid.DataSource, DataSet).Tables(XMLDataTableName).Rows.Count

        DataBaseEinheit = Graphics.FromHwnd(MSGrid.Handle)
        SF = New StringFormat(StringFormat.GenericTypographic)
        ColWidth = 0

        'Calculate the size of the grid
        DGTS = MSGrid.TableStyles(0)

        With DGTS.GridColumnStyles(ColIndex)
            'calculate header text width
            MS = DataBaseEinheit.MeasureString(.HeaderText, DGTS.HeaderFont, 500, SF)
            ColWidth = MS.Width
            For Index = 0 To totalRows - 1
                ' calculate each data entry width
                MS = DataBaseEinheit.MeasureString(Convert.ToString(MSGrid(Index, ColIndex)), MSGrid.Font, 500, SF)
                'if greater then columnwidth, set to that value
                If MS.Width > ColWidth Then
                    ColWidth = MS.Width
                End If
            Next
        End With
        DataBaseEinheit.Dispose()
        SF.Dispose()
        'Return the width of the column
        Return ColWidth

    End Function

    ''' <summary>
    ''' Returns the position of the first column style in the first table style whose MappingName
    ''' equals the given name, or -1 when none matches. Example: styles mapped to PRP_ID, PRP_NAME
    ''' and PST_NAME with the name PST_NAME give 2.
    ''' </summary>
    Public Function GetMSGridColumnIndexByMappingName(ByVal MSGrid As DataGrid, ByVal MappingName As String) As Integer
        Dim i As Integer = 0
        GetMSGridColumnIndexByMappingName = -1
        For Each Column As DataGridColumnStyle In MSGrid.TableStyles(0).GridColumnStyles
            If Column.MappingName = MappingName Then
                GetMSGridColumnIndexByMappingName = i
                Exit For
            Else
                i += 1
            End If
        Next
    End Function

    ''' <summary>
    ''' Selects the row under the mouse position of the event and returns its index. HitTest reports
    ''' -1 for points outside any data row, such as the header or the empty area; then nothing is
    ''' selected and -1 is returned.
    ''' </summary>
    Public Function SelectMSGridRow(ByVal MSGrid As DataGrid, ByVal e As System.Windows.Forms.MouseEventArgs) As Integer
        Dim RowIndex As Integer

        RowIndex = MSGrid.HitTest(e.X, e.Y).Row
        If RowIndex >= 0 Then
            MSGrid.Select(RowIndex)
        End If
        Return RowIndex
    End Function
    ''' <summary>
    ''' Hides the main-form commands through FormatForm, then formats each list form, the add form
    ''' and the Stoffliste form with fixed arguments. The edit forms are formatted when
    ''' EditPraeparat, EditFBD or EditMasterdossier runs instead.
    ''' </summary>
    Public Sub FormatForms()
        FormatForm()
        Me.SoldeNorForm.FormatForm(True, False)
        Me.KPAFirmenbasisdossierMainForm.FormatForm(True)
        Me.KPAMasterdossierMainForm.FormatForm(True)
        Me.KPAMasterdossierHinzufuegenForm.FormatForm()
        Me.KPAStofflisteForm.FormatForm(True, True)
    End Sub

    ''' <summary>
    ''' These four commands are hidden every time FormatForm runs; their click handlers stay
    ''' attached.
    ''' </summary>
    Public Sub FormatForm()
        Me.SpracheCommand.Visible = False
        Me.DateiStoffTabellenExportiern.Visible = False
        Me.DateiExportlisteErstellenCommand.Visible = False
        Me.ExportFBDPraepCommand.Visible = False
    End Sub

    ''' <summary>
    ''' Sets up the preparation edit form for one edit session and then formats it. A new
    ''' preparation starts as not saved and an existing one as saved. FormatForm is called last,
    ''' after all the flags are set.
    ''' </summary>
    Public Sub EditPraeparat(ByVal Einzelmittel As Boolean, ByVal NeuesPraeparat As Boolean, Optional ByVal ReadOnlyModus As Boolean = False, Optional ByVal PraeparatFreigegeben As Boolean = False)
        Me.KPAPraeparateEditForm.NeuesPraeparat = NeuesPraeparat
        Me.KPAPraeparateEditForm.PraeparatGespeichert = Not NeuesPraeparat
        Me.KPAPraeparateEditForm.Einzelmittel = Einzelmittel
        Me.KPAPraeparateEditForm.ReadOnlyModus = ReadOnlyModus
        Me.KPAPraeparateEditForm.PraeparatFreigegeben = PraeparatFreigegeben

        Me.KPAPraeparateEditForm.FormatForm()
    End Sub

    ''' <summary>
    ''' Passes the new-or-existing flag to the FBD edit form and formats it. A False result from
    ''' FormatForm, or any exception, makes the method return False without showing a message.
    ''' </summary>
    Public Function EditFBD(ByVal NeuesFBD As Boolean) As Boolean
        Dim IsError As Boolean

        Try
            Me.KPAFirmenbasisdossierEditForm.NeuesFBD = NeuesFBD

            If Not Me.KPAFirmenbasisdossierEditForm.FormatForm Then Throw New Exception

        Catch exp As Exception
            IsError = True

        End Try

        'Return IsError false, wenn keine Fehler aufgetreten sind
        Return Not IsError

    End Function

    ''' <summary>
    ''' Collects the export tables inside a transaction on the configured database, asks for a
    ''' target file and writes the data set there as indented ISO-8859-1 XML without schema. It
    ''' commits only after the file is written and closed. A cancelled dialog takes the same path as
    ''' an error: rollback, RejectChanges on OFFLINE_PRP and OFFLINE_MDO, and a False result.
    ''' Finally closes whichever connection was opened, on every path.
    ''' </summary>
    Private Function PraeparatMeldungenExportieren() As Boolean
        Dim IsError As Boolean
        Dim AccessTransaction As OleDbTransaction
        Dim OraTransaction As OracleTransaction
        Dim SaveFileDialog As New SaveFileDialog
        Dim tmpExportDataSet As DataSet = New DataSet


        Try
            Dim XMLWriter1 As XmlTextWriter
            Dim fs As FileStream
            ' Holds either the Access or the Oracle transaction as Object, so ExportTables takes a
            ' single argument for both database types.
            Dim transaction As Object
            If Me.ZalteNia.DBType = Global.ZalteNia.ZalteNia.DBTypeEnumeration.Access Then
                mZalteNia.AccessConnection.Open()
                AccessTransaction = Me.ZalteNia.AccessConnection.BeginTransaction
                transaction = AccessTransaction
            Else
                Me.ZalteNia.OracleConnection.Open()
                OraTransaction = Me.ZalteNia.OracleConnection.BeginTransaction
                transaction = OraTransaction
            End If

            'Relevante Tabellen ins Export Dataset laden
            If Not Me.ZalteNia.ExportTables(tmpExportDataSet, transaction) Then Throw New Exception()

            'Relevante Tabellen ins Export File schreiben

            SaveFileDialog.InitialDirectory = mKPAGlobals.DefaultExportPath
            SaveFileDialog.FileName = mKPAGlobals.DefaultExportFileName
            SaveFileDialog.Title = MLString.ml_string(40, "Export-Datei speichern unter")
            SaveFileDialog.Filter = "XML-Files (*.xml)|*.xml"

            ' A cancelled dialog throws an empty exception only to reach the rollback in the catch
            ' block; the caller then shows its not-exported message.
            If Not SaveFileDialog.ShowDialog = DialogResult.OK Then Throw New Exception()

            ' FileMode.Create replaces an existing file, and XmlTextWriter.Close below also closes
            ' this stream.
            fs = New FileStream(SaveFileDialog.FileName, FileMode.Create)

            XMLWriter1 = New XmlTextWriter(fs, System.Text.Encoding.GetEncoding("ISO-8859-1"))
            XMLWriter1.Formatting = Formatting.Indented
            tmpExportDataSet.WriteXml(XMLWriter1)
            XMLWriter1.Close()

            Select Case Me.ZalteNia.DBType
                Case Global.ZalteNia.ZalteNia.DBTypeEnumeration.Oracle
                    OraTransaction.Commit()
                Case Global.ZalteNia.ZalteNia.DBTypeEnumeration.Access
                    AccessTransaction.Commit()
            End Select

            'Änderungen in den Hauptdatentabellen sichern
            'dürften bereits beim durchlauf gesichert worden sein.
            Me.ZalteNia.MainDataSet.Tables("OFFLINE_PRP").AcceptChanges()
            ' After the commit, both in-memory tables are marked unchanged; on failure the catch
            ' block discards their pending changes instead.
            Me.ZalteNia.MainDataSet.Tables("OFFLINE_MDO").AcceptChanges()

        Catch exp As System.Exception
            IsError = True

            Select Case Me.ZalteNia.DBType
                Case Global.ZalteNia.ZalteNia.DBTypeEnumeration.Oracle
                    If OraTransaction IsNot Nothing Then OraTransaction.Rollback()
                Case Global.ZalteNia.ZalteNia.DBTypeEnumeration.Access
                    If AccessTransaction IsNot Nothing Then AccessTransaction.Rollback()
            End Select
            'Änderungen verwerfen bei Fehler
            Me.ZalteNia.MainDataSet.Tables("OFFLINE_PRP").RejectChanges()
            Me.ZalteNia.MainDataSet.Tables("OFFLINE_MDO").RejectChanges()


        Finally
            Select Case Me.ZalteNia.DBType
                Case Global.ZalteNia.ZalteNia.DBTypeEnumeration.Oracle
                    If Me.ZalteNia.OracleConnection.State = ConnectionState.Open Then
                        Me.ZalteNia.OracleConnection.Close()
                    End If

                Case Global.ZalteNia.ZalteNia.DBTypeEnumeration.Access
                    If Me.ZalteNia.AccessConnection.State = ConnectionState.Open Then
                        Me.ZalteNia.AccessConnection.Close()
                    End If

            End Select
        End Try

        'Return IsError false, wenn keine Fehler aufgetreten sind
        Return Not IsError
    End Function

    ''' <summary>
    ''' Fills six tables into a fresh data set through ZalteNia's Fill methods and stops at the
    ''' first one that returns False, throwing with a message. It then asks for the file and writes
    ''' the data set there with DataSet.WriteXml(path), without schema and without the ISO-8859-1
    ''' writer used by the preparation export. Cancelling the dialog returns False without a message
    ''' here, and the click handler then reports that nothing was exported.
    ''' </summary>
    Private Function StoffTabellenExportieren() As Boolean
        Dim IsError As Boolean = False
        Dim ThisMethod As String = "'" & mModuleName & "StoffTabellenExportieren'"
        Dim SaveFileDialog As New SaveFileDialog


        Dim tmpExportDataSet As DataSet = New DataSet

        Try

            'Relevante Tabellen ins Export Dataset laden
            If Not Me.ZalteNia.FillStoffExImpTable(tmpExportDataSet) Then Throw New Exception(MLString.ml_string(41, "Fehler beim Füllen des DataSets"))
            If Not Me.ZalteNia.FillStoffBezeichnungExImpTable(tmpExportDataSet) Then Throw New Exception(MLString.ml_string(41, "Fehler beim Füllen des DataSets"))
            If Not Me.ZalteNia.FillStoffMeldeverfahrenExImpTable(tmpExportDataSet) Then Throw New Exception(MLString.ml_string(41, "Fehler beim Füllen des DataSets"))
            If Not Me.ZalteNia.FillStoffSynonymExImpTable(tmpExportDataSet) Then Throw New Exception(MLString.ml_string(41, "Fehler beim Füllen des DataSets"))
            If Not Me.ZalteNia.FillStoffListOfNamesExImpTable(tmpExportDataSet) Then Throw New Exception(MLString.ml_string(41, "Fehler beim Füllen des DataSets"))
            If Not Me.ZalteNia.FillFensavoParameterTable(tmpExportDataSet) Then Throw New Exception(MLString.ml_string(41, "Fehler beim Füllen des DataSets"))

            'Relevante Tabellen ins Export File schreiben
            SaveFileDialog.InitialDirectory = mKPAGlobals.DefaultExportPath
            SaveFileDialog.FileName = MLString.ml_string(42, "Stofftabellen")
            SaveFileDialog.Title = MLString.ml_string(43, "Stoff-Export-Datei speichern unter")
            SaveFileDialog.Filter = "XML-Files (*.xml)|*.xml"

            'User Dialog Cancel -> Raus hier
            If Not SaveFileDialog.ShowDialog = DialogResult.OK Then
                Return False
            Else
                'XML File
                tmpExportDataSet.WriteXml(SaveFileDialog.FileName)
            End If

        Catch excpt As Exception
            IsError = True
            MessageBox.Show(MLString.ml_string(21, "Unerwarteter Fehler in ") & ThisMethod & ControlChars.NewLine & _
                excpt.Message, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        'Return IsError false, wenn keine Fehler aufgetreten sind
        Return Not IsError
    End Function

    ''' <summary>
    ''' Sets the three flags on the masterdossier edit form and then formats it, with FormatForm
    ''' called after all flags are in place.
    ''' </summary>
    Public Sub EditMasterdossier(ByVal NeuesMDO As Boolean, ByVal InVerwendung As Boolean, ByVal StatusNeu As Boolean)
        Me.KPAMasterdossierEditForm.NeuesMDO = NeuesMDO
        Me.KPAMasterdossierEditForm.InVerwendung = InVerwendung
        Me.KPAMasterdossierEditForm.StatusNeu = StatusNeu
        Me.KPAMasterdossierEditForm.FormatForm()
    End Sub

    ''' <summary>
    ''' Decides for each key press whether a numeric text box accepts the character. It allows
    ''' digits, the three control codes, a minus sign when NegativeValues is True, and one decimal
    ''' separator when DecimalValues is True. A rejected key sets e.Handled so the text box drops
    ''' it; accepted keys leave e.Handled unchanged. The separator is the first character of the
    ''' current culture's CurrencyDecimalSeparator, compared by its Asc code. Text is the box
    ''' content before the key; the caret position is not considered.
    ''' </summary>
    Public Function IsNumericTextBoxInput(ByVal e As System.Windows.Forms.KeyPressEventArgs, ByVal Text As String, ByVal NegativeValues As Boolean, ByVal DecimalValues As Boolean) As Boolean
        Dim IntegerKeyAscii As Integer
        Dim DecimalsKeyAscii As String = _
        System.Globalization.NumberFormatInfo.CurrentInfo.CurrencyDecimalSeparator
        IntegerKeyAscii = Asc(DecimalsKeyAscii)

        Select Case Asc(e.KeyChar)
            Case 3, 8, 22
                'Handle zulässige (Strg-C, Backspace, Strg-V)
                Return True
            ' Asc codes 48 to 57 are the digits 0 to 9 and are accepted at any position.
            Case 48 To 57
                'Zahlen zulassen
                Return True
            ' Code 45 is the minus sign. With NegativeValues True, Text "" accepts it and Text
            ' "12" rejects it; with NegativeValues False it is always rejected.
            Case 45
                'Bei Minusvorzeichen folgende bedingungen zulassen
                'Minuszeichen nur an 1. Stelle zulassen, nur wenn negative Werte erlaubt
                If NegativeValues Then
                    If Text.Length = 0 Then
                        'Negative Werte erlauben
                        Return True
                    Else
                        e.Handled = True
                        Return False
                    End If
                Else
                    e.Handled = True
                    Return False
                End If
            ' This case matches the culture's separator. Examples with separator ",": Text ""
            ' rejects it, Text "-" rejects it, Text "12" accepts it, and Text "1,2" rejects it
            ' because a separator is already there. With DecimalValues False it is always
            ' rejected.
            Case IntegerKeyAscii
                'Ist Komma erlaubt
                If DecimalValues Then
                    'Komma nicht an erster Stelle und nicht direkt nach dem Minuszeichen
                    If Text.Length = 0 Then
                        e.Handled = True
                        Return False
                    ElseIf Text.Length = 1 And Text.ToCharArray(0, 1)(0) = "-" Then
                        e.Handled = True
                        Return False
                    Else
                        If Text.IndexOf(DecimalsKeyAscii) = -1 Then
                            'nur 1 Komma im Text erlaubt
                            Return True
                        Else
                            e.Handled = True
                            Return False

                        End If
                    End If
                Else
                    e.Handled = True
                    Return False
                End If
            ' Every other key, letters and spaces included, is rejected and swallowed.
            Case Else
                e.Handled = True
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Only EditMasterdossierMode acts on the passed manager: the masterdossier edit form receives
    ''' it as BM and rebinds its controls through DoDataBindings. The other modes are listed without
    ''' statements, so a manager passed for them is ignored. Exceptions are shown in a message and
    ''' not passed on to the caller.
    ''' </summary>
    Private Sub SetBindingManager(ByVal BM As BindingManagerBase, ByVal Mode As KPAGlobals.KPAGlobals.MainModeEnumeration)
        Dim ThisMethod As String = "'" & mModuleName & "SetBindingManager'"
        Try
            Select Case Mode
                Case Global.KPAGlobals.KPAGlobals.MainModeEnumeration.EditMasterdossierMode
                    Me.mKPAMasterdossierEditForm.BM = BM
                    Me.mKPAMasterdossierEditForm.DoDataBindings()
                Case Global.KPAGlobals.KPAGlobals.MainModeEnumeration.EditFirmenbasisdossierMode

                Case Global.KPAGlobals.KPAGlobals.MainModeEnumeration.EditPraeparatMode

                Case Global.KPAGlobals.KPAGlobals.MainModeEnumeration.EditMasterdossierHinzufuegenMode

                Case Global.KPAGlobals.KPAGlobals.MainModeEnumeration.FirmenbasisdossierMode

                Case Global.KPAGlobals.KPAGlobals.MainModeEnumeration.MasterdossierMode

                Case Global.KPAGlobals.KPAGlobals.MainModeEnumeration.NothingSelectedMode

                Case Global.KPAGlobals.KPAGlobals.MainModeEnumeration.PraeparatMode

            End Select
        Catch excpt As Exception
            MessageBox.Show(MLString.ml_string(21, "Unerwarteter Fehler in ") & ThisMethod & ControlChars.NewLine & _
           excpt.Message, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the preparation id to the edit form; nothing else is changed or formatted here.
    ''' </summary>
    Public Sub SetPRPIDelegate(ByVal PRP_ID As String)
        Me.KPAPraeparateEditForm.PRP_ID = PRP_ID
    End Sub
    ''' <summary>
    ''' Rebuilds the filter sheet with one column per main-sheet column in the same order, copying
    ''' Tag, visibility and alignment but not width. ResizeFPFilterSpread copies the widths later by
    ''' matching Tags. Because the order is the same, filter column i corresponds to main column i,
    ''' which AdaptFPLeftColumn relies on. The Tag also becomes the field name in
    ''' CreateFPFilterString.
    ''' </summary>
    Public Function CreateFPFilterSpread(ByVal MainSpread As SheetView, ByRef FilterSpread As SheetView) As Boolean
        Dim IsError As Boolean
        Dim ThisMethod As String = "'" & mModuleName & "CreateFPFFilterSpread'"

        Try
            Dim RefPraepSpreadColumn As Column
            ' Setting Columns.Count to 0 removes every existing filter column, so repeated calls
            ' do not pile up columns.
            FilterSpread.Columns.Count = 0

            For ColIndex As Integer = 0 To MainSpread.Columns.Count - 1
                RefPraepSpreadColumn = MainSpread.Columns(ColIndex)
                ' Each new column is added at the current end, so the filter columns follow the
                ' main sheet's order.
                FilterSpread.Columns.Add(FilterSpread.Columns.Count, 1)
                With FilterSpread.Columns(FilterSpread.Columns.Count - 1)
                    .Tag = RefPraepSpreadColumn.Tag
                    .Visible = RefPraepSpreadColumn.Visible
                    .HorizontalAlignment = RefPraepSpreadColumn.HorizontalAlignment
                    .VerticalAlignment = RefPraepSpreadColumn.VerticalAlignment
                End With
            Next

        Catch excpt As Exception
            IsError = True
            MessageBox.Show(MLString.ml_string(21, "Unerwarteter Fehler in ") & ThisMethod & ControlChars.NewLine & _
                excpt.Message, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        'Kein Fehler?
        Return Not IsError

    End Function

    ''' <summary>
    ''' For each filter column, finds the main-sheet column with the same Tag through
    ''' GetColumnByIdentification and copies its width, matching by Tag rather than by position. The
    ''' first failure ends the loop, shows a message and returns False.
    ''' </summary>
    Public Function ResizeFPFilterSpread(ByVal MainSheetView As SheetView, ByRef FilterSheetView As SheetView) As Boolean
        Dim ISError As Boolean
        Dim ThisMethod As String = "'" & mModuleName & "ResizeFPFilterSpread'"

        Try
            Dim LoopFilterColumn As Column
            Dim RefMainColumn As Column

            For Each LoopFilterColumn In FilterSheetView.Columns

                RefMainColumn = Me.KPAGlobals.FarpointUtilities.GetColumnByIdentification(MainSheetView, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, LoopFilterColumn.Tag)
                LoopFilterColumn.Width = RefMainColumn.Width
            Next
        Catch excpt As Exception
            ISError = True
            MessageBox.Show(MLString.ml_string(21, "Unerwarteter Fehler in ") & ThisMethod & ControlChars.NewLine & _
                excpt.Message, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Not ISError
    End Function
    ''' <summary>
    ''' Keeps the filter spread scrolled in step with the main sheet. When the main sheet's first
    ''' visible column changes to e.NewLeft, that column's Tag is looked up to get its index, and
    ''' viewport 0 of the filter spread is scrolled to the same index. Example: main column 4, with
    ''' a Tag, becomes leftmost, so the filter spread's left column becomes 4. If the new left
    ''' column has no Tag, RefMainColumnIndex keeps its initial 0 and the filter spread scrolls back
    ''' to its first column.
    ''' </summary>
    Public Function AdaptFPLeftColumn(ByVal MainSheetView As SheetView, ByVal FilterSheetView As FpSpread, ByVal e As LeftChangeEventArgs) As Boolean
        Dim IsError As Boolean
        Dim ThisMethod As String = "'" & mModuleName & "AdaptFPLeftColumn'"
        Dim RefMainColumnID As String
        Dim RefMainColumnIndex As Integer
        Try
            If MainSheetView.Columns(e.NewLeft).Tag IsNot Nothing Then
                RefMainColumnID = MainSheetView.Columns(e.NewLeft).Tag
                RefMainColumnIndex = Me.KPAGlobals.FarpointUtilities.GetColumnByIdentification(MainSheetView, FarpointUtilities.FarpointUtilities.ColumnIdentification.Tag, RefMainColumnID).Index

            End If
            FilterSheetView.SetViewportLeftColumn(0, RefMainColumnIndex)

        Catch excpt As Exception
            IsError = True
            MessageBox.Show(MLString.ml_string(21, "Unerwarteter Fehler in ") & ThisMethod & ControlChars.NewLine & _
                excpt.Message, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return Not IsError
    End Function

    ''' <summary>
    ''' Builds a filter expression from row 0 of the filter sheet. Each visible column with a
    ''' non-blank, trimmed value adds Tag = 'value', or Tag &lt;&gt; 'value' when NegativeFilter is
    ''' True, and the conditions are joined with AND. A first pass records the last visible column
    ''' that has a value, so no AND follows the final condition. Example: visible columns tagged
    ''' PRP_NAME, PST_NAME and THR_ID with the values "Test", empty and "O'K" give PRP_NAME = 'Test'
    ''' AND THR_ID = 'O''K'.
    ''' </summary>
    Public Function CreateFPFilterString(ByVal FilterSpread As SheetView, ByVal NegativeFilter As Boolean) As String
        Dim ThisMethod As String = "'" & mModuleName & "CreateFPFilterSpread'"
        Dim lloopFilterColumn As Column
        Dim FilterCriteria As New StringBuilder
        Dim lLoopFilterText As String
        Dim LastColumnIndex As Integer
        Try


            For Each lloopFilterColumn In FilterSpread.Columns
                If lloopFilterColumn.Visible Then
                    lLoopFilterText = FilterSpread.Cells(0, lloopFilterColumn.Index).Value
                    ' VB treats an empty string as equal to Nothing, so empty cells are skipped.
                    ' This first pass does not trim the value; the second pass does.
                    If lLoopFilterText <> Nothing Then
                        'Try to remember last column Index with Filtercontents
                        LastColumnIndex = lloopFilterColumn.Index
                    End If
                End If
            Next

            For Each lloopFilterColumn In FilterSpread.Columns
                'Only interested in visible Columns
                If lloopFilterColumn.Visible Then
                    lLoopFilterText = FilterSpread.Cells(0, lloopFilterColumn.Index).Value

                    'Trim removes leading and trailing spaces.
                    lLoopFilterText = Trim(lLoopFilterText)
                    'Only interested in filled fields
                    If lLoopFilterText <> Nothing Then
                        FilterCriteria.Append(lloopFilterColumn.Tag)
                        If Not NegativeFilter Then
                            FilterCriteria.Append(" = '")
                        Else
                            FilterCriteria.Append(" <> '")
                        End If

                        ' Single quotes in the value are doubled so it stays one quoted literal;
                        ' O'K becomes 'O''K'.
                        FilterCriteria.Append(lLoopFilterText.Replace("'", "''"))
                        FilterCriteria.Append("'")
                        'Add "And" to the end of the filterstring if last Columnindex
                        '>filteredColumnindex i.e. if there are more filtered columns
                        '  to the right
                        If lloopFilterColumn.Index < LastColumnIndex Then
                            FilterCriteria.Append(" AND ")
                        End If
                    End If
                End If
            Next

            Return FilterCriteria.ToString

        Catch excpt As Exception
            ' After this message the function ends without a Return, so the caller receives
            ' Nothing instead of a filter string.
            MessageBox.Show(MLString.ml_string(21, "Unerwarteter Fehler in ") & ThisMethod & ControlChars.NewLine & _
                excpt.Message, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    ''' <summary>
    ''' Shows the not-exported message for any False result, a cancelled save dialog included. For
    ''' errors, StoffTabellenExportieren has already shown its own message.
    ''' </summary>
    Private Sub DateiStoffTabellenExportiern_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles DateiStoffTabellenExportiern.Click
        If Not StoffTabellenExportieren() Then
            MessageBox.Show(MLString.ml_string(44, "Stofftabellen wurden nicht exportiert!"), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub DateiStammdatenImportierenCommand_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles DateiStammdatenImportierenCommand.Click
        ' StoffTabellenImportieren returns False for a cancelled file dialog and for exceptions.
        ' After a failed UpdateStammdatenTabellen it shows its own message and returns True, so no
        ' second message appears here.
        If Not StoffTabellenImportieren() Then
            MessageBox.Show(MLString.ml_string(45, "Import/Update der Stammdaten fehlgeschlagen!"), MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    ''' <summary>
    ''' Lets the user pick an XML file and passes its path to ZalteNia.UpdateStammdatenTabellen. A
    ''' failed update only shows a message. A successful one shows a restart notice, writes the
    ''' parameter table through the parameter adapter and closes the window without the exit
    ''' question. A cancelled dialog returns False.
    ''' </summary>
    Private Function StoffTabellenImportieren() As Boolean
        Dim IsError As Boolean = False
        Dim ThisMethod As String = "'" & mModuleName & "StoffTabellenImportieren'"
        Dim ErrorMessage As New StringBuilder

        Try

            Dim OpenUpdateFileDialog As New OpenFileDialog()
            OpenUpdateFileDialog.Filter = "XML-Files (*.xml)|*.xml"
            OpenUpdateFileDialog.Title = MLString.ml_string(17, "Stammdaten importieren")

            Dim FilePath As String

            If OpenUpdateFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                FilePath = OpenUpdateFileDialog.FileName
            Else
                Return False
            End If

            Me.Cursor = Cursors.WaitCursor
            If Not Me.ZalteNia.UpdateStammdatenTabellen(FilePath) Then
                MessageBox.Show(MLString.ml_string(46, "Import von neuen Stammdaten fehlgeschlagen!"), MLString.ml_string(47, "Update Stammdaten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else

                MessageBox.Show(MLString.ml_string(48, "Import von neuen Stammdaten erfolgreich!") & ControlChars.NewLine & _
                    ControlChars.NewLine & MLString.ml_string(49, "FENSAVO wird jetzt beendet und muss neu gestartet werden."), _
                    MLString.ml_string(47, "Update Stammdaten"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' The restart notice has already been shown at this point. The adapter is cast to
                ' OleDbDataAdapter; if the cast or the write throws, the catch shows the error and
                ' the window stays open.
                CType(Me.ZalteNia.mFensavoParameterAdapter, OleDbDataAdapter).Update(Me.ZalteNia.MainDataSet.Tables("FENSAVO_PARAMS"))

                ' Skips the exit question; the Closing handler resets the flag again.
                mCloseWithoutQuestion = True
                Me.Close()

            End If

            Me.Cursor = Cursors.Default

        Catch excpt As Exception
            IsError = True
            MessageBox.Show(MLString.ml_string(21, "Unerwarteter Fehler in ") & ThisMethod & ControlChars.NewLine & _
                excpt.Message, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            ' Resets the cursor on every path, including the Return False after a cancelled
            ' dialog, because Finally also runs for returns inside Try.
            Me.Cursor = Cursors.Default
        End Try

        'Return IsError false, wenn keine Fehler aufgetreten sind
        Return Not IsError
    End Function

    ''' <summary>
    ''' Returns the Stoffliste form created in the constructor. It is the only child form outside
    ''' MainPanel, so mode changes never show or hide it.
    ''' </summary>
    Public Function GetKPAStoffListeForm() As System.Windows.Forms.Form
        Return Me.mKPAStofflisteForm
    End Function

    ''' <summary>
    ''' Creates a new PrintReportForm on every call, turns on column headers, grid lines and the
    ''' print dialog in its sheet's PrintInfo, and shows it modeless. FormatForm hides the command
    ''' that leads here.
    ''' </summary>
    Private Sub CreateExportList()
        Dim ThisMethod As String = "'" & mModuleName & "CreateExportList'"
        Try

            mPrintReportForm = New PrintReportForm(Me.KPAGlobals, Me.ZalteNia)
            With mPrintReportForm.PrintReportSpread_Sheet1.PrintInfo
                .ShowColumnHeaders = True
                .ShowGrid = True
                .ShowPrintDialog = True
            End With
            mPrintReportForm.Show()

        Catch ex As Exception
            MessageBox.Show(MLString.ml_string(21, "Unerwarteter Fehler in ") & ThisMethod & ControlChars.NewLine & _
                 ex.Message, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

#End Region


#Region "Multilingual"

    ''' <summary>
    ''' Sets each menu command and command-link text through MLString.ml_string, each call with a
    ''' number and a German text. Entries that show the same text share a number, e.g. 9 for the
    ''' Datei menu and its link, and 16 for both Beenden entries.
    ''' </summary>
    Private Sub ml_UpdateControls()
        'Update texts

        'Fenstertitel
        Me.Text = MLString.ml_string(7, "Fensavo Offline")

        'CommandLinks im Datei-Menu
        Me.DateiStammdatenImportierenCommandLink.Text = MLString.ml_string(13, "Stammdaten importieren ...")
        Me.DateiStoffTabllenExportierenCommandLink.Text = MLString.ml_string(14, "Stoff Tabellen exportieren ...")
        Me.DateiPraeparatmeldungenExportierenCommandLink.Text = MLString.ml_string(15, "Freigegebene Daten exportieren ...")
        Me.DateiBeendenCommandLink.Text = MLString.ml_string(16, "Beenden")

        'DateiCommandMenu
        Me.DateiCommandMenu.Text = MLString.ml_string(9, "Datei")
        'DateiStammdatenImportierenCommand
        Me.DateiStammdatenImportierenCommand.Text = MLString.ml_string(17, "Stammdaten importieren")
        'DateiPraeparatmeldungenExportierenCommand
        Me.DateiPraeparatmeldungenExportierenCommand.Text = MLString.ml_string(18, "Präparatmeldungen exportieren ...")
        'DateiBeendenCommand
        Me.DateiBeendenCommand.Text = MLString.ml_string(16, "Beenden")
        'MasterdossiersCommandMenu
        Me.MasterdossiersCommandMenu.Text = MLString.ml_string(11, "Masterdossiers ...")
        'FirmenbasisdossiersCommandMenu
        Me.FirmenbasisdossiersCommandMenu.Text = MLString.ml_string(10, "Firmenbasisdossiers ...")
        'PraeparateCommandMenu
        Me.PraeparateCommandMenu.Text = MLString.ml_string(12, "Präparate ...")
        'InfoCommandMenu
        Me.InfoCommandMenu.Text = MLString.ml_string(1, "Info")
        Me.DateiStoffTabellenExportiern.Text = MLString.ml_string(14, "Stoff Tabellen exportieren ...")
        'CommandLinks
        'DateiCommandLink
        Me.DateiCommandLink.Text = MLString.ml_string(9, "Datei")
        'FirmenbasisDossiersCommandLink
        Me.FirmenbasisDossiersCommandLink.Text = MLString.ml_string(10, "Firmenbasisdossiers ...")
        'MasterdossiersCommandLink
        Me.MasterdossiersCommandLink.Text = MLString.ml_string(11, "Masterdossiers ...")
        'PraeparateCommandLink
        Me.PraeparateCommandLink.Text = MLString.ml_string(12, "Präparate ...")
        'InfoCommandLink
        Me.InfoCommandLink.Text = MLString.ml_string(1, "Info")
        'Menus
        'MainMenu
        Me.MainMenu.Text = MLString.ml_string(8, "C1MainMenu1")

    End Sub

#End Region

#Region "Language"
    ''' <summary>
    ''' Opens the language selection dialog modally without an owner; its result is not used here.
    ''' FormatForm hides this command.
    ''' </summary>
    Private Sub SpracheCommand_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles SpracheCommand.Click

        Dim Sprache As New SprachAuswahlForm

        Sprache.ShowDialog()

    End Sub
#End Region

#Region "Export Praep für FBD"
    ''' <summary>
    ''' Fills a new data set through ExportChangeFBDTables and writes it, without asking, to
    ''' FBDPraepExport.xml in the application base directory, replacing an earlier file with that
    ''' name.
    ''' </summary>
    Private Sub ExportFBDPraepCommand_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles ExportFBDPraepCommand.Click
        Dim oDatSetFBD As DataSet = New DataSet

        Me.ZalteNia.ExportChangeFBDTables(oDatSetFBD)

        oDatSetFBD.WriteXml(AppDomain.CurrentDomain.BaseDirectory + "FBDPraepExport.xml")

    End Sub
#End Region

#Region "Import Herstellvorschriften"
    ''' <summary>
    ''' Runs the Herstellverfahren import for a user-chosen XML file and reports the result.
    ''' ImportHSV sets restartRequired only after a committed database update; then the message adds
    ''' the restart notice and the window closes without the exit question. A cancelled file dialog
    ''' leaves without any message.
    ''' </summary>
    Private Sub HerstellvorschriftenImportierenCommand_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles HerstellvorschriftenImportierenCommand.Click
        Dim ThisMethod As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name

        Try
            Dim openHSVFileDialog As New OpenFileDialog
            openHSVFileDialog.Filter = "XML-Files (*.xml)|*.xml"
            openHSVFileDialog.Title = MLString.ml_string(144, "Firmenbasisdossiers importieren")

            Dim FilePath As String
            If openHSVFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                FilePath = openHSVFileDialog.FileName
            Else
                Exit Sub
            End If

            Dim isSuccess As String
            Dim restartRequired As Boolean = False
            Dim strFensavoClose As String

            If Me.ImportHSV(FilePath, restartRequired) Then
                isSuccess = MLString.ml_string(145, "erfolgreich")
            Else
                isSuccess = MLString.ml_string(146, "nicht erfolgreich")
            End If

            strFensavoClose = MLString.ml_string(147, "Der Import von Herstellverfahren war ") & isSuccess

            If restartRequired Then
                strFensavoClose += ControlChars.NewLine & MLString.ml_string(49, "FENSAVO wird jetzt beendet und muss neu gestartet werden.")
            End If

            MsgBox(strFensavoClose, MsgBoxStyle.Information, "")

            If restartRequired Then
                mCloseWithoutQuestion = True
                Me.Close()
            End If

        Catch excpt As Exception
            MessageBox.Show(MLString.ml_string(21, "Unerwarteter Fehler in ") & ThisMethod & ControlChars.NewLine & _
                 excpt.Message, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

#End Region

#Region "Import Firmenbasisdossiers"
    ''' <summary>
    ''' Follows the same steps as the Herstellverfahren handler but calls ImportFBD. ImportFBD also
    ''' sets restartRequired before merging and in its catch block, so a failure message can carry
    ''' the restart notice too and close the window.
    ''' </summary>
    Private Sub FBDImportierenCommand_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles FBDImportierenCommand.Click
        Dim ThisMethod As String = "'" & mModuleName & System.Reflection.MethodBase.GetCurrentMethod.Name

        Try
            Dim openFBDFileDialog As New OpenFileDialog()
            openFBDFileDialog.Filter = "XML-Files (*.xml)|*.xml"
            openFBDFileDialog.Title = MLString.ml_string(144, "Firmenbasisdossiers importieren")

            Dim FilePath As String
            If openFBDFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                FilePath = openFBDFileDialog.FileName
            Else
                Exit Sub
            End If

            Dim isSuccess As String
            Dim restartRequired As Boolean = False
            Dim strFensavoClose As String

            If Me.ImportFBD(FilePath, restartRequired) Then
                isSuccess = MLString.ml_string(145, "erfolgreich")
            Else
                isSuccess = MLString.ml_string(146, "nicht erfolgreich")
            End If

            strFensavoClose = MLString.ml_string(148, "Der Import von Firmenbasisdossiers war ") & isSuccess

            If restartRequired Then
                strFensavoClose += ControlChars.NewLine & MLString.ml_string(49, "FENSAVO wird jetzt beendet und muss neu gestartet werden.")
            End If

            MsgBox(strFensavoClose, MsgBoxStyle.Information, "")

            If restartRequired Then
                mCloseWithoutQuestion = True
                Me.Close()
            End If

        Catch excpt As Exception
            MessageBox.Show(MLString.ml_string(21, "Unerwarteter Fehler in ") & ThisMethod & ControlChars.NewLine & _
                 excpt.Message, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Imports Firmenbasisdossiers with their masterdossiers and preparations from an XML file. It
    ''' loads the file, drops preparations with THR_ID "11" and their OFFLINE_ZUS rows, and refuses
    ''' FBD or MDO numbers that already exist locally. It then merges the tables into MainDataSet,
    ''' refuses the import if the merge changed or deleted existing rows, and inserts the result in
    ''' one Access transaction. False means the import was refused or failed; restartRequired tells
    ''' the caller to close the window.
    ''' </summary>
    Private Function ImportFBD(ByVal importFilePath As String, ByRef restartRequired As Boolean) As Boolean
        Dim IsError As Boolean = False
        Dim ThisMethod As String = "'" & mModuleName & "ImportFBD'"
        Dim oleTransaction As OleDbTransaction

        restartRequired = False

        Try

            Dim importDataSet As DataSet = New DataSet
            Dim key As String
            Dim abort As Boolean = False
            Dim encrypter As KPAEncryption.KPAEncryption

            Me.Cursor = Cursors.WaitCursor

            If Not Me.ZalteNia.ImportTables(importDataSet, importFilePath) Then
                ' A failed ImportTables ends the function with its default result False and no
                ' message from here. Finally still resets the cursor, and restartRequired stays
                ' False.
                Exit Function
            End If

            ' Removes every OFFLINE_PRP row whose THR_ID equals the string "11" and, through the
            ' collected PRP_IDs, every OFFLINE_ZUS row of those preparations. Equals compares the
            ' boxed value with a String, so a value stored as another type never matches. Both row
            ' sets are copied into lists before any Delete, so deleting does not disturb the
            ' enumeration. Any exception here, such as a missing table or a repeated PRP_ID, is
            ' swallowed and the import goes on.
            Try

                Dim prpDic As New Dictionary(Of String, String)
                Dim cprpRows As List(Of DataRow) = (From cprp As DataRow In importDataSet.Tables("OFFLINE_PRP") _
                                                Where cprp("THR_ID").Equals("11")).ToList

                If Not cprpRows Is Nothing Then
                    For Each row As DataRow In cprpRows
                        prpDic.Add(row("PRP_ID"), row("PRP_ID"))
                        row.Delete()
                    Next
                End If

                Dim zusRows As List(Of DataRow) = (From cprp As DataRow In importDataSet.Tables("OFFLINE_ZUS") _
                                                   Where prpDic.ContainsKey(cprp("PRP_ID"))).ToList

                If Not zusRows Is Nothing Then
                    For Each row As DataRow In zusRows
                        row.Delete()
                    Next
                End If

            Catch exc As Exception
            End Try

            ' Each FBD_NUMMER in the file is looked up in the local OFFLINE_FBD table, with single
            ' quotes doubled, and the first number already present aborts the import. A file
            ' without an OFFLINE_FBD table is refused as well.
            If importDataSet.Tables.Contains("OFFLINE_FBD") Then

                ' Prüfung ob FBD_Nummer schon vorhanden ist, wenn ja, Abbruch.
                For Each FbdRow As DataRow In importDataSet.Tables("OFFLINE_FBD").Rows
                    key = FbdRow("FBD_NUMMER")
                    If Me.ZalteNia.MainDataSet.Tables("OFFLINE_FBD").Select("FBD_NUMMER='" + Replace(key, "'", "''") + "'").Length <> 0 Then
                        MsgBox(MLString.ml_string(149, "Es ist bereits ein Firmenbasisdossier mit der Nummer '") + key + MLString.ml_string(150, "' vorhanden!"), MsgBoxStyle.Information, MLString.ml_string(151, "Import wird abgebrochen"))
                        abort = True
                        IsError = True
                        Exit For
                    End If
                Next

            Else
                ' Das Import File enthält keine FBD Tabelle.
                MsgBox(MLString.ml_string(152, "Das Import File enthält keine Firmenbasisdossiers!"), MsgBoxStyle.Information, MLString.ml_string(151, "Import wird abgebrochen"))
                IsError = True
                abort = True
            End If

            ' Masterdossier numbers are checked the same way, but only when no FBD duplicate was
            ' found and the file contains an OFFLINE_MDO table.
            If Not (abort) Then
                If importDataSet.Tables.Contains("OFFLINE_MDO") Then
                    For Each row As DataRow In importDataSet.Tables("OFFLINE_MDO").Rows
                        key = row("MDO_NUMMER")
                        If Me.ZalteNia.MainDataSet.Tables("OFFLINE_MDO").Select("MDO_NUMMER='" + Replace(key, "'", "''") + "'").Length <> 0 Then
                            MsgBox(MLString.ml_string(153, "Es ist bereits ein Masterdossier mit der Nummer '") + key + MLString.ml_string(150, "' vorhanden!"), MsgBoxStyle.Information, MLString.ml_string(151, "Import wird abgebrochen"))
                            abort = True
                            IsError = True
                            Exit For
                        End If
                    Next
                End If
            End If

            ' Validierungen und Veränderungen im Datenbestand
            If Not (abort) Then

                ' Set before the merge: from here on MainDataSet holds merged rows that the
                ' refusals below do not remove, and restartRequired stays True on those paths as
                ' well.
                restartRequired = True

                ' Setzt die geparsten Daten in das KPAMainDataSet um
                ' Insert
                Me.ZalteNia.MainDataSet.Merge(importDataSet.Tables("OFFLINE_FBD"), True, MissingSchemaAction.Ignore)
                ' Like the FBD merge above, each Merge uses preserveChanges True, which keeps
                ' local pending values where keys match, and MissingSchemaAction.Ignore, which
                ' drops import columns and tables that the main schema lacks.
                If importDataSet.Tables.Contains("OFFLINE_MDO") Then
                    Me.ZalteNia.MainDataSet.Merge(importDataSet.Tables("OFFLINE_MDO"), True, MissingSchemaAction.Ignore)
                End If
                If importDataSet.Tables.Contains("OFFLINE_PRP") Then

                    ' PRP_VALIDIERT is added to the import table only, as a String column, so
                    ' Merge can carry the marker into a MainDataSet column of the same name.
                    importDataSet.Tables("OFFLINE_PRP").Columns.Add("PRP_VALIDIERT")

                    For Each importPraep As DataRow In importDataSet.Tables("OFFLINE_PRP").Rows

                        ' Importierte Präparate markieren damit sie als validiert gelten. (Für ExportFBD)
                        importPraep.BeginEdit()
                        ' Every imported preparation gets the fixed PST_ID 3 and PRP_VALIDIERT 1
                        ' before merging; the status from the file is not kept.
                        importPraep("PST_ID") = 3
                        importPraep("PRP_VALIDIERT") = 1
                        importPraep.EndEdit()

                    Next
                    Me.ZalteNia.MainDataSet.Merge(importDataSet.Tables("OFFLINE_PRP"), True, MissingSchemaAction.Ignore)
                End If
                If importDataSet.Tables.Contains("OFFLINE_PRAEP_MDS") Then
                    Me.ZalteNia.MainDataSet.Merge(importDataSet.Tables("OFFLINE_PRAEP_MDS"), True, MissingSchemaAction.Ignore)
                End If
                If importDataSet.Tables.Contains("OFFLINE_ZUS") Then
                    Me.ZalteNia.MainDataSet.Merge(importDataSet.Tables("OFFLINE_ZUS"), True, MissingSchemaAction.Ignore)
                End If
                If importDataSet.Tables.Contains("OFFLINE_PRAEP_GFS") Then
                    encrypter = New KPAEncryption.KPAEncryption()
                    ' Each imported OFFLINE_PRAEP_GFS row receives a new PRP_GAF_ID from
                    ' KPAEncryption.CreateGUID. The file must not already contain a PRP_GAF_ID
                    ' column, because adding that column a second time throws and ends in the
                    ' catch block.
                    importDataSet.Tables("OFFLINE_PRAEP_GFS").Columns.Add("PRP_GAF_ID")
                    For Each importPraepGFS As DataRow In importDataSet.Tables("OFFLINE_PRAEP_GFS").Rows
                        importPraepGFS.BeginEdit()
                        importPraepGFS("PRP_GAF_ID") = encrypter.CreateGUID()
                        importPraepGFS.EndEdit()
                    Next
                    Me.ZalteNia.MainDataSet.Merge(importDataSet.Tables("OFFLINE_PRAEP_GFS"), True, MissingSchemaAction.Ignore)
                End If

                ' Prüfen, ob durch den Import bestehende Daten gelöscht oder geändert würden

                ' OFFLINE_PRP
                If Not (Me.ZalteNia.MainDataSet.Tables("OFFLINE_PRP").GetChanges(DataRowState.Deleted) Is Nothing And Me.ZalteNia.MainDataSet.Tables("OFFLINE_PRP").GetChanges(DataRowState.Modified) Is Nothing) Then
                    ' Reached when OFFLINE_PRP holds any Deleted or Modified row after the merge.
                    ' Modified rows appear when an imported row shares its key with an existing
                    ' one. The check covers the whole table, so edits that were pending before the
                    ' import also count. OFFLINE_ZUS and OFFLINE_PRAEP_GFS are checked the same
                    ' way below; FBD, MDO and PRAEP_MDS are not.
                    MsgBox(MLString.ml_string(154, "Durch den Import würden Daten in der Tabelle OFFLINE_PRP gelöscht oder geändert!"), MsgBoxStyle.Information, MLString.ml_string(151, "Import wird abgebrochen"))
                    IsError = True
                    abort = True
                End If

                ' OFFLINE_ZUS
                If Not (Me.ZalteNia.MainDataSet.Tables("OFFLINE_ZUS").GetChanges(DataRowState.Deleted) Is Nothing And Me.ZalteNia.MainDataSet.Tables("OFFLINE_ZUS").GetChanges(DataRowState.Modified) Is Nothing) Then
                    MsgBox("Durch den Import würden Daten in der Tabelle OFFLINE_ZUS gelöscht oder geändert!", MsgBoxStyle.Information, MLString.ml_string(151, "Import wird abgebrochen"))
                    IsError = True
                    abort = True
                End If

                ' OFFLINE_PRAEP_GFS
                If Not (Me.ZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_GFS").GetChanges(DataRowState.Deleted) Is Nothing And Me.ZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_GFS").GetChanges(DataRowState.Modified) Is Nothing) Then
                    MsgBox(MLString.ml_string(155, "Durch den Import würden Daten in der Tabelle OFFLINE_PRAEP_GFS gelöscht oder geändert!"), MsgBoxStyle.Information, MLString.ml_string(151, "Import wird abgebrochen"))
                    IsError = True
                    abort = True
                End If

                If Not (abort) Then
                    'Finally Update the Database
                    Me.ZalteNia.AccessConnection.Open()
                    ' Every adapter's InsertCommand is bound to this transaction before the
                    ' updates, so all inserts commit or roll back together. An OleDb command on a
                    ' connection with an open transaction must carry that transaction, or it will
                    ' not execute.
                    oleTransaction = Me.ZalteNia.AccessConnection.BeginTransaction

                    Me.ZalteNia.FirmenbasisdossierAdapter.InsertCommand.Transaction = oleTransaction
                    Me.ZalteNia.MasterdossierAdapter.InsertCommand.Transaction = oleTransaction
                    Me.ZalteNia.PraeparatAdapter.InsertCommand.Transaction = oleTransaction
                    Me.ZalteNia.PraeparatZusammensetzungAdapter.InsertCommand.Transaction = oleTransaction
                    Me.ZalteNia.PraeparatMasterdossierAdapter.InsertCommand.Transaction = oleTransaction
                    Me.ZalteNia.PraeparatGalenischeFormAdapter.InsertCommand.Transaction = oleTransaction

                    ' The tables are written in this order: FBD, MDO, preparations,
                    ' PraeparatMasterdossier, PraeparatZusammensetzung, PraeparatGalenischeForm.
                    ' The first False result throws, and the catch rolls back the whole
                    ' transaction.
                    If Not Me.ZalteNia.UpdateFirmenBasisDossier() Then
                        Throw New Exception(MLString.ml_string(161, "Fehler beim Update der Datenbank"))
                    Else
                        If Not Me.ZalteNia.UpdateMasterdossier() Then
                            Throw New Exception(MLString.ml_string(161, "Fehler beim Update der Datenbank"))
                        Else
                            If Not Me.ZalteNia.UpdatePraeparat() Then
                                Throw New Exception(MLString.ml_string(161, "Fehler beim Update der Datenbank"))
                            Else
                                If Not Me.ZalteNia.UpdatePraeparatMasterdossier() Then
                                    Throw New Exception(MLString.ml_string(161, "Fehler beim Update der Datenbank"))
                                Else
                                    If Not Me.ZalteNia.UpdatePraeparatZusammensetzung Then
                                        Throw New Exception(MLString.ml_string(161, "Fehler beim Update der Datenbank"))
                                    Else
                                        If Not Me.ZalteNia.UpdatePraeparatGalenischeForm Then
                                            Throw New Exception(MLString.ml_string(161, "Fehler beim Update der Datenbank"))
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' Tabellenänderungen bestätigen.
                    oleTransaction.Commit()

                End If
            End If

        Catch excpt As Exception
            ' On any error the transaction is rolled back and the pending changes in all six
            ' merged tables are rejected. That discards the merged rows together with any other
            ' unsaved edits in those tables, and restartRequired is still set to True.
            restartRequired = True
            If oleTransaction IsNot Nothing Then
                oleTransaction.Rollback()
            End If
            Me.ZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_GFS").RejectChanges()
            Me.ZalteNia.MainDataSet.Tables("OFFLINE_ZUS").RejectChanges()
            Me.ZalteNia.MainDataSet.Tables("OFFLINE_PRAEP_MDS").RejectChanges()
            Me.ZalteNia.MainDataSet.Tables("OFFLINE_PRP").RejectChanges()
            Me.ZalteNia.MainDataSet.Tables("OFFLINE_MDO").RejectChanges()
            Me.ZalteNia.MainDataSet.Tables("OFFLINE_FBD").RejectChanges()

            IsError = True
            MessageBox.Show(MLString.ml_string(21, "Unerwarteter Fehler in ") & ThisMethod & ControlChars.NewLine & _
                excpt.Message, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            ' The Access connection is closed on every path, whether or not the update step was
            ' reached.
            If Me.ZalteNia.AccessConnection.State = ConnectionState.Open Then
                Me.ZalteNia.AccessConnection.Close()
            End If
            Me.Cursor = Cursors.Default
        End Try

        'Return IsError false, wenn keine Fehler aufgetreten sind
        Return Not IsError
    End Function
#End Region

#Region "Import Herstellverfahren"
    ''' <summary>
    ''' Synchronises the local MSG_DISPLAY and HERSTELLVERFAHREN tables with an import file. Local
    ''' copies are loaded into a separate data set, and the import's message rows receive local
    ''' MSG_IDs by language and key. Both tables are then merged by primary key, with import values
    ''' overwriting local ones, and written through the two adapters in one Access transaction.
    ''' Deletions are refused; changed and new rows are written. restartRequired becomes True only
    ''' after the commit.
    ''' </summary>
    Private Function ImportHSV(ByVal importFilePath As String, ByRef restartRequired As Boolean) As Boolean
        Dim IsError As Boolean = False
        Dim ThisMethod As String = "'" & mModuleName & "ImportHSV'"
        Dim oleTransaction As OleDbTransaction

        Try
            restartRequired = False

            Dim importDataSet As DataSet = New DataSet

            Me.Cursor = Cursors.WaitCursor

            If Not Me.ZalteNia.ImportTables(importDataSet, importFilePath) Then
                MsgBox(MLString.ml_string(156, "Der Import ist nicht möglich!"), MsgBoxStyle.Critical, MLString.ml_string(157, "Import fehlgeschlagen"))
                IsError = True
            End If

            ' The local tables go into their own data set instead of MainDataSet, so the merge and
            ' the checks below see only these two tables.
            Dim fensavoHsvDataSet As DataSet = New DataSet

            'Nur HSV und GUI Texte synchronisieren.
            If Not Me.ZalteNia.FillHerstellverfahrenImportTable(fensavoHsvDataSet) Then
                Return False
            End If

            If Not Me.ZalteNia.FillMessageDisplayTable(fensavoHsvDataSet) Then
                Return False
            End If

            ' The local MSG_DISPLAY column is handled as MSG_DISPLAY_TEXT during the merge and
            ' renamed back before the adapter update, so the adapter sees its original column
            ' name.
            fensavoHsvDataSet.Tables("MSG_DISPLAY").Columns("MSG_DISPLAY").ColumnName = "MSG_DISPLAY_TEXT"

            If (importDataSet.Tables.Contains("MSG_DISPLAY")) Then
                'Einträge ohne Item-ids bekommen neue IDs zugeordnet
                Dim ImportMsgItem As DataRow
                Dim ImportMsgItemLanguage, ImportMsgItemkey, MsgItemId As String
                Dim MsgItemRows As DataRow()
                Dim NewMsgItemId As Integer

                ' New MSG_IDs start one above the largest local MSG_ID. Example: with a local
                ' maximum of 120, import rows (de, K1) and (fr, K2) that are not found locally get
                ' 121 and 122, while a row (de, K3) found locally with MSG_ID 57 takes 57. An
                ' empty local table makes Compute return DBNull, the conversion fails and the
                ' catch block reports the error.
                NewMsgItemId = CType(fensavoHsvDataSet.Tables("MSG_DISPLAY").Compute("Max(MSG_ID)", Nothing), Integer)
                NewMsgItemId += 1

                For Each ImportMsgItem In importDataSet.Tables("MSG_DISPLAY").Rows
                    ImportMsgItemLanguage = ImportMsgItem("MSG_LANGUAGE_ID")
                    ImportMsgItemkey = ImportMsgItem("MSG_KEY")

                    'Check ob eintrag in der Fensavo Version mit diesen Feldern schon da ist. Wenn Versionen konfirmieren ist er mit der gleichen ID da.
                    MsgItemRows = fensavoHsvDataSet.Tables("MSG_DISPLAY").Select("MSG_LANGUAGE_ID='" & Replace(ImportMsgItemLanguage, "'", "''") & "' and MSG_KEY='" & Replace(ImportMsgItemkey, "'", "''") & "'")

                    If MsgItemRows.Length = 0 Then
                        'Eintrag nicht da. Neue ID zuordnen und hochzählen
                        ImportMsgItem("MSG_ID") = NewMsgItemId
                        NewMsgItemId += 1
                    ElseIf MsgItemRows.Length = 1 Then
                        'Eintrag schon da. Id aus Fensavo Offline holen und der Msgitem zuordnen
                        MsgItemId = MsgItemRows(0)("MSG_ID")

                        'Sicherstellen, das nicht zwei Einträge mit gleicher ID da sind
                        If importDataSet.Tables("MSG_DISPLAY").Select("MSG_ID='" & MsgItemId & "'").Any(Function(r) r IsNot ImportMsgItem) Then
                            ' Aborts when another import row already carries the local ID, since
                            ' assigning it would give two rows the same key.
                            MsgBox(MLString.ml_string(160, "Das Importfile enthält nicht eindeutige Einträge: ") _
                                                    & ControlChars.NewLine & "MSG_LANGUAGE_ID: " & ImportMsgItemLanguage _
                                                    & ControlChars.NewLine & "MSG_KEY: " & ImportMsgItemkey _
                                                    & ControlChars.NewLine & ControlChars.NewLine _
                                                    & MLString.ml_string(158, "Der Import wird abgebrochen"), MsgBoxStyle.Critical, MLString.ml_string(159, "Fehler"))
                            Return False
                        End If
                        ImportMsgItem.BeginEdit()
                        ImportMsgItem("MSG_ID") = MsgItemId
                        ImportMsgItem.EndEdit()
                    Else
                        ' More than one local row with the same language and key makes the mapping
                        ' ambiguous, so the import stops with False while restartRequired is still
                        ' False.
                        MsgBox("Die Tabelle 'MSG_DISPLAY' enthält nicht eindeutige Einträg (MSG_LANGUAGE_ID / MSG_KEY." _
                               & ControlChars.NewLine & MLString.ml_string(158, "Der Import wird abgebrochen"), MsgBoxStyle.Exclamation, MLString.ml_string(159, "Fehler"))
                        Return False
                    End If

                Next

                ' Both tables get MSG_ID as primary key so that Merge matches rows by id. With
                ' preserveChanges False, an import row replaces the local values of the row with
                ' the same id and marks it Modified; rows with new ids are added.
                importDataSet.Tables("MSG_DISPLAY").PrimaryKey = New DataColumn() {importDataSet.Tables("MSG_DISPLAY").Columns("MSG_ID")}
                fensavoHsvDataSet.Tables("MSG_DISPLAY").PrimaryKey = New DataColumn() {fensavoHsvDataSet.Tables("MSG_DISPLAY").Columns("MSG_ID")}

                fensavoHsvDataSet.Merge(importDataSet.Tables("MSG_DISPLAY"), False, MissingSchemaAction.Ignore)

            End If

            If importDataSet.Tables.Contains("HERSTELLVERFAHREN") Then
                ' HERSTELLVERFAHREN rows are matched by HVF_ID in the same way, and the file's
                ' HVF_IDs are used as they are, without remapping.
                importDataSet.Tables("HERSTELLVERFAHREN").PrimaryKey = New DataColumn() {importDataSet.Tables("HERSTELLVERFAHREN").Columns("HVF_ID")}
                fensavoHsvDataSet.Tables("HERSTELLVERFAHREN").PrimaryKey = New DataColumn() {fensavoHsvDataSet.Tables("HERSTELLVERFAHREN").Columns("HVF_ID")}
                fensavoHsvDataSet.Merge(importDataSet.Tables("HERSTELLVERFAHREN"), False, MissingSchemaAction.Ignore)
            End If

            'Prüfen ob es Deletedrows in MSG_DISPLAY oder HERSTELLVERFAHREN gibt.
            If Not (fensavoHsvDataSet.Tables("MSG_DISPLAY").GetChanges(DataRowState.Deleted) Is Nothing And fensavoHsvDataSet.Tables("HERSTELLVERFAHREN").GetChanges(DataRowState.Deleted) Is Nothing) Then
                ' Reached when either table holds Deleted rows after the merge; Modified and Added
                ' rows are allowed and are written below.
                MsgBox(MLString.ml_string(162, "Durch den Import würden Daten gelöscht werden!"), MsgBoxStyle.Information, MLString.ml_string(151, "Import wird abgebrochen"))
                Return False
            End If

            'Finally Update the Database
            fensavoHsvDataSet.Tables("MSG_DISPLAY").Columns("MSG_DISPLAY_TEXT").ColumnName = "MSG_DISPLAY"
            ' Both the insert and the update commands of the two adapters join the transaction,
            ' because the merge can produce added and modified rows. MSG_DISPLAY is written before
            ' HERSTELLVERFAHREN, and a failure in either one rolls back both.
            Me.ZalteNia.AccessConnection.Open()
            oleTransaction = Me.ZalteNia.AccessConnection.BeginTransaction
            Me.ZalteNia.MessageDisplayAdapter.InsertCommand.Transaction = oleTransaction
            Me.ZalteNia.MessageDisplayAdapter.UpdateCommand.Transaction = oleTransaction

            Me.ZalteNia.HerstellverfahrenImportAdapter.InsertCommand.Transaction = oleTransaction
            Me.ZalteNia.HerstellverfahrenImportAdapter.UpdateCommand.Transaction = oleTransaction
            Me.ZalteNia.MessageDisplayAdapter.Update(fensavoHsvDataSet.Tables("MSG_DISPLAY"))
            Me.ZalteNia.HerstellverfahrenImportAdapter.Update(fensavoHsvDataSet.Tables("HERSTELLVERFAHREN"))
            oleTransaction.Commit()
            restartRequired = True

        Catch excpt As Exception
            ' The catch block rolls back and closes the connection itself, because the Finally
            ' block below only resets the cursor.
            If oleTransaction IsNot Nothing Then
                oleTransaction.Rollback()
            End If
            If Me.ZalteNia.AccessConnection.State = ConnectionState.Open Then
                Me.ZalteNia.AccessConnection.Close()
            End If
            IsError = True
            MessageBox.Show(MLString.ml_string(21, "Unerwarteter Fehler in ") & ThisMethod & ControlChars.NewLine & _
                excpt.Message, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            ' Also runs after the early Return False paths above, so the cursor is reset on every
            ' exit.
            Me.Cursor = Cursors.Default
        End Try

        'Return IsError false, wenn keine Fehler aufgetreten sind
        Return Not IsError
    End Function

#End Region

#Region "Write DataSetToXML"
    ''' <summary>
    ''' Writes a DataSet with its schema as indented ISO-8859-1 XML and closes the file. FileMode.Create
    ''' replaces an existing file.
    ''' </summary>
    Public Function WriteDataSetToXML(ByVal filePath As String, ByVal writeDataSet As DataSet) As Boolean
        Dim IsError As Boolean
        Dim ThisMethod As String = "'" & mModuleName & "WriteDataSetToXML'"

        Try

            Dim fs As FileStream = New FileStream(filePath, FileMode.Create)
            Dim XMLWriter1 As New XmlTextWriter(fs, System.Text.Encoding.GetEncoding("ISO-8859-1"))
            XMLWriter1.Formatting = Formatting.Indented

            writeDataSet.WriteXml(XMLWriter1, XmlWriteMode.WriteSchema)
            ' Closing the XmlTextWriter also closes the FileStream it writes to.
            XMLWriter1.Close()

        Catch excpt As Exception
            IsError = True
            MessageBox.Show(MLString.ml_string(21, "Unerwarteter Fehler in ") & ThisMethod & ControlChars.NewLine & _
                excpt.Message, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        'Return IsError false, wenn keine Fehler aufgetreten sind
        Return Not IsError
    End Function

#End Region

End Class
