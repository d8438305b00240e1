Partial Class KPAEinzelKomplexAbfrageForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents DataPanel As System.Windows.Forms.Panel
    Friend WithEvents FrageLabel As System.Windows.Forms.Label
    Friend WithEvents EinzelmittelRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents KomplexmittelRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents BearbeitenPanel As System.Windows.Forms.Panel
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents AbbrechenButton As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KPAEinzelKomplexAbfrageForm))
        Me.DataPanel = New System.Windows.Forms.Panel()
        Me.FrageLabel = New System.Windows.Forms.Label()
        Me.EinzelmittelRadioButton = New System.Windows.Forms.RadioButton()
        Me.KomplexmittelRadioButton = New System.Windows.Forms.RadioButton()
        Me.BearbeitenPanel = New System.Windows.Forms.Panel()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.AbbrechenButton = New System.Windows.Forms.Button()
        Me.DataPanel.SuspendLayout()
        Me.BearbeitenPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataPanel
        '
        Me.DataPanel.Controls.Add(Me.KomplexmittelRadioButton)
        Me.DataPanel.Controls.Add(Me.EinzelmittelRadioButton)
        Me.DataPanel.Controls.Add(Me.FrageLabel)
        resources.ApplyResources(Me.DataPanel, "DataPanel")
        Me.DataPanel.Name = "DataPanel"
        '
        'FrageLabel
        '
        resources.ApplyResources(Me.FrageLabel, "FrageLabel")
        Me.FrageLabel.Name = "FrageLabel"
        '
        'EinzelmittelRadioButton
        '
        Me.EinzelmittelRadioButton.Checked = True
        resources.ApplyResources(Me.EinzelmittelRadioButton, "EinzelmittelRadioButton")
        Me.EinzelmittelRadioButton.Name = "EinzelmittelRadioButton"
        Me.EinzelmittelRadioButton.TabStop = True
        '
        'KomplexmittelRadioButton
        '
        resources.ApplyResources(Me.KomplexmittelRadioButton, "KomplexmittelRadioButton")
        Me.KomplexmittelRadioButton.Name = "KomplexmittelRadioButton"
        '
        'BearbeitenPanel
        '
        Me.BearbeitenPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.BearbeitenPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BearbeitenPanel.Controls.Add(Me.AbbrechenButton)
        Me.BearbeitenPanel.Controls.Add(Me.OKButton)
        resources.ApplyResources(Me.BearbeitenPanel, "BearbeitenPanel")
        Me.BearbeitenPanel.Name = "BearbeitenPanel"
        '
        'OKButton
        '
        Me.OKButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.OKButton, "OKButton")
        Me.OKButton.Name = "OKButton"
        Me.OKButton.UseVisualStyleBackColor = False
        '
        'AbbrechenButton
        '
        Me.AbbrechenButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.AbbrechenButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.AbbrechenButton, "AbbrechenButton")
        Me.AbbrechenButton.Name = "AbbrechenButton"
        Me.AbbrechenButton.UseVisualStyleBackColor = False
        '
        'KPAEinzelKomplexAbfrageForm
        '
        Me.AcceptButton = Me.OKButton
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.AbbrechenButton
        Me.Controls.Add(Me.DataPanel)
        Me.Controls.Add(Me.BearbeitenPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "KPAEinzelKomplexAbfrageForm"
        Me.ShowInTaskbar = False
        Me.DataPanel.ResumeLayout(False)
        Me.BearbeitenPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
