Partial Class PrintReportForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents MainPanel As System.Windows.Forms.Panel
    Friend WithEvents ZwischenPanel As System.Windows.Forms.Panel
    Friend WithEvents CommandPanel As System.Windows.Forms.Panel
    Friend WithEvents PrintReportSpread As FarPoint.Win.Spread.FpSpread
    Friend WithEvents PrintReportSpread_Sheet1 As FarPoint.Win.Spread.SheetView

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PrintReportForm))
        Me.MainPanel = New System.Windows.Forms.Panel
        Me.ZwischenPanel = New System.Windows.Forms.Panel
        Me.CommandPanel = New System.Windows.Forms.Panel
        Me.PrintReportSpread = New FarPoint.Win.Spread.FpSpread
        Me.PrintReportSpread_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.MainPanel.SuspendLayout()
        CType(Me.PrintReportSpread, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PrintReportSpread_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.MainPanel.Controls.Add(Me.PrintReportSpread)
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
        'ZwischenPanel
        '
        Me.ZwischenPanel.AccessibleDescription = resources.GetString("ZwischenPanel.AccessibleDescription")
        Me.ZwischenPanel.AccessibleName = resources.GetString("ZwischenPanel.AccessibleName")
        Me.ZwischenPanel.Anchor = CType(resources.GetObject("ZwischenPanel.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.ZwischenPanel.AutoScroll = CType(resources.GetObject("ZwischenPanel.AutoScroll"), Boolean)
        Me.ZwischenPanel.AutoScrollMargin = CType(resources.GetObject("ZwischenPanel.AutoScrollMargin"), System.Drawing.Size)
        Me.ZwischenPanel.AutoScrollMinSize = CType(resources.GetObject("ZwischenPanel.AutoScrollMinSize"), System.Drawing.Size)
        Me.ZwischenPanel.BackgroundImage = CType(resources.GetObject("ZwischenPanel.BackgroundImage"), System.Drawing.Image)
        Me.ZwischenPanel.Dock = CType(resources.GetObject("ZwischenPanel.Dock"), System.Windows.Forms.DockStyle)
        Me.ZwischenPanel.Enabled = CType(resources.GetObject("ZwischenPanel.Enabled"), Boolean)
        Me.ZwischenPanel.Font = CType(resources.GetObject("ZwischenPanel.Font"), System.Drawing.Font)
        Me.ZwischenPanel.ImeMode = CType(resources.GetObject("ZwischenPanel.ImeMode"), System.Windows.Forms.ImeMode)
        Me.ZwischenPanel.Location = CType(resources.GetObject("ZwischenPanel.Location"), System.Drawing.Point)
        Me.ZwischenPanel.Name = "ZwischenPanel"
        Me.ZwischenPanel.RightToLeft = CType(resources.GetObject("ZwischenPanel.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.ZwischenPanel.Size = CType(resources.GetObject("ZwischenPanel.Size"), System.Drawing.Size)
        Me.ZwischenPanel.TabIndex = CType(resources.GetObject("ZwischenPanel.TabIndex"), Integer)
        Me.ZwischenPanel.Text = resources.GetString("ZwischenPanel.Text")
        Me.ZwischenPanel.Visible = CType(resources.GetObject("ZwischenPanel.Visible"), Boolean)
        '
        'CommandPanel
        '
        Me.CommandPanel.AccessibleDescription = resources.GetString("CommandPanel.AccessibleDescription")
        Me.CommandPanel.AccessibleName = resources.GetString("CommandPanel.AccessibleName")
        Me.CommandPanel.Anchor = CType(resources.GetObject("CommandPanel.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.CommandPanel.AutoScroll = CType(resources.GetObject("CommandPanel.AutoScroll"), Boolean)
        Me.CommandPanel.AutoScrollMargin = CType(resources.GetObject("CommandPanel.AutoScrollMargin"), System.Drawing.Size)
        Me.CommandPanel.AutoScrollMinSize = CType(resources.GetObject("CommandPanel.AutoScrollMinSize"), System.Drawing.Size)
        Me.CommandPanel.BackgroundImage = CType(resources.GetObject("CommandPanel.BackgroundImage"), System.Drawing.Image)
        Me.CommandPanel.Dock = CType(resources.GetObject("CommandPanel.Dock"), System.Windows.Forms.DockStyle)
        Me.CommandPanel.Enabled = CType(resources.GetObject("CommandPanel.Enabled"), Boolean)
        Me.CommandPanel.Font = CType(resources.GetObject("CommandPanel.Font"), System.Drawing.Font)
        Me.CommandPanel.ImeMode = CType(resources.GetObject("CommandPanel.ImeMode"), System.Windows.Forms.ImeMode)
        Me.CommandPanel.Location = CType(resources.GetObject("CommandPanel.Location"), System.Drawing.Point)
        Me.CommandPanel.Name = "CommandPanel"
        Me.CommandPanel.RightToLeft = CType(resources.GetObject("CommandPanel.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.CommandPanel.Size = CType(resources.GetObject("CommandPanel.Size"), System.Drawing.Size)
        Me.CommandPanel.TabIndex = CType(resources.GetObject("CommandPanel.TabIndex"), Integer)
        Me.CommandPanel.Text = resources.GetString("CommandPanel.Text")
        Me.CommandPanel.Visible = CType(resources.GetObject("CommandPanel.Visible"), Boolean)
        '
        'PrintReportSpread
        '
        Me.PrintReportSpread.About = "2.5.1015.2002"
        Me.PrintReportSpread.AccessibleDescription = resources.GetString("PrintReportSpread.AccessibleDescription")
        Me.PrintReportSpread.AccessibleName = resources.GetString("PrintReportSpread.AccessibleName")
        Me.PrintReportSpread.Anchor = CType(resources.GetObject("PrintReportSpread.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.PrintReportSpread.BackgroundImage = CType(resources.GetObject("PrintReportSpread.BackgroundImage"), System.Drawing.Image)
        Me.PrintReportSpread.Dock = CType(resources.GetObject("PrintReportSpread.Dock"), System.Windows.Forms.DockStyle)
        Me.PrintReportSpread.Enabled = CType(resources.GetObject("PrintReportSpread.Enabled"), Boolean)
        Me.PrintReportSpread.Font = CType(resources.GetObject("PrintReportSpread.Font"), System.Drawing.Font)
        Me.PrintReportSpread.ImeMode = CType(resources.GetObject("PrintReportSpread.ImeMode"), System.Windows.Forms.ImeMode)
        Me.PrintReportSpread.Location = CType(resources.GetObject("PrintReportSpread.Location"), System.Drawing.Point)
        Me.PrintReportSpread.Name = "PrintReportSpread"
        Me.PrintReportSpread.RightToLeft = CType(resources.GetObject("PrintReportSpread.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.PrintReportSpread.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.PrintReportSpread_Sheet1})
        Me.PrintReportSpread.Size = CType(resources.GetObject("PrintReportSpread.Size"), System.Drawing.Size)
        Me.PrintReportSpread.TabIndex = CType(resources.GetObject("PrintReportSpread.TabIndex"), Integer)
        Me.PrintReportSpread.Visible = CType(resources.GetObject("PrintReportSpread.Visible"), Boolean)
        '
        'PrintReportSpread_Sheet1
        '
        Me.PrintReportSpread_Sheet1.Reset()
        Me.PrintReportSpread_Sheet1.SheetName = "Sheet1"
        '
        'PrintReportForm
        '
        Me.AccessibleDescription = resources.GetString("$this.AccessibleDescription")
        Me.AccessibleName = resources.GetString("$this.AccessibleName")
        Me.AutoScaleBaseSize = CType(resources.GetObject("$this.AutoScaleBaseSize"), System.Drawing.Size)
        Me.AutoScroll = CType(resources.GetObject("$this.AutoScroll"), Boolean)
        Me.AutoScrollMargin = CType(resources.GetObject("$this.AutoScrollMargin"), System.Drawing.Size)
        Me.AutoScrollMinSize = CType(resources.GetObject("$this.AutoScrollMinSize"), System.Drawing.Size)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = CType(resources.GetObject("$this.ClientSize"), System.Drawing.Size)
        Me.Controls.Add(Me.MainPanel)
        Me.Controls.Add(Me.ZwischenPanel)
        Me.Controls.Add(Me.CommandPanel)
        Me.DockPadding.All = 10
        Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
        Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.ImeMode = CType(resources.GetObject("$this.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
        Me.MaximumSize = CType(resources.GetObject("$this.MaximumSize"), System.Drawing.Size)
        Me.MinimumSize = CType(resources.GetObject("$this.MinimumSize"), System.Drawing.Size)
        Me.Name = "PrintReportForm"
        Me.RightToLeft = CType(resources.GetObject("$this.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.StartPosition = CType(resources.GetObject("$this.StartPosition"), System.Windows.Forms.FormStartPosition)
        Me.Text = resources.GetString("$this.Text")
        Me.MainPanel.ResumeLayout(False)
        CType(Me.PrintReportSpread, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PrintReportSpread_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
