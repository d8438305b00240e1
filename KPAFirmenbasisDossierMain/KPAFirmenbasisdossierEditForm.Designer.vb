Partial Class KPAFirmenbasisdossierEditForm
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
    Friend WithEvents DataPanel As System.Windows.Forms.Panel
    Friend WithEvents FBDNummerLabel As System.Windows.Forms.Label
    Friend WithEvents FBDNummerTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FBDBemerkungLabel As System.Windows.Forms.Label
    Friend WithEvents FBDBemerkungTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ZIHNummerLabel As System.Windows.Forms.Label
    Friend WithEvents ZIHNummerTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ZIHBemerkungLabel As System.Windows.Forms.Label
    Friend WithEvents ZIHBemerkungTextBox As System.Windows.Forms.TextBox
    Friend WithEvents HSTNummerLabel As System.Windows.Forms.Label
    Friend WithEvents HSTNummerTextBox As System.Windows.Forms.TextBox
    Friend WithEvents HSTBemerkungLabel As System.Windows.Forms.Label
    Friend WithEvents HSTBemerkungTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DummyBottomPanel As System.Windows.Forms.Panel
    Friend WithEvents BearbeitenPanel As System.Windows.Forms.Panel
    Friend WithEvents SpeichernButton As System.Windows.Forms.Button
    Friend WithEvents AbbrechenButton As System.Windows.Forms.Button

    '''<summary>
    '''Design-Support-Methode - Der Inhalt dieser Methode darf nicht mit der Code-Editor verändert werden.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KPAFirmenbasisdossierEditForm))
        Me.MainPanel = New System.Windows.Forms.Panel
        Me.TitlePanel = New System.Windows.Forms.Panel
        Me.TitleLabel = New System.Windows.Forms.Label
        Me.DataPanel = New System.Windows.Forms.Panel
        Me.FBDNummerLabel = New System.Windows.Forms.Label
        Me.FBDNummerTextBox = New System.Windows.Forms.TextBox
        Me.FBDBemerkungLabel = New System.Windows.Forms.Label
        Me.FBDBemerkungTextBox = New System.Windows.Forms.TextBox
        Me.ZIHNummerLabel = New System.Windows.Forms.Label
        Me.ZIHNummerTextBox = New System.Windows.Forms.TextBox
        Me.ZIHBemerkungLabel = New System.Windows.Forms.Label
        Me.ZIHBemerkungTextBox = New System.Windows.Forms.TextBox
        Me.HSTNummerLabel = New System.Windows.Forms.Label
        Me.HSTNummerTextBox = New System.Windows.Forms.TextBox
        Me.HSTBemerkungLabel = New System.Windows.Forms.Label
        Me.HSTBemerkungTextBox = New System.Windows.Forms.TextBox
        Me.DummyBottomPanel = New System.Windows.Forms.Panel
        Me.BearbeitenPanel = New System.Windows.Forms.Panel
        Me.SpeichernButton = New System.Windows.Forms.Button
        Me.AbbrechenButton = New System.Windows.Forms.Button
        Me.MainPanel.SuspendLayout()
        Me.TitlePanel.SuspendLayout()
        Me.DataPanel.SuspendLayout()
        Me.BearbeitenPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainPanel
        '
        Me.MainPanel.Controls.Add(Me.DataPanel)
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
        'DataPanel
        '
        Me.DataPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.DataPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DataPanel.Controls.Add(Me.FBDNummerLabel)
        Me.DataPanel.Controls.Add(Me.FBDNummerTextBox)
        Me.DataPanel.Controls.Add(Me.FBDBemerkungLabel)
        Me.DataPanel.Controls.Add(Me.FBDBemerkungTextBox)
        Me.DataPanel.Controls.Add(Me.ZIHNummerLabel)
        Me.DataPanel.Controls.Add(Me.ZIHNummerTextBox)
        Me.DataPanel.Controls.Add(Me.ZIHBemerkungLabel)
        Me.DataPanel.Controls.Add(Me.ZIHBemerkungTextBox)
        Me.DataPanel.Controls.Add(Me.HSTNummerLabel)
        Me.DataPanel.Controls.Add(Me.HSTNummerTextBox)
        Me.DataPanel.Controls.Add(Me.HSTBemerkungLabel)
        Me.DataPanel.Controls.Add(Me.HSTBemerkungTextBox)
        resources.ApplyResources(Me.DataPanel, "DataPanel")
        Me.DataPanel.Name = "DataPanel"
        '
        'FBDNummerLabel
        '
        resources.ApplyResources(Me.FBDNummerLabel, "FBDNummerLabel")
        Me.FBDNummerLabel.Name = "FBDNummerLabel"
        '
        'FBDNummerTextBox
        '
        Me.FBDNummerTextBox.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.FBDNummerTextBox, "FBDNummerTextBox")
        Me.FBDNummerTextBox.Name = "FBDNummerTextBox"
        '
        'FBDBemerkungLabel
        '
        resources.ApplyResources(Me.FBDBemerkungLabel, "FBDBemerkungLabel")
        Me.FBDBemerkungLabel.Name = "FBDBemerkungLabel"
        '
        'FBDBemerkungTextBox
        '
        Me.FBDBemerkungTextBox.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.FBDBemerkungTextBox, "FBDBemerkungTextBox")
        Me.FBDBemerkungTextBox.Name = "FBDBemerkungTextBox"
        '
        'ZIHNummerLabel
        '
        resources.ApplyResources(Me.ZIHNummerLabel, "ZIHNummerLabel")
        Me.ZIHNummerLabel.Name = "ZIHNummerLabel"
        '
        'ZIHNummerTextBox
        '
        Me.ZIHNummerTextBox.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.ZIHNummerTextBox, "ZIHNummerTextBox")
        Me.ZIHNummerTextBox.Name = "ZIHNummerTextBox"
        '
        'ZIHBemerkungLabel
        '
        resources.ApplyResources(Me.ZIHBemerkungLabel, "ZIHBemerkungLabel")
        Me.ZIHBemerkungLabel.Name = "ZIHBemerkungLabel"
        '
        'ZIHBemerkungTextBox
        '
        Me.ZIHBemerkungTextBox.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.ZIHBemerkungTextBox, "ZIHBemerkungTextBox")
        Me.ZIHBemerkungTextBox.Name = "ZIHBemerkungTextBox"
        '
        'HSTNummerLabel
        '
        resources.ApplyResources(Me.HSTNummerLabel, "HSTNummerLabel")
        Me.HSTNummerLabel.Name = "HSTNummerLabel"
        '
        'HSTNummerTextBox
        '
        Me.HSTNummerTextBox.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.HSTNummerTextBox, "HSTNummerTextBox")
        Me.HSTNummerTextBox.Name = "HSTNummerTextBox"
        '
        'HSTBemerkungLabel
        '
        resources.ApplyResources(Me.HSTBemerkungLabel, "HSTBemerkungLabel")
        Me.HSTBemerkungLabel.Name = "HSTBemerkungLabel"
        '
        'HSTBemerkungTextBox
        '
        Me.HSTBemerkungTextBox.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.HSTBemerkungTextBox, "HSTBemerkungTextBox")
        Me.HSTBemerkungTextBox.Name = "HSTBemerkungTextBox"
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
        Me.BearbeitenPanel.Controls.Add(Me.AbbrechenButton)
        Me.BearbeitenPanel.Controls.Add(Me.SpeichernButton)
        resources.ApplyResources(Me.BearbeitenPanel, "BearbeitenPanel")
        Me.BearbeitenPanel.Name = "BearbeitenPanel"
        '
        'SpeichernButton
        '
        Me.SpeichernButton.BackColor = System.Drawing.Color.LightSteelBlue
        resources.ApplyResources(Me.SpeichernButton, "SpeichernButton")
        Me.SpeichernButton.Name = "SpeichernButton"
        '
        'AbbrechenButton
        '
        Me.AbbrechenButton.BackColor = System.Drawing.Color.LightSteelBlue
        resources.ApplyResources(Me.AbbrechenButton, "AbbrechenButton")
        Me.AbbrechenButton.Name = "AbbrechenButton"
        '
        'KPAFirmenbasisdossierEditForm
        '
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.MainPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        resources.ApplyResources(Me, "$this")
        Me.Name = "KPAFirmenbasisdossierEditForm"
        Me.MainPanel.ResumeLayout(False)
        Me.TitlePanel.ResumeLayout(False)
        Me.DataPanel.ResumeLayout(False)
        Me.DataPanel.PerformLayout()
        Me.BearbeitenPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
