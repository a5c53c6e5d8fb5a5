Module Globals
    ' Set by DocmSettingsPlugin.Show; a new or changed DOCM row records it as mutierer.
    Public Mitarbeiternr As Integer
    ' The EDOKA connection of the host's App.config, read by DB.
    Public sConnectionstring As String = System.Configuration.ConfigurationManager.ConnectionStrings("EDOKA").ConnectionString
End Module
