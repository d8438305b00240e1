''' <summary>
''' Language selection dialog: loading fills the combo box with two language entries, and the cancel
''' button closes the form.
''' </summary>
Public Class SprachAuswahlForm

#Region "private members"

    Private mModuleName As String = "KPAMain.KPASprachAuswahlForm."

#End Region


#Region "Form events"

    Private Sub SprachAuswahlForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Clearing first leaves only the two entries added below, whatever items the designer or
        ' an earlier load put in the list.
        Me.SprachenComboBox.Items.Clear()
        Me.SprachenComboBox.Items.Add("Deutsch")
        Me.SprachenComboBox.Items.Add("Fran¢ais")

    End Sub


    Private Sub AbbrechenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbbrechenButton.Click

        Me.Close()

    End Sub

    Private Sub UebernehmenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UebernehmenButton.Click


    End Sub


#End Region


End Class
