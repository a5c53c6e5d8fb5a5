''' <summary>
''' Base of DB_Connection: creating one sets sConnectionstring from the "EDOKA" connection string of
''' the host's App.config.
''' </summary>
Public Class clsConnection

    Public Sub New()
        sConnectionstring = System.Configuration.ConfigurationManager.ConnectionStrings("EDOKA").ConnectionString
    End Sub

End Class
