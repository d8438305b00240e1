<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KPAPraeparateExportMessageForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents MessageTextBox As C1.Win.C1Input.C1TextBox
    Friend WithEvents SchliessenButton As System.Windows.Forms.Button
    Friend WithEvents CopyClipboardButton As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(KPAPraeparateExportMessageForm))
        Me.MessageTextBox = New C1.Win.C1Input.C1TextBox
        Me.SchliessenButton = New System.Windows.Forms.Button
        Me.CopyClipboardButton = New System.Windows.Forms.Button
        CType(Me.MessageTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MessageTextBox
        '
        Me.MessageTextBox.AcceptsEscape = CType(resources.GetObject("MessageTextBox.AcceptsEscape"), Boolean)
        Me.MessageTextBox.AccessibleDescription = resources.GetString("MessageTextBox.AccessibleDescription")
        Me.MessageTextBox.AccessibleName = resources.GetString("MessageTextBox.AccessibleName")
        Me.MessageTextBox.Anchor = CType(resources.GetObject("MessageTextBox.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.MessageTextBox.AutoSize = CType(resources.GetObject("MessageTextBox.AutoSize"), Boolean)
        Me.MessageTextBox.BackColor = System.Drawing.Color.White
        Me.MessageTextBox.BackgroundImage = CType(resources.GetObject("MessageTextBox.BackgroundImage"), System.Drawing.Image)
        Me.MessageTextBox.BorderStyle = CType(resources.GetObject("MessageTextBox.BorderStyle"), System.Windows.Forms.BorderStyle)
        Me.MessageTextBox.CaseSensitive = CType(resources.GetObject("MessageTextBox.CaseSensitive"), Boolean)
        Me.MessageTextBox.CopyWithLiterals = CType(resources.GetObject("MessageTextBox.CopyWithLiterals"), Boolean)
        Me.MessageTextBox.Culture = CType(resources.GetObject("MessageTextBox.Culture"), Integer)
        Me.MessageTextBox.CurrentTimeZone = CType(resources.GetObject("MessageTextBox.CurrentTimeZone"), Boolean)
        Me.MessageTextBox.CustomFormat = resources.GetString("MessageTextBox.CustomFormat")
        Me.MessageTextBox.DaylightTimeAdjustment = CType(resources.GetObject("MessageTextBox.DaylightTimeAdjustment"), C1.Win.C1Input.DaylightTimeAdjustmentEnum)
        Me.MessageTextBox.DisplayFormat.CustomFormat = resources.GetString("MessageTextBox.DisplayFormat.CustomFormat")
        Me.MessageTextBox.DisplayFormat.FormatType = CType(resources.GetObject("MessageTextBox.DisplayFormat.FormatType"), C1.Win.C1Input.FormatTypeEnum)
        Me.MessageTextBox.DisplayFormat.Inherit = CType(resources.GetObject("MessageTextBox.DisplayFormat.Inherit"), C1.Win.C1Input.FormatInfoInheritFlags)
        Me.MessageTextBox.DisplayFormat.NullText = resources.GetString("MessageTextBox.DisplayFormat.NullText")
        Me.MessageTextBox.DisplayFormat.TrimEnd = CType(resources.GetObject("MessageTextBox.DisplayFormat.TrimEnd"), Boolean)
        Me.MessageTextBox.DisplayFormat.TrimStart = CType(resources.GetObject("MessageTextBox.DisplayFormat.TrimStart"), Boolean)
        Me.MessageTextBox.Dock = CType(resources.GetObject("MessageTextBox.Dock"), System.Windows.Forms.DockStyle)
        Me.MessageTextBox.EditFormat.CustomFormat = resources.GetString("MessageTextBox.EditFormat.CustomFormat")
        Me.MessageTextBox.EditFormat.FormatType = CType(resources.GetObject("MessageTextBox.EditFormat.FormatType"), C1.Win.C1Input.FormatTypeEnum)
        Me.MessageTextBox.EditFormat.Inherit = CType(resources.GetObject("MessageTextBox.EditFormat.Inherit"), C1.Win.C1Input.FormatInfoInheritFlags)
        Me.MessageTextBox.EditFormat.NullText = resources.GetString("MessageTextBox.EditFormat.NullText")
        Me.MessageTextBox.EditFormat.TrimEnd = CType(resources.GetObject("MessageTextBox.EditFormat.TrimEnd"), Boolean)
        Me.MessageTextBox.EditFormat.TrimStart = CType(resources.GetObject("MessageTextBox.EditFormat.TrimStart"), Boolean)
        Me.MessageTextBox.EditMask = resources.GetString("MessageTextBox.EditMask")
        Me.MessageTextBox.EmptyAsNull = CType(resources.GetObject("MessageTextBox.EmptyAsNull"), Boolean)
        Me.MessageTextBox.Enabled = CType(resources.GetObject("MessageTextBox.Enabled"), Boolean)
        Me.MessageTextBox.ErrorInfo.BeepOnError = CType(resources.GetObject("MessageTextBox.ErrorInfo.BeepOnError"), Boolean)
        Me.MessageTextBox.ErrorInfo.ErrorMessage = resources.GetString("MessageTextBox.ErrorInfo.ErrorMessage")
        Me.MessageTextBox.ErrorInfo.ErrorMessageCaption = resources.GetString("MessageTextBox.ErrorInfo.ErrorMessageCaption")
        Me.MessageTextBox.ErrorInfo.ShowErrorMessage = CType(resources.GetObject("MessageTextBox.ErrorInfo.ShowErrorMessage"), Boolean)
        Me.MessageTextBox.ErrorInfo.ValueOnError = resources.GetObject("MessageTextBox.ErrorInfo.ValueOnError")
        Me.MessageTextBox.Font = CType(resources.GetObject("MessageTextBox.Font"), System.Drawing.Font)
        Me.MessageTextBox.FormatType = CType(resources.GetObject("MessageTextBox.FormatType"), C1.Win.C1Input.FormatTypeEnum)
        Me.MessageTextBox.GMTOffset = CType(resources.GetObject("MessageTextBox.GMTOffset"), System.TimeSpan)
        Me.MessageTextBox.ImeMode = CType(resources.GetObject("MessageTextBox.ImeMode"), System.Windows.Forms.ImeMode)
        Me.MessageTextBox.InitialSelection = CType(resources.GetObject("MessageTextBox.InitialSelection"), C1.Win.C1Input.InitialSelectionEnum)
        Me.MessageTextBox.Location = CType(resources.GetObject("MessageTextBox.Location"), System.Drawing.Point)
        Me.MessageTextBox.MaskInfo.AutoTabWhenFilled = CType(resources.GetObject("MessageTextBox.MaskInfo.AutoTabWhenFilled"), Boolean)
        Me.MessageTextBox.MaskInfo.CaseSensitive = CType(resources.GetObject("MessageTextBox.MaskInfo.CaseSensitive"), Boolean)
        Me.MessageTextBox.MaskInfo.CopyWithLiterals = CType(resources.GetObject("MessageTextBox.MaskInfo.CopyWithLiterals"), Boolean)
        Me.MessageTextBox.MaskInfo.EditMask = resources.GetString("MessageTextBox.MaskInfo.EditMask")
        Me.MessageTextBox.MaskInfo.EmptyAsNull = CType(resources.GetObject("MessageTextBox.MaskInfo.EmptyAsNull"), Boolean)
        Me.MessageTextBox.MaskInfo.ErrorMessage = resources.GetString("MessageTextBox.MaskInfo.ErrorMessage")
        Me.MessageTextBox.MaskInfo.Inherit = CType(resources.GetObject("MessageTextBox.MaskInfo.Inherit"), C1.Win.C1Input.MaskInfoInheritFlags)
        Me.MessageTextBox.MaskInfo.PromptChar = CType(resources.GetObject("MessageTextBox.MaskInfo.PromptChar"), Char)
        Me.MessageTextBox.MaskInfo.ShowLiterals = CType(resources.GetObject("MessageTextBox.MaskInfo.ShowLiterals"), C1.Win.C1Input.ShowLiteralsEnum)
        Me.MessageTextBox.MaskInfo.StoredEmptyChar = CType(resources.GetObject("MessageTextBox.MaskInfo.StoredEmptyChar"), Char)
        Me.MessageTextBox.MaxLength = CType(resources.GetObject("MessageTextBox.MaxLength"), Integer)
        Me.MessageTextBox.Multiline = CType(resources.GetObject("MessageTextBox.Multiline"), Boolean)
        Me.MessageTextBox.Name = "MessageTextBox"
        Me.MessageTextBox.NullText = resources.GetString("MessageTextBox.NullText")
        Me.MessageTextBox.ParseInfo.CaseSensitive = CType(resources.GetObject("MessageTextBox.ParseInfo.CaseSensitive"), Boolean)
        Me.MessageTextBox.ParseInfo.CustomFormat = resources.GetString("MessageTextBox.ParseInfo.CustomFormat")
        Me.MessageTextBox.ParseInfo.DateTimeStyle = CType(resources.GetObject("MessageTextBox.ParseInfo.DateTimeStyle"), C1.Win.C1Input.DateTimeStyleFlags)
        Me.MessageTextBox.ParseInfo.EmptyAsNull = CType(resources.GetObject("MessageTextBox.ParseInfo.EmptyAsNull"), Boolean)
        Me.MessageTextBox.ParseInfo.ErrorMessage = resources.GetString("MessageTextBox.ParseInfo.ErrorMessage")
        Me.MessageTextBox.ParseInfo.FormatType = CType(resources.GetObject("MessageTextBox.ParseInfo.FormatType"), C1.Win.C1Input.FormatTypeEnum)
        Me.MessageTextBox.ParseInfo.Inherit = CType(resources.GetObject("MessageTextBox.ParseInfo.Inherit"), C1.Win.C1Input.ParseInfoInheritFlags)
        Me.MessageTextBox.ParseInfo.NullText = resources.GetString("MessageTextBox.ParseInfo.NullText")
        Me.MessageTextBox.ParseInfo.NumberStyle = CType(resources.GetObject("MessageTextBox.ParseInfo.NumberStyle"), C1.Win.C1Input.NumberStyleFlags)
        Me.MessageTextBox.ParseInfo.TrimEnd = CType(resources.GetObject("MessageTextBox.ParseInfo.TrimEnd"), Boolean)
        Me.MessageTextBox.ParseInfo.TrimStart = CType(resources.GetObject("MessageTextBox.ParseInfo.TrimStart"), Boolean)
        Me.MessageTextBox.PasswordChar = CType(resources.GetObject("MessageTextBox.PasswordChar"), Char)
        Me.MessageTextBox.PostValidation.CaseSensitive = CType(resources.GetObject("MessageTextBox.PostValidation.CaseSensitive"), Boolean)
        Me.MessageTextBox.PostValidation.ErrorMessage = resources.GetString("MessageTextBox.PostValidation.ErrorMessage")
        Me.MessageTextBox.PostValidation.Inherit = CType(resources.GetObject("MessageTextBox.PostValidation.Inherit"), C1.Win.C1Input.PostValidationInheritFlags)
        Me.MessageTextBox.PostValidation.Validation = CType(resources.GetObject("MessageTextBox.PostValidation.Validation"), C1.Win.C1Input.PostValidationTypeEnum)
        Me.MessageTextBox.PostValidation.Values = CType(resources.GetObject("MessageTextBox.PostValidation.Values"), System.Array)
        Me.MessageTextBox.PostValidation.ValuesExcluded = CType(resources.GetObject("MessageTextBox.PostValidation.ValuesExcluded"), System.Array)
        Me.MessageTextBox.PreValidation.CaseSensitive = CType(resources.GetObject("MessageTextBox.PreValidation.CaseSensitive"), Boolean)
        Me.MessageTextBox.PreValidation.ErrorMessage = resources.GetString("MessageTextBox.PreValidation.ErrorMessage")
        Me.MessageTextBox.PreValidation.Inherit = CType(resources.GetObject("MessageTextBox.PreValidation.Inherit"), C1.Win.C1Input.PreValidationInheritFlags)
        Me.MessageTextBox.PreValidation.ItemSeparator = resources.GetString("MessageTextBox.PreValidation.ItemSeparator")
        Me.MessageTextBox.PreValidation.PatternString = resources.GetString("MessageTextBox.PreValidation.PatternString")
        Me.MessageTextBox.PreValidation.RegexOptions = CType(resources.GetObject("MessageTextBox.PreValidation.RegexOptions"), C1.Win.C1Input.RegexOptionFlags)
        Me.MessageTextBox.PreValidation.TrimEnd = CType(resources.GetObject("MessageTextBox.PreValidation.TrimEnd"), Boolean)
        Me.MessageTextBox.PreValidation.TrimStart = CType(resources.GetObject("MessageTextBox.PreValidation.TrimStart"), Boolean)
        Me.MessageTextBox.PreValidation.Validation = CType(resources.GetObject("MessageTextBox.PreValidation.Validation"), C1.Win.C1Input.PreValidationTypeEnum)
        Me.MessageTextBox.ReadOnly = True
        Me.MessageTextBox.RightToLeft = CType(resources.GetObject("MessageTextBox.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.MessageTextBox.ScrollBars = CType(resources.GetObject("MessageTextBox.ScrollBars"), System.Windows.Forms.ScrollBars)
        Me.MessageTextBox.ShowFocusRectangle = CType(resources.GetObject("MessageTextBox.ShowFocusRectangle"), Boolean)
        Me.MessageTextBox.Size = CType(resources.GetObject("MessageTextBox.Size"), System.Drawing.Size)
        Me.MessageTextBox.TabIndex = CType(resources.GetObject("MessageTextBox.TabIndex"), Integer)
        Me.MessageTextBox.Tag = resources.GetObject("MessageTextBox.Tag")
        Me.MessageTextBox.Text = resources.GetString("MessageTextBox.Text")
        Me.MessageTextBox.TextAlign = CType(resources.GetObject("MessageTextBox.TextAlign"), System.Windows.Forms.HorizontalAlignment)
        Me.MessageTextBox.TextDetached = True
        Me.MessageTextBox.TrimEnd = CType(resources.GetObject("MessageTextBox.TrimEnd"), Boolean)
        Me.MessageTextBox.TrimStart = CType(resources.GetObject("MessageTextBox.TrimStart"), Boolean)
        Me.MessageTextBox.UserCultureOverride = CType(resources.GetObject("MessageTextBox.UserCultureOverride"), Boolean)
        Me.MessageTextBox.Value = resources.GetObject("MessageTextBox.Value")
        Me.MessageTextBox.VerticalAlign = CType(resources.GetObject("MessageTextBox.VerticalAlign"), C1.Win.C1Input.VerticalAlignEnum)
        Me.MessageTextBox.Visible = CType(resources.GetObject("MessageTextBox.Visible"), Boolean)
        Me.MessageTextBox.WordWrap = CType(resources.GetObject("MessageTextBox.WordWrap"), Boolean)
        '
        'SchliessenButton
        '
        Me.SchliessenButton.AccessibleDescription = resources.GetString("SchliessenButton.AccessibleDescription")
        Me.SchliessenButton.AccessibleName = resources.GetString("SchliessenButton.AccessibleName")
        Me.SchliessenButton.Anchor = CType(resources.GetObject("SchliessenButton.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.SchliessenButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.SchliessenButton.BackgroundImage = CType(resources.GetObject("SchliessenButton.BackgroundImage"), System.Drawing.Image)
        Me.SchliessenButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.SchliessenButton.Dock = CType(resources.GetObject("SchliessenButton.Dock"), System.Windows.Forms.DockStyle)
        Me.SchliessenButton.Enabled = CType(resources.GetObject("SchliessenButton.Enabled"), Boolean)
        Me.SchliessenButton.FlatStyle = CType(resources.GetObject("SchliessenButton.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.SchliessenButton.Font = CType(resources.GetObject("SchliessenButton.Font"), System.Drawing.Font)
        Me.SchliessenButton.Image = CType(resources.GetObject("SchliessenButton.Image"), System.Drawing.Image)
        Me.SchliessenButton.ImageAlign = CType(resources.GetObject("SchliessenButton.ImageAlign"), System.Drawing.ContentAlignment)
        Me.SchliessenButton.ImageIndex = CType(resources.GetObject("SchliessenButton.ImageIndex"), Integer)
        Me.SchliessenButton.ImeMode = CType(resources.GetObject("SchliessenButton.ImeMode"), System.Windows.Forms.ImeMode)
        Me.SchliessenButton.Location = CType(resources.GetObject("SchliessenButton.Location"), System.Drawing.Point)
        Me.SchliessenButton.Name = "SchliessenButton"
        Me.SchliessenButton.RightToLeft = CType(resources.GetObject("SchliessenButton.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.SchliessenButton.Size = CType(resources.GetObject("SchliessenButton.Size"), System.Drawing.Size)
        Me.SchliessenButton.TabIndex = CType(resources.GetObject("SchliessenButton.TabIndex"), Integer)
        Me.SchliessenButton.Text = resources.GetString("SchliessenButton.Text")
        Me.SchliessenButton.TextAlign = CType(resources.GetObject("SchliessenButton.TextAlign"), System.Drawing.ContentAlignment)
        Me.SchliessenButton.Visible = CType(resources.GetObject("SchliessenButton.Visible"), Boolean)
        '
        'CopyClipboardButton
        '
        Me.CopyClipboardButton.AccessibleDescription = resources.GetString("CopyClipboardButton.AccessibleDescription")
        Me.CopyClipboardButton.AccessibleName = resources.GetString("CopyClipboardButton.AccessibleName")
        Me.CopyClipboardButton.Anchor = CType(resources.GetObject("CopyClipboardButton.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.CopyClipboardButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CopyClipboardButton.BackgroundImage = CType(resources.GetObject("CopyClipboardButton.BackgroundImage"), System.Drawing.Image)
        Me.CopyClipboardButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CopyClipboardButton.Dock = CType(resources.GetObject("CopyClipboardButton.Dock"), System.Windows.Forms.DockStyle)
        Me.CopyClipboardButton.Enabled = CType(resources.GetObject("CopyClipboardButton.Enabled"), Boolean)
        Me.CopyClipboardButton.FlatStyle = CType(resources.GetObject("CopyClipboardButton.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.CopyClipboardButton.Font = CType(resources.GetObject("CopyClipboardButton.Font"), System.Drawing.Font)
        Me.CopyClipboardButton.Image = CType(resources.GetObject("CopyClipboardButton.Image"), System.Drawing.Image)
        Me.CopyClipboardButton.ImageAlign = CType(resources.GetObject("CopyClipboardButton.ImageAlign"), System.Drawing.ContentAlignment)
        Me.CopyClipboardButton.ImageIndex = CType(resources.GetObject("CopyClipboardButton.ImageIndex"), Integer)
        Me.CopyClipboardButton.ImeMode = CType(resources.GetObject("CopyClipboardButton.ImeMode"), System.Windows.Forms.ImeMode)
        Me.CopyClipboardButton.Location = CType(resources.GetObject("CopyClipboardButton.Location"), System.Drawing.Point)
        Me.CopyClipboardButton.Name = "CopyClipboardButton"
        Me.CopyClipboardButton.RightToLeft = CType(resources.GetObject("CopyClipboardButton.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.CopyClipboardButton.Size = CType(resources.GetObject("CopyClipboardButton.Size"), System.Drawing.Size)
        Me.CopyClipboardButton.TabIndex = CType(resources.GetObject("CopyClipboardButton.TabIndex"), Integer)
        Me.CopyClipboardButton.Text = resources.GetString("CopyClipboardButton.Text")
        Me.CopyClipboardButton.TextAlign = CType(resources.GetObject("CopyClipboardButton.TextAlign"), System.Drawing.ContentAlignment)
        Me.CopyClipboardButton.Visible = CType(resources.GetObject("CopyClipboardButton.Visible"), Boolean)
        '
        'KPAPraeparateExportMessageForm
        '
        Me.AccessibleDescription = resources.GetString("$this.AccessibleDescription")
        Me.AccessibleName = resources.GetString("$this.AccessibleName")
        Me.AutoScaleBaseSize = CType(resources.GetObject("$this.AutoScaleBaseSize"), System.Drawing.Size)
        Me.AutoScroll = CType(resources.GetObject("$this.AutoScroll"), Boolean)
        Me.AutoScrollMargin = CType(resources.GetObject("$this.AutoScrollMargin"), System.Drawing.Size)
        Me.AutoScrollMinSize = CType(resources.GetObject("$this.AutoScrollMinSize"), System.Drawing.Size)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = CType(resources.GetObject("$this.ClientSize"), System.Drawing.Size)
        Me.Controls.Add(Me.CopyClipboardButton)
        Me.Controls.Add(Me.SchliessenButton)
        Me.Controls.Add(Me.MessageTextBox)
        Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
        Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.ImeMode = CType(resources.GetObject("$this.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
        Me.MaximumSize = CType(resources.GetObject("$this.MaximumSize"), System.Drawing.Size)
        Me.MinimumSize = CType(resources.GetObject("$this.MinimumSize"), System.Drawing.Size)
        Me.Name = "KPAPraeparateExportMessageForm"
        Me.RightToLeft = CType(resources.GetObject("$this.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.ShowInTaskbar = False
        Me.StartPosition = CType(resources.GetObject("$this.StartPosition"), System.Windows.Forms.FormStartPosition)
        Me.Text = resources.GetString("$this.Text")
        CType(Me.MessageTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
