' Looks up localized strings by integer ID in the assembly's embedded MultiLang resources, using
' the UI culture of the current thread, which ml_UseCulture sets.
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports MINEMEX.clsDataTable
Imports MINEMEX.ExtensionMethods
Imports MINEMEX.Multilanguage
Imports System.Threading

Imports MINEMEX

Module MLString

    Private RootNamespace As String = "FenroNo"

    Public SupportedCultures() As String = {"de", "fr"}

    Private ResMgr As Resources.ResourceManager

    ''' <summary>
    ''' The module constructor runs once before any member is first used, so ResMgr exists before
    ''' any lookup.
    ''' </summary>
    Sub New()
        If RootNamespace.Length > 0 Then
            ' Base name must match the embedded resource, here "FenroNo.MultiLang".
            ResMgr = New Resources.ResourceManager(RootNamespace & ".MultiLang", Reflection.Assembly.GetExecutingAssembly)
        Else
            ResMgr = New Resources.ResourceManager("MultiLang", Reflection.Assembly.GetExecutingAssembly)
        End If
    End Sub

    Public Sub ml_UseCulture(ci As Globalization.CultureInfo)
        ' Only the calling thread's UI culture changes, and other threads keep theirs.
        System.Threading.Thread.CurrentThread.CurrentUICulture = ci
    End Sub

    Public Function ml_string(StringID As Integer, Optional Text As String = "") As String
        Return ml_resource(StringID)
    End Function

    Public Function ml_resource(StringID As Integer) As String
        ' ID 42 becomes the key "_42", and a missing key yields Nothing.
        Return ResMgr.GetString("_" & StringID.ToString)
    End Function

End Module
