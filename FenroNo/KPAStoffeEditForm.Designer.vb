<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KPAStoffeEditForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub


    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PflanzenteilLabel As C1.Win.C1Input.C1Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents AlleHerstellungsverfahrenComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SpezifischePotenzenPanel As System.Windows.Forms.Panel
    Friend WithEvents SpezifischePotenzhoeheLabel As C1.Win.C1Input.C1Label
    Friend WithEvents SpezifischeTiefstePotenz As System.Windows.Forms.ComboBox
    Friend WithEvents PotenzFlowLayoutPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents TiefsteMeldefähigePotenzPanel As System.Windows.Forms.Panel
    Friend WithEvents PotenzArtPanel As System.Windows.Forms.FlowLayoutPanel

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KPAStoffeEditForm))
        Me.BearbeitenPanel = New System.Windows.Forms.Panel()
        Me.AbbrechenButton = New System.Windows.Forms.Button()
        Me.UebernehmenButton = New System.Windows.Forms.Button()
        Me.BottomDummyPanel = New System.Windows.Forms.Panel()
        Me.DataPanel = New System.Windows.Forms.Panel()
        Me.BottomDataPanel = New System.Windows.Forms.Panel()
        Me.HerstellervorschriftPanel = New System.Windows.Forms.Panel()
        Me.HerstellervorschriftTextPanel = New System.Windows.Forms.Panel()
        Me.HerstellungsverfahrenComboBox = New System.Windows.Forms.ComboBox()
        Me.AlleHerstellungsverfahrenComboBox = New System.Windows.Forms.ComboBox()
        Me.HSTVMessageLabel = New C1.Win.C1Input.C1Label()
        Me.PraezisierungHerstellungsvorschriftTextBox = New C1.Win.C1Input.C1TextBox()
        Me.HSTVMessageImageBox = New System.Windows.Forms.PictureBox()
        Me.HerstellvorschriftLabelPanel = New System.Windows.Forms.Panel()
        Me.HerstellungsverfahrenLabel = New System.Windows.Forms.Label()
        Me.PraezisierungHerstellvorschriftLabel = New C1.Win.C1Input.C1Label()
        Me.AusgangsmaterialPanel = New System.Windows.Forms.Panel()
        Me.AusgangsmaterialTextPanel = New System.Windows.Forms.Panel()
        Me.QuellenangabeComboBox = New System.Windows.Forms.ComboBox()
        Me.PraezisierungAusgangsmaterialTextBox = New C1.Win.C1Input.C1TextBox()
        Me.AusgangsmaterialLabelPanel = New System.Windows.Forms.Panel()
        Me.PraezisierungQullenangabeLabel = New C1.Win.C1Input.C1Label()
        Me.QuellenangabeLabel = New C1.Win.C1Input.C1Label()
        Me.KonzentrationPanel = New System.Windows.Forms.Panel()
        Me.KonzentrationOutLabel = New C1.Win.C1Input.C1Label()
        Me.KonzentrationLabel = New C1.Win.C1Input.C1Label()
        Me.MengePanel = New System.Windows.Forms.Panel()
        Me.MaxMengeLabel = New System.Windows.Forms.Label()
        Me.UnitComboBox = New System.Windows.Forms.ComboBox()
        Me.MengeLabel = New C1.Win.C1Input.C1Label()
        Me.MengeTextBox = New C1.Win.C1Input.C1TextBox()
        Me.SpezifischePotenzenPanel = New System.Windows.Forms.Panel()
        Me.SpezifischePotenzhoeheLabel = New C1.Win.C1Input.C1Label()
        Me.SpezifischeTiefstePotenz = New System.Windows.Forms.ComboBox()
        Me.PotenzFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.PotenzArtPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.PotenzierungsartLabel = New System.Windows.Forms.Label()
        Me.PotenzierungsartComboBox = New System.Windows.Forms.ComboBox()
        Me.PotenzhoeheLabel = New C1.Win.C1Input.C1Label()
        Me.PotenzhoeheTextBox = New C1.Win.C1Input.C1TextBox()
        Me.TiefsteMeldefähigePotenzPanel = New System.Windows.Forms.Panel()
        Me.StoffMessageLabel = New C1.Win.C1Input.C1Label()
        Me.GrenzwertLabel = New System.Windows.Forms.Label()
        Me.StoffMessagePicBox = New System.Windows.Forms.PictureBox()
        Me.TopDataPanel = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PflanzenteilLabel = New C1.Win.C1Input.C1Label()
        Me.StoffnameTextBox = New C1.Win.C1Input.C1TextBox()
        Me.StoffAuswahlButton = New System.Windows.Forms.Button()
        Me.StoffnameLabel = New C1.Win.C1Input.C1Label()
        Me.MessageImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ZwischenPanel1 = New System.Windows.Forms.Panel()
        Me.InformationPanel = New System.Windows.Forms.Panel()
        Me.SachbezeichnungInhaltLabel = New C1.Win.C1Input.C1Label()
        Me.C1Label1 = New C1.Win.C1Input.C1Label()
        Me.ApplikationsArtInhaltLabel = New C1.Win.C1Input.C1Label()
        Me.ApplikationsArtLabel = New C1.Win.C1Input.C1Label()
        Me.BearbeitenPanel.SuspendLayout()
        Me.DataPanel.SuspendLayout()
        Me.BottomDataPanel.SuspendLayout()
        Me.HerstellervorschriftPanel.SuspendLayout()
        Me.HerstellervorschriftTextPanel.SuspendLayout()
        CType(Me.HSTVMessageLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PraezisierungHerstellungsvorschriftTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HSTVMessageImageBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.HerstellvorschriftLabelPanel.SuspendLayout()
        CType(Me.PraezisierungHerstellvorschriftLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AusgangsmaterialPanel.SuspendLayout()
        Me.AusgangsmaterialTextPanel.SuspendLayout()
        CType(Me.PraezisierungAusgangsmaterialTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AusgangsmaterialLabelPanel.SuspendLayout()
        CType(Me.PraezisierungQullenangabeLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.QuellenangabeLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KonzentrationPanel.SuspendLayout()
        CType(Me.KonzentrationOutLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KonzentrationLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MengePanel.SuspendLayout()
        CType(Me.MengeLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MengeTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SpezifischePotenzenPanel.SuspendLayout()
        CType(Me.SpezifischePotenzhoeheLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PotenzFlowLayoutPanel.SuspendLayout()
        Me.PotenzArtPanel.SuspendLayout()
        CType(Me.PotenzhoeheLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PotenzhoeheTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TiefsteMeldefähigePotenzPanel.SuspendLayout()
        CType(Me.StoffMessageLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StoffMessagePicBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopDataPanel.SuspendLayout()
        CType(Me.PflanzenteilLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StoffnameTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StoffnameLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.InformationPanel.SuspendLayout()
        CType(Me.SachbezeichnungInhaltLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ApplikationsArtInhaltLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ApplikationsArtLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BearbeitenPanel
        '
        Me.BearbeitenPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.BearbeitenPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BearbeitenPanel.Controls.Add(Me.AbbrechenButton)
        Me.BearbeitenPanel.Controls.Add(Me.UebernehmenButton)
        resources.ApplyResources(Me.BearbeitenPanel, "BearbeitenPanel")
        Me.BearbeitenPanel.Name = "BearbeitenPanel"
        '
        'AbbrechenButton
        '
        Me.AbbrechenButton.BackColor = System.Drawing.Color.LightSteelBlue
        resources.ApplyResources(Me.AbbrechenButton, "AbbrechenButton")
        Me.AbbrechenButton.Name = "AbbrechenButton"
        Me.AbbrechenButton.UseVisualStyleBackColor = False
        '
        'UebernehmenButton
        '
        Me.UebernehmenButton.BackColor = System.Drawing.Color.LightSteelBlue
        resources.ApplyResources(Me.UebernehmenButton, "UebernehmenButton")
        Me.UebernehmenButton.Name = "UebernehmenButton"
        Me.UebernehmenButton.UseVisualStyleBackColor = False
        '
        'BottomDummyPanel
        '
        resources.ApplyResources(Me.BottomDummyPanel, "BottomDummyPanel")
        Me.BottomDummyPanel.Name = "BottomDummyPanel"
        '
        'DataPanel
        '
        Me.DataPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.DataPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DataPanel.Controls.Add(Me.BottomDataPanel)
        Me.DataPanel.Controls.Add(Me.KonzentrationPanel)
        Me.DataPanel.Controls.Add(Me.MengePanel)
        Me.DataPanel.Controls.Add(Me.SpezifischePotenzenPanel)
        Me.DataPanel.Controls.Add(Me.PotenzFlowLayoutPanel)
        Me.DataPanel.Controls.Add(Me.TopDataPanel)
        resources.ApplyResources(Me.DataPanel, "DataPanel")
        Me.DataPanel.Name = "DataPanel"
        '
        'BottomDataPanel
        '
        Me.BottomDataPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.BottomDataPanel.Controls.Add(Me.HerstellervorschriftPanel)
        Me.BottomDataPanel.Controls.Add(Me.AusgangsmaterialPanel)
        resources.ApplyResources(Me.BottomDataPanel, "BottomDataPanel")
        Me.BottomDataPanel.Name = "BottomDataPanel"
        '
        'HerstellervorschriftPanel
        '
        Me.HerstellervorschriftPanel.Controls.Add(Me.HerstellervorschriftTextPanel)
        Me.HerstellervorschriftPanel.Controls.Add(Me.HerstellvorschriftLabelPanel)
        resources.ApplyResources(Me.HerstellervorschriftPanel, "HerstellervorschriftPanel")
        Me.HerstellervorschriftPanel.Name = "HerstellervorschriftPanel"
        '
        'HerstellervorschriftTextPanel
        '
        Me.HerstellervorschriftTextPanel.Controls.Add(Me.HerstellungsverfahrenComboBox)
        Me.HerstellervorschriftTextPanel.Controls.Add(Me.AlleHerstellungsverfahrenComboBox)
        Me.HerstellervorschriftTextPanel.Controls.Add(Me.HSTVMessageLabel)
        Me.HerstellervorschriftTextPanel.Controls.Add(Me.PraezisierungHerstellungsvorschriftTextBox)
        Me.HerstellervorschriftTextPanel.Controls.Add(Me.HSTVMessageImageBox)
        resources.ApplyResources(Me.HerstellervorschriftTextPanel, "HerstellervorschriftTextPanel")
        Me.HerstellervorschriftTextPanel.Name = "HerstellervorschriftTextPanel"
        '
        'HerstellungsverfahrenComboBox
        '
        Me.HerstellungsverfahrenComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.HerstellungsverfahrenComboBox, "HerstellungsverfahrenComboBox")
        Me.HerstellungsverfahrenComboBox.Name = "HerstellungsverfahrenComboBox"
        '
        'AlleHerstellungsverfahrenComboBox
        '
        Me.AlleHerstellungsverfahrenComboBox.BackColor = System.Drawing.Color.GhostWhite
        Me.AlleHerstellungsverfahrenComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AlleHerstellungsverfahrenComboBox.ForeColor = System.Drawing.SystemColors.GrayText
        resources.ApplyResources(Me.AlleHerstellungsverfahrenComboBox, "AlleHerstellungsverfahrenComboBox")
        Me.AlleHerstellungsverfahrenComboBox.Name = "AlleHerstellungsverfahrenComboBox"
        '
        'HSTVMessageLabel
        '
        Me.HSTVMessageLabel.BackColor = System.Drawing.Color.Gainsboro
        resources.ApplyResources(Me.HSTVMessageLabel, "HSTVMessageLabel")
        Me.HSTVMessageLabel.Name = "HSTVMessageLabel"
        Me.HSTVMessageLabel.TextDetached = True
        '
        'PraezisierungHerstellungsvorschriftTextBox
        '
        resources.ApplyResources(Me.PraezisierungHerstellungsvorschriftTextBox, "PraezisierungHerstellungsvorschriftTextBox")
        Me.PraezisierungHerstellungsvorschriftTextBox.Name = "PraezisierungHerstellungsvorschriftTextBox"
        Me.PraezisierungHerstellungsvorschriftTextBox.TextDetached = True
        '
        'HSTVMessageImageBox
        '
        resources.ApplyResources(Me.HSTVMessageImageBox, "HSTVMessageImageBox")
        Me.HSTVMessageImageBox.Name = "HSTVMessageImageBox"
        Me.HSTVMessageImageBox.TabStop = False
        '
        'HerstellvorschriftLabelPanel
        '
        Me.HerstellvorschriftLabelPanel.Controls.Add(Me.HerstellungsverfahrenLabel)
        Me.HerstellvorschriftLabelPanel.Controls.Add(Me.PraezisierungHerstellvorschriftLabel)
        resources.ApplyResources(Me.HerstellvorschriftLabelPanel, "HerstellvorschriftLabelPanel")
        Me.HerstellvorschriftLabelPanel.Name = "HerstellvorschriftLabelPanel"
        '
        'HerstellungsverfahrenLabel
        '
        resources.ApplyResources(Me.HerstellungsverfahrenLabel, "HerstellungsverfahrenLabel")
        Me.HerstellungsverfahrenLabel.BackColor = System.Drawing.Color.Gainsboro
        Me.HerstellungsverfahrenLabel.Name = "HerstellungsverfahrenLabel"
        '
        'PraezisierungHerstellvorschriftLabel
        '
        resources.ApplyResources(Me.PraezisierungHerstellvorschriftLabel, "PraezisierungHerstellvorschriftLabel")
        Me.PraezisierungHerstellvorschriftLabel.BackColor = System.Drawing.Color.Gainsboro
        Me.PraezisierungHerstellvorschriftLabel.Name = "PraezisierungHerstellvorschriftLabel"
        Me.PraezisierungHerstellvorschriftLabel.TextDetached = True
        '
        'AusgangsmaterialPanel
        '
        Me.AusgangsmaterialPanel.Controls.Add(Me.AusgangsmaterialTextPanel)
        Me.AusgangsmaterialPanel.Controls.Add(Me.AusgangsmaterialLabelPanel)
        resources.ApplyResources(Me.AusgangsmaterialPanel, "AusgangsmaterialPanel")
        Me.AusgangsmaterialPanel.Name = "AusgangsmaterialPanel"
        '
        'AusgangsmaterialTextPanel
        '
        Me.AusgangsmaterialTextPanel.Controls.Add(Me.QuellenangabeComboBox)
        Me.AusgangsmaterialTextPanel.Controls.Add(Me.PraezisierungAusgangsmaterialTextBox)
        resources.ApplyResources(Me.AusgangsmaterialTextPanel, "AusgangsmaterialTextPanel")
        Me.AusgangsmaterialTextPanel.Name = "AusgangsmaterialTextPanel"
        '
        'QuellenangabeComboBox
        '
        Me.QuellenangabeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.QuellenangabeComboBox, "QuellenangabeComboBox")
        Me.QuellenangabeComboBox.Name = "QuellenangabeComboBox"
        '
        'PraezisierungAusgangsmaterialTextBox
        '
        resources.ApplyResources(Me.PraezisierungAusgangsmaterialTextBox, "PraezisierungAusgangsmaterialTextBox")
        Me.PraezisierungAusgangsmaterialTextBox.Name = "PraezisierungAusgangsmaterialTextBox"
        Me.PraezisierungAusgangsmaterialTextBox.TextDetached = True
        '
        'AusgangsmaterialLabelPanel
        '
        Me.AusgangsmaterialLabelPanel.Controls.Add(Me.PraezisierungQullenangabeLabel)
        Me.AusgangsmaterialLabelPanel.Controls.Add(Me.QuellenangabeLabel)
        resources.ApplyResources(Me.AusgangsmaterialLabelPanel, "AusgangsmaterialLabelPanel")
        Me.AusgangsmaterialLabelPanel.Name = "AusgangsmaterialLabelPanel"
        '
        'PraezisierungQullenangabeLabel
        '
        Me.PraezisierungQullenangabeLabel.BackColor = System.Drawing.Color.Gainsboro
        resources.ApplyResources(Me.PraezisierungQullenangabeLabel, "PraezisierungQullenangabeLabel")
        Me.PraezisierungQullenangabeLabel.Name = "PraezisierungQullenangabeLabel"
        Me.PraezisierungQullenangabeLabel.TextDetached = True
        '
        'QuellenangabeLabel
        '
        resources.ApplyResources(Me.QuellenangabeLabel, "QuellenangabeLabel")
        Me.QuellenangabeLabel.Name = "QuellenangabeLabel"
        Me.QuellenangabeLabel.TextDetached = True
        '
        'KonzentrationPanel
        '
        Me.KonzentrationPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.KonzentrationPanel.Controls.Add(Me.KonzentrationOutLabel)
        Me.KonzentrationPanel.Controls.Add(Me.KonzentrationLabel)
        resources.ApplyResources(Me.KonzentrationPanel, "KonzentrationPanel")
        Me.KonzentrationPanel.Name = "KonzentrationPanel"
        '
        'KonzentrationOutLabel
        '
        resources.ApplyResources(Me.KonzentrationOutLabel, "KonzentrationOutLabel")
        Me.KonzentrationOutLabel.Name = "KonzentrationOutLabel"
        Me.KonzentrationOutLabel.TextDetached = True
        '
        'KonzentrationLabel
        '
        resources.ApplyResources(Me.KonzentrationLabel, "KonzentrationLabel")
        Me.KonzentrationLabel.Name = "KonzentrationLabel"
        Me.KonzentrationLabel.TextDetached = True
        '
        'MengePanel
        '
        Me.MengePanel.BackColor = System.Drawing.Color.Gainsboro
        Me.MengePanel.Controls.Add(Me.MaxMengeLabel)
        Me.MengePanel.Controls.Add(Me.UnitComboBox)
        Me.MengePanel.Controls.Add(Me.MengeLabel)
        Me.MengePanel.Controls.Add(Me.MengeTextBox)
        resources.ApplyResources(Me.MengePanel, "MengePanel")
        Me.MengePanel.Name = "MengePanel"
        '
        'MaxMengeLabel
        '
        resources.ApplyResources(Me.MaxMengeLabel, "MaxMengeLabel")
        Me.MaxMengeLabel.Name = "MaxMengeLabel"
        '
        'UnitComboBox
        '
        Me.UnitComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.UnitComboBox, "UnitComboBox")
        Me.UnitComboBox.Name = "UnitComboBox"
        '
        'MengeLabel
        '
        resources.ApplyResources(Me.MengeLabel, "MengeLabel")
        Me.MengeLabel.Name = "MengeLabel"
        Me.MengeLabel.TextDetached = True
        '
        'MengeTextBox
        '
        resources.ApplyResources(Me.MengeTextBox, "MengeTextBox")
        Me.MengeTextBox.Name = "MengeTextBox"
        Me.MengeTextBox.TextDetached = True
        '
        'SpezifischePotenzenPanel
        '
        Me.SpezifischePotenzenPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.SpezifischePotenzenPanel.Controls.Add(Me.SpezifischePotenzhoeheLabel)
        Me.SpezifischePotenzenPanel.Controls.Add(Me.SpezifischeTiefstePotenz)
        resources.ApplyResources(Me.SpezifischePotenzenPanel, "SpezifischePotenzenPanel")
        Me.SpezifischePotenzenPanel.Name = "SpezifischePotenzenPanel"
        '
        'SpezifischePotenzhoeheLabel
        '
        resources.ApplyResources(Me.SpezifischePotenzhoeheLabel, "SpezifischePotenzhoeheLabel")
        Me.SpezifischePotenzhoeheLabel.Name = "SpezifischePotenzhoeheLabel"
        Me.SpezifischePotenzhoeheLabel.TextDetached = True
        '
        'SpezifischeTiefstePotenz
        '
        Me.SpezifischeTiefstePotenz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SpezifischeTiefstePotenz.FormattingEnabled = True
        resources.ApplyResources(Me.SpezifischeTiefstePotenz, "SpezifischeTiefstePotenz")
        Me.SpezifischeTiefstePotenz.Name = "SpezifischeTiefstePotenz"
        '
        'PotenzFlowLayoutPanel
        '
        Me.PotenzFlowLayoutPanel.Controls.Add(Me.PotenzArtPanel)
        Me.PotenzFlowLayoutPanel.Controls.Add(Me.TiefsteMeldefähigePotenzPanel)
        resources.ApplyResources(Me.PotenzFlowLayoutPanel, "PotenzFlowLayoutPanel")
        Me.PotenzFlowLayoutPanel.Name = "PotenzFlowLayoutPanel"
        '
        'PotenzArtPanel
        '
        Me.PotenzArtPanel.Controls.Add(Me.PotenzierungsartLabel)
        Me.PotenzArtPanel.Controls.Add(Me.PotenzierungsartComboBox)
        Me.PotenzArtPanel.Controls.Add(Me.PotenzhoeheLabel)
        Me.PotenzArtPanel.Controls.Add(Me.PotenzhoeheTextBox)
        resources.ApplyResources(Me.PotenzArtPanel, "PotenzArtPanel")
        Me.PotenzArtPanel.Name = "PotenzArtPanel"
        '
        'PotenzierungsartLabel
        '
        resources.ApplyResources(Me.PotenzierungsartLabel, "PotenzierungsartLabel")
        Me.PotenzierungsartLabel.Name = "PotenzierungsartLabel"
        '
        'PotenzierungsartComboBox
        '
        Me.PotenzierungsartComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.PotenzierungsartComboBox, "PotenzierungsartComboBox")
        Me.PotenzierungsartComboBox.Name = "PotenzierungsartComboBox"
        '
        'PotenzhoeheLabel
        '
        resources.ApplyResources(Me.PotenzhoeheLabel, "PotenzhoeheLabel")
        Me.PotenzhoeheLabel.Name = "PotenzhoeheLabel"
        Me.PotenzhoeheLabel.TextDetached = True
        '
        'PotenzhoeheTextBox
        '
        resources.ApplyResources(Me.PotenzhoeheTextBox, "PotenzhoeheTextBox")
        Me.PotenzhoeheTextBox.Name = "PotenzhoeheTextBox"
        Me.PotenzhoeheTextBox.TextDetached = True
        '
        'TiefsteMeldefähigePotenzPanel
        '
        Me.TiefsteMeldefähigePotenzPanel.Controls.Add(Me.StoffMessageLabel)
        Me.TiefsteMeldefähigePotenzPanel.Controls.Add(Me.GrenzwertLabel)
        Me.TiefsteMeldefähigePotenzPanel.Controls.Add(Me.StoffMessagePicBox)
        resources.ApplyResources(Me.TiefsteMeldefähigePotenzPanel, "TiefsteMeldefähigePotenzPanel")
        Me.TiefsteMeldefähigePotenzPanel.Name = "TiefsteMeldefähigePotenzPanel"
        '
        'StoffMessageLabel
        '
        resources.ApplyResources(Me.StoffMessageLabel, "StoffMessageLabel")
        Me.StoffMessageLabel.Name = "StoffMessageLabel"
        Me.StoffMessageLabel.TextDetached = True
        '
        'GrenzwertLabel
        '
        resources.ApplyResources(Me.GrenzwertLabel, "GrenzwertLabel")
        Me.GrenzwertLabel.Name = "GrenzwertLabel"
        '
        'StoffMessagePicBox
        '
        resources.ApplyResources(Me.StoffMessagePicBox, "StoffMessagePicBox")
        Me.StoffMessagePicBox.Name = "StoffMessagePicBox"
        Me.StoffMessagePicBox.TabStop = False
        '
        'TopDataPanel
        '
        Me.TopDataPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.TopDataPanel.Controls.Add(Me.Label1)
        Me.TopDataPanel.Controls.Add(Me.PflanzenteilLabel)
        Me.TopDataPanel.Controls.Add(Me.StoffnameTextBox)
        Me.TopDataPanel.Controls.Add(Me.StoffAuswahlButton)
        Me.TopDataPanel.Controls.Add(Me.StoffnameLabel)
        resources.ApplyResources(Me.TopDataPanel, "TopDataPanel")
        Me.TopDataPanel.Name = "TopDataPanel"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'PflanzenteilLabel
        '
        resources.ApplyResources(Me.PflanzenteilLabel, "PflanzenteilLabel")
        Me.PflanzenteilLabel.Name = "PflanzenteilLabel"
        Me.PflanzenteilLabel.TextDetached = True
        '
        'StoffnameTextBox
        '
        Me.StoffnameTextBox.BackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.StoffnameTextBox, "StoffnameTextBox")
        Me.StoffnameTextBox.ForeColor = System.Drawing.SystemColors.GrayText
        Me.StoffnameTextBox.Name = "StoffnameTextBox"
        Me.StoffnameTextBox.ReadOnly = True
        Me.StoffnameTextBox.TextDetached = True
        '
        'StoffAuswahlButton
        '
        Me.StoffAuswahlButton.BackColor = System.Drawing.Color.LightSteelBlue
        resources.ApplyResources(Me.StoffAuswahlButton, "StoffAuswahlButton")
        Me.StoffAuswahlButton.Name = "StoffAuswahlButton"
        Me.StoffAuswahlButton.UseVisualStyleBackColor = False
        '
        'StoffnameLabel
        '
        resources.ApplyResources(Me.StoffnameLabel, "StoffnameLabel")
        Me.StoffnameLabel.Name = "StoffnameLabel"
        Me.StoffnameLabel.TextDetached = True
        '
        'MessageImageList
        '
        Me.MessageImageList.ImageStream = CType(resources.GetObject("MessageImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.MessageImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.MessageImageList.Images.SetKeyName(0, "")
        Me.MessageImageList.Images.SetKeyName(1, "")
        Me.MessageImageList.Images.SetKeyName(2, "")
        '
        'ZwischenPanel1
        '
        resources.ApplyResources(Me.ZwischenPanel1, "ZwischenPanel1")
        Me.ZwischenPanel1.Name = "ZwischenPanel1"
        '
        'InformationPanel
        '
        Me.InformationPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.InformationPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.InformationPanel.Controls.Add(Me.SachbezeichnungInhaltLabel)
        Me.InformationPanel.Controls.Add(Me.C1Label1)
        Me.InformationPanel.Controls.Add(Me.ApplikationsArtInhaltLabel)
        Me.InformationPanel.Controls.Add(Me.ApplikationsArtLabel)
        resources.ApplyResources(Me.InformationPanel, "InformationPanel")
        Me.InformationPanel.Name = "InformationPanel"
        '
        'SachbezeichnungInhaltLabel
        '
        resources.ApplyResources(Me.SachbezeichnungInhaltLabel, "SachbezeichnungInhaltLabel")
        Me.SachbezeichnungInhaltLabel.Name = "SachbezeichnungInhaltLabel"
        Me.SachbezeichnungInhaltLabel.TextDetached = True
        '
        'C1Label1
        '
        resources.ApplyResources(Me.C1Label1, "C1Label1")
        Me.C1Label1.Name = "C1Label1"
        Me.C1Label1.TextDetached = True
        '
        'ApplikationsArtInhaltLabel
        '
        resources.ApplyResources(Me.ApplikationsArtInhaltLabel, "ApplikationsArtInhaltLabel")
        Me.ApplikationsArtInhaltLabel.Name = "ApplikationsArtInhaltLabel"
        Me.ApplikationsArtInhaltLabel.TextDetached = True
        '
        'ApplikationsArtLabel
        '
        resources.ApplyResources(Me.ApplikationsArtLabel, "ApplikationsArtLabel")
        Me.ApplikationsArtLabel.Name = "ApplikationsArtLabel"
        Me.ApplikationsArtLabel.TextDetached = True
        '
        'KPAStoffeEditForm
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.DataPanel)
        Me.Controls.Add(Me.BottomDummyPanel)
        Me.Controls.Add(Me.BearbeitenPanel)
        Me.Controls.Add(Me.ZwischenPanel1)
        Me.Controls.Add(Me.InformationPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "KPAStoffeEditForm"
        Me.ShowInTaskbar = False
        Me.BearbeitenPanel.ResumeLayout(False)
        Me.DataPanel.ResumeLayout(False)
        Me.BottomDataPanel.ResumeLayout(False)
        Me.HerstellervorschriftPanel.ResumeLayout(False)
        Me.HerstellervorschriftTextPanel.ResumeLayout(False)
        CType(Me.HSTVMessageLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PraezisierungHerstellungsvorschriftTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HSTVMessageImageBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.HerstellvorschriftLabelPanel.ResumeLayout(False)
        CType(Me.PraezisierungHerstellvorschriftLabel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AusgangsmaterialPanel.ResumeLayout(False)
        Me.AusgangsmaterialTextPanel.ResumeLayout(False)
        CType(Me.PraezisierungAusgangsmaterialTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AusgangsmaterialLabelPanel.ResumeLayout(False)
        CType(Me.PraezisierungQullenangabeLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.QuellenangabeLabel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KonzentrationPanel.ResumeLayout(False)
        CType(Me.KonzentrationOutLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KonzentrationLabel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MengePanel.ResumeLayout(False)
        CType(Me.MengeLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MengeTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SpezifischePotenzenPanel.ResumeLayout(False)
        CType(Me.SpezifischePotenzhoeheLabel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PotenzFlowLayoutPanel.ResumeLayout(False)
        Me.PotenzArtPanel.ResumeLayout(False)
        CType(Me.PotenzhoeheLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PotenzhoeheTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TiefsteMeldefähigePotenzPanel.ResumeLayout(False)
        CType(Me.StoffMessageLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StoffMessagePicBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopDataPanel.ResumeLayout(False)
        CType(Me.PflanzenteilLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StoffnameTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StoffnameLabel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.InformationPanel.ResumeLayout(False)
        CType(Me.SachbezeichnungInhaltLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ApplikationsArtInhaltLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ApplikationsArtLabel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BearbeitenPanel As System.Windows.Forms.Panel
    Friend WithEvents DataPanel As System.Windows.Forms.Panel
    Friend WithEvents StoffAuswahlButton As System.Windows.Forms.Button
    Friend WithEvents MengeTextBox As C1.Win.C1Input.C1TextBox
    Friend WithEvents PotenzhoeheLabel As C1.Win.C1Input.C1Label
    Friend WithEvents PotenzhoeheTextBox As C1.Win.C1Input.C1TextBox
    Friend WithEvents MengeLabel As C1.Win.C1Input.C1Label
    Friend WithEvents PotenzierungsartLabel As System.Windows.Forms.Label
    Friend WithEvents StoffnameLabel As C1.Win.C1Input.C1Label
    Friend WithEvents BottomDataPanel As System.Windows.Forms.Panel
    Friend WithEvents BottomDummyPanel As System.Windows.Forms.Panel
    Friend WithEvents MengePanel As System.Windows.Forms.Panel
    Friend WithEvents TopDataPanel As System.Windows.Forms.Panel
    Friend WithEvents AbbrechenButton As System.Windows.Forms.Button
    Friend WithEvents UebernehmenButton As System.Windows.Forms.Button
    Friend WithEvents StoffnameTextBox As C1.Win.C1Input.C1TextBox
    Friend WithEvents PotenzierungsartComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents UnitComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents GrenzwertLabel As System.Windows.Forms.Label
    Friend WithEvents MessageImageList As System.Windows.Forms.ImageList
    Friend WithEvents InformationPanel As System.Windows.Forms.Panel
    Friend WithEvents ApplikationsArtLabel As C1.Win.C1Input.C1Label
    Friend WithEvents ApplikationsArtInhaltLabel As C1.Win.C1Input.C1Label
    Friend WithEvents C1Label1 As C1.Win.C1Input.C1Label
    Friend WithEvents SachbezeichnungInhaltLabel As C1.Win.C1Input.C1Label
    Friend WithEvents ZwischenPanel1 As System.Windows.Forms.Panel
    Friend WithEvents StoffMessagePicBox As System.Windows.Forms.PictureBox
    Friend WithEvents StoffMessageLabel As C1.Win.C1Input.C1Label
    Friend WithEvents MaxMengeLabel As System.Windows.Forms.Label
    Friend WithEvents KonzentrationPanel As System.Windows.Forms.Panel
    Friend WithEvents KonzentrationOutLabel As C1.Win.C1Input.C1Label
    Friend WithEvents KonzentrationLabel As C1.Win.C1Input.C1Label
    Friend WithEvents HerstellvorschriftLabelPanel As System.Windows.Forms.Panel
    Friend WithEvents PraezisierungHerstellungsvorschriftTextBox As C1.Win.C1Input.C1TextBox
    Friend WithEvents PraezisierungHerstellvorschriftLabel As C1.Win.C1Input.C1Label
    Friend WithEvents QuellenangabeLabel As C1.Win.C1Input.C1Label
    Friend WithEvents HerstellungsverfahrenLabel As System.Windows.Forms.Label
    Friend WithEvents QuellenangabeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents HSTVMessageLabel As C1.Win.C1Input.C1Label
    Friend WithEvents HerstellungsverfahrenComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents HSTVMessageImageBox As System.Windows.Forms.PictureBox
    Friend WithEvents PraezisierungQullenangabeLabel As C1.Win.C1Input.C1Label
    Friend WithEvents PraezisierungAusgangsmaterialTextBox As C1.Win.C1Input.C1TextBox
    Friend WithEvents HerstellervorschriftTextPanel As System.Windows.Forms.Panel
    Friend WithEvents AusgangsmaterialTextPanel As System.Windows.Forms.Panel
    Friend WithEvents HerstellervorschriftPanel As System.Windows.Forms.Panel
    Friend WithEvents AusgangsmaterialLabelPanel As System.Windows.Forms.Panel
    Friend WithEvents AusgangsmaterialPanel As System.Windows.Forms.Panel

End Class
