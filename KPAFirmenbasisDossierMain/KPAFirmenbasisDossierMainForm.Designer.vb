Partial Class KPAFirmenbasisDossierMainForm
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainPanel As System.Windows.Forms.Panel
    Friend WithEvents TitlePanel As System.Windows.Forms.Panel
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents SpreadPanel As System.Windows.Forms.Panel
    Friend WithEvents DummyBottomPanel As System.Windows.Forms.Panel
    Friend WithEvents BearbeitenPanel As System.Windows.Forms.Panel
    Friend WithEvents NeuButton As System.Windows.Forms.Button
    Friend WithEvents BearbeitenButton As System.Windows.Forms.Button
    Friend WithEvents LoeschenButton As System.Windows.Forms.Button
    ' Public: KPAMainForm reads the selection and selects the first row.
    Public WithEvents FirmenBasisDossierSpread As FarPoint.Win.Spread.FpSpread
    Friend WithEvents FirmenBasisDossierSpread_Sheet1 As FarPoint.Win.Spread.SheetView

    '''<summary>
    '''Design-Support-Methode - Der Inhalt dieser Methode darf nicht mit der Code-Editor verändert werden.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KPAFirmenbasisDossierMainForm))
        Me.MainPanel = New System.Windows.Forms.Panel
        Me.TitlePanel = New System.Windows.Forms.Panel
        Me.TitleLabel = New System.Windows.Forms.Label
        Me.SpreadPanel = New System.Windows.Forms.Panel
        Me.DummyBottomPanel = New System.Windows.Forms.Panel
        Me.BearbeitenPanel = New System.Windows.Forms.Panel
        Me.NeuButton = New System.Windows.Forms.Button
        Me.BearbeitenButton = New System.Windows.Forms.Button
        Me.LoeschenButton = New System.Windows.Forms.Button
        Me.FirmenBasisDossierSpread = New FarPoint.Win.Spread.FpSpread
        Me.FirmenBasisDossierSpread_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.MainPanel.SuspendLayout()
        Me.TitlePanel.SuspendLayout()
        Me.SpreadPanel.SuspendLayout()
        Me.BearbeitenPanel.SuspendLayout()
        CType(Me.FirmenBasisDossierSpread, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FirmenBasisDossierSpread_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainPanel
        '
        Me.MainPanel.Controls.Add(Me.SpreadPanel)
        Me.MainPanel.Controls.Add(Me.TitlePanel)
        Me.MainPanel.Controls.Add(Me.DummyBottomPanel)
        Me.MainPanel.Controls.Add(Me.BearbeitenPanel)
        resources.ApplyResources(Me.MainPanel, "MainPanel")
        Me.MainPanel.Name = "MainPanel"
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
        Me.TitleLabel.ForeColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.TitleLabel, "TitleLabel")
        Me.TitleLabel.Name = "TitleLabel"
        '
        'SpreadPanel
        '
        Me.SpreadPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SpreadPanel.Controls.Add(Me.FirmenBasisDossierSpread)
        resources.ApplyResources(Me.SpreadPanel, "SpreadPanel")
        Me.SpreadPanel.Name = "SpreadPanel"
        '
        'FirmenBasisDossierSpread
        '
        resources.ApplyResources(Me.FirmenBasisDossierSpread, "FirmenBasisDossierSpread")
        Me.FirmenBasisDossierSpread.Name = "FirmenBasisDossierSpread"
        Me.FirmenBasisDossierSpread.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.FirmenBasisDossierSpread_Sheet1})
        '
        'FirmenBasisDossierSpread_Sheet1
        '
        Me.FirmenBasisDossierSpread_Sheet1.Reset()
        Me.FirmenBasisDossierSpread_Sheet1.SheetName = "Sheet1"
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
        Me.BearbeitenPanel.Controls.Add(Me.LoeschenButton)
        Me.BearbeitenPanel.Controls.Add(Me.BearbeitenButton)
        Me.BearbeitenPanel.Controls.Add(Me.NeuButton)
        resources.ApplyResources(Me.BearbeitenPanel, "BearbeitenPanel")
        Me.BearbeitenPanel.Name = "BearbeitenPanel"
        '
        'NeuButton
        '
        Me.NeuButton.BackColor = System.Drawing.Color.LightSteelBlue
        resources.ApplyResources(Me.NeuButton, "NeuButton")
        Me.NeuButton.Name = "NeuButton"
        '
        'BearbeitenButton
        '
        Me.BearbeitenButton.BackColor = System.Drawing.Color.LightSteelBlue
        resources.ApplyResources(Me.BearbeitenButton, "BearbeitenButton")
        Me.BearbeitenButton.Name = "BearbeitenButton"
        '
        'LoeschenButton
        '
        Me.LoeschenButton.BackColor = System.Drawing.Color.LightSteelBlue
        resources.ApplyResources(Me.LoeschenButton, "LoeschenButton")
        Me.LoeschenButton.Name = "LoeschenButton"
        '
        'KPAFirmenbasisDossierMainForm
        '
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.MainPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        resources.ApplyResources(Me, "$this")
        Me.Name = "KPAFirmenbasisDossierMainForm"
        Me.MainPanel.ResumeLayout(False)
        Me.TitlePanel.ResumeLayout(False)
        Me.SpreadPanel.ResumeLayout(False)
        Me.BearbeitenPanel.ResumeLayout(False)
        CType(Me.FirmenBasisDossierSpread, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FirmenBasisDossierSpread_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
