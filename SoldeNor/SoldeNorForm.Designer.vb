Partial Class SoldeNorForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainPanel As System.Windows.Forms.Panel
    Friend WithEvents BearbeitenPanel As System.Windows.Forms.Panel
    Friend WithEvents FreigebenButton As System.Windows.Forms.Button
    Friend WithEvents BearbeitenButton As System.Windows.Forms.Button
    Friend WithEvents NeuButton As System.Windows.Forms.Button
    Friend WithEvents DataPanel As System.Windows.Forms.Panel
    Friend WithEvents DummyBottomPanel As System.Windows.Forms.Panel
    Friend WithEvents TitlePanel As System.Windows.Forms.Panel
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents LoeschenButton As System.Windows.Forms.Button
    Friend WithEvents AnsehenButton As System.Windows.Forms.Button
    Friend WithEvents KopierenButton As System.Windows.Forms.Button
    Friend WithEvents ExportWordButton As System.Windows.Forms.Button
    Friend WithEvents PraeparateSpread As FarPoint.Win.Spread.FpSpread
    Friend WithEvents PraeparateSpread_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents FilterSpread As FarPoint.Win.Spread.FpSpread
    Friend WithEvents FilterSpread_Sheet1 As FarPoint.Win.Spread.SheetView

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SoldeNorForm))
        Me.MainPanel = New System.Windows.Forms.Panel
        Me.DataPanel = New System.Windows.Forms.Panel
        Me.PraeparateSpread = New FarPoint.Win.Spread.FpSpread
        Me.PraeparateSpread_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.FilterSpread = New FarPoint.Win.Spread.FpSpread
        Me.FilterSpread_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.TitlePanel = New System.Windows.Forms.Panel
        Me.TitleLabel = New System.Windows.Forms.Label
        Me.DummyBottomPanel = New System.Windows.Forms.Panel
        Me.BearbeitenPanel = New System.Windows.Forms.Panel
        Me.ExportWordButton = New System.Windows.Forms.Button
        Me.KopierenButton = New System.Windows.Forms.Button
        Me.AnsehenButton = New System.Windows.Forms.Button
        Me.LoeschenButton = New System.Windows.Forms.Button
        Me.FreigebenButton = New System.Windows.Forms.Button
        Me.BearbeitenButton = New System.Windows.Forms.Button
        Me.NeuButton = New System.Windows.Forms.Button
        Me.MainPanel.SuspendLayout()
        Me.DataPanel.SuspendLayout()
        CType(Me.PraeparateSpread, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PraeparateSpread_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FilterSpread, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FilterSpread_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TitlePanel.SuspendLayout()
        Me.BearbeitenPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainPanel
        '
        Me.MainPanel.Controls.Add(Me.DataPanel)
        Me.MainPanel.Controls.Add(Me.FilterSpread)
        Me.MainPanel.Controls.Add(Me.TitlePanel)
        Me.MainPanel.Controls.Add(Me.DummyBottomPanel)
        Me.MainPanel.Controls.Add(Me.BearbeitenPanel)
        resources.ApplyResources(Me.MainPanel, "MainPanel")
        Me.MainPanel.Name = "MainPanel"
        '
        'DataPanel
        '
        Me.DataPanel.Controls.Add(Me.PraeparateSpread)
        resources.ApplyResources(Me.DataPanel, "DataPanel")
        Me.DataPanel.Name = "DataPanel"
        '
        'PraeparateSpread
        '
        Me.PraeparateSpread.About = "2.5.1015.2002"
        resources.ApplyResources(Me.PraeparateSpread, "PraeparateSpread")
        Me.PraeparateSpread.Name = "PraeparateSpread"
        Me.PraeparateSpread.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.PraeparateSpread_Sheet1})
        Me.PraeparateSpread_Sheet1.Reset()
        Me.PraeparateSpread_Sheet1.SheetName = "Sheet1"
        '
        'FilterSpread
        '
        Me.FilterSpread.About = "2.5.1015.2002"
        resources.ApplyResources(Me.FilterSpread, "FilterSpread")
        Me.FilterSpread.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.FilterSpread.Name = "FilterSpread"
        Me.FilterSpread.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.FilterSpread_Sheet1})
        Me.FilterSpread.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.FilterSpread_Sheet1.Reset()
        Me.FilterSpread_Sheet1.SheetName = "Sheet1"
        Me.FilterSpread_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.FilterSpread_Sheet1.RowCount = 1
        Me.FilterSpread_Sheet1.ColumnHeader.Visible = False
        Me.FilterSpread_Sheet1.RowHeader.Visible = False
        Me.FilterSpread_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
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
        Me.TitleLabel.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.TitleLabel.Name = "TitleLabel"
        '
        'DummyBottomPanel
        '
        resources.ApplyResources(Me.DummyBottomPanel, "DummyBottomPanel")
        Me.DummyBottomPanel.Name = "DummyBottomPanel"
        '
        'BearbeitenPanel
        '
        Me.BearbeitenPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.BearbeitenPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BearbeitenPanel.Controls.Add(Me.ExportWordButton)
        Me.BearbeitenPanel.Controls.Add(Me.KopierenButton)
        Me.BearbeitenPanel.Controls.Add(Me.AnsehenButton)
        Me.BearbeitenPanel.Controls.Add(Me.LoeschenButton)
        Me.BearbeitenPanel.Controls.Add(Me.FreigebenButton)
        Me.BearbeitenPanel.Controls.Add(Me.BearbeitenButton)
        Me.BearbeitenPanel.Controls.Add(Me.NeuButton)
        resources.ApplyResources(Me.BearbeitenPanel, "BearbeitenPanel")
        Me.BearbeitenPanel.Name = "BearbeitenPanel"
        '
        'ExportWordButton
        '
        Me.ExportWordButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ExportWordButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.ExportWordButton, "ExportWordButton")
        Me.ExportWordButton.Name = "ExportWordButton"
        Me.ExportWordButton.UseVisualStyleBackColor = False
        '
        'KopierenButton
        '
        Me.KopierenButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.KopierenButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.KopierenButton, "KopierenButton")
        Me.KopierenButton.Name = "KopierenButton"
        Me.KopierenButton.UseVisualStyleBackColor = False
        '
        'AnsehenButton
        '
        Me.AnsehenButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.AnsehenButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.AnsehenButton, "AnsehenButton")
        Me.AnsehenButton.Name = "AnsehenButton"
        Me.AnsehenButton.UseVisualStyleBackColor = False
        '
        'LoeschenButton
        '
        Me.LoeschenButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.LoeschenButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.LoeschenButton, "LoeschenButton")
        Me.LoeschenButton.Name = "LoeschenButton"
        Me.LoeschenButton.UseVisualStyleBackColor = False
        '
        'FreigebenButton
        '
        Me.FreigebenButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.FreigebenButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.FreigebenButton, "FreigebenButton")
        Me.FreigebenButton.Name = "FreigebenButton"
        Me.FreigebenButton.UseVisualStyleBackColor = False
        '
        'BearbeitenButton
        '
        Me.BearbeitenButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.BearbeitenButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.BearbeitenButton, "BearbeitenButton")
        Me.BearbeitenButton.Name = "BearbeitenButton"
        Me.BearbeitenButton.UseVisualStyleBackColor = False
        '
        'NeuButton
        '
        Me.NeuButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.NeuButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.NeuButton, "NeuButton")
        Me.NeuButton.Name = "NeuButton"
        Me.NeuButton.UseVisualStyleBackColor = False
        '
        'SoldeNorForm
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ControlBox = False
        Me.Controls.Add(Me.MainPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SoldeNorForm"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MainPanel.ResumeLayout(False)
        Me.DataPanel.ResumeLayout(False)
        CType(Me.PraeparateSpread, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PraeparateSpread_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FilterSpread, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FilterSpread_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TitlePanel.ResumeLayout(False)
        Me.BearbeitenPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
