Imports System.Data.SqlClient

Namespace edokadb

    ''' <summary>
    ''' Holds the one SqlConnection that the data classes share. Shared by 010_EDOKAScanSim and
    ''' 003_PluginFiVo (linked there).
    ''' </summary>
    Public Class clsConnectionProvider

        Private m_scoDBConnection As New SqlConnection

        Public Property sConnectionString() As String
            Get
                Return m_scoDBConnection.ConnectionString
            End Get
            Set(ByVal Value As String)
                m_scoDBConnection.ConnectionString = Value
            End Set
        End Property

        Public ReadOnly Property scoDBConnection() As SqlConnection
            Get
                Return m_scoDBConnection
            End Get
        End Property

        ''' <summary>
        ''' Opens the connection unless it is open already.
        ''' </summary>
        Public Function OpenConnection() As Boolean
            If m_scoDBConnection.State <> ConnectionState.Open Then
                m_scoDBConnection.Open()
            End If
            Return True
        End Function

        ''' <summary>
        ''' Closes the connection. No transaction is ever begun, so there is nothing to commit.
        ''' </summary>
        Public Function CloseConnection(ByVal bCommitPendingTransaction As Boolean) As Boolean
            m_scoDBConnection.Close()
            Return True
        End Function

    End Class

End Namespace
