''' <summary>
''' Beantwortet modale Dialoge (MessageBox, ShowDialog) im Test: ein Timer der Oberfläche sucht während der
''' modalen Schleife den offenen Dialog, merkt sich seinen Titel und drückt den gewünschten Knopf.
''' </summary>
Public Class Dialoge
    Implements IDisposable

    Private WithEvents mTimer As New System.Windows.Forms.Timer With {.Interval = 100}
    Private mAntworten As New Queue(Of Func(Of Form, Boolean))
    Private mTitel As New List(Of String)

    ''' <summary>Die Titel der beantworteten Dialoge, in ihrer Reihenfolge.</summary>
    Public ReadOnly Property Titel() As List(Of String)
        Get
            Return mTitel
        End Get
    End Property

    ''' <summary>Drückt im nächsten Dialog den Knopf mit dieser Aufschrift (MessageBox: "OK", "Yes", "No", …).</summary>
    Public Function Knopf(ByVal Aufschrift As String) As Dialoge
        Return Mit(Function(f As Form) Druecke(f, Aufschrift))
    End Function

    ''' <summary>Beantwortet den nächsten Dialog mit einer eigenen Aktion; sie gibt True zurück, wenn sie ihn schloss.</summary>
    Public Function Mit(ByVal Aktion As Func(Of Form, Boolean)) As Dialoge
        mAntworten.Enqueue(Aktion)
        mTimer.Start()
        Return Me
    End Function

    Public Shared Function Druecke(ByVal Dialog As Form, ByVal Aufschrift As String) As Boolean
        For Each Steuerelement As Button In AlleKnoepfe(Dialog)
            If Steuerelement.Text.Replace("&", "") = Aufschrift Then
                Steuerelement.PerformClick()
                Return True
            End If
        Next
        Return False
    End Function

    Private Shared Iterator Function AlleKnoepfe(ByVal Behaelter As Control) As IEnumerable(Of Button)
        For Each Steuerelement As Control In Behaelter.Controls
            If TypeOf Steuerelement Is Button Then Yield CType(Steuerelement, Button)
            For Each Innerer As Button In AlleKnoepfe(Steuerelement)
                Yield Innerer
            Next
        Next
    End Function

    Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        If mAntworten.Count = 0 Then
            mTimer.Stop()
            Return
        End If
        For Each Offen As Form In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
            If Offen.Modal AndAlso Offen.Visible Then
                Dim Titel As String = Offen.Text
                If mAntworten.Peek()(Offen) Then
                    mAntworten.Dequeue()
                    mTitel.Add(Titel)
                End If
                Return
            End If
        Next
    End Sub

    ''' <summary>Ob alle vorgesehenen Antworten gegeben wurden.</summary>
    Public ReadOnly Property AlleBeantwortet() As Boolean
        Get
            Return mAntworten.Count = 0
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        mTimer.Stop()
        mTimer.Dispose()
    End Sub

End Class
