' Holds the state and plain accessors of a partial Form class for editing a preparation record:
' private fields for two collaborators, a binding manager, several Boolean mode flags, record
' identifiers and a reference to a second form, each public one exposed by a property that reads
' or writes its field with no checks or side effects. Callers either use the parameterless
' constructor and then assign ZalteNia and KPAGlobals, or pass both to the two-argument
' constructor, which chains to the first. Disposal releases the components container before
' handing over to the base Form.
Option Explicit On 

#Region "Imports"

Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports KpaGlobals.KpaGlobals
Imports ZalteNia.ZalteNia
Imports C1.Win.C1Input
Imports FenroNo.KPAStoffEdit
Imports System.Windows

#End Region

Partial Public Class KPAPraeparateEditForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Backing field for the ZalteNia property; it holds Nothing until that property or the
    ''' two-argument constructor stores a reference.
    ''' </summary>
    Private mZalteNia As ZalteNia.ZalteNia
	Private mKPAGlobals As KPAGlobals.KPAGlobals
	''' <summary>
	''' BindingManagerBase is the WinForms type that tracks the current position in a bound list;
	''' this field only keeps whatever reference the BindingManager property is given.
	''' </summary>
	Private mBindingManager As BindingManagerBase
	''' <summary>
	''' All these Boolean flags start as False, the VB default, so each mode counts as off until its
	''' property is set.
	''' </summary>
	Private mEinzelmittel As Boolean
	Private mNeuesPraeparat As Boolean
	Private mReadOnlyModus As Boolean
	Private mStoffBekannt As Boolean
	Private mFBDBekannt As Boolean
	''' <summary>
	''' Starts as Nothing rather than an empty string, because no initializer or constructor assigns
	''' it.
	''' </summary>
	Private mPRP_ID As String
	Private mMDOHinzufuegenForm As KPAMasterdossiersHinzufuegenForm
    Private mPraeparatGespeichert As Boolean
    Private mPraeparatFreigegeben As Boolean
    Private mLastFBDID As String
    ''' <summary>
    ''' Unlike the other flags, this one has no property, so only code inside the class can change
    ''' it; it also starts as False.
    ''' </summary>
    Private ExplizitePotenzen As Boolean
    ''' <summary>
    ''' Inline initializers such as this one and the next run as part of the parameterless
    ''' constructor, before InitializeComponent, so the two-argument constructor also gets them
    ''' through Me.New.
    ''' </summary>
    Private mModuleName As String = "SoldeNor.PraeparateEdit."
    ''' <summary>
    ''' Thanks to its initializer this starts at -1, not at the Integer default of 0.
    ''' </summary>
    Private OldSelectedGalenicForm As Integer = -1

