#Region "Imports"

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input


#End Region


Partial Public Class MINEMEXPraeparateEditForm
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "


    ''' <summary>
    ''' Each control is declared WithEvents so handlers can bind to it with Handles clauses, and
    ''' renaming a field means renaming every Handles clause that names it.
    ''' </summary>
    Friend WithEvents ArtikelNummerTextBox As C1.Win.C1Input.C1TextBox
    Friend WithEvents GalenischeFormLabel As C1.Win.C1Input.C1Label
    Friend WithEvents FirmenbasisdossierLabel As C1.Win.C1Input.C1Label


    Friend WithEvents ZwischenPanel2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' A Splitter resizes the control docked just before it in the docking order, so reordering
    ''' the docked panels changes which panel this splitter moves.
    ''' </summary>
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents MasterdossierMainPanel As System.Windows.Forms.Panel
    Friend WithEvents ZugeordneteMDMainPanel As System.Windows.Forms.Panel
    Friend WithEvents NotwendigeMDMainPanel As System.Windows.Forms.Panel
    Friend WithEvents ZugeordneteMDPanel As System.Windows.Forms.Panel
    Friend WithEvents NotwendigeMDPanel As System.Windows.Forms.Panel
    ''' <summary>
    ''' Like Splitter1, this splitter resizes whichever control is docked just before it, so the
    ''' panel docking order has to stay as it is.
    ''' </summary>
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents StoffMainPanel As System.Windows.Forms.Panel
    Friend WithEvents StoffPanel As System.Windows.Forms.Panel
    Friend WithEvents MDBearbeitenPanel As System.Windows.Forms.Panel
    Friend WithEvents MasterdossierEntfernenButton As System.Windows.Forms.Button
    Friend WithEvents MasterdossierHinzufuegenButton As System.Windows.Forms.Button
    Friend WithEvents ZugeordneteMDTitleLabel As System.Windows.Forms.Label
    Friend WithEvents NotwendigeMDTitleLable As System.Windows.Forms.Label
    Friend WithEvents StoffeBearbeitenInnerPanel As System.Windows.Forms.Panel
    Friend WithEvents StoffBearbeitenButton As System.Windows.Forms.Button
    Friend WithEvents StoffEntfernenButton As System.Windows.Forms.Button
    Friend WithEvents StoffHinzufügenButton As System.Windows.Forms.Button
    Friend WithEvents StoffTitleLabel As System.Windows.Forms.Label
    Friend WithEvents StoffAuswahlButton As System.Windows.Forms.Button
    Friend WithEvents FirmenbasisDossierComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ZusammensetzungGrid2 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents ZusammensetzungGrid As System.Windows.Forms.DataGrid
    Friend WithEvents FBDPanel As System.Windows.Forms.Panel
    Friend WithEvents ArtikelNummerPanel As System.Windows.Forms.Panel
    Friend WithEvents GalenischeFormPanel As System.Windows.Forms.Panel
    Friend WithEvents GAFPraezGrid As System.Windows.Forms.DataGrid
    Friend WithEvents GAFPraezPanel As System.Windows.Forms.Panel
    Friend WithEvents GAFPraezTitleLabel As System.Windows.Forms.Label
    Friend WithEvents GAFPraezBearbeitenPanel As System.Windows.Forms.Panel
    Friend WithEvents GalenischeFormComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents NotwendigeMDGrid As System.Windows.Forms.DataGrid
    ''' <summary>
    ''' This grid is Public while every other control is Friend, so code outside the assembly
    ''' can reach it, and narrowing it to Friend removes that access.
    ''' </summary>
    Public WithEvents ZugeordneteMDGrid As System.Windows.Forms.DataGrid
    Friend WithEvents GAFPraezVerfuegbarPanel As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' A DataGridTableStyle only takes effect when its MappingName matches the name of the list
    ''' bound to the grid; otherwise the grid falls back to default columns.
    ''' </summary>
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents GAFVerfuegbarePraezGrid As System.Windows.Forms.DataGrid
    Friend WithEvents GAFBearbeitenButton As System.Windows.Forms.Button
    Friend WithEvents GAFUebernehmenButton As System.Windows.Forms.Button
    Friend WithEvents TitlePanel As System.Windows.Forms.Panel
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents ValidierenButton As System.Windows.Forms.Button
    Friend WithEvents SchliessenButton As System.Windows.Forms.Button
    Friend WithEvents GAFVerfuegbareMainPanel As System.Windows.Forms.Panel
    Friend WithEvents GAFPraezMainPanel As System.Windows.Forms.Panel
    Friend WithEvents SpeichernButtonPanel As System.Windows.Forms.Panel
    Friend WithEvents SchliessenPanel As System.Windows.Forms.Panel
    Friend WithEvents AbbrechenPanel As System.Windows.Forms.Panel
    Friend WithEvents SachbezeichnungLeftPanel As System.Windows.Forms.Panel
    Friend WithEvents StoffHinzufuegenButtonPanel As System.Windows.Forms.Panel

#End Region

End Class
