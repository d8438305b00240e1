''' <summary>
''' Anwendungsweite Einstellungen und Rückrufe. KPAMainForm erzeugt eine Instanz, liest Registry
''' und ini-Datei in ihre Properties, setzt die Delegates und gibt sie an ZalteNia und jedes
''' Fenster weiter. So rufen Fenster anderer Assemblies Routinen des Hauptfensters auf.
''' </summary>
Public Class KPAGlobals

#Region "Enumerations"
    ''' <summary>
    ''' Der angezeigte Bildschirm. KPAMainForm.UpdateVisibleChildForm wertet die ...Mode-Namen aus;
    ''' die übrigen Namen der Fenster bezeichnen dieselben Modi.
    ''' </summary>
    Public Enum MainModeEnumeration
        ''' <summary>
        ''' NothingSelectedMode is the value MainMode starts with and the one KPAMainForm sets on
        ''' load. UpdateVisibleChildForm then hides every form in MainPanel and enables the main
        ''' menu.
        ''' </summary>
        NothingSelectedMode = 0
        PraeparatMode = 1
        EditPraeparatMode = 2
        MasterdossierMode = 3
        EditMasterdossierMode = 4
        FirmenbasisdossierMode = 5
        EditFirmenbasisdossierMode = 6
        EditMasterdossierHinzufuegenMode = 7
        ''' <summary>
        ''' These names reuse the values of the ...Mode names, so setting MainMode to Edit, View,
        ''' Off, Praeparat_hinzufügen or Stoffe opens exactly the same screen as EditPraeparatMode.
        ''' Converting a MainMode value to text can return any one of the names that share its
        ''' value, so compare values, not names.
        ''' </summary>
        Praeparateverwaltung = PraeparatMode
        Edit = EditPraeparatMode
        View = EditPraeparatMode
        Off = EditPraeparatMode
        Praeparat_hinzufügen = EditPraeparatMode
        Stoffe = EditPraeparatMode
        MasterdossierDetail = MasterdossierMode
        Details = EditMasterdossierMode
        MasterdossierHinzufügen = EditMasterdossierHinzufuegenMode
    End Enum

    ''' <summary>
    ''' PST_ID (Tabelle PRAEP_STATUS): 0 neu, 2 bereit f. Export, 3 exportiert.
    ''' </summary>
    Public Enum PraeparatStatusEnumeration
        ''' <summary>
        ''' NeuErfassung and Neu both stand for 0. The preparation export writes NeuErfassung back
        ''' into PST_ID when validation fails. Value 1 has no name here.
        ''' </summary>
        NeuErfassung = 0
        Neu = 0
        ''' <summary>
        ''' The export selects preparations with this value. It also passes this same value to
        ''' GetMDOReihenNachStatus, which only matches released master dossiers because
        ''' MasterdossierStatusEnumeration.Freigegeben is 2 as well.
        ''' </summary>
        FreigabeWarten = 2
        BEREIT = 2
        ''' <summary>
        ''' ImportFBD writes the number 3 into PST_ID directly instead of using this name, so the
        ''' value must stay 3.
        ''' </summary>
        Exportiert = 3
    End Enum

    ''' <summary>
    ''' MDS_ID (Tabelle MDO_STATUS): 0 neu, 2 freigegeben, 3 exportiert.
    ''' </summary>
    Public Enum MasterdossierStatusEnumeration
        Neu = 0
        ''' <summary>
        ''' Freigegeben has to stay equal to PraeparatStatusEnumeration.FreigabeWarten, since the
        ''' export counts master dossiers through the preparation status value.
        ''' </summary>
        Freigegeben = 2
        Exportiert = 3
    End Enum

    ''' <summary>
    ''' PST_ID, wie die Präparateliste sie prüft.
    ''' </summary>
    Public Enum PSTID
        ''' <summary>
        ''' DONE_AND_EXPORTED has the value 2, the same as
        ''' PraeparatStatusEnumeration.FreigabeWarten. This enum has no member for 3.
        ''' </summary>
        IN_PREPARATION = 0
        DONE_AND_EXPORTED = 2
    End Enum

    ''' <summary>
    ''' PRT_ID (Tabelle PRAEP_TYP): 1 Einzelmittel, 2 Komplexmittel.
    ''' </summary>
    Public Enum PRTID
        ''' <summary>
        ''' Only the two PRT_IDs 1 and 2 have names; any other value read from the table falls
        ''' outside this enum.
        ''' </summary>
        EinzelMittel = 1
        KombiMittel = 2
    End Enum

    ''' <summary>
    ''' GAF_ID (Tabelle GALENISCHEFORM). 1 = Präparat / Einnahme innerlich, 3 = Anwendung äusserlich
    ''' (E600).
    ''' </summary>
    Public Enum ApplikationsArtEnumeration
        ''' <summary>
        ''' Values 1 and 3 each have two names, so a comparison with either name matches the same
        ''' GAF_ID.
        ''' </summary>
        Praeparat = 1
        Einnahme_innerlich = 1
        Fertigarzneimittel = 2
        E600 = 3
        Anwendung_aeusserlich = 3
        Basis = 4
        Vitamin = 5
        Aufbereitung = 6
        Nichtanwendung = 7
    End Enum

    ''' <summary>
    ''' POT_ID (Tabelle POTENZ). 2 ppm-Stufen, 4 Q, 6 Prozent / Mutterverreibung (Höhe mit
    ''' Dezimalen). Die negativen Werte und 0 stehen für keine Potenzart.
    ''' </summary>
    Public Enum PotenzierungsartEnumeration
        ''' <summary>
        ''' unknown is an alias and compares equal to PotenzartUnknown. The values -2, -1 and 0 are
        ''' never real POT_IDs.
        ''' </summary>
        PotenzartUnknown = -2
        unknown = PotenzartUnknown
        no_pot = -1
        NULL = 0
        GreaterE = 1
        ppm = 2
        LK = 3
        Q = 4
        Pfortenx = 5
        ''' <summary>
        ''' keine, POT_D and MV are all 6, so a test against any one of them is also true for the
        ''' other two.
        ''' </summary>
        keine = 6
        POT_D = 6
        MV = 6
        KEINERGEBNIS = 7
        AUTOMATISCH = 8
    End Enum

    ''' <summary>
    ''' ZUE_ID (Tabelle ZUS_EINHEIT). 0 keine Einheit, 1 Prozent, 4 andere. Negative Werte stehen
    ''' für eine fehlende Einheit.
    ''' </summary>
    Public Enum KonzentrationsEinheitEnumeration
        ''' <summary>
        ''' -2 and -1 mark a missing unit. NICHTDEFINIERT and UndefinierteEinheit are the same
        ''' value, -1.
        ''' </summary>
        UnbekannteEinheit = -2
        NICHTDEFINIERT = -1
        UndefinierteEinheit = -1
        keine_einheit = 0
        PROZENT = 1
        PROMILLE = 2
        ppm = 3
        ANDERE = 4
        ppb = 5
        MG_PRO_G = 6
        G_PRO_G = 7
        ML_PRO_ML = 8
        Mikroliter_pro_Liter = 9
        Milliliter_pro_Liter = 10
        GRAMM = 11
        MILLILITER = 12
        potenz = 13
        NEGATIVE = 14
    End Enum
#End Region

#Region "Delegates"
    ''' <summary>
    ''' Each delegate type describes the signature of one routine in KPAMainForm or in a child form.
    ''' The field with the same stem and the suffix Invoked holds the instance.
    ''' </summary>
    Public Delegate Sub MainModeDelegate()
    Public Delegate Sub StandardSpreadFormatingDelegate(ByVal FarpointSpreadView As FarPoint.Win.Spread.SheetView, ByVal FarpointSpread As FarPoint.Win.Spread.FpSpread, ByVal SetSelectionMode As Boolean)
    Public Delegate Function StandardMSGridFormatingDelegate(ByVal MSGrid As DataGrid) As Boolean
    Public Delegate Function GetSelectedRowsDelegate(ByVal BindingContext As BindingContext, ByVal dg As DataGrid) As ArrayList
    Public Delegate Function GetMSGridColumnAutoSizeWidthDelegate(ByVal MSGrid As DataGrid, ByVal ColIndex As Integer) As Double
    Public Delegate Function GetMSGridColumnIndexByMappingNameDelegate(ByVal MSGrid As DataGrid, ByVal MappingName As String) As Integer
    Public Delegate Function SelectMSGridRowDelegate(ByVal MSGrid As DataGrid, ByVal e As MouseEventArgs) As Integer
    Public Delegate Sub EditPraeparatDelegate(ByVal Einzelmittel As Boolean, ByVal NeuesPraeparat As Boolean, ByVal ReadOnlyModus As Boolean, ByVal PraeparatFreigegeben As Boolean)
    Public Delegate Function EditFBDDelegate(ByVal NeuesFBD As Boolean) As Boolean
    Public Delegate Sub EditMasterdossierDelegate(ByVal NeuesMDO As Boolean, ByVal InVerwendung As Boolean, ByVal StatusNeu As Boolean)
    Public Delegate Sub FormatFBDMainFormDelegate(ByVal SetOperationMode As Boolean)
    Public Delegate Sub FormatPraeparatMainFormDelegate(ByVal setOperationMode As Boolean, ByVal preserveColumnWidth As Boolean)
    Public Delegate Sub FormatMasterdossierMainFormDelegate(ByVal SetOperationMode As Boolean)
    Public Delegate Sub FormatMasterdossierHinzufuegenFormDelegate()
    Public Delegate Function DoDataBindingsPraeparatMainFormDelegate(ByVal DoBinding As Boolean, ByVal ChangeTag As Boolean) As Boolean
    Public Delegate Function CreateFPFilterSpreadDelegate(ByVal MainSpread As FarPoint.Win.Spread.SheetView, ByRef FilterSpread As FarPoint.Win.Spread.SheetView) As Boolean
    Public Delegate Function ResizeFPFilterSpreadDelegate(ByVal MainSheetView As FarPoint.Win.Spread.SheetView, ByRef FilterSheetView As FarPoint.Win.Spread.SheetView) As Boolean
    Public Delegate Function IsNumericTextBoxInputDelegate(ByVal e As KeyPressEventArgs, ByVal Text As String, ByVal NegativeValues As Boolean, ByVal DecimalValues As Boolean) As Boolean
    Public Delegate Sub SetPRPIDelegate(ByVal PRP_ID As String)
    Public Delegate Function CreateFPFilterStringDelegate(ByVal FilterSpread As FarPoint.Win.Spread.SheetView, ByVal NegativeFilter As Boolean) As String
    Public Delegate Function AdaptFPLeftColumnDelegate(ByVal MainSheetView As FarPoint.Win.Spread.SheetView, ByVal FilterSheetView As FarPoint.Win.Spread.FpSpread, ByVal e As FarPoint.Win.Spread.LeftChangeEventArgs) As Boolean
    Public Delegate Sub FormatEditPraeparatMasterdossierGridDelegate()
    Public Delegate Function GetStofflisteFormDelegate() As Form
    Public Delegate Sub ResortPraeparateSpreadDelegate()
    Public Delegate Sub SetBindingManagerDelegate(ByVal BM As BindingManagerBase, ByVal Mode As MainModeEnumeration)

    ' Von KPAMainForm gesetzt, von den Fenstern aufgerufen
    Public MainModeDelegateChanged As MainModeDelegate
    ''' <summary>
    ''' Every field below stays Nothing until KPAMainForm's constructor assigns it. If the
    ''' constructor exits early on a settings error, none of them is set, and calling one then
    ''' throws a NullReferenceException.
    ''' </summary>
    Public StandardSpreadFormatingInvoked As StandardSpreadFormatingDelegate
    Public StandardMSGridFormatingDelegateInvoked As StandardMSGridFormatingDelegate
    Public GetSelectedRowsDelegateInvoked As GetSelectedRowsDelegate
    Public GetMSGridColumnAutoSizeWidthDelegateInvoked As GetMSGridColumnAutoSizeWidthDelegate
    Public GetMSGridColumnIndexByMappingNameDelegateInvoked As GetMSGridColumnIndexByMappingNameDelegate
    Public SelectMSGridRowDelegateInvoked As SelectMSGridRowDelegate
    Public EditPraeparatDelegateInvoked As EditPraeparatDelegate
    Public EditFBDDelegateInvoked As EditFBDDelegate
    Public EditMasterdossierDelegateInvoked As EditMasterdossierDelegate
    Public FormatFBDMainFormDelegateInvoked As FormatFBDMainFormDelegate
    Public FormatPraeparatMainFormDelegateInvoked As FormatPraeparatMainFormDelegate
    Public FormatMasterdossierMainFormDelegateInvoked As FormatMasterdossierMainFormDelegate
    Public FormatMasterdossierHinzufuegenFormDelegateInvoked As FormatMasterdossierHinzufuegenFormDelegate
    Public DoDataBindingsPraeparatMainFormDelegateInvoked As DoDataBindingsPraeparatMainFormDelegate
    Public CreateFPFilterSpreadDelegateInvoked As CreateFPFilterSpreadDelegate
    Public ResizeFPFilterSpreadDelegateInvoked As ResizeFPFilterSpreadDelegate
    ''' <summary>
    ''' Built to be called from a KeyPress handler with the box text as it is before the key. With
    ''' "." as separator, "12" accepts "." and "1.5" rejects a second one.
    ''' </summary>
    Public IsNumericTextBoxInputDelegateInvoked As IsNumericTextBoxInputDelegate
    Public SetPRPIDelegateInvoked As SetPRPIDelegate
    Public CreateFPFilterStringDelegateInvoked As CreateFPFilterStringDelegate
    Public AdaptFPLeftColumnDelegateInvoked As AdaptFPLeftColumnDelegate
    Public FormatEditPraeparatMasterdossierGridDelegateInvoked As FormatEditPraeparatMasterdossierGridDelegate
    Public GetStofflisteFormDelegateInvoked As GetStofflisteFormDelegate
    Public ResortPraeparateSpreadDelegateInvoked As ResortPraeparateSpreadDelegate
    Public SetBindingManagerDelegateInvoked As SetBindingManagerDelegate
