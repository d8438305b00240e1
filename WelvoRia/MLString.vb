''' <summary>
''' Returns localized strings from the assembly's MultiLang resources for a number ID, in the
''' current thread's UI culture.
''' </summary>
Module MLString

    Private RootNamespace As String = "WelvoRia"
    Private ResMgr As System.Resources.ResourceManager
    Public SupportedCultures() As String = {"de", "fr"}

    Sub New()
        If RootNamespace.Length > 0 Then
            ResMgr = New System.Resources.ResourceManager(RootNamespace & ".MultiLang", System.Reflection.Assembly.GetExecutingAssembly())
        Else
            ResMgr = New System.Resources.ResourceManager("MultiLang", System.Reflection.Assembly.GetExecutingAssembly())
        End If
    End Sub

    ''' <summary>
    ''' Later GetString calls pick their satellite resources from this culture.
    ''' </summary>
    Public Sub ml_UseCulture(ByVal ci As System.Globalization.CultureInfo)
        System.Threading.Thread.CurrentThread.CurrentUICulture = ci
    End Sub

    ''' <summary>
    ''' Text is never read; ID 7 always yields the resource value, never the German default.
    ''' </summary>
    Public Function ml_string(ByVal StringID As Integer, _
                              Optional ByVal Text As String = "") As String

        ml_string = ml_resource(StringID)

    End Function

    Public Function ml_resource(ByVal StringID As Integer) As String

        ' The key is an underscore plus the number, so ID 12 looks up "_12".
        ml_resource = ResMgr.GetString("_" & StringID.ToString())

    End Function

End Module
