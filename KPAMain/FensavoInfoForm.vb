''' <summary>
''' Info dialog of the main menu. It shows the program version and the version of the
''' substance list (Stoffliste) as KPAGlobals holds them after the start.
''' </summary>
Public Class FensavoInfoForm

#Region "Deklarationen"
    Private mKPAGlobals As KPAGlobals.KPAGlobals
    Private mModuleName As String = "KPAMain.FensavoInfoForm."
#End Region

#Region "Properties"
    Property KPAGlobals() As KPAGlobals.KPAGlobals
        Get
            Return Me.mKPAGlobals
        End Get
        Set(ByVal Value As KPAGlobals.KPAGlobals)
            Me.mKPAGlobals = Value
        End Set
    End Property
#End Region

#Region "Init"
    Public Sub New(ByVal Globals As KPAGlobals.KPAGlobals)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        Me.KPAGlobals = Globals
    End Sub
#End Region

#Region "Events"
    Private Sub FensavoInfoForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ThisMethod As String = "'" & mModuleName & "FensavoInfoForm_Load'"

        Try
            ' Same wording as the splash and the title of the main window.
            Me.VersionWertLabel.Text = "v." & Me.KPAGlobals.FensavoVersion
            Me.StofflisteWertLabel.Text = "v. " & Me.KPAGlobals.HASVersion

        Catch excpt As Exception
            MessageBox.Show(MLString.ml_string(21, "Unerwarteter Fehler in ") & ThisMethod & ControlChars.NewLine & _
                excpt.Message, MLString.ml_string(20, "Fehler!"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

End Class