#Region "Windows Form Designer generated code "

    ''' <summary>
    ''' Controls are declared WithEvents so that Handles clauses on methods of this class can attach
    ''' to their events; each field stays Nothing until something assigns it.
    ''' </summary>
    Friend WithEvents PflanzenteilLabel As C1.Win.C1Input.C1Label
    Friend WithEvents ZwischenPanel1 As System.Windows.Forms.Panel
    Friend WithEvents SachbezeichnungTextBox As C1.Win.C1Input.C1TextBox
    Friend WithEvents SachbezeichnungLabel As C1.Win.C1Input.C1Label
    Friend WithEvents TherapierichtungLabel As C1.Win.C1Input.C1Label
    Friend WithEvents TherapierichtungComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents PflanzenteilLabelDesc As C1.Win.C1Input.C1Label

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents MainPanel As System.Windows.Forms.Panel
	Friend WithEvents BearbeitenPanel As System.Windows.Forms.Panel
	Friend WithEvents AbbrechenButton As System.Windows.Forms.Button
	Friend WithEvents SpeichernButton As System.Windows.Forms.Button
	Friend WithEvents DataPanel As System.Windows.Forms.Panel
	Friend WithEvents BezeichnungPanel As System.Windows.Forms.Panel
	Friend WithEvents StoffnamePanel As System.Windows.Forms.FlowLayoutPanel
	Friend WithEvents TherapiePanel As System.Windows.Forms.Panel
	Friend WithEvents StoffnameLabel As C1.Win.C1Input.C1Label
	Friend WithEvents StoffnameTextBox As C1.Win.C1Input.C1TextBox
	Friend WithEvents SachbezeichnungPanel As System.Windows.Forms.Panel
	Friend WithEvents AllgemeinPanel As System.Windows.Forms.Panel
    Friend WithEvents ArtikelNummerLabel As C1.Win.C1Input.C1Label
    Friend WithEvents ArtikelNummerTextBox As C1.Win.C1Input.C1TextBox
    Friend WithEvents GalenischeFormLabel As C1.Win.C1Input.C1Label
    Friend WithEvents FirmenbasisdossierLabel As C1.Win.C1Input.C1Label
    Friend WithEvents ZwischenPanel2 As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents MasterdossierMainPanel As System.Windows.Forms.Panel
    Friend WithEvents ZugeordneteMDMainPanel As System.Windows.Forms.Panel
    Friend WithEvents NotwendigeMDMainPanel As System.Windows.Forms.Panel
    Friend WithEvents ZugeordneteMDPanel As System.Windows.Forms.Panel
    Friend WithEvents NotwendigeMDPanel As System.Windows.Forms.Panel
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents StoffMainPanel As System.Windows.Forms.Panel
    Friend WithEvents StoffPanel As System.Windows.Forms.Panel
    Friend WithEvents MDBearbeitenPanel As System.Windows.Forms.Panel
    Friend WithEvents MasterdossierEntfernenButton As System.Windows.Forms.Button
    Friend WithEvents MasterdossierHinzufuegenButton As System.Windows.Forms.Button
    Friend WithEvents ZugeordneteMDTitleLabel As System.Windows.Forms.Label
    Friend WithEvents NotwendigeMDTitleLable As System.Windows.Forms.Label
    Friend WithEvents StoffeBearbeitenInnerPanel As System.Windows.Forms.Panel
    Friend WithEvents StoffBearbeitenButton As System.Windows.Forms.Button
    Friend WithEvents StoffEntfernenButton As System.Windows.Forms.Button
    ''' <summary>
    ''' The button name is spelled with ü while the matching panel further down uses ue, so a search
    ''' for one spelling will not find the other.
    ''' </summary>
    Friend WithEvents StoffHinzufügenButton As System.Windows.Forms.Button
    Friend WithEvents StoffTitleLabel As System.Windows.Forms.Label
    Friend WithEvents StoffAuswahlButton As System.Windows.Forms.Button
    Friend WithEvents FirmenbasisDossierComboBox As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Two grids share the Zusammensetzung name but differ in type: the one ending in 2 is a
    ''' C1FlexGrid and the other a WinForms DataGrid, so code written for one does not apply to the
    ''' other.
    ''' </summary>
    Friend WithEvents ZusammensetzungGrid2 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents ZusammensetzungGrid As System.Windows.Forms.DataGrid
    Friend WithEvents FBDPanel As System.Windows.Forms.Panel
    Friend WithEvents ArtikelNummerPanel As System.Windows.Forms.Panel
    Friend WithEvents GalenischeFormPanel As System.Windows.Forms.Panel
    Friend WithEvents GAFPraezGrid As System.Windows.Forms.DataGrid
    Friend WithEvents GAFPraezPanel As System.Windows.Forms.Panel
    Friend WithEvents GAFPraezTitleLabel As System.Windows.Forms.Label
    Friend WithEvents GAFPraezBearbeitenPanel As System.Windows.Forms.Panel
    Friend WithEvents GalenischeFormComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents NotwendigeMDGrid As System.Windows.Forms.DataGrid
    Friend WithEvents GAFPraezVerfuegbarPanel As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents GAFVerfuegbarePraezGrid As System.Windows.Forms.DataGrid
    Friend WithEvents GAFBearbeitenButton As System.Windows.Forms.Button
    Friend WithEvents GAFUebernehmenButton As System.Windows.Forms.Button
    Friend WithEvents TitlePanel As System.Windows.Forms.Panel
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents ValidierenButton As System.Windows.Forms.Button
    Friend WithEvents SchliessenButton As System.Windows.Forms.Button
    Friend WithEvents GAFVerfuegbareMainPanel As System.Windows.Forms.Panel
    Friend WithEvents GAFPraezMainPanel As System.Windows.Forms.Panel
    Friend WithEvents SpeichernButtonPanel As System.Windows.Forms.Panel
    Friend WithEvents SchliessenPanel As System.Windows.Forms.Panel
    Friend WithEvents AbbrechenPanel As System.Windows.Forms.Panel
    Friend WithEvents SachbezeichnungLeftPanel As System.Windows.Forms.Panel
    Friend WithEvents StoffHinzufuegenButtonPanel As System.Windows.Forms.Panel
    Friend WithEvents StoffEntfernenButtonPanel As System.Windows.Forms.Panel
    Friend WithEvents StoffBearbeitenButtonPanel As System.Windows.Forms.Panel

#End Region

    ''' <summary>
    ''' The getter never creates an instance, so after the parameterless constructor it returns
    ''' Nothing until a caller assigns a value.
    ''' </summary>
    Public Property ZalteNia() As ZalteNia.ZalteNia
		Get
			Return mZalteNia
		End Get
		Set(ByVal Value As ZalteNia.ZalteNia)
			mZalteNia = Value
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

	Public Property BindingManager() As BindingManagerBase
		Get
			Return mBindingManager
		End Get
		Set(ByVal Value As BindingManagerBase)
			mBindingManager = Value
		End Set
	End Property

	''' <summary>
	''' Any string, including Nothing, is accepted; nothing here checks its format.
	''' </summary>
	Public Property PRP_ID() As String
		Get
			Return mPRP_ID
		End Get
		Set(ByVal Value As String)
			mPRP_ID = Value
		End Set
	End Property

	Public Property Einzelmittel() As Boolean
		Get
			Return mEinzelmittel
		End Get
		Set(ByVal Value As Boolean)
			mEinzelmittel = Value
		End Set
    End Property

    ''' <summary>
    ''' As with the other Boolean properties, the setter stores the value and raises no change
    ''' notification, so anything that shows the flag must read it again to see a change.
    ''' </summary>
    Public Property NeuesPraeparat() As Boolean
        Get
            Return mNeuesPraeparat
        End Get
        Set(ByVal Value As Boolean)
            mNeuesPraeparat = Value
        End Set
    End Property

    Public Property ReadOnlyModus() As Boolean
        Get
            Return mReadOnlyModus
        End Get
        Set(ByVal Value As Boolean)
            mReadOnlyModus = Value
        End Set
    End Property

    Public Property StoffBekannt() As Boolean
        Get
            Return mStoffBekannt
        End Get
        Set(ByVal Value As Boolean)
            mStoffBekannt = Value
        End Set
	End Property

	''' <summary>
	''' The setter stores the reference only; neither constructor creates this form and Dispose only
	''' disposes components and the base Form, so the form's lifetime belongs to whoever assigns it.
	''' </summary>
	Public Property MDOHinzufuegenForm() As KPAMasterdossiersHinzufuegenForm
		Get
			Return mMDOHinzufuegenForm
		End Get
		Set(ByVal Value As KPAMasterdossiersHinzufuegenForm)
			mMDOHinzufuegenForm = Value
		End Set
    End Property

    ''' <summary>
    ''' Gibt an, ob das Präparat schon mal gespeichert wurde. 
    ''' </summary>
    ''' <remarks>Eigenschaft zur Vermeidung von mehrfachen Anmeldung einem Artikelstamm und an Bezeichner; Hier wird Flag gesetzt.
    ''' Siehe auch Eigenschaft AfterSave im KPADataProcessingForm</remarks>
    Public Property PraeparatGespeichert() As Boolean
        Get
            ' The getter returns the stored flag as it is; it is not worked out from any saved
            ' data.
            Return mPraeparatGespeichert
        End Get
        Set(ByVal value As Boolean)
            mPraeparatGespeichert = value
        End Set
    End Property

    ''' <summary>
    ''' Gibt an, ob das Präparat freigegeben wurde.
    ''' </summary>
    Public Property PraeparatFreigegeben() As Boolean
        Get
            Return mPraeparatFreigegeben
        End Get
        Set(ByVal value As Boolean)
            mPraeparatFreigegeben = value
        End Set
    End Property

    ''' <summary>
    ''' Holt die letzte vorherige Merkmalsausprägung der Firmenbasisdossier ID für undo-Kennzeichnung
    ''' </summary>
    Public Property LastFBDID() As String
        Get
            ' Holds Nothing until a value is assigned, since no constructor sets it.
            Return mLastFBDID
        End Get
        Set(ByVal value As String)
            mLastFBDID = value
        End Set
    End Property

    ''' <summary>
    ''' With this constructor ZalteNia and KPAGlobals stay Nothing until their properties are
    ''' assigned.
    ''' </summary>
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Me.New must come first so that InitializeComponent runs before the fields are set. ZalteNia
    ''' is written straight to its field while KPAGlobals goes through its property; both end up in
    ''' their backing fields, because that setter does nothing else.
    ''' </summary>
    Public Sub New(ByVal ZalteNia As ZalteNia.ZalteNia, ByVal KPAGlobals As KPAGlobals.KPAGlobals)
        Me.New()
        Me.mZalteNia = ZalteNia
        Me.KPAGlobals = KPAGlobals
    End Sub

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		' The components container can be Nothing, so it is checked first, and it is disposed only
		' when disposing is True, meaning an explicit Dispose call rather than finalization.
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		' The base call runs in both cases so that the Form can release its own resources after
		' the container is gone.
		MyBase.Dispose(disposing)
	End Sub

End Class
