Partial Class KPAGAFBearbeitenForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents BearbeitenPanel As System.Windows.Forms.Panel
    Friend WithEvents AbbrechenButton As System.Windows.Forms.Button
    Friend WithEvents UebernehmenButton As System.Windows.Forms.Button
    Friend WithEvents DummyDataPanel As System.Windows.Forms.Panel
    Friend WithEvents DataPanel As System.Windows.Forms.Panel
    Friend WithEvents VerfuegbareGAFPraezPanel As System.Windows.Forms.Panel
    Friend WithEvents ZugeordneteGAFPraezPanel As System.Windows.Forms.Panel
    Friend WithEvents ButtonPanel As System.Windows.Forms.Panel
    Friend WithEvents ZugeordneteGAFPraezTitleLabel As System.Windows.Forms.Label
    Friend WithEvents ZugeordneteGAFPraezGrid As System.Windows.Forms.DataGrid
    Friend WithEvents VerfuegbareGAFPraezTitleLabel As System.Windows.Forms.Label
    Friend WithEvents VerfuegbareGAFPraezGrid As System.Windows.Forms.DataGrid
    Friend WithEvents HinzufuegenButton As System.Windows.Forms.Button
    Friend WithEvents EntfernenButton As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KPAGAFBearbeitenForm))
        Me.BearbeitenPanel = New System.Windows.Forms.Panel()
        Me.AbbrechenButton = New System.Windows.Forms.Button()
        Me.UebernehmenButton = New System.Windows.Forms.Button()
        Me.DummyDataPanel = New System.Windows.Forms.Panel()
        Me.DataPanel = New System.Windows.Forms.Panel()
        Me.ButtonPanel = New System.Windows.Forms.Panel()
        Me.EntfernenButton = New System.Windows.Forms.Button()
        Me.HinzufuegenButton = New System.Windows.Forms.Button()
        Me.ZugeordneteGAFPraezPanel = New System.Windows.Forms.Panel()
        Me.ZugeordneteGAFPraezGrid = New System.Windows.Forms.DataGrid()
        Me.ZugeordneteGAFPraezTitleLabel = New System.Windows.Forms.Label()
        Me.VerfuegbareGAFPraezPanel = New System.Windows.Forms.Panel()
        Me.VerfuegbareGAFPraezGrid = New System.Windows.Forms.DataGrid()
        Me.VerfuegbareGAFPraezTitleLabel = New System.Windows.Forms.Label()
        Me.BearbeitenPanel.SuspendLayout()
        Me.DataPanel.SuspendLayout()
        Me.ButtonPanel.SuspendLayout()
        Me.ZugeordneteGAFPraezPanel.SuspendLayout()
        CType(Me.ZugeordneteGAFPraezGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.VerfuegbareGAFPraezPanel.SuspendLayout()
        CType(Me.VerfuegbareGAFPraezGrid, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.AbbrechenButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.AbbrechenButton, "AbbrechenButton")
        Me.AbbrechenButton.Name = "AbbrechenButton"
        Me.AbbrechenButton.UseVisualStyleBackColor = False
        '
        'UebernehmenButton
        '
        Me.UebernehmenButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.UebernehmenButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.UebernehmenButton, "UebernehmenButton")
        Me.UebernehmenButton.Name = "UebernehmenButton"
        Me.UebernehmenButton.UseVisualStyleBackColor = False
        '
        'DummyDataPanel
        '
        Me.DummyDataPanel.BackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.DummyDataPanel, "DummyDataPanel")
        Me.DummyDataPanel.Name = "DummyDataPanel"
        '
        'DataPanel
        '
        Me.DataPanel.Controls.Add(Me.ButtonPanel)
        Me.DataPanel.Controls.Add(Me.ZugeordneteGAFPraezPanel)
        Me.DataPanel.Controls.Add(Me.VerfuegbareGAFPraezPanel)
        resources.ApplyResources(Me.DataPanel, "DataPanel")
        Me.DataPanel.Name = "DataPanel"
        '
        'ButtonPanel
        '
        Me.ButtonPanel.Controls.Add(Me.EntfernenButton)
        Me.ButtonPanel.Controls.Add(Me.HinzufuegenButton)
        resources.ApplyResources(Me.ButtonPanel, "ButtonPanel")
        Me.ButtonPanel.Name = "ButtonPanel"
        '
        'EntfernenButton
        '
        Me.EntfernenButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.EntfernenButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.EntfernenButton, "EntfernenButton")
        Me.EntfernenButton.Name = "EntfernenButton"
        Me.EntfernenButton.UseVisualStyleBackColor = False
        '
        'HinzufuegenButton
        '
        Me.HinzufuegenButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.HinzufuegenButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.HinzufuegenButton, "HinzufuegenButton")
        Me.HinzufuegenButton.Name = "HinzufuegenButton"
        Me.HinzufuegenButton.UseVisualStyleBackColor = False
        '
        'ZugeordneteGAFPraezPanel
        '
        Me.ZugeordneteGAFPraezPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ZugeordneteGAFPraezPanel.Controls.Add(Me.ZugeordneteGAFPraezGrid)
        Me.ZugeordneteGAFPraezPanel.Controls.Add(Me.ZugeordneteGAFPraezTitleLabel)
        resources.ApplyResources(Me.ZugeordneteGAFPraezPanel, "ZugeordneteGAFPraezPanel")
        Me.ZugeordneteGAFPraezPanel.Name = "ZugeordneteGAFPraezPanel"
        '
        'ZugeordneteGAFPraezGrid
        '
        Me.ZugeordneteGAFPraezGrid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ZugeordneteGAFPraezGrid.CaptionVisible = False
        Me.ZugeordneteGAFPraezGrid.DataMember = ""
        resources.ApplyResources(Me.ZugeordneteGAFPraezGrid, "ZugeordneteGAFPraezGrid")
        Me.ZugeordneteGAFPraezGrid.FlatMode = True
        Me.ZugeordneteGAFPraezGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.ZugeordneteGAFPraezGrid.Name = "ZugeordneteGAFPraezGrid"
        Me.ZugeordneteGAFPraezGrid.ReadOnly = True
        '
        'ZugeordneteGAFPraezTitleLabel
        '
        Me.ZugeordneteGAFPraezTitleLabel.BackColor = System.Drawing.Color.PowderBlue
        resources.ApplyResources(Me.ZugeordneteGAFPraezTitleLabel, "ZugeordneteGAFPraezTitleLabel")
        Me.ZugeordneteGAFPraezTitleLabel.Name = "ZugeordneteGAFPraezTitleLabel"
        '
        'VerfuegbareGAFPraezPanel
        '
        Me.VerfuegbareGAFPraezPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VerfuegbareGAFPraezPanel.Controls.Add(Me.VerfuegbareGAFPraezGrid)
        Me.VerfuegbareGAFPraezPanel.Controls.Add(Me.VerfuegbareGAFPraezTitleLabel)
        resources.ApplyResources(Me.VerfuegbareGAFPraezPanel, "VerfuegbareGAFPraezPanel")
        Me.VerfuegbareGAFPraezPanel.Name = "VerfuegbareGAFPraezPanel"
        '
        'VerfuegbareGAFPraezGrid
        '
        Me.VerfuegbareGAFPraezGrid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VerfuegbareGAFPraezGrid.CaptionVisible = False
        Me.VerfuegbareGAFPraezGrid.DataMember = ""
        resources.ApplyResources(Me.VerfuegbareGAFPraezGrid, "VerfuegbareGAFPraezGrid")
        Me.VerfuegbareGAFPraezGrid.FlatMode = True
        Me.VerfuegbareGAFPraezGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.VerfuegbareGAFPraezGrid.Name = "VerfuegbareGAFPraezGrid"
        Me.VerfuegbareGAFPraezGrid.ReadOnly = True
        '
        'VerfuegbareGAFPraezTitleLabel
        '
        Me.VerfuegbareGAFPraezTitleLabel.BackColor = System.Drawing.Color.PowderBlue
        resources.ApplyResources(Me.VerfuegbareGAFPraezTitleLabel, "VerfuegbareGAFPraezTitleLabel")
        Me.VerfuegbareGAFPraezTitleLabel.Name = "VerfuegbareGAFPraezTitleLabel"
        '
        'KPAGAFBearbeitenForm
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.DataPanel)
        Me.Controls.Add(Me.DummyDataPanel)
        Me.Controls.Add(Me.BearbeitenPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "KPAGAFBearbeitenForm"
        Me.BearbeitenPanel.ResumeLayout(False)
        Me.DataPanel.ResumeLayout(False)
        Me.ButtonPanel.ResumeLayout(False)
        Me.ZugeordneteGAFPraezPanel.ResumeLayout(False)
        CType(Me.ZugeordneteGAFPraezGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.VerfuegbareGAFPraezPanel.ResumeLayout(False)
        CType(Me.VerfuegbareGAFPraezGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
