Module MLString
	Private RootNamespace As String = "KPAFirmenbasisDossierMain"

	Private ResMgr As ResourceManager

	Sub New()
		ResMgr = New ResourceManager(RootNamespace & ".MultiLang", System.Reflection.Assembly.GetExecutingAssembly())
	End Sub

	Function ml_string(ByVal StringID As Integer, Optional ByVal Text As String = "") As String
		' Keys are the number with a leading underscore, so 4 looks up "_4" in the calling
		' thread's UI culture. Text only documents the German default.
		Return ResMgr.GetString("_" & StringID.ToString())
	End Function
End Module
