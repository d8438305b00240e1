''' <summary>
''' Fragt vor dem Anlegen eines neuen Präparates, ob ein Einzelmittel oder ein Komplexmittel erfasst
''' wird. OK übernimmt die Wahl in Einzelmittel, Abbrechen legt nichts an.
''' </summary>
Public Class KPAEinzelKomplexAbfrageForm
    Inherits System.Windows.Forms.Form

#Region "Property-Variablen"
    Private mEinzelmittel As Boolean = True
#End Region

#Region "Properties"
    ''' <summary>
    ''' True für ein Einzelmittel, False für ein Komplexmittel.
    ''' </summary>
    Public Property Einzelmittel() As Boolean
        Get
            Return mEinzelmittel
        End Get
        Set(ByVal Value As Boolean)
            mEinzelmittel = Value
        End Set
    End Property
#End Region

#Region "Constructors"
    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub
#End Region

#Region "Events"
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' DialogResult OK, set in the designer, closes the dialog after the choice is taken over.
        mEinzelmittel = EinzelmittelRadioButton.Checked
    End Sub
#End Region

End Class
