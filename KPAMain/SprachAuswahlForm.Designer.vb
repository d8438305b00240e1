Partial Class SprachAuswahlForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents SprachenComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents AbbrechenButton As System.Windows.Forms.Button
    Friend WithEvents UebernehmenButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SprachAuswahlForm))
        Me.SprachenComboBox = New System.Windows.Forms.ComboBox()
        Me.AbbrechenButton = New System.Windows.Forms.Button()
        Me.UebernehmenButton = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'SprachenComboBox
        '
        Me.SprachenComboBox.AccessibleDescription = resources.GetString("SprachenComboBox.AccessibleDescription")
        Me.SprachenComboBox.AccessibleName = resources.GetString("SprachenComboBox.AccessibleName")
        Me.SprachenComboBox.Anchor = CType(resources.GetObject("SprachenComboBox.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.SprachenComboBox.BackgroundImage = CType(resources.GetObject("SprachenComboBox.BackgroundImage"), System.Drawing.Image)
        Me.SprachenComboBox.Dock = CType(resources.GetObject("SprachenComboBox.Dock"), System.Windows.Forms.DockStyle)
        Me.SprachenComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SprachenComboBox.Enabled = CType(resources.GetObject("SprachenComboBox.Enabled"), Boolean)
        Me.SprachenComboBox.Font = CType(resources.GetObject("SprachenComboBox.Font"), System.Drawing.Font)
        Me.SprachenComboBox.ImeMode = CType(resources.GetObject("SprachenComboBox.ImeMode"), System.Windows.Forms.ImeMode)
        Me.SprachenComboBox.IntegralHeight = CType(resources.GetObject("SprachenComboBox.IntegralHeight"), Boolean)
        Me.SprachenComboBox.ItemHeight = CType(resources.GetObject("SprachenComboBox.ItemHeight"), Integer)
        Me.SprachenComboBox.Location = CType(resources.GetObject("SprachenComboBox.Location"), System.Drawing.Point)
        Me.SprachenComboBox.MaxDropDownItems = CType(resources.GetObject("SprachenComboBox.MaxDropDownItems"), Integer)
        Me.SprachenComboBox.MaxLength = CType(resources.GetObject("SprachenComboBox.MaxLength"), Integer)
        Me.SprachenComboBox.Name = "SprachenComboBox"
        Me.SprachenComboBox.RightToLeft = CType(resources.GetObject("SprachenComboBox.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.SprachenComboBox.Size = CType(resources.GetObject("SprachenComboBox.Size"), System.Drawing.Size)
        Me.SprachenComboBox.TabIndex = CType(resources.GetObject("SprachenComboBox.TabIndex"), Integer)
        Me.SprachenComboBox.Text = resources.GetString("SprachenComboBox.Text")
        Me.SprachenComboBox.Visible = CType(resources.GetObject("SprachenComboBox.Visible"), Boolean)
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
        'Label1
        '
        Me.Label1.AccessibleDescription = resources.GetString("Label1.AccessibleDescription")
        Me.Label1.AccessibleName = resources.GetString("Label1.AccessibleName")
        Me.Label1.Anchor = CType(resources.GetObject("Label1.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = CType(resources.GetObject("Label1.AutoSize"), Boolean)
        Me.Label1.Dock = CType(resources.GetObject("Label1.Dock"), System.Windows.Forms.DockStyle)
        Me.Label1.Enabled = CType(resources.GetObject("Label1.Enabled"), Boolean)
        Me.Label1.Font = CType(resources.GetObject("Label1.Font"), System.Drawing.Font)
        Me.Label1.Image = CType(resources.GetObject("Label1.Image"), System.Drawing.Image)
        Me.Label1.ImageAlign = CType(resources.GetObject("Label1.ImageAlign"), System.Drawing.ContentAlignment)
        Me.Label1.ImageIndex = CType(resources.GetObject("Label1.ImageIndex"), Integer)
        Me.Label1.ImeMode = CType(resources.GetObject("Label1.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Label1.Location = CType(resources.GetObject("Label1.Location"), System.Drawing.Point)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = CType(resources.GetObject("Label1.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Label1.Size = CType(resources.GetObject("Label1.Size"), System.Drawing.Size)
        Me.Label1.TabIndex = CType(resources.GetObject("Label1.TabIndex"), Integer)
        Me.Label1.Text = resources.GetString("Label1.Text")
        Me.Label1.TextAlign = CType(resources.GetObject("Label1.TextAlign"), System.Drawing.ContentAlignment)
        Me.Label1.Visible = CType(resources.GetObject("Label1.Visible"), Boolean)
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = resources.GetString("Label2.AccessibleDescription")
        Me.Label2.AccessibleName = resources.GetString("Label2.AccessibleName")
        Me.Label2.Anchor = CType(resources.GetObject("Label2.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = CType(resources.GetObject("Label2.AutoSize"), Boolean)
        Me.Label2.Dock = CType(resources.GetObject("Label2.Dock"), System.Windows.Forms.DockStyle)
        Me.Label2.Enabled = CType(resources.GetObject("Label2.Enabled"), Boolean)
        Me.Label2.Font = CType(resources.GetObject("Label2.Font"), System.Drawing.Font)
        Me.Label2.Image = CType(resources.GetObject("Label2.Image"), System.Drawing.Image)
        Me.Label2.ImageAlign = CType(resources.GetObject("Label2.ImageAlign"), System.Drawing.ContentAlignment)
        Me.Label2.ImageIndex = CType(resources.GetObject("Label2.ImageIndex"), Integer)
        Me.Label2.ImeMode = CType(resources.GetObject("Label2.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Label2.Location = CType(resources.GetObject("Label2.Location"), System.Drawing.Point)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = CType(resources.GetObject("Label2.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Label2.Size = CType(resources.GetObject("Label2.Size"), System.Drawing.Size)
        Me.Label2.TabIndex = CType(resources.GetObject("Label2.TabIndex"), Integer)
        Me.Label2.Text = resources.GetString("Label2.Text")
        Me.Label2.TextAlign = CType(resources.GetObject("Label2.TextAlign"), System.Drawing.ContentAlignment)
        Me.Label2.Visible = CType(resources.GetObject("Label2.Visible"), Boolean)
        '
        'SprachAuswahlForm
        '
        Me.AccessibleDescription = resources.GetString("$this.AccessibleDescription")
        Me.AccessibleName = resources.GetString("$this.AccessibleName")
        Me.AutoScaleBaseSize = CType(resources.GetObject("$this.AutoScaleBaseSize"), System.Drawing.Size)
        Me.AutoScroll = CType(resources.GetObject("$this.AutoScroll"), Boolean)
        Me.AutoScrollMargin = CType(resources.GetObject("$this.AutoScrollMargin"), System.Drawing.Size)
        Me.AutoScrollMinSize = CType(resources.GetObject("$this.AutoScrollMinSize"), System.Drawing.Size)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = CType(resources.GetObject("$this.ClientSize"), System.Drawing.Size)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.AbbrechenButton)
        Me.Controls.Add(Me.UebernehmenButton)
        Me.Controls.Add(Me.SprachenComboBox)
        Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
        Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.ImeMode = CType(resources.GetObject("$this.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
        Me.MaximumSize = CType(resources.GetObject("$this.MaximumSize"), System.Drawing.Size)
        Me.MinimumSize = CType(resources.GetObject("$this.MinimumSize"), System.Drawing.Size)
        Me.Name = "SprachAuswahlForm"
        Me.RightToLeft = CType(resources.GetObject("$this.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.StartPosition = CType(resources.GetObject("$this.StartPosition"), System.Windows.Forms.FormStartPosition)
        Me.Text = resources.GetString("$this.Text")
        Me.ResumeLayout(False)

    End Sub

End Class
