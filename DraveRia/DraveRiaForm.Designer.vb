Partial Class DraveRiaForm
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
  Friend WithEvents BearbeitenPanel As System.Windows.Forms.Panel
  Friend WithEvents FreigebenButton As System.Windows.Forms.Button
  Friend WithEvents BearbeitenButton As System.Windows.Forms.Button
  Friend WithEvents NeuButton As System.Windows.Forms.Button
  Friend WithEvents DataPanel As System.Windows.Forms.Panel
  Friend WithEvents DummyBottomPanel As System.Windows.Forms.Panel
  Friend WithEvents SpreadPanel As System.Windows.Forms.Panel
  Friend WithEvents DetailsPanel As System.Windows.Forms.Panel
  Friend WithEvents DummyDataPanel As System.Windows.Forms.Panel
  Friend WithEvents BenennungTextBox As C1.Win.C1Input.C1TextBox
  Friend WithEvents BennenungLabel As C1.Win.C1Input.C1Label
  Friend WithEvents InhaltsangabeLabel As C1.Win.C1Input.C1Label
  Friend WithEvents InhaltsangabeTextBox As C1.Win.C1Input.C1TextBox
  Friend WithEvents LoeschenButton As System.Windows.Forms.Button
  Friend WithEvents TitlePanel As System.Windows.Forms.Panel
  Friend WithEvents TitleLabel As System.Windows.Forms.Label
  Friend WithEvents MasterdossierSpread As FarPoint.Win.Spread.FpSpread
  Friend WithEvents MasterdossierSpread_Sheet1 As FarPoint.Win.Spread.SheetView

  
  '''<summary>
  '''Design-Support-Methode - Der Inhalt dieser Methode darf nicht mit der Code-Editor verändert werden.
  ''' </summary>
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(DraveRiaForm))
    Me.MainPanel = New System.Windows.Forms.Panel
    Me.DataPanel = New System.Windows.Forms.Panel
    Me.SpreadPanel = New System.Windows.Forms.Panel
    Me.DummyDataPanel = New System.Windows.Forms.Panel
    Me.DetailsPanel = New System.Windows.Forms.Panel
    Me.InhaltsangabeLabel = New C1.Win.C1Input.C1Label
    Me.InhaltsangabeTextBox = New C1.Win.C1Input.C1TextBox
    Me.BennenungLabel = New C1.Win.C1Input.C1Label
    Me.BenennungTextBox = New C1.Win.C1Input.C1TextBox
    Me.TitlePanel = New System.Windows.Forms.Panel
    Me.TitleLabel = New System.Windows.Forms.Label
    Me.DummyBottomPanel = New System.Windows.Forms.Panel
    Me.BearbeitenPanel = New System.Windows.Forms.Panel
    Me.LoeschenButton = New System.Windows.Forms.Button
    Me.FreigebenButton = New System.Windows.Forms.Button
    Me.BearbeitenButton = New System.Windows.Forms.Button
    Me.NeuButton = New System.Windows.Forms.Button
    Me.MasterdossierSpread = New FarPoint.Win.Spread.FpSpread
    Me.MasterdossierSpread_Sheet1 = New FarPoint.Win.Spread.SheetView
    Me.MainPanel.SuspendLayout()
    Me.DataPanel.SuspendLayout()
    Me.SpreadPanel.SuspendLayout()
    Me.DetailsPanel.SuspendLayout()
    CType(Me.InhaltsangabeLabel, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.InhaltsangabeTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.BennenungLabel, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.BenennungTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.TitlePanel.SuspendLayout()
    Me.BearbeitenPanel.SuspendLayout()
    CType(Me.MasterdossierSpread, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.MasterdossierSpread_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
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
    Me.MainPanel.BackgroundImage = CType(resources.GetObject("MainPanel.BackgroundImage"), System.Drawing.Image)
    Me.MainPanel.Controls.Add(Me.DataPanel)
    Me.MainPanel.Controls.Add(Me.TitlePanel)
    Me.MainPanel.Controls.Add(Me.DummyBottomPanel)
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
    Me.DataPanel.Controls.Add(Me.DummyDataPanel)
    Me.DataPanel.Controls.Add(Me.DetailsPanel)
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
    'DummyDataPanel
    '
    Me.DummyDataPanel.AccessibleDescription = resources.GetString("DummyDataPanel.AccessibleDescription")
    Me.DummyDataPanel.AccessibleName = resources.GetString("DummyDataPanel.AccessibleName")
    Me.DummyDataPanel.Anchor = CType(resources.GetObject("DummyDataPanel.Anchor"), System.Windows.Forms.AnchorStyles)
    Me.DummyDataPanel.AutoScroll = CType(resources.GetObject("DummyDataPanel.AutoScroll"), Boolean)
    Me.DummyDataPanel.AutoScrollMargin = CType(resources.GetObject("DummyDataPanel.AutoScrollMargin"), System.Drawing.Size)
    Me.DummyDataPanel.AutoScrollMinSize = CType(resources.GetObject("DummyDataPanel.AutoScrollMinSize"), System.Drawing.Size)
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
    'DetailsPanel
    '
    Me.DetailsPanel.AccessibleDescription = resources.GetString("DetailsPanel.AccessibleDescription")
    Me.DetailsPanel.AccessibleName = resources.GetString("DetailsPanel.AccessibleName")
    Me.DetailsPanel.Anchor = CType(resources.GetObject("DetailsPanel.Anchor"), System.Windows.Forms.AnchorStyles)
    Me.DetailsPanel.AutoScroll = CType(resources.GetObject("DetailsPanel.AutoScroll"), Boolean)
    Me.DetailsPanel.AutoScrollMargin = CType(resources.GetObject("DetailsPanel.AutoScrollMargin"), System.Drawing.Size)
    Me.DetailsPanel.AutoScrollMinSize = CType(resources.GetObject("DetailsPanel.AutoScrollMinSize"), System.Drawing.Size)
    Me.DetailsPanel.BackColor = System.Drawing.Color.Gainsboro
    Me.DetailsPanel.BackgroundImage = CType(resources.GetObject("DetailsPanel.BackgroundImage"), System.Drawing.Image)
    Me.DetailsPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.DetailsPanel.Controls.Add(Me.InhaltsangabeLabel)
    Me.DetailsPanel.Controls.Add(Me.InhaltsangabeTextBox)
    Me.DetailsPanel.Controls.Add(Me.BennenungLabel)
    Me.DetailsPanel.Controls.Add(Me.BenennungTextBox)
    Me.DetailsPanel.Dock = CType(resources.GetObject("DetailsPanel.Dock"), System.Windows.Forms.DockStyle)
    Me.DetailsPanel.Enabled = CType(resources.GetObject("DetailsPanel.Enabled"), Boolean)
    Me.DetailsPanel.Font = CType(resources.GetObject("DetailsPanel.Font"), System.Drawing.Font)
    Me.DetailsPanel.ImeMode = CType(resources.GetObject("DetailsPanel.ImeMode"), System.Windows.Forms.ImeMode)
    Me.DetailsPanel.Location = CType(resources.GetObject("DetailsPanel.Location"), System.Drawing.Point)
    Me.DetailsPanel.Name = "DetailsPanel"
    Me.DetailsPanel.RightToLeft = CType(resources.GetObject("DetailsPanel.RightToLeft"), System.Windows.Forms.RightToLeft)
    Me.DetailsPanel.Size = CType(resources.GetObject("DetailsPanel.Size"), System.Drawing.Size)
    Me.DetailsPanel.TabIndex = CType(resources.GetObject("DetailsPanel.TabIndex"), Integer)
    Me.DetailsPanel.Text = resources.GetString("DetailsPanel.Text")
    Me.DetailsPanel.Visible = CType(resources.GetObject("DetailsPanel.Visible"), Boolean)
    '
    'InhaltsangabeLabel
    '
    Me.InhaltsangabeLabel.AccessibleDescription = resources.GetString("InhaltsangabeLabel.AccessibleDescription")
    Me.InhaltsangabeLabel.AccessibleName = resources.GetString("InhaltsangabeLabel.AccessibleName")
    Me.InhaltsangabeLabel.Anchor = CType(resources.GetObject("InhaltsangabeLabel.Anchor"), System.Windows.Forms.AnchorStyles)
    Me.InhaltsangabeLabel.AutoSize = CType(resources.GetObject("InhaltsangabeLabel.AutoSize"), Boolean)
    Me.InhaltsangabeLabel.CaseSensitive = CType(resources.GetObject("InhaltsangabeLabel.CaseSensitive"), Boolean)
    Me.InhaltsangabeLabel.Culture = CType(resources.GetObject("InhaltsangabeLabel.Culture"), Integer)
    Me.InhaltsangabeLabel.CurrentTimeZone = CType(resources.GetObject("InhaltsangabeLabel.CurrentTimeZone"), Boolean)
    Me.InhaltsangabeLabel.CustomFormat = resources.GetString("InhaltsangabeLabel.CustomFormat")
    Me.InhaltsangabeLabel.DaylightTimeAdjustment = CType(resources.GetObject("InhaltsangabeLabel.DaylightTimeAdjustment"), C1.Win.C1Input.DaylightTimeAdjustmentEnum)
    Me.InhaltsangabeLabel.Dock = CType(resources.GetObject("InhaltsangabeLabel.Dock"), System.Windows.Forms.DockStyle)
    Me.InhaltsangabeLabel.Enabled = CType(resources.GetObject("InhaltsangabeLabel.Enabled"), Boolean)
    Me.InhaltsangabeLabel.Font = CType(resources.GetObject("InhaltsangabeLabel.Font"), System.Drawing.Font)
    Me.InhaltsangabeLabel.FormatInfo.CustomFormat = resources.GetString("InhaltsangabeLabel.FormatInfo.CustomFormat")
    Me.InhaltsangabeLabel.FormatInfo.FormatType = CType(resources.GetObject("InhaltsangabeLabel.FormatInfo.FormatType"), C1.Win.C1Input.FormatTypeEnum)
    Me.InhaltsangabeLabel.FormatInfo.Inherit = CType(resources.GetObject("InhaltsangabeLabel.FormatInfo.Inherit"), C1.Win.C1Input.FormatInfoInheritFlags)
    Me.InhaltsangabeLabel.FormatInfo.NullText = resources.GetString("InhaltsangabeLabel.FormatInfo.NullText")
    Me.InhaltsangabeLabel.FormatInfo.TrimEnd = CType(resources.GetObject("InhaltsangabeLabel.FormatInfo.TrimEnd"), Boolean)
    Me.InhaltsangabeLabel.FormatInfo.TrimStart = CType(resources.GetObject("InhaltsangabeLabel.FormatInfo.TrimStart"), Boolean)
    Me.InhaltsangabeLabel.FormatType = CType(resources.GetObject("InhaltsangabeLabel.FormatType"), C1.Win.C1Input.FormatTypeEnum)
    Me.InhaltsangabeLabel.GMTOffset = CType(resources.GetObject("InhaltsangabeLabel.GMTOffset"), System.TimeSpan)
    Me.InhaltsangabeLabel.Image = CType(resources.GetObject("InhaltsangabeLabel.Image"), System.Drawing.Image)
    Me.InhaltsangabeLabel.ImageAlign = CType(resources.GetObject("InhaltsangabeLabel.ImageAlign"), System.Drawing.ContentAlignment)
    Me.InhaltsangabeLabel.ImageIndex = CType(resources.GetObject("InhaltsangabeLabel.ImageIndex"), Integer)
    Me.InhaltsangabeLabel.ImeMode = CType(resources.GetObject("InhaltsangabeLabel.ImeMode"), System.Windows.Forms.ImeMode)
    Me.InhaltsangabeLabel.Location = CType(resources.GetObject("InhaltsangabeLabel.Location"), System.Drawing.Point)
    Me.InhaltsangabeLabel.MaskInfo.EditMask = resources.GetString("InhaltsangabeLabel.MaskInfo.EditMask")
    Me.InhaltsangabeLabel.MaskInfo.ShowLiterals = CType(resources.GetObject("InhaltsangabeLabel.MaskInfo.ShowLiterals"), C1.Win.C1Input.ShowLiteralsEnum)
    Me.InhaltsangabeLabel.MaskInfo.StoredEmptyChar = CType(resources.GetObject("InhaltsangabeLabel.MaskInfo.StoredEmptyChar"), Char)
    Me.InhaltsangabeLabel.Name = "InhaltsangabeLabel"
    Me.InhaltsangabeLabel.NullText = resources.GetString("InhaltsangabeLabel.NullText")
    Me.InhaltsangabeLabel.RightToLeft = CType(resources.GetObject("InhaltsangabeLabel.RightToLeft"), System.Windows.Forms.RightToLeft)
    Me.InhaltsangabeLabel.Size = CType(resources.GetObject("InhaltsangabeLabel.Size"), System.Drawing.Size)
    Me.InhaltsangabeLabel.TabIndex = CType(resources.GetObject("InhaltsangabeLabel.TabIndex"), Integer)
    Me.InhaltsangabeLabel.Tag = resources.GetObject("InhaltsangabeLabel.Tag")
    Me.InhaltsangabeLabel.Text = resources.GetString("InhaltsangabeLabel.Text")
    Me.InhaltsangabeLabel.TextAlign = CType(resources.GetObject("InhaltsangabeLabel.TextAlign"), System.Drawing.ContentAlignment)
    Me.InhaltsangabeLabel.TextDetached = True
    Me.InhaltsangabeLabel.TrimEnd = CType(resources.GetObject("InhaltsangabeLabel.TrimEnd"), Boolean)
    Me.InhaltsangabeLabel.TrimStart = CType(resources.GetObject("InhaltsangabeLabel.TrimStart"), Boolean)
    Me.InhaltsangabeLabel.UserCultureOverride = CType(resources.GetObject("InhaltsangabeLabel.UserCultureOverride"), Boolean)
    Me.InhaltsangabeLabel.Value = resources.GetObject("InhaltsangabeLabel.Value")
    Me.InhaltsangabeLabel.Visible = CType(resources.GetObject("InhaltsangabeLabel.Visible"), Boolean)
    '
    'InhaltsangabeTextBox
    '
    Me.InhaltsangabeTextBox.AcceptsEscape = CType(resources.GetObject("InhaltsangabeTextBox.AcceptsEscape"), Boolean)
    Me.InhaltsangabeTextBox.AccessibleDescription = resources.GetString("InhaltsangabeTextBox.AccessibleDescription")
    Me.InhaltsangabeTextBox.AccessibleName = resources.GetString("InhaltsangabeTextBox.AccessibleName")
    Me.InhaltsangabeTextBox.Anchor = CType(resources.GetObject("InhaltsangabeTextBox.Anchor"), System.Windows.Forms.AnchorStyles)
    Me.InhaltsangabeTextBox.AutoSize = CType(resources.GetObject("InhaltsangabeTextBox.AutoSize"), Boolean)
    Me.InhaltsangabeTextBox.BackColor = System.Drawing.Color.White
    Me.InhaltsangabeTextBox.BackgroundImage = CType(resources.GetObject("InhaltsangabeTextBox.BackgroundImage"), System.Drawing.Image)
    Me.InhaltsangabeTextBox.BorderStyle = CType(resources.GetObject("InhaltsangabeTextBox.BorderStyle"), System.Windows.Forms.BorderStyle)
    Me.InhaltsangabeTextBox.CaseSensitive = CType(resources.GetObject("InhaltsangabeTextBox.CaseSensitive"), Boolean)
    Me.InhaltsangabeTextBox.CopyWithLiterals = CType(resources.GetObject("InhaltsangabeTextBox.CopyWithLiterals"), Boolean)
    Me.InhaltsangabeTextBox.Culture = CType(resources.GetObject("InhaltsangabeTextBox.Culture"), Integer)
    Me.InhaltsangabeTextBox.CurrentTimeZone = CType(resources.GetObject("InhaltsangabeTextBox.CurrentTimeZone"), Boolean)
    Me.InhaltsangabeTextBox.CustomFormat = resources.GetString("InhaltsangabeTextBox.CustomFormat")
    Me.InhaltsangabeTextBox.DaylightTimeAdjustment = CType(resources.GetObject("InhaltsangabeTextBox.DaylightTimeAdjustment"), C1.Win.C1Input.DaylightTimeAdjustmentEnum)
    Me.InhaltsangabeTextBox.DisplayFormat.CustomFormat = resources.GetString("InhaltsangabeTextBox.DisplayFormat.CustomFormat")
    Me.InhaltsangabeTextBox.DisplayFormat.FormatType = CType(resources.GetObject("InhaltsangabeTextBox.DisplayFormat.FormatType"), C1.Win.C1Input.FormatTypeEnum)
    Me.InhaltsangabeTextBox.DisplayFormat.Inherit = CType(resources.GetObject("InhaltsangabeTextBox.DisplayFormat.Inherit"), C1.Win.C1Input.FormatInfoInheritFlags)
    Me.InhaltsangabeTextBox.DisplayFormat.NullText = resources.GetString("InhaltsangabeTextBox.DisplayFormat.NullText")
    Me.InhaltsangabeTextBox.DisplayFormat.TrimEnd = CType(resources.GetObject("InhaltsangabeTextBox.DisplayFormat.TrimEnd"), Boolean)
    Me.InhaltsangabeTextBox.DisplayFormat.TrimStart = CType(resources.GetObject("InhaltsangabeTextBox.DisplayFormat.TrimStart"), Boolean)
    Me.InhaltsangabeTextBox.Dock = CType(resources.GetObject("InhaltsangabeTextBox.Dock"), System.Windows.Forms.DockStyle)
    Me.InhaltsangabeTextBox.EditFormat.CustomFormat = resources.GetString("InhaltsangabeTextBox.EditFormat.CustomFormat")
    Me.InhaltsangabeTextBox.EditFormat.FormatType = CType(resources.GetObject("InhaltsangabeTextBox.EditFormat.FormatType"), C1.Win.C1Input.FormatTypeEnum)
    Me.InhaltsangabeTextBox.EditFormat.Inherit = CType(resources.GetObject("InhaltsangabeTextBox.EditFormat.Inherit"), C1.Win.C1Input.FormatInfoInheritFlags)
    Me.InhaltsangabeTextBox.EditFormat.NullText = resources.GetString("InhaltsangabeTextBox.EditFormat.NullText")
    Me.InhaltsangabeTextBox.EditFormat.TrimEnd = CType(resources.GetObject("InhaltsangabeTextBox.EditFormat.TrimEnd"), Boolean)
    Me.InhaltsangabeTextBox.EditFormat.TrimStart = CType(resources.GetObject("InhaltsangabeTextBox.EditFormat.TrimStart"), Boolean)
    Me.InhaltsangabeTextBox.EditMask = resources.GetString("InhaltsangabeTextBox.EditMask")
    Me.InhaltsangabeTextBox.EmptyAsNull = CType(resources.GetObject("InhaltsangabeTextBox.EmptyAsNull"), Boolean)
    Me.InhaltsangabeTextBox.Enabled = CType(resources.GetObject("InhaltsangabeTextBox.Enabled"), Boolean)
    Me.InhaltsangabeTextBox.ErrorInfo.BeepOnError = CType(resources.GetObject("InhaltsangabeTextBox.ErrorInfo.BeepOnError"), Boolean)
    Me.InhaltsangabeTextBox.ErrorInfo.ErrorMessage = resources.GetString("InhaltsangabeTextBox.ErrorInfo.ErrorMessage")
    Me.InhaltsangabeTextBox.ErrorInfo.ErrorMessageCaption = resources.GetString("InhaltsangabeTextBox.ErrorInfo.ErrorMessageCaption")
    Me.InhaltsangabeTextBox.ErrorInfo.ShowErrorMessage = CType(resources.GetObject("InhaltsangabeTextBox.ErrorInfo.ShowErrorMessage"), Boolean)
    Me.InhaltsangabeTextBox.ErrorInfo.ValueOnError = resources.GetObject("InhaltsangabeTextBox.ErrorInfo.ValueOnError")
    Me.InhaltsangabeTextBox.Font = CType(resources.GetObject("InhaltsangabeTextBox.Font"), System.Drawing.Font)
    Me.InhaltsangabeTextBox.FormatType = CType(resources.GetObject("InhaltsangabeTextBox.FormatType"), C1.Win.C1Input.FormatTypeEnum)
    Me.InhaltsangabeTextBox.GMTOffset = CType(resources.GetObject("InhaltsangabeTextBox.GMTOffset"), System.TimeSpan)
    Me.InhaltsangabeTextBox.ImeMode = CType(resources.GetObject("InhaltsangabeTextBox.ImeMode"), System.Windows.Forms.ImeMode)
    Me.InhaltsangabeTextBox.InitialSelection = CType(resources.GetObject("InhaltsangabeTextBox.InitialSelection"), C1.Win.C1Input.InitialSelectionEnum)
    Me.InhaltsangabeTextBox.Location = CType(resources.GetObject("InhaltsangabeTextBox.Location"), System.Drawing.Point)
    Me.InhaltsangabeTextBox.MaskInfo.AutoTabWhenFilled = CType(resources.GetObject("InhaltsangabeTextBox.MaskInfo.AutoTabWhenFilled"), Boolean)
    Me.InhaltsangabeTextBox.MaskInfo.CaseSensitive = CType(resources.GetObject("InhaltsangabeTextBox.MaskInfo.CaseSensitive"), Boolean)
    Me.InhaltsangabeTextBox.MaskInfo.CopyWithLiterals = CType(resources.GetObject("InhaltsangabeTextBox.MaskInfo.CopyWithLiterals"), Boolean)
    Me.InhaltsangabeTextBox.MaskInfo.EditMask = resources.GetString("InhaltsangabeTextBox.MaskInfo.EditMask")
    Me.InhaltsangabeTextBox.MaskInfo.EmptyAsNull = CType(resources.GetObject("InhaltsangabeTextBox.MaskInfo.EmptyAsNull"), Boolean)
    Me.InhaltsangabeTextBox.MaskInfo.ErrorMessage = resources.GetString("InhaltsangabeTextBox.MaskInfo.ErrorMessage")
    Me.InhaltsangabeTextBox.MaskInfo.Inherit = CType(resources.GetObject("InhaltsangabeTextBox.MaskInfo.Inherit"), C1.Win.C1Input.MaskInfoInheritFlags)
    Me.InhaltsangabeTextBox.MaskInfo.PromptChar = CType(resources.GetObject("InhaltsangabeTextBox.MaskInfo.PromptChar"), Char)
    Me.InhaltsangabeTextBox.MaskInfo.ShowLiterals = CType(resources.GetObject("InhaltsangabeTextBox.MaskInfo.ShowLiterals"), C1.Win.C1Input.ShowLiteralsEnum)
    Me.InhaltsangabeTextBox.MaskInfo.StoredEmptyChar = CType(resources.GetObject("InhaltsangabeTextBox.MaskInfo.StoredEmptyChar"), Char)
    Me.InhaltsangabeTextBox.MaxLength = CType(resources.GetObject("InhaltsangabeTextBox.MaxLength"), Integer)
    Me.InhaltsangabeTextBox.Multiline = CType(resources.GetObject("InhaltsangabeTextBox.Multiline"), Boolean)
    Me.InhaltsangabeTextBox.Name = "InhaltsangabeTextBox"
    Me.InhaltsangabeTextBox.NullText = resources.GetString("InhaltsangabeTextBox.NullText")
    Me.InhaltsangabeTextBox.ParseInfo.CaseSensitive = CType(resources.GetObject("InhaltsangabeTextBox.ParseInfo.CaseSensitive"), Boolean)
    Me.InhaltsangabeTextBox.ParseInfo.CustomFormat = resources.GetString("InhaltsangabeTextBox.ParseInfo.CustomFormat")
    Me.InhaltsangabeTextBox.ParseInfo.DateTimeStyle = CType(resources.GetObject("InhaltsangabeTextBox.ParseInfo.DateTimeStyle"), C1.Win.C1Input.DateTimeStyleFlags)
    Me.InhaltsangabeTextBox.ParseInfo.EmptyAsNull = CType(resources.GetObject("InhaltsangabeTextBox.ParseInfo.EmptyAsNull"), Boolean)
    Me.InhaltsangabeTextBox.ParseInfo.ErrorMessage = resources.GetString("InhaltsangabeTextBox.ParseInfo.ErrorMessage")
    Me.InhaltsangabeTextBox.ParseInfo.FormatType = CType(resources.GetObject("InhaltsangabeTextBox.ParseInfo.FormatType"), C1.Win.C1Input.FormatTypeEnum)
    Me.InhaltsangabeTextBox.ParseInfo.Inherit = CType(resources.GetObject("InhaltsangabeTextBox.ParseInfo.Inherit"), C1.Win.C1Input.ParseInfoInheritFlags)
    Me.InhaltsangabeTextBox.ParseInfo.NullText = resources.GetString("InhaltsangabeTextBox.ParseInfo.NullText")
    Me.InhaltsangabeTextBox.ParseInfo.NumberStyle = CType(resources.GetObject("InhaltsangabeTextBox.ParseInfo.NumberStyle"), C1.Win.C1Input.NumberStyleFlags)
    Me.InhaltsangabeTextBox.ParseInfo.TrimEnd = CType(resources.GetObject("InhaltsangabeTextBox.ParseInfo.TrimEnd"), Boolean)
    Me.InhaltsangabeTextBox.ParseInfo.TrimStart = CType(resources.GetObject("InhaltsangabeTextBox.ParseInfo.TrimStart"), Boolean)
    Me.InhaltsangabeTextBox.PasswordChar = CType(resources.GetObject("InhaltsangabeTextBox.PasswordChar"), Char)
    Me.InhaltsangabeTextBox.PostValidation.CaseSensitive = CType(resources.GetObject("InhaltsangabeTextBox.PostValidation.CaseSensitive"), Boolean)
    Me.InhaltsangabeTextBox.PostValidation.ErrorMessage = resources.GetString("InhaltsangabeTextBox.PostValidation.ErrorMessage")
    Me.InhaltsangabeTextBox.PostValidation.Inherit = CType(resources.GetObject("InhaltsangabeTextBox.PostValidation.Inherit"), C1.Win.C1Input.PostValidationInheritFlags)
    Me.InhaltsangabeTextBox.PostValidation.Validation = CType(resources.GetObject("InhaltsangabeTextBox.PostValidation.Validation"), C1.Win.C1Input.PostValidationTypeEnum)
    Me.InhaltsangabeTextBox.PostValidation.Values = CType(resources.GetObject("InhaltsangabeTextBox.PostValidation.Values"), System.Array)
    Me.InhaltsangabeTextBox.PostValidation.ValuesExcluded = CType(resources.GetObject("InhaltsangabeTextBox.PostValidation.ValuesExcluded"), System.Array)
    Me.InhaltsangabeTextBox.PreValidation.CaseSensitive = CType(resources.GetObject("InhaltsangabeTextBox.PreValidation.CaseSensitive"), Boolean)
    Me.InhaltsangabeTextBox.PreValidation.ErrorMessage = resources.GetString("InhaltsangabeTextBox.PreValidation.ErrorMessage")
    Me.InhaltsangabeTextBox.PreValidation.Inherit = CType(resources.GetObject("InhaltsangabeTextBox.PreValidation.Inherit"), C1.Win.C1Input.PreValidationInheritFlags)
    Me.InhaltsangabeTextBox.PreValidation.ItemSeparator = resources.GetString("InhaltsangabeTextBox.PreValidation.ItemSeparator")
    Me.InhaltsangabeTextBox.PreValidation.PatternString = resources.GetString("InhaltsangabeTextBox.PreValidation.PatternString")
    Me.InhaltsangabeTextBox.PreValidation.RegexOptions = CType(resources.GetObject("InhaltsangabeTextBox.PreValidation.RegexOptions"), C1.Win.C1Input.RegexOptionFlags)
    Me.InhaltsangabeTextBox.PreValidation.TrimEnd = CType(resources.GetObject("InhaltsangabeTextBox.PreValidation.TrimEnd"), Boolean)
    Me.InhaltsangabeTextBox.PreValidation.TrimStart = CType(resources.GetObject("InhaltsangabeTextBox.PreValidation.TrimStart"), Boolean)
    Me.InhaltsangabeTextBox.PreValidation.Validation = CType(resources.GetObject("InhaltsangabeTextBox.PreValidation.Validation"), C1.Win.C1Input.PreValidationTypeEnum)
    Me.InhaltsangabeTextBox.ReadOnly = True
    Me.InhaltsangabeTextBox.RightToLeft = CType(resources.GetObject("InhaltsangabeTextBox.RightToLeft"), System.Windows.Forms.RightToLeft)
    Me.InhaltsangabeTextBox.ScrollBars = CType(resources.GetObject("InhaltsangabeTextBox.ScrollBars"), System.Windows.Forms.ScrollBars)
    Me.InhaltsangabeTextBox.ShowFocusRectangle = CType(resources.GetObject("InhaltsangabeTextBox.ShowFocusRectangle"), Boolean)
    Me.InhaltsangabeTextBox.Size = CType(resources.GetObject("InhaltsangabeTextBox.Size"), System.Drawing.Size)
    Me.InhaltsangabeTextBox.TabIndex = CType(resources.GetObject("InhaltsangabeTextBox.TabIndex"), Integer)
    Me.InhaltsangabeTextBox.Tag = resources.GetObject("InhaltsangabeTextBox.Tag")
    Me.InhaltsangabeTextBox.Text = resources.GetString("InhaltsangabeTextBox.Text")
    Me.InhaltsangabeTextBox.TextAlign = CType(resources.GetObject("InhaltsangabeTextBox.TextAlign"), System.Windows.Forms.HorizontalAlignment)
    Me.InhaltsangabeTextBox.TextDetached = True
    Me.InhaltsangabeTextBox.TrimEnd = CType(resources.GetObject("InhaltsangabeTextBox.TrimEnd"), Boolean)
    Me.InhaltsangabeTextBox.TrimStart = CType(resources.GetObject("InhaltsangabeTextBox.TrimStart"), Boolean)
    Me.InhaltsangabeTextBox.UserCultureOverride = CType(resources.GetObject("InhaltsangabeTextBox.UserCultureOverride"), Boolean)
    Me.InhaltsangabeTextBox.Value = resources.GetObject("InhaltsangabeTextBox.Value")
    Me.InhaltsangabeTextBox.VerticalAlign = CType(resources.GetObject("InhaltsangabeTextBox.VerticalAlign"), C1.Win.C1Input.VerticalAlignEnum)
    Me.InhaltsangabeTextBox.Visible = CType(resources.GetObject("InhaltsangabeTextBox.Visible"), Boolean)
    Me.InhaltsangabeTextBox.WordWrap = CType(resources.GetObject("InhaltsangabeTextBox.WordWrap"), Boolean)
    '
    'BennenungLabel
    '
    Me.BennenungLabel.AccessibleDescription = resources.GetString("BennenungLabel.AccessibleDescription")
    Me.BennenungLabel.AccessibleName = resources.GetString("BennenungLabel.AccessibleName")
    Me.BennenungLabel.Anchor = CType(resources.GetObject("BennenungLabel.Anchor"), System.Windows.Forms.AnchorStyles)
    Me.BennenungLabel.AutoSize = CType(resources.GetObject("BennenungLabel.AutoSize"), Boolean)
    Me.BennenungLabel.CaseSensitive = CType(resources.GetObject("BennenungLabel.CaseSensitive"), Boolean)
    Me.BennenungLabel.Culture = CType(resources.GetObject("BennenungLabel.Culture"), Integer)
    Me.BennenungLabel.CurrentTimeZone = CType(resources.GetObject("BennenungLabel.CurrentTimeZone"), Boolean)
    Me.BennenungLabel.CustomFormat = resources.GetString("BennenungLabel.CustomFormat")
    Me.BennenungLabel.DaylightTimeAdjustment = CType(resources.GetObject("BennenungLabel.DaylightTimeAdjustment"), C1.Win.C1Input.DaylightTimeAdjustmentEnum)
    Me.BennenungLabel.Dock = CType(resources.GetObject("BennenungLabel.Dock"), System.Windows.Forms.DockStyle)
    Me.BennenungLabel.Enabled = CType(resources.GetObject("BennenungLabel.Enabled"), Boolean)
    Me.BennenungLabel.Font = CType(resources.GetObject("BennenungLabel.Font"), System.Drawing.Font)
    Me.BennenungLabel.FormatInfo.CustomFormat = resources.GetString("BennenungLabel.FormatInfo.CustomFormat")
    Me.BennenungLabel.FormatInfo.FormatType = CType(resources.GetObject("BennenungLabel.FormatInfo.FormatType"), C1.Win.C1Input.FormatTypeEnum)
    Me.BennenungLabel.FormatInfo.Inherit = CType(resources.GetObject("BennenungLabel.FormatInfo.Inherit"), C1.Win.C1Input.FormatInfoInheritFlags)
    Me.BennenungLabel.FormatInfo.NullText = resources.GetString("BennenungLabel.FormatInfo.NullText")
    Me.BennenungLabel.FormatInfo.TrimEnd = CType(resources.GetObject("BennenungLabel.FormatInfo.TrimEnd"), Boolean)
    Me.BennenungLabel.FormatInfo.TrimStart = CType(resources.GetObject("BennenungLabel.FormatInfo.TrimStart"), Boolean)
    Me.BennenungLabel.FormatType = CType(resources.GetObject("BennenungLabel.FormatType"), C1.Win.C1Input.FormatTypeEnum)
    Me.BennenungLabel.GMTOffset = CType(resources.GetObject("BennenungLabel.GMTOffset"), System.TimeSpan)
    Me.BennenungLabel.Image = CType(resources.GetObject("BennenungLabel.Image"), System.Drawing.Image)
    Me.BennenungLabel.ImageAlign = CType(resources.GetObject("BennenungLabel.ImageAlign"), System.Drawing.ContentAlignment)
    Me.BennenungLabel.ImageIndex = CType(resources.GetObject("BennenungLabel.ImageIndex"), Integer)
    Me.BennenungLabel.ImeMode = CType(resources.GetObject("BennenungLabel.ImeMode"), System.Windows.Forms.ImeMode)
    Me.BennenungLabel.Location = CType(resources.GetObject("BennenungLabel.Location"), System.Drawing.Point)
    Me.BennenungLabel.MaskInfo.EditMask = resources.GetString("BennenungLabel.MaskInfo.EditMask")
    Me.BennenungLabel.MaskInfo.ShowLiterals = CType(resources.GetObject("BennenungLabel.MaskInfo.ShowLiterals"), C1.Win.C1Input.ShowLiteralsEnum)
    Me.BennenungLabel.MaskInfo.StoredEmptyChar = CType(resources.GetObject("BennenungLabel.MaskInfo.StoredEmptyChar"), Char)
    Me.BennenungLabel.Name = "BennenungLabel"
    Me.BennenungLabel.NullText = resources.GetString("BennenungLabel.NullText")
    Me.BennenungLabel.RightToLeft = CType(resources.GetObject("BennenungLabel.RightToLeft"), System.Windows.Forms.RightToLeft)
    Me.BennenungLabel.Size = CType(resources.GetObject("BennenungLabel.Size"), System.Drawing.Size)
    Me.BennenungLabel.TabIndex = CType(resources.GetObject("BennenungLabel.TabIndex"), Integer)
    Me.BennenungLabel.Tag = resources.GetObject("BennenungLabel.Tag")
    Me.BennenungLabel.Text = resources.GetString("BennenungLabel.Text")
    Me.BennenungLabel.TextAlign = CType(resources.GetObject("BennenungLabel.TextAlign"), System.Drawing.ContentAlignment)
    Me.BennenungLabel.TextDetached = True
    Me.BennenungLabel.TrimEnd = CType(resources.GetObject("BennenungLabel.TrimEnd"), Boolean)
    Me.BennenungLabel.TrimStart = CType(resources.GetObject("BennenungLabel.TrimStart"), Boolean)
    Me.BennenungLabel.UserCultureOverride = CType(resources.GetObject("BennenungLabel.UserCultureOverride"), Boolean)
    Me.BennenungLabel.Value = resources.GetObject("BennenungLabel.Value")
    Me.BennenungLabel.Visible = CType(resources.GetObject("BennenungLabel.Visible"), Boolean)
    '
    'BenennungTextBox
    '
    Me.BenennungTextBox.AcceptsEscape = CType(resources.GetObject("BenennungTextBox.AcceptsEscape"), Boolean)
    Me.BenennungTextBox.AccessibleDescription = resources.GetString("BenennungTextBox.AccessibleDescription")
    Me.BenennungTextBox.AccessibleName = resources.GetString("BenennungTextBox.AccessibleName")
    Me.BenennungTextBox.Anchor = CType(resources.GetObject("BenennungTextBox.Anchor"), System.Windows.Forms.AnchorStyles)
    Me.BenennungTextBox.AutoSize = CType(resources.GetObject("BenennungTextBox.AutoSize"), Boolean)
    Me.BenennungTextBox.BackColor = System.Drawing.Color.White
    Me.BenennungTextBox.BackgroundImage = CType(resources.GetObject("BenennungTextBox.BackgroundImage"), System.Drawing.Image)
    Me.BenennungTextBox.BorderStyle = CType(resources.GetObject("BenennungTextBox.BorderStyle"), System.Windows.Forms.BorderStyle)
    Me.BenennungTextBox.CaseSensitive = CType(resources.GetObject("BenennungTextBox.CaseSensitive"), Boolean)
    Me.BenennungTextBox.CopyWithLiterals = CType(resources.GetObject("BenennungTextBox.CopyWithLiterals"), Boolean)
    Me.BenennungTextBox.Culture = CType(resources.GetObject("BenennungTextBox.Culture"), Integer)
    Me.BenennungTextBox.CurrentTimeZone = CType(resources.GetObject("BenennungTextBox.CurrentTimeZone"), Boolean)
    Me.BenennungTextBox.CustomFormat = resources.GetString("BenennungTextBox.CustomFormat")
    Me.BenennungTextBox.DaylightTimeAdjustment = CType(resources.GetObject("BenennungTextBox.DaylightTimeAdjustment"), C1.Win.C1Input.DaylightTimeAdjustmentEnum)
    Me.BenennungTextBox.DisplayFormat.CustomFormat = resources.GetString("BenennungTextBox.DisplayFormat.CustomFormat")
    Me.BenennungTextBox.DisplayFormat.FormatType = CType(resources.GetObject("BenennungTextBox.DisplayFormat.FormatType"), C1.Win.C1Input.FormatTypeEnum)
    Me.BenennungTextBox.DisplayFormat.Inherit = CType(resources.GetObject("BenennungTextBox.DisplayFormat.Inherit"), C1.Win.C1Input.FormatInfoInheritFlags)
    Me.BenennungTextBox.DisplayFormat.NullText = resources.GetString("BenennungTextBox.DisplayFormat.NullText")
    Me.BenennungTextBox.DisplayFormat.TrimEnd = CType(resources.GetObject("BenennungTextBox.DisplayFormat.TrimEnd"), Boolean)
    Me.BenennungTextBox.DisplayFormat.TrimStart = CType(resources.GetObject("BenennungTextBox.DisplayFormat.TrimStart"), Boolean)
    Me.BenennungTextBox.Dock = CType(resources.GetObject("BenennungTextBox.Dock"), System.Windows.Forms.DockStyle)
    Me.BenennungTextBox.EditFormat.CustomFormat = resources.GetString("BenennungTextBox.EditFormat.CustomFormat")
    Me.BenennungTextBox.EditFormat.FormatType = CType(resources.GetObject("BenennungTextBox.EditFormat.FormatType"), C1.Win.C1Input.FormatTypeEnum)
    Me.BenennungTextBox.EditFormat.Inherit = CType(resources.GetObject("BenennungTextBox.EditFormat.Inherit"), C1.Win.C1Input.FormatInfoInheritFlags)
    Me.BenennungTextBox.EditFormat.NullText = resources.GetString("BenennungTextBox.EditFormat.NullText")
    Me.BenennungTextBox.EditFormat.TrimEnd = CType(resources.GetObject("BenennungTextBox.EditFormat.TrimEnd"), Boolean)
    Me.BenennungTextBox.EditFormat.TrimStart = CType(resources.GetObject("BenennungTextBox.EditFormat.TrimStart"), Boolean)
    Me.BenennungTextBox.EditMask = resources.GetString("BenennungTextBox.EditMask")
    Me.BenennungTextBox.EmptyAsNull = CType(resources.GetObject("BenennungTextBox.EmptyAsNull"), Boolean)
    Me.BenennungTextBox.Enabled = CType(resources.GetObject("BenennungTextBox.Enabled"), Boolean)
    Me.BenennungTextBox.ErrorInfo.BeepOnError = CType(resources.GetObject("BenennungTextBox.ErrorInfo.BeepOnError"), Boolean)
    Me.BenennungTextBox.ErrorInfo.ErrorMessage = resources.GetString("BenennungTextBox.ErrorInfo.ErrorMessage")
    Me.BenennungTextBox.ErrorInfo.ErrorMessageCaption = resources.GetString("BenennungTextBox.ErrorInfo.ErrorMessageCaption")
    Me.BenennungTextBox.ErrorInfo.ShowErrorMessage = CType(resources.GetObject("BenennungTextBox.ErrorInfo.ShowErrorMessage"), Boolean)
    Me.BenennungTextBox.ErrorInfo.ValueOnError = resources.GetObject("BenennungTextBox.ErrorInfo.ValueOnError")
    Me.BenennungTextBox.Font = CType(resources.GetObject("BenennungTextBox.Font"), System.Drawing.Font)
    Me.BenennungTextBox.FormatType = CType(resources.GetObject("BenennungTextBox.FormatType"), C1.Win.C1Input.FormatTypeEnum)
    Me.BenennungTextBox.GMTOffset = CType(resources.GetObject("BenennungTextBox.GMTOffset"), System.TimeSpan)
    Me.BenennungTextBox.ImeMode = CType(resources.GetObject("BenennungTextBox.ImeMode"), System.Windows.Forms.ImeMode)
    Me.BenennungTextBox.InitialSelection = CType(resources.GetObject("BenennungTextBox.InitialSelection"), C1.Win.C1Input.InitialSelectionEnum)
    Me.BenennungTextBox.Location = CType(resources.GetObject("BenennungTextBox.Location"), System.Drawing.Point)
    Me.BenennungTextBox.MaskInfo.AutoTabWhenFilled = CType(resources.GetObject("BenennungTextBox.MaskInfo.AutoTabWhenFilled"), Boolean)
    Me.BenennungTextBox.MaskInfo.CaseSensitive = CType(resources.GetObject("BenennungTextBox.MaskInfo.CaseSensitive"), Boolean)
    Me.BenennungTextBox.MaskInfo.CopyWithLiterals = CType(resources.GetObject("BenennungTextBox.MaskInfo.CopyWithLiterals"), Boolean)
    Me.BenennungTextBox.MaskInfo.EditMask = resources.GetString("BenennungTextBox.MaskInfo.EditMask")
    Me.BenennungTextBox.MaskInfo.EmptyAsNull = CType(resources.GetObject("BenennungTextBox.MaskInfo.EmptyAsNull"), Boolean)
    Me.BenennungTextBox.MaskInfo.ErrorMessage = resources.GetString("BenennungTextBox.MaskInfo.ErrorMessage")
    Me.BenennungTextBox.MaskInfo.Inherit = CType(resources.GetObject("BenennungTextBox.MaskInfo.Inherit"), C1.Win.C1Input.MaskInfoInheritFlags)
    Me.BenennungTextBox.MaskInfo.PromptChar = CType(resources.GetObject("BenennungTextBox.MaskInfo.PromptChar"), Char)
    Me.BenennungTextBox.MaskInfo.ShowLiterals = CType(resources.GetObject("BenennungTextBox.MaskInfo.ShowLiterals"), C1.Win.C1Input.ShowLiteralsEnum)
    Me.BenennungTextBox.MaskInfo.StoredEmptyChar = CType(resources.GetObject("BenennungTextBox.MaskInfo.StoredEmptyChar"), Char)
    Me.BenennungTextBox.MaxLength = CType(resources.GetObject("BenennungTextBox.MaxLength"), Integer)
    Me.BenennungTextBox.Multiline = CType(resources.GetObject("BenennungTextBox.Multiline"), Boolean)
    Me.BenennungTextBox.Name = "BenennungTextBox"
    Me.BenennungTextBox.NullText = resources.GetString("BenennungTextBox.NullText")
    Me.BenennungTextBox.ParseInfo.CaseSensitive = CType(resources.GetObject("BenennungTextBox.ParseInfo.CaseSensitive"), Boolean)
    Me.BenennungTextBox.ParseInfo.CustomFormat = resources.GetString("BenennungTextBox.ParseInfo.CustomFormat")
    Me.BenennungTextBox.ParseInfo.DateTimeStyle = CType(resources.GetObject("BenennungTextBox.ParseInfo.DateTimeStyle"), C1.Win.C1Input.DateTimeStyleFlags)
    Me.BenennungTextBox.ParseInfo.EmptyAsNull = CType(resources.GetObject("BenennungTextBox.ParseInfo.EmptyAsNull"), Boolean)
    Me.BenennungTextBox.ParseInfo.ErrorMessage = resources.GetString("BenennungTextBox.ParseInfo.ErrorMessage")
    Me.BenennungTextBox.ParseInfo.FormatType = CType(resources.GetObject("BenennungTextBox.ParseInfo.FormatType"), C1.Win.C1Input.FormatTypeEnum)
    Me.BenennungTextBox.ParseInfo.Inherit = CType(resources.GetObject("BenennungTextBox.ParseInfo.Inherit"), C1.Win.C1Input.ParseInfoInheritFlags)
    Me.BenennungTextBox.ParseInfo.NullText = resources.GetString("BenennungTextBox.ParseInfo.NullText")
    Me.BenennungTextBox.ParseInfo.NumberStyle = CType(resources.GetObject("BenennungTextBox.ParseInfo.NumberStyle"), C1.Win.C1Input.NumberStyleFlags)
    Me.BenennungTextBox.ParseInfo.TrimEnd = CType(resources.GetObject("BenennungTextBox.ParseInfo.TrimEnd"), Boolean)
    Me.BenennungTextBox.ParseInfo.TrimStart = CType(resources.GetObject("BenennungTextBox.ParseInfo.TrimStart"), Boolean)
    Me.BenennungTextBox.PasswordChar = CType(resources.GetObject("BenennungTextBox.PasswordChar"), Char)
    Me.BenennungTextBox.PostValidation.CaseSensitive = CType(resources.GetObject("BenennungTextBox.PostValidation.CaseSensitive"), Boolean)
    Me.BenennungTextBox.PostValidation.ErrorMessage = resources.GetString("BenennungTextBox.PostValidation.ErrorMessage")
    Me.BenennungTextBox.PostValidation.Inherit = CType(resources.GetObject("BenennungTextBox.PostValidation.Inherit"), C1.Win.C1Input.PostValidationInheritFlags)
    Me.BenennungTextBox.PostValidation.Validation = CType(resources.GetObject("BenennungTextBox.PostValidation.Validation"), C1.Win.C1Input.PostValidationTypeEnum)
    Me.BenennungTextBox.PostValidation.Values = CType(resources.GetObject("BenennungTextBox.PostValidation.Values"), System.Array)
    Me.BenennungTextBox.PostValidation.ValuesExcluded = CType(resources.GetObject("BenennungTextBox.PostValidation.ValuesExcluded"), System.Array)
    Me.BenennungTextBox.PreValidation.CaseSensitive = CType(resources.GetObject("BenennungTextBox.PreValidation.CaseSensitive"), Boolean)
    Me.BenennungTextBox.PreValidation.ErrorMessage = resources.GetString("BenennungTextBox.PreValidation.ErrorMessage")
    Me.BenennungTextBox.PreValidation.Inherit = CType(resources.GetObject("BenennungTextBox.PreValidation.Inherit"), C1.Win.C1Input.PreValidationInheritFlags)
    Me.BenennungTextBox.PreValidation.ItemSeparator = resources.GetString("BenennungTextBox.PreValidation.ItemSeparator")
    Me.BenennungTextBox.PreValidation.PatternString = resources.GetString("BenennungTextBox.PreValidation.PatternString")
    Me.BenennungTextBox.PreValidation.RegexOptions = CType(resources.GetObject("BenennungTextBox.PreValidation.RegexOptions"), C1.Win.C1Input.RegexOptionFlags)
    Me.BenennungTextBox.PreValidation.TrimEnd = CType(resources.GetObject("BenennungTextBox.PreValidation.TrimEnd"), Boolean)
    Me.BenennungTextBox.PreValidation.TrimStart = CType(resources.GetObject("BenennungTextBox.PreValidation.TrimStart"), Boolean)
    Me.BenennungTextBox.PreValidation.Validation = CType(resources.GetObject("BenennungTextBox.PreValidation.Validation"), C1.Win.C1Input.PreValidationTypeEnum)
    Me.BenennungTextBox.ReadOnly = True
    Me.BenennungTextBox.RightToLeft = CType(resources.GetObject("BenennungTextBox.RightToLeft"), System.Windows.Forms.RightToLeft)
    Me.BenennungTextBox.ScrollBars = CType(resources.GetObject("BenennungTextBox.ScrollBars"), System.Windows.Forms.ScrollBars)
    Me.BenennungTextBox.ShowFocusRectangle = CType(resources.GetObject("BenennungTextBox.ShowFocusRectangle"), Boolean)
    Me.BenennungTextBox.Size = CType(resources.GetObject("BenennungTextBox.Size"), System.Drawing.Size)
    Me.BenennungTextBox.TabIndex = CType(resources.GetObject("BenennungTextBox.TabIndex"), Integer)
    Me.BenennungTextBox.Tag = resources.GetObject("BenennungTextBox.Tag")
    Me.BenennungTextBox.Text = resources.GetString("BenennungTextBox.Text")
    Me.BenennungTextBox.TextAlign = CType(resources.GetObject("BenennungTextBox.TextAlign"), System.Windows.Forms.HorizontalAlignment)
    Me.BenennungTextBox.TextDetached = True
    Me.BenennungTextBox.TrimEnd = CType(resources.GetObject("BenennungTextBox.TrimEnd"), Boolean)
    Me.BenennungTextBox.TrimStart = CType(resources.GetObject("BenennungTextBox.TrimStart"), Boolean)
    Me.BenennungTextBox.UserCultureOverride = CType(resources.GetObject("BenennungTextBox.UserCultureOverride"), Boolean)
    Me.BenennungTextBox.Value = resources.GetObject("BenennungTextBox.Value")
    Me.BenennungTextBox.VerticalAlign = CType(resources.GetObject("BenennungTextBox.VerticalAlign"), C1.Win.C1Input.VerticalAlignEnum)
    Me.BenennungTextBox.Visible = CType(resources.GetObject("BenennungTextBox.Visible"), Boolean)
    Me.BenennungTextBox.WordWrap = CType(resources.GetObject("BenennungTextBox.WordWrap"), Boolean)
    '
    'TitlePanel
    '
    Me.TitlePanel.AccessibleDescription = resources.GetString("TitlePanel.AccessibleDescription")
    Me.TitlePanel.AccessibleName = resources.GetString("TitlePanel.AccessibleName")
    Me.TitlePanel.Anchor = CType(resources.GetObject("TitlePanel.Anchor"), System.Windows.Forms.AnchorStyles)
    Me.TitlePanel.AutoScroll = CType(resources.GetObject("TitlePanel.AutoScroll"), Boolean)
    Me.TitlePanel.AutoScrollMargin = CType(resources.GetObject("TitlePanel.AutoScrollMargin"), System.Drawing.Size)
    Me.TitlePanel.AutoScrollMinSize = CType(resources.GetObject("TitlePanel.AutoScrollMinSize"), System.Drawing.Size)
    Me.TitlePanel.BackgroundImage = CType(resources.GetObject("TitlePanel.BackgroundImage"), System.Drawing.Image)
    Me.TitlePanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.TitlePanel.Controls.Add(Me.TitleLabel)
    Me.TitlePanel.Dock = CType(resources.GetObject("TitlePanel.Dock"), System.Windows.Forms.DockStyle)
    Me.TitlePanel.Enabled = CType(resources.GetObject("TitlePanel.Enabled"), Boolean)
    Me.TitlePanel.Font = CType(resources.GetObject("TitlePanel.Font"), System.Drawing.Font)
    Me.TitlePanel.ImeMode = CType(resources.GetObject("TitlePanel.ImeMode"), System.Windows.Forms.ImeMode)
    Me.TitlePanel.Location = CType(resources.GetObject("TitlePanel.Location"), System.Drawing.Point)
    Me.TitlePanel.Name = "TitlePanel"
    Me.TitlePanel.RightToLeft = CType(resources.GetObject("TitlePanel.RightToLeft"), System.Windows.Forms.RightToLeft)
    Me.TitlePanel.Size = CType(resources.GetObject("TitlePanel.Size"), System.Drawing.Size)
    Me.TitlePanel.TabIndex = CType(resources.GetObject("TitlePanel.TabIndex"), Integer)
    Me.TitlePanel.Text = resources.GetString("TitlePanel.Text")
    Me.TitlePanel.Visible = CType(resources.GetObject("TitlePanel.Visible"), Boolean)
    '
    'TitleLabel
    '
    Me.TitleLabel.AccessibleDescription = resources.GetString("TitleLabel.AccessibleDescription")
    Me.TitleLabel.AccessibleName = resources.GetString("TitleLabel.AccessibleName")
    Me.TitleLabel.Anchor = CType(resources.GetObject("TitleLabel.Anchor"), System.Windows.Forms.AnchorStyles)
    Me.TitleLabel.AutoSize = CType(resources.GetObject("TitleLabel.AutoSize"), Boolean)
    Me.TitleLabel.BackColor = System.Drawing.SystemColors.Desktop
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
    'DummyBottomPanel
    '
    Me.DummyBottomPanel.AccessibleDescription = resources.GetString("DummyBottomPanel.AccessibleDescription")
    Me.DummyBottomPanel.AccessibleName = resources.GetString("DummyBottomPanel.AccessibleName")
    Me.DummyBottomPanel.Anchor = CType(resources.GetObject("DummyBottomPanel.Anchor"), System.Windows.Forms.AnchorStyles)
    Me.DummyBottomPanel.AutoScroll = CType(resources.GetObject("DummyBottomPanel.AutoScroll"), Boolean)
    Me.DummyBottomPanel.AutoScrollMargin = CType(resources.GetObject("DummyBottomPanel.AutoScrollMargin"), System.Drawing.Size)
    Me.DummyBottomPanel.AutoScrollMinSize = CType(resources.GetObject("DummyBottomPanel.AutoScrollMinSize"), System.Drawing.Size)
    Me.DummyBottomPanel.BackgroundImage = CType(resources.GetObject("DummyBottomPanel.BackgroundImage"), System.Drawing.Image)
    Me.DummyBottomPanel.Dock = CType(resources.GetObject("DummyBottomPanel.Dock"), System.Windows.Forms.DockStyle)
    Me.DummyBottomPanel.Enabled = CType(resources.GetObject("DummyBottomPanel.Enabled"), Boolean)
    Me.DummyBottomPanel.Font = CType(resources.GetObject("DummyBottomPanel.Font"), System.Drawing.Font)
    Me.DummyBottomPanel.ImeMode = CType(resources.GetObject("DummyBottomPanel.ImeMode"), System.Windows.Forms.ImeMode)
    Me.DummyBottomPanel.Location = CType(resources.GetObject("DummyBottomPanel.Location"), System.Drawing.Point)
    Me.DummyBottomPanel.Name = "DummyBottomPanel"
    Me.DummyBottomPanel.RightToLeft = CType(resources.GetObject("DummyBottomPanel.RightToLeft"), System.Windows.Forms.RightToLeft)
    Me.DummyBottomPanel.Size = CType(resources.GetObject("DummyBottomPanel.Size"), System.Drawing.Size)
    Me.DummyBottomPanel.TabIndex = CType(resources.GetObject("DummyBottomPanel.TabIndex"), Integer)
    Me.DummyBottomPanel.Text = resources.GetString("DummyBottomPanel.Text")
    Me.DummyBottomPanel.Visible = CType(resources.GetObject("DummyBottomPanel.Visible"), Boolean)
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
    Me.BearbeitenPanel.Controls.Add(Me.LoeschenButton)
    Me.BearbeitenPanel.Controls.Add(Me.FreigebenButton)
    Me.BearbeitenPanel.Controls.Add(Me.BearbeitenButton)
    Me.BearbeitenPanel.Controls.Add(Me.NeuButton)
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
    'LoeschenButton
    '
    Me.LoeschenButton.AccessibleDescription = resources.GetString("LoeschenButton.AccessibleDescription")
    Me.LoeschenButton.AccessibleName = resources.GetString("LoeschenButton.AccessibleName")
    Me.LoeschenButton.Anchor = CType(resources.GetObject("LoeschenButton.Anchor"), System.Windows.Forms.AnchorStyles)
    Me.LoeschenButton.BackColor = System.Drawing.Color.LightSteelBlue
    Me.LoeschenButton.BackgroundImage = CType(resources.GetObject("LoeschenButton.BackgroundImage"), System.Drawing.Image)
    Me.LoeschenButton.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.LoeschenButton.Dock = CType(resources.GetObject("LoeschenButton.Dock"), System.Windows.Forms.DockStyle)
    Me.LoeschenButton.Enabled = CType(resources.GetObject("LoeschenButton.Enabled"), Boolean)
    Me.LoeschenButton.FlatStyle = CType(resources.GetObject("LoeschenButton.FlatStyle"), System.Windows.Forms.FlatStyle)
    Me.LoeschenButton.Font = CType(resources.GetObject("LoeschenButton.Font"), System.Drawing.Font)
    Me.LoeschenButton.Image = CType(resources.GetObject("LoeschenButton.Image"), System.Drawing.Image)
    Me.LoeschenButton.ImageAlign = CType(resources.GetObject("LoeschenButton.ImageAlign"), System.Drawing.ContentAlignment)
    Me.LoeschenButton.ImageIndex = CType(resources.GetObject("LoeschenButton.ImageIndex"), Integer)
    Me.LoeschenButton.ImeMode = CType(resources.GetObject("LoeschenButton.ImeMode"), System.Windows.Forms.ImeMode)
    Me.LoeschenButton.Location = CType(resources.GetObject("LoeschenButton.Location"), System.Drawing.Point)
    Me.LoeschenButton.Name = "LoeschenButton"
    Me.LoeschenButton.RightToLeft = CType(resources.GetObject("LoeschenButton.RightToLeft"), System.Windows.Forms.RightToLeft)
    Me.LoeschenButton.Size = CType(resources.GetObject("LoeschenButton.Size"), System.Drawing.Size)
    Me.LoeschenButton.TabIndex = CType(resources.GetObject("LoeschenButton.TabIndex"), Integer)
    Me.LoeschenButton.Text = resources.GetString("LoeschenButton.Text")
    Me.LoeschenButton.TextAlign = CType(resources.GetObject("LoeschenButton.TextAlign"), System.Drawing.ContentAlignment)
    Me.LoeschenButton.Visible = CType(resources.GetObject("LoeschenButton.Visible"), Boolean)
    '
    'FreigebenButton
    '
    Me.FreigebenButton.AccessibleDescription = resources.GetString("FreigebenButton.AccessibleDescription")
    Me.FreigebenButton.AccessibleName = resources.GetString("FreigebenButton.AccessibleName")
    Me.FreigebenButton.Anchor = CType(resources.GetObject("FreigebenButton.Anchor"), System.Windows.Forms.AnchorStyles)
    Me.FreigebenButton.BackColor = System.Drawing.Color.LightSteelBlue
    Me.FreigebenButton.BackgroundImage = CType(resources.GetObject("FreigebenButton.BackgroundImage"), System.Drawing.Image)
    Me.FreigebenButton.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.FreigebenButton.Dock = CType(resources.GetObject("FreigebenButton.Dock"), System.Windows.Forms.DockStyle)
    Me.FreigebenButton.Enabled = CType(resources.GetObject("FreigebenButton.Enabled"), Boolean)
    Me.FreigebenButton.FlatStyle = CType(resources.GetObject("FreigebenButton.FlatStyle"), System.Windows.Forms.FlatStyle)
    Me.FreigebenButton.Font = CType(resources.GetObject("FreigebenButton.Font"), System.Drawing.Font)
    Me.FreigebenButton.Image = CType(resources.GetObject("FreigebenButton.Image"), System.Drawing.Image)
    Me.FreigebenButton.ImageAlign = CType(resources.GetObject("FreigebenButton.ImageAlign"), System.Drawing.ContentAlignment)
    Me.FreigebenButton.ImageIndex = CType(resources.GetObject("FreigebenButton.ImageIndex"), Integer)
    Me.FreigebenButton.ImeMode = CType(resources.GetObject("FreigebenButton.ImeMode"), System.Windows.Forms.ImeMode)
    Me.FreigebenButton.Location = CType(resources.GetObject("FreigebenButton.Location"), System.Drawing.Point)
    Me.FreigebenButton.Name = "FreigebenButton"
    Me.FreigebenButton.RightToLeft = CType(resources.GetObject("FreigebenButton.RightToLeft"), System.Windows.Forms.RightToLeft)
    Me.FreigebenButton.Size = CType(resources.GetObject("FreigebenButton.Size"), System.Drawing.Size)
    Me.FreigebenButton.TabIndex = CType(resources.GetObject("FreigebenButton.TabIndex"), Integer)
    Me.FreigebenButton.Text = resources.GetString("FreigebenButton.Text")
    Me.FreigebenButton.TextAlign = CType(resources.GetObject("FreigebenButton.TextAlign"), System.Drawing.ContentAlignment)
    Me.FreigebenButton.Visible = CType(resources.GetObject("FreigebenButton.Visible"), Boolean)
    '
    'BearbeitenButton
    '
    Me.BearbeitenButton.AccessibleDescription = resources.GetString("BearbeitenButton.AccessibleDescription")
    Me.BearbeitenButton.AccessibleName = resources.GetString("BearbeitenButton.AccessibleName")
    Me.BearbeitenButton.Anchor = CType(resources.GetObject("BearbeitenButton.Anchor"), System.Windows.Forms.AnchorStyles)
    Me.BearbeitenButton.BackColor = System.Drawing.Color.LightSteelBlue
    Me.BearbeitenButton.BackgroundImage = CType(resources.GetObject("BearbeitenButton.BackgroundImage"), System.Drawing.Image)
    Me.BearbeitenButton.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.BearbeitenButton.Dock = CType(resources.GetObject("BearbeitenButton.Dock"), System.Windows.Forms.DockStyle)
    Me.BearbeitenButton.Enabled = CType(resources.GetObject("BearbeitenButton.Enabled"), Boolean)
    Me.BearbeitenButton.FlatStyle = CType(resources.GetObject("BearbeitenButton.FlatStyle"), System.Windows.Forms.FlatStyle)
    Me.BearbeitenButton.Font = CType(resources.GetObject("BearbeitenButton.Font"), System.Drawing.Font)
    Me.BearbeitenButton.Image = CType(resources.GetObject("BearbeitenButton.Image"), System.Drawing.Image)
    Me.BearbeitenButton.ImageAlign = CType(resources.GetObject("BearbeitenButton.ImageAlign"), System.Drawing.ContentAlignment)
    Me.BearbeitenButton.ImageIndex = CType(resources.GetObject("BearbeitenButton.ImageIndex"), Integer)
    Me.BearbeitenButton.ImeMode = CType(resources.GetObject("BearbeitenButton.ImeMode"), System.Windows.Forms.ImeMode)
    Me.BearbeitenButton.Location = CType(resources.GetObject("BearbeitenButton.Location"), System.Drawing.Point)
    Me.BearbeitenButton.Name = "BearbeitenButton"
    Me.BearbeitenButton.RightToLeft = CType(resources.GetObject("BearbeitenButton.RightToLeft"), System.Windows.Forms.RightToLeft)
    Me.BearbeitenButton.Size = CType(resources.GetObject("BearbeitenButton.Size"), System.Drawing.Size)
    Me.BearbeitenButton.TabIndex = CType(resources.GetObject("BearbeitenButton.TabIndex"), Integer)
    Me.BearbeitenButton.Text = resources.GetString("BearbeitenButton.Text")
    Me.BearbeitenButton.TextAlign = CType(resources.GetObject("BearbeitenButton.TextAlign"), System.Drawing.ContentAlignment)
    Me.BearbeitenButton.Visible = CType(resources.GetObject("BearbeitenButton.Visible"), Boolean)
    '
    'NeuButton
    '
    Me.NeuButton.AccessibleDescription = resources.GetString("NeuButton.AccessibleDescription")
    Me.NeuButton.AccessibleName = resources.GetString("NeuButton.AccessibleName")
    Me.NeuButton.Anchor = CType(resources.GetObject("NeuButton.Anchor"), System.Windows.Forms.AnchorStyles)
    Me.NeuButton.BackColor = System.Drawing.Color.LightSteelBlue
    Me.NeuButton.BackgroundImage = CType(resources.GetObject("NeuButton.BackgroundImage"), System.Drawing.Image)
    Me.NeuButton.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.NeuButton.Dock = CType(resources.GetObject("NeuButton.Dock"), System.Windows.Forms.DockStyle)
    Me.NeuButton.Enabled = CType(resources.GetObject("NeuButton.Enabled"), Boolean)
    Me.NeuButton.FlatStyle = CType(resources.GetObject("NeuButton.FlatStyle"), System.Windows.Forms.FlatStyle)
    Me.NeuButton.Font = CType(resources.GetObject("NeuButton.Font"), System.Drawing.Font)
    Me.NeuButton.Image = CType(resources.GetObject("NeuButton.Image"), System.Drawing.Image)
    Me.NeuButton.ImageAlign = CType(resources.GetObject("NeuButton.ImageAlign"), System.Drawing.ContentAlignment)
    Me.NeuButton.ImageIndex = CType(resources.GetObject("NeuButton.ImageIndex"), Integer)
    Me.NeuButton.ImeMode = CType(resources.GetObject("NeuButton.ImeMode"), System.Windows.Forms.ImeMode)
    Me.NeuButton.Location = CType(resources.GetObject("NeuButton.Location"), System.Drawing.Point)
    Me.NeuButton.Name = "NeuButton"
    Me.NeuButton.RightToLeft = CType(resources.GetObject("NeuButton.RightToLeft"), System.Windows.Forms.RightToLeft)
    Me.NeuButton.Size = CType(resources.GetObject("NeuButton.Size"), System.Drawing.Size)
    Me.NeuButton.TabIndex = CType(resources.GetObject("NeuButton.TabIndex"), Integer)
    Me.NeuButton.Text = resources.GetString("NeuButton.Text")
    Me.NeuButton.TextAlign = CType(resources.GetObject("NeuButton.TextAlign"), System.Drawing.ContentAlignment)
    Me.NeuButton.Visible = CType(resources.GetObject("NeuButton.Visible"), Boolean)
    '
    'MasterdossierSpread
    '
    Me.MasterdossierSpread.About = "2.5.1015.2002"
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
    '
    'DraveRiaForm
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
    Me.ControlBox = False
    Me.Controls.Add(Me.MainPanel)
    Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
    Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.ImeMode = CType(resources.GetObject("$this.ImeMode"), System.Windows.Forms.ImeMode)
    Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
    Me.MaximizeBox = False
    Me.MaximumSize = CType(resources.GetObject("$this.MaximumSize"), System.Drawing.Size)
    Me.MinimizeBox = False
    Me.MinimumSize = CType(resources.GetObject("$this.MinimumSize"), System.Drawing.Size)
    Me.Name = "DraveRiaForm"
    Me.RightToLeft = CType(resources.GetObject("$this.RightToLeft"), System.Windows.Forms.RightToLeft)
    Me.ShowInTaskbar = False
    Me.StartPosition = CType(resources.GetObject("$this.StartPosition"), System.Windows.Forms.FormStartPosition)
    Me.Text = resources.GetString("$this.Text")
    Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
    Me.MainPanel.ResumeLayout(False)
    Me.DataPanel.ResumeLayout(False)
    Me.SpreadPanel.ResumeLayout(False)
    Me.DetailsPanel.ResumeLayout(False)
    CType(Me.InhaltsangabeLabel, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.InhaltsangabeTextBox, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.BennenungLabel, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.BenennungTextBox, System.ComponentModel.ISupportInitialize).EndInit()
    Me.TitlePanel.ResumeLayout(False)
    Me.BearbeitenPanel.ResumeLayout(False)
    CType(Me.MasterdossierSpread, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.MasterdossierSpread_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub

End Class
