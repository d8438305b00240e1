Partial Class KPAPraeparateEditForm
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KPAPraeparateEditForm))
        Me.MainPanel = New System.Windows.Forms.Panel
        Me.DataPanel = New System.Windows.Forms.Panel
        Me.StoffMainPanel = New System.Windows.Forms.Panel
        Me.StoffPanel = New System.Windows.Forms.Panel
        Me.ZusammensetzungGrid = New System.Windows.Forms.DataGrid
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.GAFVerfuegbarePraezGrid = New System.Windows.Forms.DataGrid
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.StoffTitleLabel = New System.Windows.Forms.Label
        Me.StoffeBearbeitenInnerPanel = New System.Windows.Forms.Panel
        Me.StoffBearbeitenButtonPanel = New System.Windows.Forms.Panel
        Me.StoffBearbeitenButton = New System.Windows.Forms.Button
        Me.StoffEntfernenButtonPanel = New System.Windows.Forms.Panel
        Me.StoffEntfernenButton = New System.Windows.Forms.Button
        Me.StoffHinzufuegenButtonPanel = New System.Windows.Forms.Panel
        Me.StoffHinzufügenButton = New System.Windows.Forms.Button
        Me.ZusammensetzungGrid2 = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.MasterdossierMainPanel = New System.Windows.Forms.Panel
        Me.ZugeordneteMDMainPanel = New System.Windows.Forms.Panel
        Me.ZugeordneteMDPanel = New System.Windows.Forms.Panel
        Me.ZugeordneteMDGrid = New System.Windows.Forms.DataGrid
        Me.ZugeordneteMDTitleLabel = New System.Windows.Forms.Label
        Me.MDBearbeitenPanel = New System.Windows.Forms.Panel
        Me.MasterdossierEntfernenButton = New System.Windows.Forms.Button
        Me.MasterdossierHinzufuegenButton = New System.Windows.Forms.Button
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.NotwendigeMDMainPanel = New System.Windows.Forms.Panel
        Me.NotwendigeMDPanel = New System.Windows.Forms.Panel
        Me.NotwendigeMDGrid = New System.Windows.Forms.DataGrid
        Me.NotwendigeMDTitleLable = New System.Windows.Forms.Label
        Me.GAFVerfuegbareMainPanel = New System.Windows.Forms.Panel
        Me.GAFPraezVerfuegbarPanel = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.GAFPraezMainPanel = New System.Windows.Forms.Panel
        Me.GAFPraezPanel = New System.Windows.Forms.Panel
        Me.GAFPraezGrid = New System.Windows.Forms.DataGrid
        Me.GAFPraezBearbeitenPanel = New System.Windows.Forms.Panel
        Me.GAFUebernehmenButton = New System.Windows.Forms.Button
        Me.GAFBearbeitenButton = New System.Windows.Forms.Button
        Me.GAFPraezTitleLabel = New System.Windows.Forms.Label
        Me.ZwischenPanel2 = New System.Windows.Forms.Panel
        Me.AllgemeinPanel = New System.Windows.Forms.Panel
        Me.GalenischeFormPanel = New System.Windows.Forms.Panel
        Me.GalenischeFormLabel = New C1.Win.C1Input.C1Label
        Me.GalenischeFormComboBox = New System.Windows.Forms.ComboBox
        Me.ArtikelNummerPanel = New System.Windows.Forms.Panel
        Me.ArtikelNummerLabel = New C1.Win.C1Input.C1Label
        Me.ArtikelNummerTextBox = New C1.Win.C1Input.C1TextBox
        Me.FBDPanel = New System.Windows.Forms.Panel
        Me.FirmenbasisdossierLabel = New C1.Win.C1Input.C1Label
        Me.FirmenbasisDossierComboBox = New System.Windows.Forms.ComboBox
        Me.ZwischenPanel1 = New System.Windows.Forms.Panel
        Me.BezeichnungPanel = New System.Windows.Forms.Panel
        Me.SachbezeichnungPanel = New System.Windows.Forms.Panel
        Me.SachbezeichnungTextBox = New C1.Win.C1Input.C1TextBox
        Me.SachbezeichnungLeftPanel = New System.Windows.Forms.Panel
        Me.SachbezeichnungLabel = New C1.Win.C1Input.C1Label
        Me.StoffnamePanel = New System.Windows.Forms.FlowLayoutPanel
        Me.StoffnameLabel = New C1.Win.C1Input.C1Label
        Me.StoffnameTextBox = New C1.Win.C1Input.C1TextBox
        Me.StoffAuswahlButton = New System.Windows.Forms.Button
        Me.PflanzenteilLabelDesc = New C1.Win.C1Input.C1Label
        Me.PflanzenteilLabel = New C1.Win.C1Input.C1Label
        Me.TherapiePanel = New System.Windows.Forms.Panel
        Me.TherapierichtungLabel = New C1.Win.C1Input.C1Label
        Me.TherapierichtungComboBox = New System.Windows.Forms.ComboBox
        Me.TitlePanel = New System.Windows.Forms.Panel
        Me.TitleLabel = New System.Windows.Forms.Label
        Me.BearbeitenPanel = New System.Windows.Forms.Panel
        Me.AbbrechenPanel = New System.Windows.Forms.Panel
        Me.AbbrechenButton = New System.Windows.Forms.Button
        Me.SchliessenPanel = New System.Windows.Forms.Panel
        Me.SchliessenButton = New System.Windows.Forms.Button
        Me.SpeichernButtonPanel = New System.Windows.Forms.Panel
        Me.SpeichernButton = New System.Windows.Forms.Button
        Me.ValidierenButton = New System.Windows.Forms.Button
        Me.MainPanel.SuspendLayout()
        Me.DataPanel.SuspendLayout()
        Me.StoffMainPanel.SuspendLayout()
        Me.StoffPanel.SuspendLayout()
        CType(Me.ZusammensetzungGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GAFVerfuegbarePraezGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StoffeBearbeitenInnerPanel.SuspendLayout()
        Me.StoffBearbeitenButtonPanel.SuspendLayout()
        Me.StoffEntfernenButtonPanel.SuspendLayout()
        Me.StoffHinzufuegenButtonPanel.SuspendLayout()
        CType(Me.ZusammensetzungGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MasterdossierMainPanel.SuspendLayout()
        Me.ZugeordneteMDMainPanel.SuspendLayout()
        Me.ZugeordneteMDPanel.SuspendLayout()
        CType(Me.ZugeordneteMDGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MDBearbeitenPanel.SuspendLayout()
        Me.NotwendigeMDMainPanel.SuspendLayout()
        Me.NotwendigeMDPanel.SuspendLayout()
        CType(Me.NotwendigeMDGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GAFVerfuegbareMainPanel.SuspendLayout()
        Me.GAFPraezVerfuegbarPanel.SuspendLayout()
        Me.GAFPraezMainPanel.SuspendLayout()
        Me.GAFPraezPanel.SuspendLayout()
        CType(Me.GAFPraezGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GAFPraezBearbeitenPanel.SuspendLayout()
        Me.AllgemeinPanel.SuspendLayout()
        Me.GalenischeFormPanel.SuspendLayout()
        CType(Me.GalenischeFormLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ArtikelNummerPanel.SuspendLayout()
        CType(Me.ArtikelNummerLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ArtikelNummerTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FBDPanel.SuspendLayout()
        CType(Me.FirmenbasisdossierLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BezeichnungPanel.SuspendLayout()
        Me.SachbezeichnungPanel.SuspendLayout()
        CType(Me.SachbezeichnungTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SachbezeichnungLeftPanel.SuspendLayout()
        CType(Me.SachbezeichnungLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StoffnamePanel.SuspendLayout()
        CType(Me.StoffnameLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StoffnameTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PflanzenteilLabelDesc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PflanzenteilLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TherapiePanel.SuspendLayout()
        CType(Me.TherapierichtungLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TitlePanel.SuspendLayout()
        Me.BearbeitenPanel.SuspendLayout()
        Me.AbbrechenPanel.SuspendLayout()
        Me.SchliessenPanel.SuspendLayout()
        Me.SpeichernButtonPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainPanel
        '
        Me.MainPanel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MainPanel.Controls.Add(Me.DataPanel)
        Me.MainPanel.Controls.Add(Me.TitlePanel)
        Me.MainPanel.Controls.Add(Me.BearbeitenPanel)
        resources.ApplyResources(Me.MainPanel, "MainPanel")
        Me.MainPanel.Name = "MainPanel"
        '
        'DataPanel
        '
        Me.DataPanel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DataPanel.Controls.Add(Me.StoffMainPanel)
        Me.DataPanel.Controls.Add(Me.Splitter2)
        Me.DataPanel.Controls.Add(Me.MasterdossierMainPanel)
        Me.DataPanel.Controls.Add(Me.ZwischenPanel2)
        Me.DataPanel.Controls.Add(Me.AllgemeinPanel)
        Me.DataPanel.Controls.Add(Me.ZwischenPanel1)
        Me.DataPanel.Controls.Add(Me.BezeichnungPanel)
        resources.ApplyResources(Me.DataPanel, "DataPanel")
        Me.DataPanel.Name = "DataPanel"
        '
        'StoffMainPanel
        '
        Me.StoffMainPanel.Controls.Add(Me.StoffPanel)
        resources.ApplyResources(Me.StoffMainPanel, "StoffMainPanel")
        Me.StoffMainPanel.Name = "StoffMainPanel"
        '
        'StoffPanel
        '
        Me.StoffPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.StoffPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.StoffPanel.Controls.Add(Me.ZusammensetzungGrid)
        Me.StoffPanel.Controls.Add(Me.StoffTitleLabel)
        Me.StoffPanel.Controls.Add(Me.StoffeBearbeitenInnerPanel)
        Me.StoffPanel.Controls.Add(Me.ZusammensetzungGrid2)
        resources.ApplyResources(Me.StoffPanel, "StoffPanel")
        Me.StoffPanel.Name = "StoffPanel"
        '
        'ZusammensetzungGrid
        '
        Me.ZusammensetzungGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ZusammensetzungGrid.CaptionVisible = False
        Me.ZusammensetzungGrid.DataMember = ""
        resources.ApplyResources(Me.ZusammensetzungGrid, "ZusammensetzungGrid")
        Me.ZusammensetzungGrid.FlatMode = True
        Me.ZusammensetzungGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.ZusammensetzungGrid.Name = "ZusammensetzungGrid"
        Me.ZusammensetzungGrid.ReadOnly = True
        Me.ZusammensetzungGrid.RowHeadersVisible = False
        Me.ZusammensetzungGrid.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Me.GAFPraezGrid
        Me.DataGridTableStyle1.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.DataGridTextBoxColumn1})
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.MappingName = "TestMain"
        '
        'GAFVerfuegbarePraezGrid
        '
        Me.GAFVerfuegbarePraezGrid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GAFVerfuegbarePraezGrid.CaptionVisible = False
        Me.GAFVerfuegbarePraezGrid.DataMember = ""
        resources.ApplyResources(Me.GAFVerfuegbarePraezGrid, "GAFVerfuegbarePraezGrid")
        Me.GAFVerfuegbarePraezGrid.FlatMode = True
        Me.GAFVerfuegbarePraezGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.GAFVerfuegbarePraezGrid.Name = "GAFVerfuegbarePraezGrid"
        Me.GAFVerfuegbarePraezGrid.ReadOnly = True
        Me.GAFVerfuegbarePraezGrid.RowHeadersVisible = False
        Me.GAFVerfuegbarePraezGrid.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
        '
        'DataGridTextBoxColumn1
        '
        Me.DataGridTextBoxColumn1.Format = ""
        Me.DataGridTextBoxColumn1.FormatInfo = Nothing
        resources.ApplyResources(Me.DataGridTextBoxColumn1, "DataGridTextBoxColumn1")
        '
        'StoffTitleLabel
        '
        Me.StoffTitleLabel.BackColor = System.Drawing.Color.PowderBlue
        resources.ApplyResources(Me.StoffTitleLabel, "StoffTitleLabel")
        Me.StoffTitleLabel.Name = "StoffTitleLabel"
        '
        'StoffeBearbeitenInnerPanel
        '
        Me.StoffeBearbeitenInnerPanel.Controls.Add(Me.StoffBearbeitenButtonPanel)
        Me.StoffeBearbeitenInnerPanel.Controls.Add(Me.StoffEntfernenButtonPanel)
        Me.StoffeBearbeitenInnerPanel.Controls.Add(Me.StoffHinzufuegenButtonPanel)
        resources.ApplyResources(Me.StoffeBearbeitenInnerPanel, "StoffeBearbeitenInnerPanel")
        Me.StoffeBearbeitenInnerPanel.Name = "StoffeBearbeitenInnerPanel"
        '
        'StoffBearbeitenButtonPanel
        '
        Me.StoffBearbeitenButtonPanel.Controls.Add(Me.StoffBearbeitenButton)
        resources.ApplyResources(Me.StoffBearbeitenButtonPanel, "StoffBearbeitenButtonPanel")
        Me.StoffBearbeitenButtonPanel.Name = "StoffBearbeitenButtonPanel"
        '
        'StoffBearbeitenButton
        '
        Me.StoffBearbeitenButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.StoffBearbeitenButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.StoffBearbeitenButton, "StoffBearbeitenButton")
        Me.StoffBearbeitenButton.Name = "StoffBearbeitenButton"
        Me.StoffBearbeitenButton.UseVisualStyleBackColor = False
        '
        'StoffEntfernenButtonPanel
        '
        Me.StoffEntfernenButtonPanel.Controls.Add(Me.StoffEntfernenButton)
        resources.ApplyResources(Me.StoffEntfernenButtonPanel, "StoffEntfernenButtonPanel")
        Me.StoffEntfernenButtonPanel.Name = "StoffEntfernenButtonPanel"
        '
        'StoffEntfernenButton
        '
        Me.StoffEntfernenButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.StoffEntfernenButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.StoffEntfernenButton, "StoffEntfernenButton")
        Me.StoffEntfernenButton.Name = "StoffEntfernenButton"
        Me.StoffEntfernenButton.UseVisualStyleBackColor = False
        '
        'StoffHinzufuegenButtonPanel
        '
        Me.StoffHinzufuegenButtonPanel.Controls.Add(Me.StoffHinzufügenButton)
        resources.ApplyResources(Me.StoffHinzufuegenButtonPanel, "StoffHinzufuegenButtonPanel")
        Me.StoffHinzufuegenButtonPanel.Name = "StoffHinzufuegenButtonPanel"
        '
        'StoffHinzufügenButton
        '
        Me.StoffHinzufügenButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.StoffHinzufügenButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.StoffHinzufügenButton, "StoffHinzufügenButton")
        Me.StoffHinzufügenButton.Name = "StoffHinzufügenButton"
        Me.StoffHinzufügenButton.UseVisualStyleBackColor = False
        '
        'ZusammensetzungGrid2
        '
        Me.ZusammensetzungGrid2.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.ZusammensetzungGrid2, "ZusammensetzungGrid2")
        Me.ZusammensetzungGrid2.Name = "ZusammensetzungGrid2"
        Me.ZusammensetzungGrid2.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("ZusammensetzungGrid2.Styles"))
        '
        'Splitter2
        '
        Me.Splitter2.BackColor = System.Drawing.Color.LightGray
        resources.ApplyResources(Me.Splitter2, "Splitter2")
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.TabStop = False
        '
        'MasterdossierMainPanel
        '
        Me.MasterdossierMainPanel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MasterdossierMainPanel.Controls.Add(Me.ZugeordneteMDMainPanel)
        Me.MasterdossierMainPanel.Controls.Add(Me.Splitter1)
        Me.MasterdossierMainPanel.Controls.Add(Me.NotwendigeMDMainPanel)
        Me.MasterdossierMainPanel.Controls.Add(Me.GAFVerfuegbareMainPanel)
        Me.MasterdossierMainPanel.Controls.Add(Me.GAFPraezMainPanel)
        resources.ApplyResources(Me.MasterdossierMainPanel, "MasterdossierMainPanel")
        Me.MasterdossierMainPanel.Name = "MasterdossierMainPanel"
        '
        'ZugeordneteMDMainPanel
        '
        Me.ZugeordneteMDMainPanel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ZugeordneteMDMainPanel.Controls.Add(Me.ZugeordneteMDPanel)
        resources.ApplyResources(Me.ZugeordneteMDMainPanel, "ZugeordneteMDMainPanel")
        Me.ZugeordneteMDMainPanel.Name = "ZugeordneteMDMainPanel"
        '
        'ZugeordneteMDPanel
        '
        Me.ZugeordneteMDPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.ZugeordneteMDPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ZugeordneteMDPanel.Controls.Add(Me.ZugeordneteMDGrid)
        Me.ZugeordneteMDPanel.Controls.Add(Me.ZugeordneteMDTitleLabel)
        Me.ZugeordneteMDPanel.Controls.Add(Me.MDBearbeitenPanel)
        resources.ApplyResources(Me.ZugeordneteMDPanel, "ZugeordneteMDPanel")
        Me.ZugeordneteMDPanel.Name = "ZugeordneteMDPanel"
        '
        'ZugeordneteMDGrid
        '
        Me.ZugeordneteMDGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ZugeordneteMDGrid.CaptionVisible = False
        Me.ZugeordneteMDGrid.DataMember = ""
        resources.ApplyResources(Me.ZugeordneteMDGrid, "ZugeordneteMDGrid")
        Me.ZugeordneteMDGrid.FlatMode = True
        Me.ZugeordneteMDGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.ZugeordneteMDGrid.Name = "ZugeordneteMDGrid"
        Me.ZugeordneteMDGrid.ReadOnly = True
        Me.ZugeordneteMDGrid.RowHeadersVisible = False
        Me.ZugeordneteMDGrid.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
        '
        'ZugeordneteMDTitleLabel
        '
        Me.ZugeordneteMDTitleLabel.BackColor = System.Drawing.Color.PowderBlue
        resources.ApplyResources(Me.ZugeordneteMDTitleLabel, "ZugeordneteMDTitleLabel")
        Me.ZugeordneteMDTitleLabel.Name = "ZugeordneteMDTitleLabel"
        '
        'MDBearbeitenPanel
        '
        Me.MDBearbeitenPanel.Controls.Add(Me.MasterdossierEntfernenButton)
        Me.MDBearbeitenPanel.Controls.Add(Me.MasterdossierHinzufuegenButton)
        resources.ApplyResources(Me.MDBearbeitenPanel, "MDBearbeitenPanel")
        Me.MDBearbeitenPanel.Name = "MDBearbeitenPanel"
        '
        'MasterdossierEntfernenButton
        '
        Me.MasterdossierEntfernenButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.MasterdossierEntfernenButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.MasterdossierEntfernenButton, "MasterdossierEntfernenButton")
        Me.MasterdossierEntfernenButton.Name = "MasterdossierEntfernenButton"
        Me.MasterdossierEntfernenButton.UseVisualStyleBackColor = False
        '
        'MasterdossierHinzufuegenButton
        '
        Me.MasterdossierHinzufuegenButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.MasterdossierHinzufuegenButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.MasterdossierHinzufuegenButton, "MasterdossierHinzufuegenButton")
        Me.MasterdossierHinzufuegenButton.Name = "MasterdossierHinzufuegenButton"
        Me.MasterdossierHinzufuegenButton.UseVisualStyleBackColor = False
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.LightGray
        resources.ApplyResources(Me.Splitter1, "Splitter1")
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.TabStop = False
        '
        'NotwendigeMDMainPanel
        '
        Me.NotwendigeMDMainPanel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.NotwendigeMDMainPanel.Controls.Add(Me.NotwendigeMDPanel)
        resources.ApplyResources(Me.NotwendigeMDMainPanel, "NotwendigeMDMainPanel")
        Me.NotwendigeMDMainPanel.Name = "NotwendigeMDMainPanel"
        '
        'NotwendigeMDPanel
        '
        Me.NotwendigeMDPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.NotwendigeMDPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NotwendigeMDPanel.Controls.Add(Me.NotwendigeMDGrid)
        Me.NotwendigeMDPanel.Controls.Add(Me.NotwendigeMDTitleLable)
        resources.ApplyResources(Me.NotwendigeMDPanel, "NotwendigeMDPanel")
        Me.NotwendigeMDPanel.Name = "NotwendigeMDPanel"
        '
        'NotwendigeMDGrid
        '
        Me.NotwendigeMDGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.NotwendigeMDGrid.CaptionVisible = False
        Me.NotwendigeMDGrid.DataMember = ""
        resources.ApplyResources(Me.NotwendigeMDGrid, "NotwendigeMDGrid")
        Me.NotwendigeMDGrid.FlatMode = True
        Me.NotwendigeMDGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.NotwendigeMDGrid.Name = "NotwendigeMDGrid"
        Me.NotwendigeMDGrid.ReadOnly = True
        Me.NotwendigeMDGrid.RowHeadersVisible = False
        Me.NotwendigeMDGrid.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
        '
        'NotwendigeMDTitleLable
        '
        Me.NotwendigeMDTitleLable.BackColor = System.Drawing.Color.PowderBlue
        resources.ApplyResources(Me.NotwendigeMDTitleLable, "NotwendigeMDTitleLable")
        Me.NotwendigeMDTitleLable.Name = "NotwendigeMDTitleLable"
        '
        'GAFVerfuegbareMainPanel
        '
        Me.GAFVerfuegbareMainPanel.Controls.Add(Me.GAFPraezVerfuegbarPanel)
        resources.ApplyResources(Me.GAFVerfuegbareMainPanel, "GAFVerfuegbareMainPanel")
        Me.GAFVerfuegbareMainPanel.Name = "GAFVerfuegbareMainPanel"
        '
        'GAFPraezVerfuegbarPanel
        '
        Me.GAFPraezVerfuegbarPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GAFPraezVerfuegbarPanel.Controls.Add(Me.GAFVerfuegbarePraezGrid)
        Me.GAFPraezVerfuegbarPanel.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.GAFPraezVerfuegbarPanel, "GAFPraezVerfuegbarPanel")
        Me.GAFPraezVerfuegbarPanel.Name = "GAFPraezVerfuegbarPanel"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.PowderBlue
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'GAFPraezMainPanel
        '
        Me.GAFPraezMainPanel.Controls.Add(Me.GAFPraezPanel)
        resources.ApplyResources(Me.GAFPraezMainPanel, "GAFPraezMainPanel")
        Me.GAFPraezMainPanel.Name = "GAFPraezMainPanel"
        '
        'GAFPraezPanel
        '
        Me.GAFPraezPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GAFPraezPanel.Controls.Add(Me.GAFPraezGrid)
        Me.GAFPraezPanel.Controls.Add(Me.GAFPraezBearbeitenPanel)
        Me.GAFPraezPanel.Controls.Add(Me.GAFPraezTitleLabel)
        resources.ApplyResources(Me.GAFPraezPanel, "GAFPraezPanel")
        Me.GAFPraezPanel.Name = "GAFPraezPanel"
        '
        'GAFPraezGrid
        '
        Me.GAFPraezGrid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GAFPraezGrid.CaptionVisible = False
        Me.GAFPraezGrid.DataMember = ""
        resources.ApplyResources(Me.GAFPraezGrid, "GAFPraezGrid")
        Me.GAFPraezGrid.FlatMode = True
        Me.GAFPraezGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.GAFPraezGrid.Name = "GAFPraezGrid"
        Me.GAFPraezGrid.ReadOnly = True
        Me.GAFPraezGrid.RowHeadersVisible = False
        Me.GAFPraezGrid.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
        '
        'GAFPraezBearbeitenPanel
        '
        Me.GAFPraezBearbeitenPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.GAFPraezBearbeitenPanel.Controls.Add(Me.GAFUebernehmenButton)
        Me.GAFPraezBearbeitenPanel.Controls.Add(Me.GAFBearbeitenButton)
        resources.ApplyResources(Me.GAFPraezBearbeitenPanel, "GAFPraezBearbeitenPanel")
        Me.GAFPraezBearbeitenPanel.Name = "GAFPraezBearbeitenPanel"
        '
        'GAFUebernehmenButton
        '
        Me.GAFUebernehmenButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.GAFUebernehmenButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.GAFUebernehmenButton, "GAFUebernehmenButton")
        Me.GAFUebernehmenButton.Name = "GAFUebernehmenButton"
        Me.GAFUebernehmenButton.UseVisualStyleBackColor = False
        '
        'GAFBearbeitenButton
        '
        Me.GAFBearbeitenButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.GAFBearbeitenButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.GAFBearbeitenButton, "GAFBearbeitenButton")
        Me.GAFBearbeitenButton.Name = "GAFBearbeitenButton"
        Me.GAFBearbeitenButton.UseVisualStyleBackColor = False
        '
        'GAFPraezTitleLabel
        '
        Me.GAFPraezTitleLabel.BackColor = System.Drawing.Color.PowderBlue
        resources.ApplyResources(Me.GAFPraezTitleLabel, "GAFPraezTitleLabel")
        Me.GAFPraezTitleLabel.Name = "GAFPraezTitleLabel"
        '
        'ZwischenPanel2
        '
        resources.ApplyResources(Me.ZwischenPanel2, "ZwischenPanel2")
        Me.ZwischenPanel2.Name = "ZwischenPanel2"
        '
        'AllgemeinPanel
        '
        Me.AllgemeinPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.AllgemeinPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.AllgemeinPanel.Controls.Add(Me.GalenischeFormPanel)
        Me.AllgemeinPanel.Controls.Add(Me.ArtikelNummerPanel)
        Me.AllgemeinPanel.Controls.Add(Me.FBDPanel)
        resources.ApplyResources(Me.AllgemeinPanel, "AllgemeinPanel")
        Me.AllgemeinPanel.Name = "AllgemeinPanel"
        '
        'GalenischeFormPanel
        '
        Me.GalenischeFormPanel.Controls.Add(Me.GalenischeFormLabel)
        Me.GalenischeFormPanel.Controls.Add(Me.GalenischeFormComboBox)
        resources.ApplyResources(Me.GalenischeFormPanel, "GalenischeFormPanel")
        Me.GalenischeFormPanel.Name = "GalenischeFormPanel"
        '
        'GalenischeFormLabel
        '
        resources.ApplyResources(Me.GalenischeFormLabel, "GalenischeFormLabel")
        Me.GalenischeFormLabel.Name = "GalenischeFormLabel"
        Me.GalenischeFormLabel.TextDetached = True
        '
        'GalenischeFormComboBox
        '
        Me.GalenischeFormComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.GalenischeFormComboBox, "GalenischeFormComboBox")
        Me.GalenischeFormComboBox.Name = "GalenischeFormComboBox"
        '
        'ArtikelNummerPanel
        '
        Me.ArtikelNummerPanel.Controls.Add(Me.ArtikelNummerLabel)
        Me.ArtikelNummerPanel.Controls.Add(Me.ArtikelNummerTextBox)
        resources.ApplyResources(Me.ArtikelNummerPanel, "ArtikelNummerPanel")
        Me.ArtikelNummerPanel.Name = "ArtikelNummerPanel"
        '
        'ArtikelNummerLabel
        '
        resources.ApplyResources(Me.ArtikelNummerLabel, "ArtikelNummerLabel")
        Me.ArtikelNummerLabel.Name = "ArtikelNummerLabel"
        Me.ArtikelNummerLabel.TextDetached = True
        '
        'ArtikelNummerTextBox
        '
        resources.ApplyResources(Me.ArtikelNummerTextBox, "ArtikelNummerTextBox")
        Me.ArtikelNummerTextBox.Name = "ArtikelNummerTextBox"
        Me.ArtikelNummerTextBox.TextDetached = True
        '
        'FBDPanel
        '
        Me.FBDPanel.Controls.Add(Me.FirmenbasisdossierLabel)
        Me.FBDPanel.Controls.Add(Me.FirmenbasisDossierComboBox)
        resources.ApplyResources(Me.FBDPanel, "FBDPanel")
        Me.FBDPanel.Name = "FBDPanel"
        '
        'FirmenbasisdossierLabel
        '
        resources.ApplyResources(Me.FirmenbasisdossierLabel, "FirmenbasisdossierLabel")
        Me.FirmenbasisdossierLabel.Name = "FirmenbasisdossierLabel"
        Me.FirmenbasisdossierLabel.TextDetached = True
        '
        'FirmenbasisDossierComboBox
        '
        Me.FirmenbasisDossierComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.FirmenbasisDossierComboBox, "FirmenbasisDossierComboBox")
        Me.FirmenbasisDossierComboBox.Name = "FirmenbasisDossierComboBox"
        '
        'ZwischenPanel1
        '
        resources.ApplyResources(Me.ZwischenPanel1, "ZwischenPanel1")
        Me.ZwischenPanel1.Name = "ZwischenPanel1"
        '
        'BezeichnungPanel
        '
        Me.BezeichnungPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.BezeichnungPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BezeichnungPanel.Controls.Add(Me.SachbezeichnungPanel)
        Me.BezeichnungPanel.Controls.Add(Me.StoffnamePanel)
        Me.BezeichnungPanel.Controls.Add(Me.TherapiePanel)
        resources.ApplyResources(Me.BezeichnungPanel, "BezeichnungPanel")
        Me.BezeichnungPanel.Name = "BezeichnungPanel"
        '
        'SachbezeichnungPanel
        '
        Me.SachbezeichnungPanel.Controls.Add(Me.SachbezeichnungTextBox)
        Me.SachbezeichnungPanel.Controls.Add(Me.SachbezeichnungLeftPanel)
        resources.ApplyResources(Me.SachbezeichnungPanel, "SachbezeichnungPanel")
        Me.SachbezeichnungPanel.Name = "SachbezeichnungPanel"
        '
        'SachbezeichnungTextBox
        '
        Me.SachbezeichnungTextBox.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.SachbezeichnungTextBox, "SachbezeichnungTextBox")
        Me.SachbezeichnungTextBox.Name = "SachbezeichnungTextBox"
        Me.SachbezeichnungTextBox.TextDetached = True
        '
        'SachbezeichnungLeftPanel
        '
        Me.SachbezeichnungLeftPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.SachbezeichnungLeftPanel.Controls.Add(Me.SachbezeichnungLabel)
        resources.ApplyResources(Me.SachbezeichnungLeftPanel, "SachbezeichnungLeftPanel")
        Me.SachbezeichnungLeftPanel.Name = "SachbezeichnungLeftPanel"
        '
        'SachbezeichnungLabel
        '
        resources.ApplyResources(Me.SachbezeichnungLabel, "SachbezeichnungLabel")
        Me.SachbezeichnungLabel.Name = "SachbezeichnungLabel"
        Me.SachbezeichnungLabel.TextDetached = True
        '
        'StoffnamePanel
        '
        Me.StoffnamePanel.Controls.Add(Me.StoffnameLabel)
        Me.StoffnamePanel.Controls.Add(Me.StoffnameTextBox)
        Me.StoffnamePanel.Controls.Add(Me.StoffAuswahlButton)
        Me.StoffnamePanel.Controls.Add(Me.PflanzenteilLabelDesc)
        Me.StoffnamePanel.Controls.Add(Me.PflanzenteilLabel)
        resources.ApplyResources(Me.StoffnamePanel, "StoffnamePanel")
        Me.StoffnamePanel.Name = "StoffnamePanel"
        '
        'StoffnameLabel
        '
        resources.ApplyResources(Me.StoffnameLabel, "StoffnameLabel")
        Me.StoffnameLabel.Name = "StoffnameLabel"
        Me.StoffnameLabel.TextDetached = True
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
        'PflanzenteilLabelDesc
        '
        resources.ApplyResources(Me.PflanzenteilLabelDesc, "PflanzenteilLabelDesc")
        Me.PflanzenteilLabelDesc.Name = "PflanzenteilLabelDesc"
        Me.PflanzenteilLabelDesc.TextDetached = True
        '
        'PflanzenteilLabel
        '
        resources.ApplyResources(Me.PflanzenteilLabel, "PflanzenteilLabel")
        Me.PflanzenteilLabel.Name = "PflanzenteilLabel"
        Me.PflanzenteilLabel.TextDetached = True
        '
        'TherapiePanel
        '
        Me.TherapiePanel.Controls.Add(Me.TherapierichtungLabel)
        Me.TherapiePanel.Controls.Add(Me.TherapierichtungComboBox)
        resources.ApplyResources(Me.TherapiePanel, "TherapiePanel")
        Me.TherapiePanel.Name = "TherapiePanel"
        '
        'TherapierichtungLabel
        '
        resources.ApplyResources(Me.TherapierichtungLabel, "TherapierichtungLabel")
        Me.TherapierichtungLabel.Name = "TherapierichtungLabel"
        Me.TherapierichtungLabel.TextDetached = True
        '
        'TherapierichtungComboBox
        '
        Me.TherapierichtungComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.TherapierichtungComboBox, "TherapierichtungComboBox")
        Me.TherapierichtungComboBox.Name = "TherapierichtungComboBox"
        '
        'TitlePanel
        '
        Me.TitlePanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TitlePanel.Controls.Add(Me.TitleLabel)
        resources.ApplyResources(Me.TitlePanel, "TitlePanel")
        Me.TitlePanel.Name = "TitlePanel"
        '
        'TitleLabel
        '
        Me.TitleLabel.BackColor = System.Drawing.SystemColors.Desktop
        resources.ApplyResources(Me.TitleLabel, "TitleLabel")
        Me.TitleLabel.ForeColor = System.Drawing.Color.White
        Me.TitleLabel.Name = "TitleLabel"
        '
        'BearbeitenPanel
        '
        Me.BearbeitenPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.BearbeitenPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BearbeitenPanel.Controls.Add(Me.AbbrechenPanel)
        Me.BearbeitenPanel.Controls.Add(Me.SchliessenPanel)
        Me.BearbeitenPanel.Controls.Add(Me.SpeichernButtonPanel)
        Me.BearbeitenPanel.Controls.Add(Me.ValidierenButton)
        resources.ApplyResources(Me.BearbeitenPanel, "BearbeitenPanel")
        Me.BearbeitenPanel.Name = "BearbeitenPanel"
        '
        'AbbrechenPanel
        '
        Me.AbbrechenPanel.Controls.Add(Me.AbbrechenButton)
        resources.ApplyResources(Me.AbbrechenPanel, "AbbrechenPanel")
        Me.AbbrechenPanel.Name = "AbbrechenPanel"
        '
        'AbbrechenButton
        '
        Me.AbbrechenButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.AbbrechenButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.AbbrechenButton, "AbbrechenButton")
        Me.AbbrechenButton.Name = "AbbrechenButton"
        Me.AbbrechenButton.UseVisualStyleBackColor = False
        '
        'SchliessenPanel
        '
        Me.SchliessenPanel.Controls.Add(Me.SchliessenButton)
        resources.ApplyResources(Me.SchliessenPanel, "SchliessenPanel")
        Me.SchliessenPanel.Name = "SchliessenPanel"
        '
        'SchliessenButton
        '
        Me.SchliessenButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.SchliessenButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.SchliessenButton, "SchliessenButton")
        Me.SchliessenButton.Name = "SchliessenButton"
        Me.SchliessenButton.UseVisualStyleBackColor = False
        '
        'SpeichernButtonPanel
        '
        Me.SpeichernButtonPanel.Controls.Add(Me.SpeichernButton)
        resources.ApplyResources(Me.SpeichernButtonPanel, "SpeichernButtonPanel")
        Me.SpeichernButtonPanel.Name = "SpeichernButtonPanel"
        '
        'SpeichernButton
        '
        Me.SpeichernButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.SpeichernButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.SpeichernButton, "SpeichernButton")
        Me.SpeichernButton.Name = "SpeichernButton"
        Me.SpeichernButton.UseVisualStyleBackColor = False
        '
        'ValidierenButton
        '
        Me.ValidierenButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ValidierenButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.ValidierenButton, "ValidierenButton")
        Me.ValidierenButton.Name = "ValidierenButton"
        Me.ValidierenButton.UseVisualStyleBackColor = False
        '
        'KPAPraeparateEditForm
        '
        resources.ApplyResources(Me, "$this")
        Me.ControlBox = False
        Me.Controls.Add(Me.MainPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "KPAPraeparateEditForm"
        Me.ShowInTaskbar = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MainPanel.ResumeLayout(False)
        Me.DataPanel.ResumeLayout(False)
        Me.StoffMainPanel.ResumeLayout(False)
        Me.StoffPanel.ResumeLayout(False)
        CType(Me.ZusammensetzungGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GAFVerfuegbarePraezGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StoffeBearbeitenInnerPanel.ResumeLayout(False)
        Me.StoffBearbeitenButtonPanel.ResumeLayout(False)
        Me.StoffEntfernenButtonPanel.ResumeLayout(False)
        Me.StoffHinzufuegenButtonPanel.ResumeLayout(False)
        CType(Me.ZusammensetzungGrid2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MasterdossierMainPanel.ResumeLayout(False)
        Me.ZugeordneteMDMainPanel.ResumeLayout(False)
        Me.ZugeordneteMDPanel.ResumeLayout(False)
        CType(Me.ZugeordneteMDGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MDBearbeitenPanel.ResumeLayout(False)
        Me.NotwendigeMDMainPanel.ResumeLayout(False)
        Me.NotwendigeMDPanel.ResumeLayout(False)
        CType(Me.NotwendigeMDGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GAFVerfuegbareMainPanel.ResumeLayout(False)
        Me.GAFPraezVerfuegbarPanel.ResumeLayout(False)
        Me.GAFPraezMainPanel.ResumeLayout(False)
        Me.GAFPraezPanel.ResumeLayout(False)
        CType(Me.GAFPraezGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GAFPraezBearbeitenPanel.ResumeLayout(False)
        Me.AllgemeinPanel.ResumeLayout(False)
        Me.GalenischeFormPanel.ResumeLayout(False)
        CType(Me.GalenischeFormLabel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ArtikelNummerPanel.ResumeLayout(False)
        CType(Me.ArtikelNummerLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ArtikelNummerTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FBDPanel.ResumeLayout(False)
        CType(Me.FirmenbasisdossierLabel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BezeichnungPanel.ResumeLayout(False)
        Me.SachbezeichnungPanel.ResumeLayout(False)
        CType(Me.SachbezeichnungTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SachbezeichnungLeftPanel.ResumeLayout(False)
        CType(Me.SachbezeichnungLabel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StoffnamePanel.ResumeLayout(False)
        CType(Me.StoffnameLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StoffnameTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PflanzenteilLabelDesc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PflanzenteilLabel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TherapiePanel.ResumeLayout(False)
        CType(Me.TherapierichtungLabel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TitlePanel.ResumeLayout(False)
        Me.BearbeitenPanel.ResumeLayout(False)
        Me.AbbrechenPanel.ResumeLayout(False)
        Me.SchliessenPanel.ResumeLayout(False)
        Me.SpeichernButtonPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
