' Dialog that shows a message text in a text box, lets the user copy it to the clipboard, and
' closes on a button. Setting MessageText writes the value into the box and repaints it.
Imports KPAGlobals.Translations
Public Class UpdateFensavoForm
    Dim mMessageText As String = Nothing
    Public Property MessageText() As String
        Get
            Return mMessageText
        End Get
        Set(ByVal value As String)
            ' VB string comparison treats Nothing as equal to an empty string, so setting "" at
            ' first leaves the box unchanged.
            If value <> mMessageText Then
                mMessageText = value
                MessageTextBox.Text = mMessageText
                MessageTextBox.Refresh()
            End If
        End Set
    End Property

    Public Sub New(ByVal messageText As String)
        ' Runs InitializeComponent first so MessageTextBox exists before the setter writes to it.
        Me.New()
        Me.MessageText = messageText

    End Sub

    Public Sub New()

        ' Diese Methode ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Private Sub CopyClipboardButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyClipboardButton.Click
        ' Copies the box's current text, not the stored field.
        System.Windows.Forms.Clipboard.SetDataObject(MessageTextBox.Text)
    End Sub

    Private Sub SchliessenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SchliessenButton.Click
        Me.Close()
    End Sub
End Class
