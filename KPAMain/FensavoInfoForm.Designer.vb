Partial Class FensavoInfoForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FensavoInfoForm))
        Me.TitelLabel = New System.Windows.Forms.Label
        Me.VersionLabel = New System.Windows.Forms.Label
        Me.VersionWertLabel = New System.Windows.Forms.Label
        Me.StofflisteLabel = New System.Windows.Forms.Label
        Me.StofflisteWertLabel = New System.Windows.Forms.Label
        Me.SchliessenButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TitelLabel
        '
        resources.ApplyResources(Me.TitelLabel, "TitelLabel")
        Me.TitelLabel.Name = "TitelLabel"
        '
        'VersionLabel
        '
        resources.ApplyResources(Me.VersionLabel, "VersionLabel")
        Me.VersionLabel.Name = "VersionLabel"
        '
        'VersionWertLabel
        '
        resources.ApplyResources(Me.VersionWertLabel, "VersionWertLabel")
        Me.VersionWertLabel.Name = "VersionWertLabel"
        '
        'StofflisteLabel
        '
        resources.ApplyResources(Me.StofflisteLabel, "StofflisteLabel")
        Me.StofflisteLabel.Name = "StofflisteLabel"
        '
        'StofflisteWertLabel
        '
        resources.ApplyResources(Me.StofflisteWertLabel, "StofflisteWertLabel")
        Me.StofflisteWertLabel.Name = "StofflisteWertLabel"
        '
        'SchliessenButton
        '
        resources.ApplyResources(Me.SchliessenButton, "SchliessenButton")
        Me.SchliessenButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.SchliessenButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.SchliessenButton.Name = "SchliessenButton"
        '
        'FensavoInfoForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AcceptButton = Me.SchliessenButton
        Me.CancelButton = Me.SchliessenButton
        Me.Controls.Add(Me.SchliessenButton)
        Me.Controls.Add(Me.StofflisteWertLabel)
        Me.Controls.Add(Me.StofflisteLabel)
        Me.Controls.Add(Me.VersionWertLabel)
        Me.Controls.Add(Me.VersionLabel)
        Me.Controls.Add(Me.TitelLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FensavoInfoForm"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TitelLabel As System.Windows.Forms.Label
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents VersionWertLabel As System.Windows.Forms.Label
    Friend WithEvents StofflisteLabel As System.Windows.Forms.Label
    Friend WithEvents StofflisteWertLabel As System.Windows.Forms.Label
    Friend WithEvents SchliessenButton As System.Windows.Forms.Button
End Class
