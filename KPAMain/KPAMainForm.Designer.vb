Partial Class KPAMainForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KPAMainForm))
        Me.MainMenu = New C1.Win.C1Command.C1MainMenu
        Me.KPAMainCommandHolder = New C1.Win.C1Command.C1CommandHolder
        Me.DateiCommandMenu = New C1.Win.C1Command.C1CommandMenu
        Me.DateiSpracheCommandLink = New C1.Win.C1Command.C1CommandLink
        Me.SpracheCommand = New C1.Win.C1Command.C1Command
        Me.DateiStammdatenImportierenCommandLink = New C1.Win.C1Command.C1CommandLink
        Me.DateiStammdatenImportierenCommand = New C1.Win.C1Command.C1Command
        Me.HerstellvorschriftenImportierenCommandLink = New C1.Win.C1Command.C1CommandLink
        Me.HerstellvorschriftenImportierenCommand = New C1.Win.C1Command.C1Command
        Me.FBDImportierenCommandLink = New C1.Win.C1Command.C1CommandLink
        Me.FBDImportierenCommand = New C1.Win.C1Command.C1Command
        Me.DateiStoffTabllenExportierenCommandLink = New C1.Win.C1Command.C1CommandLink
        Me.DateiStoffTabellenExportiern = New C1.Win.C1Command.C1Command
        Me.DateiPraeparatmeldungenExportierenCommandLink = New C1.Win.C1Command.C1CommandLink
        Me.DateiPraeparatmeldungenExportierenCommand = New C1.Win.C1Command.C1Command
        Me.DateiExportlisteErstellenCommandLink = New C1.Win.C1Command.C1CommandLink
        Me.DateiExportlisteErstellenCommand = New C1.Win.C1Command.C1Command
        Me.DateiBeendenCommandLink = New C1.Win.C1Command.C1CommandLink
        Me.DateiBeendenCommand = New C1.Win.C1Command.C1Command
        Me.C1CommandLink1 = New C1.Win.C1Command.C1CommandLink
        Me.ExportFBDPraepCommand = New C1.Win.C1Command.C1Command
        Me.MasterdossiersCommandMenu = New C1.Win.C1Command.C1CommandMenu
        Me.FirmenbasisdossiersCommandMenu = New C1.Win.C1Command.C1CommandMenu
        Me.PraeparateCommandMenu = New C1.Win.C1Command.C1CommandMenu
        Me.InfoCommandMenu = New C1.Win.C1Command.C1CommandMenu
        Me.DateiCommandLink = New C1.Win.C1Command.C1CommandLink
        Me.FirmenbasisDossiersCommandLink = New C1.Win.C1Command.C1CommandLink
        Me.MasterdossiersCommandLink = New C1.Win.C1Command.C1CommandLink
        Me.PraeparateCommandLink = New C1.Win.C1Command.C1CommandLink
        Me.InfoCommandLink = New C1.Win.C1Command.C1CommandLink
        Me.MainPanel = New System.Windows.Forms.Panel
        CType(Me.KPAMainCommandHolder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        resources.ApplyResources(Me.MainMenu, "MainMenu")
        Me.MainMenu.CommandHolder = Me.KPAMainCommandHolder
        Me.MainMenu.CommandLinks.Add(Me.DateiCommandLink)
        Me.MainMenu.CommandLinks.Add(Me.FirmenbasisDossiersCommandLink)
        Me.MainMenu.CommandLinks.Add(Me.MasterdossiersCommandLink)
        Me.MainMenu.CommandLinks.Add(Me.PraeparateCommandLink)
        Me.MainMenu.CommandLinks.Add(Me.InfoCommandLink)
        Me.MainMenu.Name = "MainMenu"
        '
        'KPAMainCommandHolder
        '
        Me.KPAMainCommandHolder.Commands.Add(Me.DateiCommandMenu)
        Me.KPAMainCommandHolder.Commands.Add(Me.DateiStammdatenImportierenCommand)
        Me.KPAMainCommandHolder.Commands.Add(Me.DateiPraeparatmeldungenExportierenCommand)
        Me.KPAMainCommandHolder.Commands.Add(Me.DateiBeendenCommand)
        Me.KPAMainCommandHolder.Commands.Add(Me.MasterdossiersCommandMenu)
        Me.KPAMainCommandHolder.Commands.Add(Me.FirmenbasisdossiersCommandMenu)
        Me.KPAMainCommandHolder.Commands.Add(Me.PraeparateCommandMenu)
        Me.KPAMainCommandHolder.Commands.Add(Me.InfoCommandMenu)
        Me.KPAMainCommandHolder.Commands.Add(Me.DateiStoffTabellenExportiern)
        Me.KPAMainCommandHolder.Commands.Add(Me.SpracheCommand)
        Me.KPAMainCommandHolder.Commands.Add(Me.DateiExportlisteErstellenCommand)
        Me.KPAMainCommandHolder.Commands.Add(Me.ExportFBDPraepCommand)
        Me.KPAMainCommandHolder.Commands.Add(Me.FBDImportierenCommand)
        Me.KPAMainCommandHolder.Commands.Add(Me.HerstellvorschriftenImportierenCommand)
        Me.KPAMainCommandHolder.Owner = Me
        Me.KPAMainCommandHolder.UIStrings.Content = CType(resources.GetObject("KPAMainCommandHolder.UIStrings.Content"), String())
        '
        'DateiCommandMenu
        '
        resources.ApplyResources(Me.DateiCommandMenu, "DateiCommandMenu")
        Me.DateiCommandMenu.CommandLinks.Add(Me.DateiSpracheCommandLink)
        Me.DateiCommandMenu.CommandLinks.Add(Me.DateiStammdatenImportierenCommandLink)
        Me.DateiCommandMenu.CommandLinks.Add(Me.HerstellvorschriftenImportierenCommandLink)
        Me.DateiCommandMenu.CommandLinks.Add(Me.FBDImportierenCommandLink)
        Me.DateiCommandMenu.CommandLinks.Add(Me.DateiStoffTabllenExportierenCommandLink)
        Me.DateiCommandMenu.CommandLinks.Add(Me.DateiPraeparatmeldungenExportierenCommandLink)
        Me.DateiCommandMenu.CommandLinks.Add(Me.DateiExportlisteErstellenCommandLink)
        Me.DateiCommandMenu.CommandLinks.Add(Me.DateiBeendenCommandLink)
        Me.DateiCommandMenu.CommandLinks.Add(Me.C1CommandLink1)
        Me.DateiCommandMenu.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World, CType(0, Byte))
        Me.DateiCommandMenu.Name = "DateiCommandMenu"
        '
        'DateiSpracheCommandLink
        '
        Me.DateiSpracheCommandLink.Command = Me.SpracheCommand
        resources.ApplyResources(Me.DateiSpracheCommandLink, "DateiSpracheCommandLink")
        '
        'SpracheCommand
        '
        resources.ApplyResources(Me.SpracheCommand, "SpracheCommand")
        Me.SpracheCommand.Name = "SpracheCommand"
        '
        'DateiStammdatenImportierenCommandLink
        '
        Me.DateiStammdatenImportierenCommandLink.Command = Me.DateiStammdatenImportierenCommand
        resources.ApplyResources(Me.DateiStammdatenImportierenCommandLink, "DateiStammdatenImportierenCommandLink")
        '
        'DateiStammdatenImportierenCommand
        '
        resources.ApplyResources(Me.DateiStammdatenImportierenCommand, "DateiStammdatenImportierenCommand")
        Me.DateiStammdatenImportierenCommand.Name = "DateiStammdatenImportierenCommand"
        '
        'HerstellvorschriftenImportierenCommandLink
        '
        Me.HerstellvorschriftenImportierenCommandLink.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.HerstellvorschriftenImportierenCommandLink.Command = Me.HerstellvorschriftenImportierenCommand
        resources.ApplyResources(Me.HerstellvorschriftenImportierenCommandLink, "HerstellvorschriftenImportierenCommandLink")
        '
        'HerstellvorschriftenImportierenCommand
        '
        resources.ApplyResources(Me.HerstellvorschriftenImportierenCommand, "HerstellvorschriftenImportierenCommand")
        Me.HerstellvorschriftenImportierenCommand.Name = "HerstellvorschriftenImportierenCommand"
        '
        'FBDImportierenCommandLink
        '
        Me.FBDImportierenCommandLink.Command = Me.FBDImportierenCommand
        resources.ApplyResources(Me.FBDImportierenCommandLink, "FBDImportierenCommandLink")
        '
        'FBDImportierenCommand
        '
        resources.ApplyResources(Me.FBDImportierenCommand, "FBDImportierenCommand")
        Me.FBDImportierenCommand.Name = "FBDImportierenCommand"
        '
        'DateiStoffTabllenExportierenCommandLink
        '
        Me.DateiStoffTabllenExportierenCommandLink.Command = Me.DateiStoffTabellenExportiern
        resources.ApplyResources(Me.DateiStoffTabllenExportierenCommandLink, "DateiStoffTabllenExportierenCommandLink")
        '
        'DateiStoffTabellenExportiern
        '
        resources.ApplyResources(Me.DateiStoffTabellenExportiern, "DateiStoffTabellenExportiern")
        Me.DateiStoffTabellenExportiern.Name = "DateiStoffTabellenExportiern"
        '
        'DateiPraeparatmeldungenExportierenCommandLink
        '
        Me.DateiPraeparatmeldungenExportierenCommandLink.Command = Me.DateiPraeparatmeldungenExportierenCommand
        resources.ApplyResources(Me.DateiPraeparatmeldungenExportierenCommandLink, "DateiPraeparatmeldungenExportierenCommandLink")
        '
        'DateiPraeparatmeldungenExportierenCommand
        '
        resources.ApplyResources(Me.DateiPraeparatmeldungenExportierenCommand, "DateiPraeparatmeldungenExportierenCommand")
        Me.DateiPraeparatmeldungenExportierenCommand.Name = "DateiPraeparatmeldungenExportierenCommand"
        '
        'DateiExportlisteErstellenCommandLink
        '
        Me.DateiExportlisteErstellenCommandLink.Command = Me.DateiExportlisteErstellenCommand
        Me.DateiExportlisteErstellenCommandLink.Delimiter = True
        resources.ApplyResources(Me.DateiExportlisteErstellenCommandLink, "DateiExportlisteErstellenCommandLink")
        '
        'DateiExportlisteErstellenCommand
        '
        resources.ApplyResources(Me.DateiExportlisteErstellenCommand, "DateiExportlisteErstellenCommand")
        Me.DateiExportlisteErstellenCommand.Name = "DateiExportlisteErstellenCommand"
        '
        'DateiBeendenCommandLink
        '
        Me.DateiBeendenCommandLink.Command = Me.DateiBeendenCommand
        Me.DateiBeendenCommandLink.Delimiter = True
        resources.ApplyResources(Me.DateiBeendenCommandLink, "DateiBeendenCommandLink")
        '
        'DateiBeendenCommand
        '
        resources.ApplyResources(Me.DateiBeendenCommand, "DateiBeendenCommand")
        Me.DateiBeendenCommand.Name = "DateiBeendenCommand"
        '
        'C1CommandLink1
        '
        Me.C1CommandLink1.Command = Me.ExportFBDPraepCommand
        resources.ApplyResources(Me.C1CommandLink1, "C1CommandLink1")
        '
        'ExportFBDPraepCommand
        '
        resources.ApplyResources(Me.ExportFBDPraepCommand, "ExportFBDPraepCommand")
        Me.ExportFBDPraepCommand.Name = "ExportFBDPraepCommand"
        '
        'MasterdossiersCommandMenu
        '
        resources.ApplyResources(Me.MasterdossiersCommandMenu, "MasterdossiersCommandMenu")
        Me.MasterdossiersCommandMenu.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World, CType(0, Byte))
        Me.MasterdossiersCommandMenu.Name = "MasterdossiersCommandMenu"
        '
        'FirmenbasisdossiersCommandMenu
        '
        resources.ApplyResources(Me.FirmenbasisdossiersCommandMenu, "FirmenbasisdossiersCommandMenu")
        Me.FirmenbasisdossiersCommandMenu.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World, CType(0, Byte))
        Me.FirmenbasisdossiersCommandMenu.Name = "FirmenbasisdossiersCommandMenu"
        '
        'PraeparateCommandMenu
        '
        resources.ApplyResources(Me.PraeparateCommandMenu, "PraeparateCommandMenu")
        Me.PraeparateCommandMenu.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World, CType(0, Byte))
        Me.PraeparateCommandMenu.Name = "PraeparateCommandMenu"
        '
        'InfoCommandMenu
        '
        resources.ApplyResources(Me.InfoCommandMenu, "InfoCommandMenu")
        Me.InfoCommandMenu.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World, CType(0, Byte))
        Me.InfoCommandMenu.Name = "InfoCommandMenu"
        '
        'DateiCommandLink
        '
        Me.DateiCommandLink.Command = Me.DateiCommandMenu
        resources.ApplyResources(Me.DateiCommandLink, "DateiCommandLink")
        '
        'FirmenbasisDossiersCommandLink
        '
        Me.FirmenbasisDossiersCommandLink.Command = Me.FirmenbasisdossiersCommandMenu
        resources.ApplyResources(Me.FirmenbasisDossiersCommandLink, "FirmenbasisDossiersCommandLink")
        '
        'MasterdossiersCommandLink
        '
        Me.MasterdossiersCommandLink.Command = Me.MasterdossiersCommandMenu
        resources.ApplyResources(Me.MasterdossiersCommandLink, "MasterdossiersCommandLink")
        '
        'PraeparateCommandLink
        '
        Me.PraeparateCommandLink.Command = Me.PraeparateCommandMenu
        resources.ApplyResources(Me.PraeparateCommandLink, "PraeparateCommandLink")
        '
        'InfoCommandLink
        '
        Me.InfoCommandLink.Command = Me.InfoCommandMenu
        resources.ApplyResources(Me.InfoCommandLink, "InfoCommandLink")
        '
        'MainPanel
        '
        resources.ApplyResources(Me.MainPanel, "MainPanel")
        Me.MainPanel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MainPanel.Name = "MainPanel"
        '
        'KPAMainForm
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.MainPanel)
        Me.Controls.Add(Me.MainMenu)
        Me.Name = "KPAMainForm"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.KPAMainCommandHolder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MainMenu As C1.Win.C1Command.C1MainMenu
    Friend WithEvents KPAMainCommandHolder As C1.Win.C1Command.C1CommandHolder
    Friend WithEvents DateiCommandLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents DateiCommandMenu As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents DateiStammdatenImportierenCommandLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents DateiStammdatenImportierenCommand As C1.Win.C1Command.C1Command
    Friend WithEvents DateiPraeparatmeldungenExportierenCommandLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents DateiPraeparatmeldungenExportierenCommand As C1.Win.C1Command.C1Command
    Friend WithEvents DateiBeendenCommandLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents DateiBeendenCommand As C1.Win.C1Command.C1Command
    Friend WithEvents MasterdossiersCommandLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents MasterdossiersCommandMenu As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents FirmenbasisDossiersCommandLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents PraeparateCommandLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents PraeparateCommandMenu As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents InfoCommandLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents InfoCommandMenu As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents MainPanel As System.Windows.Forms.Panel
    Friend WithEvents FirmenbasisdossiersCommandMenu As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents DateiStoffTabellenExportiern As C1.Win.C1Command.C1Command
    Friend WithEvents SpracheCommand As C1.Win.C1Command.C1Command
    Friend WithEvents DateiSpracheCommandLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents DateiStoffTabllenExportierenCommandLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents DateiExportlisteErstellenCommandLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents DateiExportlisteErstellenCommand As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink1 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents ExportFBDPraepCommand As C1.Win.C1Command.C1Command
    Friend WithEvents FBDImportierenCommand As C1.Win.C1Command.C1Command
    Friend WithEvents HerstellvorschriftenImportierenCommand As C1.Win.C1Command.C1Command
    Friend WithEvents FBDImportierenCommandLink As C1.Win.C1Command.C1CommandLink
    Friend WithEvents HerstellvorschriftenImportierenCommandLink As C1.Win.C1Command.C1CommandLink
End Class