#End Region

#Region "Module Variables"
    ''' <summary>
    ''' Until MainMode is first assigned, the getter returns NothingSelectedMode.
    ''' </summary>
    Private mMainMode As MainModeEnumeration = MainModeEnumeration.NothingSelectedMode
    ''' <summary>
    ''' ReadIniSettings stores this value twice from the same entry. It then drives both the UI
    ''' culture and TemplateName.
    ''' </summary>
    Private mSprachCode As String
    ''' <summary>
    ''' Holds the registry AppVersion, or a fixed string when the key cannot be read. The info
    ''' dialog shows it after "v.".
    ''' </summary>
    Private mFensavoVersion As String
    Private mHASVersion As String
    ''' <summary>
    ''' Defaults to 0.000001. The shown startup code never overrides it.
    ''' </summary>
    Private mAdjustRoundingError As Double = 0.000001
    ''' <summary>
    ''' The preparation export seeds its save dialog with this path and DefaultExportFileName. The
    ''' substance export uses only the path.
    ''' </summary>
    Private mDefaultExportPath As String
    Private mDefaultExportFileName As String
    ''' <summary>
    ''' An empty ini value is replaced with the application base directory, so after startup this is
    ''' never empty.
    ''' </summary>
    Private mWordTemplatePath As String
    Private mTemplateDefaultName As String
    Private mTemplateName As String
    Private mWordExportPath As String
    ''' <summary>
    ''' Both helpers are created once in the constructor and can only be read, so every form holding
    ''' this KPAGlobals shares the same two objects. ImportFBD still creates its own KPAEncryption.
    ''' </summary>
    Private mKPAEncryption As Global.KPAEncryption.KPAEncryption
    ''' <summary>
    ''' StandardSpreadFormating writes colors and borders onto this shared object, so those settings
    ''' stay in place for every sheet formatted after that.
    ''' </summary>
    Private mFarpointUtilities As Global.FarpointUtilities.FarpointUtilities
