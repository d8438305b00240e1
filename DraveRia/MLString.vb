''' <summary>
''' Returns localized strings from the executing assembly's MultiLang resources, named under the
''' root namespace when one is set. An ID becomes the resource name underscore plus number (4 gives
''' "_4"), looked up for the UI culture that ml_UseCulture sets on the current thread.
''' </summary>
Module MLString
	Private RootNamespace As String = "DraveRia"

	Private ResMgr As ResourceManager
	Public SupportedCultures As String() = {"de", "fr"}

	Sub New()
		If (RootNamespace.Length > 0) Then
			ResMgr = New ResourceManager(RootNamespace & ".MultiLang", System.Reflection.Assembly.GetExecutingAssembly())
		Else
			ResMgr = New ResourceManager("MultiLang", System.Reflection.Assembly.GetExecutingAssembly())
		End If
	End Sub

	Sub ml_UseCulture(ByVal ci As CultureInfo)
		Thread.CurrentThread.CurrentUICulture = ci
	End Sub

	Function ml_string(ByVal StringID As Integer, Optional ByVal Text As String = "") As String
		Return ml_resource(StringID)
	End Function

	Function ml_resource(ByVal StringID As Integer) As String
		Return ResMgr.GetString("_" & StringID.ToString())
	End Function
End Module
