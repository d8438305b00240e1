Partial Class MINEMEXSplashForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form-Designer generierter Code "

    'Das Formular überschreibt den Löschvorgang der Basisklasse, um Komponenten zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten mit dem Windows Form-Designer ist möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Friend WithEvents MainPanel As System.Windows.Forms.Panel
    Friend WithEvents Title1Label As System.Windows.Forms.Label
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents LogoPicBox As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MINEMEXSplashForm))
        Me.Title1Label = New System.Windows.Forms.Label()
        Me.MainPanel = New System.Windows.Forms.Panel()
        Me.LogoPicBox = New System.Windows.Forms.PictureBox()
        Me.VersionLabel = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MainPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Title1Label
        '
        Me.Title1Label.AccessibleDescription = resources.GetString("Title1Label.AccessibleDescription")
        Me.Title1Label.AccessibleName = resources.GetString("Title1Label.AccessibleName")
        Me.Title1Label.Anchor = CType(resources.GetObject("Title1Label.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Title1Label.AutoSize = CType(resources.GetObject("Title1Label.AutoSize"), Boolean)
        Me.Title1Label.Dock = CType(resources.GetObject("Title1Label.Dock"), System.Windows.Forms.DockStyle)
        Me.Title1Label.Enabled = CType(resources.GetObject("Title1Label.Enabled"), Boolean)
        Me.Title1Label.Font = CType(resources.GetObject("Title1Label.Font"), System.Drawing.Font)
        Me.Title1Label.Image = CType(resources.GetObject("Title1Label.Image"), System.Drawing.Image)
        Me.Title1Label.ImageAlign = CType(resources.GetObject("Title1Label.ImageAlign"), System.Drawing.ContentAlignment)
        Me.Title1Label.ImageIndex = CType(resources.GetObject("Title1Label.ImageIndex"), Integer)
        Me.Title1Label.ImeMode = CType(resources.GetObject("Title1Label.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Title1Label.Location = CType(resources.GetObject("Title1Label.Location"), System.Drawing.Point)
        Me.Title1Label.Name = "Title1Label"
        Me.Title1Label.RightToLeft = CType(resources.GetObject("Title1Label.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Title1Label.Size = CType(resources.GetObject("Title1Label.Size"), System.Drawing.Size)
        Me.Title1Label.TabIndex = CType(resources.GetObject("Title1Label.TabIndex"), Integer)
        Me.Title1Label.Text = resources.GetString("Title1Label.Text")
        Me.Title1Label.TextAlign = CType(resources.GetObject("Title1Label.TextAlign"), System.Drawing.ContentAlignment)
        Me.Title1Label.Visible = CType(resources.GetObject("Title1Label.Visible"), Boolean)
        '
        'MainPanel
        '
        Me.MainPanel.AccessibleDescription = resources.GetString("MainPanel.AccessibleDescription")
        Me.MainPanel.AccessibleName = resources.GetString("MainPanel.AccessibleName")
        Me.MainPanel.Anchor = CType(resources.GetObject("MainPanel.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.MainPanel.AutoScroll = CType(resources.GetObject("MainPanel.AutoScroll"), Boolean)
        Me.MainPanel.AutoScrollMargin = CType(resources.GetObject("MainPanel.AutoScrollMargin"), System.Drawing.Size)
        Me.MainPanel.AutoScrollMinSize = CType(resources.GetObject("MainPanel.AutoScrollMinSize"), System.Drawing.Size)
        Me.MainPanel.BackColor = System.Drawing.Color.White
        Me.MainPanel.BackgroundImage = CType(resources.GetObject("MainPanel.BackgroundImage"), System.Drawing.Image)
        Me.MainPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MainPanel.Controls.Add(Me.LogoPicBox)
        Me.MainPanel.Controls.Add(Me.VersionLabel)
        Me.MainPanel.Controls.Add(Me.Title1Label)
        Me.MainPanel.Dock = CType(resources.GetObject("MainPanel.Dock"), System.Windows.Forms.DockStyle)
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
        'LogoPicBox
        '
        Me.LogoPicBox.AccessibleDescription = resources.GetString("LogoPicBox.AccessibleDescription")
        Me.LogoPicBox.AccessibleName = resources.GetString("LogoPicBox.AccessibleName")
        Me.LogoPicBox.Anchor = CType(resources.GetObject("LogoPicBox.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.LogoPicBox.BackgroundImage = CType(resources.GetObject("LogoPicBox.BackgroundImage"), System.Drawing.Image)
        Me.LogoPicBox.Dock = CType(resources.GetObject("LogoPicBox.Dock"), System.Windows.Forms.DockStyle)
        Me.LogoPicBox.Enabled = CType(resources.GetObject("LogoPicBox.Enabled"), Boolean)
        Me.LogoPicBox.Font = CType(resources.GetObject("LogoPicBox.Font"), System.Drawing.Font)
        Me.LogoPicBox.Image = CType(resources.GetObject("LogoPicBox.Image"), System.Drawing.Image)
        Me.LogoPicBox.ImeMode = CType(resources.GetObject("LogoPicBox.ImeMode"), System.Windows.Forms.ImeMode)
        Me.LogoPicBox.Location = CType(resources.GetObject("LogoPicBox.Location"), System.Drawing.Point)
        Me.LogoPicBox.Name = "LogoPicBox"
        Me.LogoPicBox.RightToLeft = CType(resources.GetObject("LogoPicBox.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.LogoPicBox.Size = CType(resources.GetObject("LogoPicBox.Size"), System.Drawing.Size)
        Me.LogoPicBox.SizeMode = CType(resources.GetObject("LogoPicBox.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.LogoPicBox.TabIndex = CType(resources.GetObject("LogoPicBox.TabIndex"), Integer)
        Me.LogoPicBox.TabStop = False
        Me.LogoPicBox.Text = resources.GetString("LogoPicBox.Text")
        Me.LogoPicBox.Visible = CType(resources.GetObject("LogoPicBox.Visible"), Boolean)
        '
        'VersionLabel
        '
        Me.VersionLabel.AccessibleDescription = resources.GetString("VersionLabel.AccessibleDescription")
        Me.VersionLabel.AccessibleName = resources.GetString("VersionLabel.AccessibleName")
        Me.VersionLabel.Anchor = CType(resources.GetObject("VersionLabel.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.VersionLabel.AutoSize = CType(resources.GetObject("VersionLabel.AutoSize"), Boolean)
        Me.VersionLabel.Dock = CType(resources.GetObject("VersionLabel.Dock"), System.Windows.Forms.DockStyle)
        Me.VersionLabel.Enabled = CType(resources.GetObject("VersionLabel.Enabled"), Boolean)
        Me.VersionLabel.Font = CType(resources.GetObject("VersionLabel.Font"), System.Drawing.Font)
        Me.VersionLabel.Image = CType(resources.GetObject("VersionLabel.Image"), System.Drawing.Image)
        Me.VersionLabel.ImageAlign = CType(resources.GetObject("VersionLabel.ImageAlign"), System.Drawing.ContentAlignment)
        Me.VersionLabel.ImageIndex = CType(resources.GetObject("VersionLabel.ImageIndex"), Integer)
        Me.VersionLabel.ImeMode = CType(resources.GetObject("VersionLabel.ImeMode"), System.Windows.Forms.ImeMode)
        Me.VersionLabel.Location = CType(resources.GetObject("VersionLabel.Location"), System.Drawing.Point)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.RightToLeft = CType(resources.GetObject("VersionLabel.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.VersionLabel.Size = CType(resources.GetObject("VersionLabel.Size"), System.Drawing.Size)
        Me.VersionLabel.TabIndex = CType(resources.GetObject("VersionLabel.TabIndex"), Integer)
        Me.VersionLabel.Text = resources.GetString("VersionLabel.Text")
        Me.VersionLabel.TextAlign = CType(resources.GetObject("VersionLabel.TextAlign"), System.Drawing.ContentAlignment)
        Me.VersionLabel.Visible = CType(resources.GetObject("VersionLabel.Visible"), Boolean)
        '
        'Timer1
        '
        '
        'MINEMEXSplashForm
        '
        Me.AccessibleDescription = resources.GetString("$this.AccessibleDescription")
        Me.AccessibleName = resources.GetString("$this.AccessibleName")
        Me.AutoScaleBaseSize = CType(resources.GetObject("$this.AutoScaleBaseSize"), System.Drawing.Size)
        Me.AutoScroll = CType(resources.GetObject("$this.AutoScroll"), Boolean)
        Me.AutoScrollMargin = CType(resources.GetObject("$this.AutoScrollMargin"), System.Drawing.Size)
        Me.AutoScrollMinSize = CType(resources.GetObject("$this.AutoScrollMinSize"), System.Drawing.Size)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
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
        Me.Name = "MINEMEXSplashForm"
        Me.RightToLeft = CType(resources.GetObject("$this.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.StartPosition = CType(resources.GetObject("$this.StartPosition"), System.Windows.Forms.FormStartPosition)
        Me.Text = resources.GetString("$this.Text")
        Me.TopMost = True
        Me.MainPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