#End Region

#Region " Constructor "
    Public Sub New()
        ' Die Hilfsobjekte entstehen hier, die Einstellungen liest KPAMainForm erst danach ein.
        mKPAEncryption = New Global.KPAEncryption.KPAEncryption
        mFarpointUtilities = New Global.FarpointUtilities.FarpointUtilities
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Setzen ruft MainModeDelegateChanged auf, das den passenden Bildschirm zeigt. Vor dem
    ''' Setzen des Delegates wird nur der Wert gespeichert.
    ''' </summary>
    Public Property MainMode() As MainModeEnumeration
        Get
            Return (mMainMode)
        End Get
        Set(ByVal Value As MainModeEnumeration)
            ' The value is stored before the callback runs, because UpdateVisibleChildForm reads
            ' MainMode back to choose the screen and the menu state.
            mMainMode = Value
            ' Assigning the mode that is already current still calls the callback, so screen
            ' visibility and the menu are refreshed on every assignment.
            If Not MainModeDelegateChanged Is Nothing Then
                ' The callback runs synchronously. UpdateVisibleChildForm catches its own
                ' exceptions and shows them, so the setter returns normally even when switching
                ' screens fails.
                MainModeDelegateChanged()
            End If
        End Set
    End Property

    Public Property SprachCode() As String
        Get
            Return (mSprachCode)
        End Get
        Set(ByVal Value As String)
            mSprachCode = Value
        End Set
    End Property

    Public Property FensavoVersion() As String
        Get
            Return (mFensavoVersion)
        End Get
        Set(ByVal Value As String)
            mFensavoVersion = Value
        End Set
    End Property

    ''' <summary>
    ''' Version der Stoffliste (FENSAVO_PARAMS has.version).
    ''' </summary>
    Public Property HASVersion() As String
        Get
            Return (mHASVersion)
        End Get
        Set(ByVal Value As String)
            mHASVersion = Value
        End Set
    End Property

    ''' <summary>
    ''' Toleranz beim Vergleich von Konzentrationen.
    ''' </summary>
    Public Property AdjustRoundingError() As Double
        Get
            Return (mAdjustRoundingError)
        End Get
        Set(ByVal Value As Double)
            ' There is no range check, so zero or a negative value is stored as given.
            mAdjustRoundingError = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored exactly as read from the ini; nothing here checks that the folder exists.
    ''' </summary>
    Public Property DefaultExportPath() As String
        Get
            Return (mDefaultExportPath)
        End Get
        Set(ByVal Value As String)
            mDefaultExportPath = Value
        End Set
    End Property

    ''' <summary>
    ''' Used only as the file name suggested in the save dialog of the preparation export.
    ''' </summary>
    Public Property DefaultExportFileName() As String
        Get
            Return (mDefaultExportFileName)
        End Get
        Set(ByVal Value As String)
            mDefaultExportFileName = Value
        End Set
    End Property

    Public Property WordTemplatePath() As String
        Get
            Return (mWordTemplatePath)
        End Get
        Set(ByVal Value As String)
            mWordTemplatePath = Value
        End Set
    End Property

    ''' <summary>
    ''' Together with SprachCode, this forms TemplateName when the ini is read.
    ''' </summary>
    Public Property TemplateDefaultName() As String
        Get
            Return (mTemplateDefaultName)
        End Get
        Set(ByVal Value As String)
            mTemplateDefaultName = Value
        End Set
    End Property

    ''' <summary>
    ''' TemplateName is computed only once, in ReadIniSettings. Changing SprachCode or
    ''' TemplateDefaultName later leaves it unchanged unless it is set again.
    ''' </summary>
    Public Property TemplateName() As String
        Get
            Return (mTemplateName)
        End Get
        Set(ByVal Value As String)
            mTemplateName = Value
        End Set
    End Property

    ''' <summary>
    ''' Read from the ini without a fallback, so this can stay empty.
    ''' </summary>
    Public Property WordExportPath() As String
        Get
            Return (mWordExportPath)
        End Get
        Set(ByVal Value As String)
            mWordExportPath = Value
        End Set
    End Property

    ''' <summary>
    ''' There is no setter, so the instance created in the constructor cannot be replaced from
    ''' outside.
    ''' </summary>
    Public ReadOnly Property KPAEncryption() As Global.KPAEncryption.KPAEncryption
        Get
            Return (mKPAEncryption)
        End Get
    End Property

    ''' <summary>
    ''' Gemeinsame Hilfsinstanz für die Spreads; KPAMainForm setzt ihr Standard-Aussehen.
    ''' </summary>
    Public ReadOnly Property FarpointUtilities() As Global.FarpointUtilities.FarpointUtilities
        Get
            ' Every caller gets the same instance, including the standard settings
            ' StandardSpreadFormating left on it.
            Return (mFarpointUtilities)
        End Get
    End Property
#End Region

End Class
