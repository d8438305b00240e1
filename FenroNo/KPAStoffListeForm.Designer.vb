<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KPAStoffListeForm
    Inherits System.Windows.Forms.Form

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
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Friend WithEvents MainPanel As System.Windows.Forms.Panel
    Friend WithEvents BearbeitenPanel As System.Windows.Forms.Panel
    Friend WithEvents AbbrechenButton As System.Windows.Forms.Button
    Friend WithEvents UebernehmenButton As System.Windows.Forms.Button
    Friend WithEvents DummyDataPanel As System.Windows.Forms.Panel
    Friend WithEvents DataPanel As System.Windows.Forms.Panel
    Friend WithEvents SearchPanel As System.Windows.Forms.Panel
    Friend WithEvents UpperDummyPanel As System.Windows.Forms.Panel
    Friend WithEvents FilterTextBox As C1.Win.C1Input.C1TextBox
    Friend WithEvents FilterButton As System.Windows.Forms.Button
    Friend WithEvents StoffSpread As FarPoint.Win.Spread.FpSpread
    Friend WithEvents StoffSpread_Sheet1 As FarPoint.Win.Spread.SheetView
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KPAStoffListeForm))
        Me.MainPanel = New System.Windows.Forms.Panel
        Me.DataPanel = New System.Windows.Forms.Panel
        Me.StoffSpread = New FarPoint.Win.Spread.FpSpread
        Me.StoffSpread_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.UpperDummyPanel = New System.Windows.Forms.Panel
        Me.SearchPanel = New System.Windows.Forms.Panel
        Me.FilterButton = New System.Windows.Forms.Button
        Me.FilterTextBox = New C1.Win.C1Input.C1TextBox
        Me.DummyDataPanel = New System.Windows.Forms.Panel
        Me.BearbeitenPanel = New System.Windows.Forms.Panel
        Me.AbbrechenButton = New System.Windows.Forms.Button
        Me.UebernehmenButton = New System.Windows.Forms.Button
        Me.MainPanel.SuspendLayout()
        Me.DataPanel.SuspendLayout()
        CType(Me.StoffSpread, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StoffSpread_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SearchPanel.SuspendLayout()
        CType(Me.FilterTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BearbeitenPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainPanel
        '
        Me.MainPanel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MainPanel.Controls.Add(Me.DataPanel)
        Me.MainPanel.Controls.Add(Me.UpperDummyPanel)
        Me.MainPanel.Controls.Add(Me.SearchPanel)
        Me.MainPanel.Controls.Add(Me.DummyDataPanel)
        Me.MainPanel.Controls.Add(Me.BearbeitenPanel)
        resources.ApplyResources(Me.MainPanel, "MainPanel")
        Me.MainPanel.Name = "MainPanel"
        '
        'DataPanel
        '
        Me.DataPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DataPanel.Controls.Add(Me.StoffSpread)
        resources.ApplyResources(Me.DataPanel, "DataPanel")
        Me.DataPanel.Name = "DataPanel"
        '
        'StoffSpread
        '
        Me.StoffSpread.About = "2.5.1015.2002"
        resources.ApplyResources(Me.StoffSpread, "StoffSpread")
        Me.StoffSpread.Name = "StoffSpread"
        Me.StoffSpread.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.StoffSpread_Sheet1})
        '
        'StoffSpread_Sheet1
        '
        Me.StoffSpread_Sheet1.Reset()
        Me.StoffSpread_Sheet1.SheetName = "Sheet1"
        '
        'UpperDummyPanel
        '
        Me.UpperDummyPanel.BackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.UpperDummyPanel, "UpperDummyPanel")
        Me.UpperDummyPanel.Name = "UpperDummyPanel"
        '
        'SearchPanel
        '
        Me.SearchPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.SearchPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SearchPanel.Controls.Add(Me.FilterButton)
        Me.SearchPanel.Controls.Add(Me.FilterTextBox)
        resources.ApplyResources(Me.SearchPanel, "SearchPanel")
        Me.SearchPanel.Name = "SearchPanel"
        '
        'FilterButton
        '
        Me.FilterButton.BackColor = System.Drawing.Color.LightSteelBlue
        resources.ApplyResources(Me.FilterButton, "FilterButton")
        Me.FilterButton.Name = "FilterButton"
        Me.FilterButton.UseVisualStyleBackColor = False
        '
        'FilterTextBox
        '
        resources.ApplyResources(Me.FilterTextBox, "FilterTextBox")
        Me.FilterTextBox.Name = "FilterTextBox"
        Me.FilterTextBox.TextDetached = True
        '
        'DummyDataPanel
        '
        Me.DummyDataPanel.BackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.DummyDataPanel, "DummyDataPanel")
        Me.DummyDataPanel.Name = "DummyDataPanel"
        '
        'BearbeitenPanel
        '
        Me.BearbeitenPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.BearbeitenPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BearbeitenPanel.Controls.Add(Me.AbbrechenButton)
        Me.BearbeitenPanel.Controls.Add(Me.UebernehmenButton)
        resources.ApplyResources(Me.BearbeitenPanel, "BearbeitenPanel")
        Me.BearbeitenPanel.Name = "BearbeitenPanel"
        '
        'AbbrechenButton
        '
        Me.AbbrechenButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.AbbrechenButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.AbbrechenButton, "AbbrechenButton")
        Me.AbbrechenButton.Name = "AbbrechenButton"
        Me.AbbrechenButton.UseVisualStyleBackColor = False
        '
        'UebernehmenButton
        '
        Me.UebernehmenButton.BackColor = System.Drawing.Color.LightSteelBlue
        resources.ApplyResources(Me.UebernehmenButton, "UebernehmenButton")
        Me.UebernehmenButton.Name = "UebernehmenButton"
        Me.UebernehmenButton.UseVisualStyleBackColor = False
        '
        'KPAStoffListeForm
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.MainPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "KPAStoffListeForm"
        Me.MainPanel.ResumeLayout(False)
        Me.DataPanel.ResumeLayout(False)
        CType(Me.StoffSpread, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StoffSpread_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SearchPanel.ResumeLayout(False)
        CType(Me.FilterTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BearbeitenPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
