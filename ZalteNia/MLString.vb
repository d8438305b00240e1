''' <summary>
''' Looks up localized texts by integer ID in the "ZalteNia.MultiLang" resources of the running
''' assembly, using the key "_" followed by the number, for example "_47". The module constructor
''' creates the resource manager once. ml_UseCulture sets the current thread's UI culture, which
''' GetString uses to pick the language. ml_string does not use its Text argument and returns only
''' the resource value.
''' </summary>
Module MLString

    Private RootNamespace As String = "ZalteNia"
    Private ResMgr As System.Resources.ResourceManager
    Public SupportedCultures() As String = {"de", "fr"}

    Sub New()
        If RootNamespace.Length > 0 Then
            ResMgr = New System.Resources.ResourceManager(RootNamespace & ".MultiLang", System.Reflection.Assembly.GetExecutingAssembly())
        Else
            ResMgr = New System.Resources.ResourceManager("MultiLang", System.Reflection.Assembly.GetExecutingAssembly())
        End If
    End Sub

    Public Sub ml_UseCulture(ByVal ci As System.Globalization.CultureInfo)
        System.Threading.Thread.CurrentThread.CurrentUICulture = ci
    End Sub

    Public Function ml_string(ByVal StringID As Integer, Optional ByVal Text As String = "") As String
        Return ml_resource(StringID)
    End Function

    Public Function ml_resource(ByVal StringID As Integer) As String
        Return ResMgr.GetString("_" & StringID.ToString())
    End Function

End Module
