Namespace PluginContracts
    ' The contract between EDOKAToolset and its plugins: every plugin DLL beside the host's exe
    ' with a class implementing it appears under "Funktionen" and in the "Erweiterungen" menu.
    Public Interface IPlugin
        ReadOnly Property Name As String
        Function Show(CurrentUser As String, Connectionstring As String, Parentform As Object) As Object
    End Interface
End Namespace
