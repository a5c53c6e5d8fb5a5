''' <summary>
''' Holds the "EDOKA" connection string, read from App.config when the module is first used.
''' </summary>
Module Globals
    Public sConnectionString As String = System.Configuration.ConfigurationManager.ConnectionStrings("EDOKA").ConnectionString
End Module
