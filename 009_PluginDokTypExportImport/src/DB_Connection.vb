Public Class DB_Connection
    ' DatabaseAccess.New creates one, so its calls find the EDOKA connection of the host's App.config.
    Public Sub New()
        sConnectionstring = System.Configuration.ConfigurationManager.ConnectionStrings("EDOKA").ConnectionString
    End Sub
End Class
