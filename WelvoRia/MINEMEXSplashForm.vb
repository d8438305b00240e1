''' <summary>
''' Splash dialog that runs the startup work handed to it through the delegate property, then closes
''' itself with the result. The first visibility change starts a half-second timer. The timer tick
''' invokes the delegate, and its Boolean result sets DialogResult to OK or Cancel, which ends the
''' modal ShowDialog call. The delegate must be assigned before the form is shown. An exception from
''' the delegate is shown in a message box and ends the dialog with Cancel.
''' </summary>
Public Class MINEMEXSplashForm

#Region " Constructor "

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu

    End Sub

#End Region

#Region " ShowFensavo Delegate "

    Public Delegate Function StartFensavoDelegate() As Boolean
    Private mStartFensavoDelegate As StartFensavoDelegate
    Public Property StartFensavoDelegateInvoke() As StartFensavoDelegate
        Get
            StartFensavoDelegateInvoke = mStartFensavoDelegate
        End Get
        Set(ByVal Value As StartFensavoDelegate)
            mStartFensavoDelegate = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Makes sure the timer starts only on the first VisibleChanged, not again when the dialog
    ''' hides on closing.
    ''' </summary>
    Private mShowSplash As Boolean = False


    Private Sub MINEMEXSplashForm_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.VisibleChanged
        If Not mShowSplash Then
            mShowSplash = True
            Timer1.Interval = 500
            Timer1.Start()
        End If
    End Sub

    Private Sub StartFensavo()
        If StartFensavoDelegateInvoke.Invoke() Then
            ' Setting DialogResult on a modal form closes it and becomes the value ShowDialog
            ' returns.
            DialogResult = DialogResult.OK

        Else
            DialogResult = DialogResult.Cancel

        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopping first keeps the tick from running the startup work a second time while that
        ' work pumps messages.
        Timer1.Stop()
        Cursor = Cursors.WaitCursor

        Try
            StartFensavo()
        Catch ex As Exception
            Cursor = Cursors.Default
            MessageBox.Show(Me, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            DialogResult = DialogResult.Cancel
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

End Class
