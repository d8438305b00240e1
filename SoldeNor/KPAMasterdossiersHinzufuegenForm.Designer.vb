<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KPAMasterdossiersHinzufuegenForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainPanel As System.Windows.Forms.Panel
    Friend WithEvents DataPanel As System.Windows.Forms.Panel
    Friend WithEvents SpreadPanel As System.Windows.Forms.Panel
    Friend WithEvents BearbeitenPanel As System.Windows.Forms.Panel
    Friend WithEvents AbbrechenButton As System.Windows.Forms.Button
    Friend WithEvents UebernehmenButton As System.Windows.Forms.Button
    Friend WithEvents DummyDataPanel As System.Windows.Forms.Panel
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents MasterdossierSpread As FarPoint.Win.Spread.FpSpread
    Friend WithEvents MasterdossierSpread_Sheet1 As FarPoint.Win.Spread.SheetView


    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(KPAMasterdossiersHinzufuegenForm))
        Me.MainPanel = New System.Windows.Forms.Panel
        Me.DataPanel = New System.Windows.Forms.Panel
        Me.SpreadPanel = New System.Windows.Forms.Panel
        Me.MasterdossierSpread = New FarPoint.Win.Spread.FpSpread
        Me.MasterdossierSpread_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.TitleLabel = New System.Windows.Forms.Label
        Me.DummyDataPanel = New System.Windows.Forms.Panel
        Me.BearbeitenPanel = New System.Windows.Forms.Panel
        Me.AbbrechenButton = New System.Windows.Forms.Button
        Me.UebernehmenButton = New System.Windows.Forms.Button
        Me.MainPanel.SuspendLayout()
        Me.DataPanel.SuspendLayout()
        Me.SpreadPanel.SuspendLayout()
        CType(Me.MasterdossierSpread, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MasterdossierSpread_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BearbeitenPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainPanel
        '
        Me.MainPanel.AccessibleDescription = resources.GetString("MainPanel.AccessibleDescription")
        Me.MainPanel.AccessibleName = resources.GetString("MainPanel.AccessibleName")
        Me.MainPanel.Anchor = CType(resources.GetObject("MainPanel.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.MainPanel.AutoScroll = CType(resources.GetObject("MainPanel.AutoScroll"), Boolean)
        Me.MainPanel.AutoScrollMargin = CType(resources.GetObject("MainPanel.AutoScrollMargin"), System.Drawing.Size)
        Me.MainPanel.AutoScrollMinSize = CType(resources.GetObject("MainPanel.AutoScrollMinSize"), System.Drawing.Size)
        Me.MainPanel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MainPanel.BackgroundImage = CType(resources.GetObject("MainPanel.BackgroundImage"), System.Drawing.Image)
        Me.MainPanel.Controls.Add(Me.DataPanel)
        Me.MainPanel.Controls.Add(Me.TitleLabel)
        Me.MainPanel.Controls.Add(Me.DummyDataPanel)
        Me.MainPanel.Controls.Add(Me.BearbeitenPanel)
        Me.MainPanel.Dock = CType(resources.GetObject("MainPanel.Dock"), System.Windows.Forms.DockStyle)
        Me.MainPanel.DockPadding.All = 5
        Me.MainPanel.Enabled = CType(resources.GetObject("MainPanel.Enabled"), Boolean)
        Me.MainPanel.Font = CType(resources.GetObject("MainPanel.Font"), System.Drawing.Font)
        Me.MainPanel.ImeMode = CType(resources.GetObject("MainPanel.ImeMode"), System.Windows.Forms.ImeMode)
        Me.MainPanel.Location = CType(resources.GetObject("MainPanel.Location"), System.Drawing.Point)
        Me.MainPanel.Name = "MainPanel"
        Me.MainPanel.RightToLeft = CType(resources.GetObject("MainPanel.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.MainPanel.Size = CType(resources.GetObject("MainPanel.Size"), System.Drawing.Size)
        Me.MainPanel.TabIndex = CType(resources.GetObject("MainPanel.TabIndex"), Integer)
        Me.MainPanel.Text = resources.GetString("MainPanel.Text")
        Me.MainPanel.Visible = CType(resources.GetObject("MainPanel.Visible"), Boolean)
        '
        'DataPanel
        '
        Me.DataPanel.AccessibleDescription = resources.GetString("DataPanel.AccessibleDescription")
        Me.DataPanel.AccessibleName = resources.GetString("DataPanel.AccessibleName")
        Me.DataPanel.Anchor = CType(resources.GetObject("DataPanel.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.DataPanel.AutoScroll = CType(resources.GetObject("DataPanel.AutoScroll"), Boolean)
        Me.DataPanel.AutoScrollMargin = CType(resources.GetObject("DataPanel.AutoScrollMargin"), System.Drawing.Size)
        Me.DataPanel.AutoScrollMinSize = CType(resources.GetObject("DataPanel.AutoScrollMinSize"), System.Drawing.Size)
        Me.DataPanel.BackgroundImage = CType(resources.GetObject("DataPanel.BackgroundImage"), System.Drawing.Image)
        Me.DataPanel.Controls.Add(Me.SpreadPanel)
        Me.DataPanel.Dock = CType(resources.GetObject("DataPanel.Dock"), System.Windows.Forms.DockStyle)
        Me.DataPanel.Enabled = CType(resources.GetObject("DataPanel.Enabled"), Boolean)
        Me.DataPanel.Font = CType(resources.GetObject("DataPanel.Font"), System.Drawing.Font)
        Me.DataPanel.ImeMode = CType(resources.GetObject("DataPanel.ImeMode"), System.Windows.Forms.ImeMode)
        Me.DataPanel.Location = CType(resources.GetObject("DataPanel.Location"), System.Drawing.Point)
        Me.DataPanel.Name = "DataPanel"
        Me.DataPanel.RightToLeft = CType(resources.GetObject("DataPanel.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.DataPanel.Size = CType(resources.GetObject("DataPanel.Size"), System.Drawing.Size)
        Me.DataPanel.TabIndex = CType(resources.GetObject("DataPanel.TabIndex"), Integer)
        Me.DataPanel.Text = resources.GetString("DataPanel.Text")
        Me.DataPanel.Visible = CType(resources.GetObject("DataPanel.Visible"), Boolean)
        '
        'SpreadPanel
        '
        Me.SpreadPanel.AccessibleDescription = resources.GetString("SpreadPanel.AccessibleDescription")
        Me.SpreadPanel.AccessibleName = resources.GetString("SpreadPanel.AccessibleName")
        Me.SpreadPanel.Anchor = CType(resources.GetObject("SpreadPanel.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.SpreadPanel.AutoScroll = CType(resources.GetObject("SpreadPanel.AutoScroll"), Boolean)
        Me.SpreadPanel.AutoScrollMargin = CType(resources.GetObject("SpreadPanel.AutoScrollMargin"), System.Drawing.Size)
        Me.SpreadPanel.AutoScrollMinSize = CType(resources.GetObject("SpreadPanel.AutoScrollMinSize"), System.Drawing.Size)
        Me.SpreadPanel.BackgroundImage = CType(resources.GetObject("SpreadPanel.BackgroundImage"), System.Drawing.Image)
        Me.SpreadPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SpreadPanel.Controls.Add(Me.MasterdossierSpread)
        Me.SpreadPanel.Dock = CType(resources.GetObject("SpreadPanel.Dock"), System.Windows.Forms.DockStyle)
        Me.SpreadPanel.Enabled = CType(resources.GetObject("SpreadPanel.Enabled"), Boolean)
        Me.SpreadPanel.Font = CType(resources.GetObject("SpreadPanel.Font"), System.Drawing.Font)
        Me.SpreadPanel.ImeMode = CType(resources.GetObject("SpreadPanel.ImeMode"), System.Windows.Forms.ImeMode)
        Me.SpreadPanel.Location = CType(resources.GetObject("SpreadPanel.Location"), System.Drawing.Point)
        Me.SpreadPanel.Name = "SpreadPanel"
        Me.SpreadPanel.RightToLeft = CType(resources.GetObject("SpreadPanel.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.SpreadPanel.Size = CType(resources.GetObject("SpreadPanel.Size"), System.Drawing.Size)
        Me.SpreadPanel.TabIndex = CType(resources.GetObject("SpreadPanel.TabIndex"), Integer)
        Me.SpreadPanel.Text = resources.GetString("SpreadPanel.Text")
        Me.SpreadPanel.Visible = CType(resources.GetObject("SpreadPanel.Visible"), Boolean)
        '
        'MasterdossierSpread
        '
        Me.MasterdossierSpread.About = "2.5.1007.2002"
        Me.MasterdossierSpread.AccessibleDescription = resources.GetString("MasterdossierSpread.AccessibleDescription")
        Me.MasterdossierSpread.AccessibleName = resources.GetString("MasterdossierSpread.AccessibleName")
        Me.MasterdossierSpread.Anchor = CType(resources.GetObject("MasterdossierSpread.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.MasterdossierSpread.BackgroundImage = CType(resources.GetObject("MasterdossierSpread.BackgroundImage"), System.Drawing.Image)
        Me.MasterdossierSpread.Dock = CType(resources.GetObject("MasterdossierSpread.Dock"), System.Windows.Forms.DockStyle)
        Me.MasterdossierSpread.Enabled = CType(resources.GetObject("MasterdossierSpread.Enabled"), Boolean)
        Me.MasterdossierSpread.Font = CType(resources.GetObject("MasterdossierSpread.Font"), System.Drawing.Font)
        Me.MasterdossierSpread.ImeMode = CType(resources.GetObject("MasterdossierSpread.ImeMode"), System.Windows.Forms.ImeMode)
        Me.MasterdossierSpread.Location = CType(resources.GetObject("MasterdossierSpread.Location"), System.Drawing.Point)
        Me.MasterdossierSpread.Name = "MasterdossierSpread"
        Me.MasterdossierSpread.RightToLeft = CType(resources.GetObject("MasterdossierSpread.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.MasterdossierSpread.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.MasterdossierSpread_Sheet1})
        Me.MasterdossierSpread.Size = CType(resources.GetObject("MasterdossierSpread.Size"), System.Drawing.Size)
        Me.MasterdossierSpread.TabIndex = CType(resources.GetObject("MasterdossierSpread.TabIndex"), Integer)
        Me.MasterdossierSpread.Visible = CType(resources.GetObject("MasterdossierSpread.Visible"), Boolean)
        '
        'MasterdossierSpread_Sheet1
        '
        Me.MasterdossierSpread_Sheet1.Reset()
        Me.MasterdossierSpread_Sheet1.SheetName = "Sheet1"
        Me.MasterdossierSpread_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.MasterdossierSpread_Sheet1.RowHeader.Columns.Get(0).Width = 39.0!
        Me.MasterdossierSpread_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'TitleLabel
        '
        Me.TitleLabel.AccessibleDescription = resources.GetString("TitleLabel.AccessibleDescription")
        Me.TitleLabel.AccessibleName = resources.GetString("TitleLabel.AccessibleName")
        Me.TitleLabel.Anchor = CType(resources.GetObject("TitleLabel.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.TitleLabel.AutoSize = CType(resources.GetObject("TitleLabel.AutoSize"), Boolean)
        Me.TitleLabel.BackColor = System.Drawing.SystemColors.Desktop
        Me.TitleLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TitleLabel.Dock = CType(resources.GetObject("TitleLabel.Dock"), System.Windows.Forms.DockStyle)
        Me.TitleLabel.Enabled = CType(resources.GetObject("TitleLabel.Enabled"), Boolean)
        Me.TitleLabel.Font = CType(resources.GetObject("TitleLabel.Font"), System.Drawing.Font)
        Me.TitleLabel.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.TitleLabel.Image = CType(resources.GetObject("TitleLabel.Image"), System.Drawing.Image)
        Me.TitleLabel.ImageAlign = CType(resources.GetObject("TitleLabel.ImageAlign"), System.Drawing.ContentAlignment)
        Me.TitleLabel.ImageIndex = CType(resources.GetObject("TitleLabel.ImageIndex"), Integer)
        Me.TitleLabel.ImeMode = CType(resources.GetObject("TitleLabel.ImeMode"), System.Windows.Forms.ImeMode)
        Me.TitleLabel.Location = CType(resources.GetObject("TitleLabel.Location"), System.Drawing.Point)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.RightToLeft = CType(resources.GetObject("TitleLabel.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.TitleLabel.Size = CType(resources.GetObject("TitleLabel.Size"), System.Drawing.Size)
        Me.TitleLabel.TabIndex = CType(resources.GetObject("TitleLabel.TabIndex"), Integer)
        Me.TitleLabel.Text = resources.GetString("TitleLabel.Text")
        Me.TitleLabel.TextAlign = CType(resources.GetObject("TitleLabel.TextAlign"), System.Drawing.ContentAlignment)
        Me.TitleLabel.Visible = CType(resources.GetObject("TitleLabel.Visible"), Boolean)
        '
        'DummyDataPanel
        '
        Me.DummyDataPanel.AccessibleDescription = resources.GetString("DummyDataPanel.AccessibleDescription")
        Me.DummyDataPanel.AccessibleName = resources.GetString("DummyDataPanel.AccessibleName")
        Me.DummyDataPanel.Anchor = CType(resources.GetObject("DummyDataPanel.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.DummyDataPanel.AutoScroll = CType(resources.GetObject("DummyDataPanel.AutoScroll"), Boolean)
        Me.DummyDataPanel.AutoScrollMargin = CType(resources.GetObject("DummyDataPanel.AutoScrollMargin"), System.Drawing.Size)
        Me.DummyDataPanel.AutoScrollMinSize = CType(resources.GetObject("DummyDataPanel.AutoScrollMinSize"), System.Drawing.Size)
        Me.DummyDataPanel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DummyDataPanel.BackgroundImage = CType(resources.GetObject("DummyDataPanel.BackgroundImage"), System.Drawing.Image)
        Me.DummyDataPanel.Dock = CType(resources.GetObject("DummyDataPanel.Dock"), System.Windows.Forms.DockStyle)
        Me.DummyDataPanel.Enabled = CType(resources.GetObject("DummyDataPanel.Enabled"), Boolean)
        Me.DummyDataPanel.Font = CType(resources.GetObject("DummyDataPanel.Font"), System.Drawing.Font)
        Me.DummyDataPanel.ImeMode = CType(resources.GetObject("DummyDataPanel.ImeMode"), System.Windows.Forms.ImeMode)
        Me.DummyDataPanel.Location = CType(resources.GetObject("DummyDataPanel.Location"), System.Drawing.Point)
        Me.DummyDataPanel.Name = "DummyDataPanel"
        Me.DummyDataPanel.RightToLeft = CType(resources.GetObject("DummyDataPanel.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.DummyDataPanel.Size = CType(resources.GetObject("DummyDataPanel.Size"), System.Drawing.Size)
        Me.DummyDataPanel.TabIndex = CType(resources.GetObject("DummyDataPanel.TabIndex"), Integer)
        Me.DummyDataPanel.Text = resources.GetString("DummyDataPanel.Text")
        Me.DummyDataPanel.Visible = CType(resources.GetObject("DummyDataPanel.Visible"), Boolean)
        '
        'BearbeitenPanel
        '
        Me.BearbeitenPanel.AccessibleDescription = resources.GetString("BearbeitenPanel.AccessibleDescription")
        Me.BearbeitenPanel.AccessibleName = resources.GetString("BearbeitenPanel.AccessibleName")
        Me.BearbeitenPanel.Anchor = CType(resources.GetObject("BearbeitenPanel.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.BearbeitenPanel.AutoScroll = CType(resources.GetObject("BearbeitenPanel.AutoScroll"), Boolean)
        Me.BearbeitenPanel.AutoScrollMargin = CType(resources.GetObject("BearbeitenPanel.AutoScrollMargin"), System.Drawing.Size)
        Me.BearbeitenPanel.AutoScrollMinSize = CType(resources.GetObject("BearbeitenPanel.AutoScrollMinSize"), System.Drawing.Size)
        Me.BearbeitenPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.BearbeitenPanel.BackgroundImage = CType(resources.GetObject("BearbeitenPanel.BackgroundImage"), System.Drawing.Image)
        Me.BearbeitenPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BearbeitenPanel.Controls.Add(Me.AbbrechenButton)
        Me.BearbeitenPanel.Controls.Add(Me.UebernehmenButton)
        Me.BearbeitenPanel.Dock = CType(resources.GetObject("BearbeitenPanel.Dock"), System.Windows.Forms.DockStyle)
        Me.BearbeitenPanel.Enabled = CType(resources.GetObject("BearbeitenPanel.Enabled"), Boolean)
        Me.BearbeitenPanel.Font = CType(resources.GetObject("BearbeitenPanel.Font"), System.Drawing.Font)
        Me.BearbeitenPanel.ImeMode = CType(resources.GetObject("BearbeitenPanel.ImeMode"), System.Windows.Forms.ImeMode)
        Me.BearbeitenPanel.Location = CType(resources.GetObject("BearbeitenPanel.Location"), System.Drawing.Point)
        Me.BearbeitenPanel.Name = "BearbeitenPanel"
        Me.BearbeitenPanel.RightToLeft = CType(resources.GetObject("BearbeitenPanel.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.BearbeitenPanel.Size = CType(resources.GetObject("BearbeitenPanel.Size"), System.Drawing.Size)
        Me.BearbeitenPanel.TabIndex = CType(resources.GetObject("BearbeitenPanel.TabIndex"), Integer)
        Me.BearbeitenPanel.Text = resources.GetString("BearbeitenPanel.Text")
        Me.BearbeitenPanel.Visible = CType(resources.GetObject("BearbeitenPanel.Visible"), Boolean)
        '
        'AbbrechenButton
        '
        Me.AbbrechenButton.AccessibleDescription = resources.GetString("AbbrechenButton.AccessibleDescription")
        Me.AbbrechenButton.AccessibleName = resources.GetString("AbbrechenButton.AccessibleName")
        Me.AbbrechenButton.Anchor = CType(resources.GetObject("AbbrechenButton.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.AbbrechenButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.AbbrechenButton.BackgroundImage = CType(resources.GetObject("AbbrechenButton.BackgroundImage"), System.Drawing.Image)
        Me.AbbrechenButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AbbrechenButton.Dock = CType(resources.GetObject("AbbrechenButton.Dock"), System.Windows.Forms.DockStyle)
        Me.AbbrechenButton.Enabled = CType(resources.GetObject("AbbrechenButton.Enabled"), Boolean)
        Me.AbbrechenButton.FlatStyle = CType(resources.GetObject("AbbrechenButton.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.AbbrechenButton.Font = CType(resources.GetObject("AbbrechenButton.Font"), System.Drawing.Font)
        Me.AbbrechenButton.Image = CType(resources.GetObject("AbbrechenButton.Image"), System.Drawing.Image)
        Me.AbbrechenButton.ImageAlign = CType(resources.GetObject("AbbrechenButton.ImageAlign"), System.Drawing.ContentAlignment)
        Me.AbbrechenButton.ImageIndex = CType(resources.GetObject("AbbrechenButton.ImageIndex"), Integer)
        Me.AbbrechenButton.ImeMode = CType(resources.GetObject("AbbrechenButton.ImeMode"), System.Windows.Forms.ImeMode)
        Me.AbbrechenButton.Location = CType(resources.GetObject("AbbrechenButton.Location"), System.Drawing.Point)
        Me.AbbrechenButton.Name = "AbbrechenButton"
        Me.AbbrechenButton.RightToLeft = CType(resources.GetObject("AbbrechenButton.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.AbbrechenButton.Size = CType(resources.GetObject("AbbrechenButton.Size"), System.Drawing.Size)
        Me.AbbrechenButton.TabIndex = CType(resources.GetObject("AbbrechenButton.TabIndex"), Integer)
        Me.AbbrechenButton.Text = resources.GetString("AbbrechenButton.Text")
        Me.AbbrechenButton.TextAlign = CType(resources.GetObject("AbbrechenButton.TextAlign"), System.Drawing.ContentAlignment)
        Me.AbbrechenButton.Visible = CType(resources.GetObject("AbbrechenButton.Visible"), Boolean)
        '
        'UebernehmenButton
        '
        Me.UebernehmenButton.AccessibleDescription = resources.GetString("UebernehmenButton.AccessibleDescription")
        Me.UebernehmenButton.AccessibleName = resources.GetString("UebernehmenButton.AccessibleName")
        Me.UebernehmenButton.Anchor = CType(resources.GetObject("UebernehmenButton.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.UebernehmenButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.UebernehmenButton.BackgroundImage = CType(resources.GetObject("UebernehmenButton.BackgroundImage"), System.Drawing.Image)
        Me.UebernehmenButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.UebernehmenButton.Dock = CType(resources.GetObject("UebernehmenButton.Dock"), System.Windows.Forms.DockStyle)
        Me.UebernehmenButton.Enabled = CType(resources.GetObject("UebernehmenButton.Enabled"), Boolean)
        Me.UebernehmenButton.FlatStyle = CType(resources.GetObject("UebernehmenButton.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.UebernehmenButton.Font = CType(resources.GetObject("UebernehmenButton.Font"), System.Drawing.Font)
        Me.UebernehmenButton.Image = CType(resources.GetObject("UebernehmenButton.Image"), System.Drawing.Image)
        Me.UebernehmenButton.ImageAlign = CType(resources.GetObject("UebernehmenButton.ImageAlign"), System.Drawing.ContentAlignment)
        Me.UebernehmenButton.ImageIndex = CType(resources.GetObject("UebernehmenButton.ImageIndex"), Integer)
        Me.UebernehmenButton.ImeMode = CType(resources.GetObject("UebernehmenButton.ImeMode"), System.Windows.Forms.ImeMode)
        Me.UebernehmenButton.Location = CType(resources.GetObject("UebernehmenButton.Location"), System.Drawing.Point)
        Me.UebernehmenButton.Name = "UebernehmenButton"
        Me.UebernehmenButton.RightToLeft = CType(resources.GetObject("UebernehmenButton.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.UebernehmenButton.Size = CType(resources.GetObject("UebernehmenButton.Size"), System.Drawing.Size)
        Me.UebernehmenButton.TabIndex = CType(resources.GetObject("UebernehmenButton.TabIndex"), Integer)
        Me.UebernehmenButton.Text = resources.GetString("UebernehmenButton.Text")
        Me.UebernehmenButton.TextAlign = CType(resources.GetObject("UebernehmenButton.TextAlign"), System.Drawing.ContentAlignment)
        Me.UebernehmenButton.Visible = CType(resources.GetObject("UebernehmenButton.Visible"), Boolean)
        '
        'KPAMasterdossiersHinzufuegenForm
        '
        Me.AccessibleDescription = resources.GetString("$this.AccessibleDescription")
        Me.AccessibleName = resources.GetString("$this.AccessibleName")
        Me.AutoScaleBaseSize = CType(resources.GetObject("$this.AutoScaleBaseSize"), System.Drawing.Size)
        Me.AutoScroll = CType(resources.GetObject("$this.AutoScroll"), Boolean)
        Me.AutoScrollMargin = CType(resources.GetObject("$this.AutoScrollMargin"), System.Drawing.Size)
        Me.AutoScrollMinSize = CType(resources.GetObject("$this.AutoScrollMinSize"), System.Drawing.Size)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = CType(resources.GetObject("$this.ClientSize"), System.Drawing.Size)
        Me.Controls.Add(Me.MainPanel)
        Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
        Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.ImeMode = CType(resources.GetObject("$this.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
        Me.MaximumSize = CType(resources.GetObject("$this.MaximumSize"), System.Drawing.Size)
        Me.MinimumSize = CType(resources.GetObject("$this.MinimumSize"), System.Drawing.Size)
        Me.Name = "KPAMasterdossiersHinzufuegenForm"
        Me.RightToLeft = CType(resources.GetObject("$this.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.ShowInTaskbar = False
        Me.StartPosition = CType(resources.GetObject("$this.StartPosition"), System.Windows.Forms.FormStartPosition)
        Me.Text = resources.GetString("$this.Text")
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MainPanel.ResumeLayout(False)
        Me.DataPanel.ResumeLayout(False)
        Me.SpreadPanel.ResumeLayout(False)
        CType(Me.MasterdossierSpread, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MasterdossierSpread_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BearbeitenPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
