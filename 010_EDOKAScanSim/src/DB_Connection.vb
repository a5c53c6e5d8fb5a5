Namespace EDOKA

    ''' <summary>
    ''' Creating one gives conn_edoka the connection string of the "EDOKA" entry in App.config.
    ''' </summary>
    Public Class DB_Connection

        Public Sub New()
            sConnectionString_edoka = System.Configuration.ConfigurationManager.ConnectionStrings("EDOKA").ConnectionString
            conn_edoka.sConnectionString = sConnectionString_edoka
        End Sub

    End Class

End Namespace
