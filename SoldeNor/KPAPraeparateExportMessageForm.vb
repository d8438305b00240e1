' Form that shows a message in a text box and lets the user copy that text to the system clipboard
' with a button.
Option Strict On
Option Explicit On

Public Class KPAPraeparateExportMessageForm

    Private mModuleName As String = "SoldeNor.KPAPraeparateExportMessageForm."

    Private Sub CopyClipboardButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyClipboardButton.Click
        ' With this single-argument overload, the copied text is not kept on the clipboard after
        ' the application exits.
        Clipboard.SetDataObject(Me.MessageTextBox.Text)
    End Sub

    Private Sub SchliessenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SchliessenButton.Click

    End Sub

    Private Sub MessageTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MessageTextBox.TextChanged

    End Sub
End Class
