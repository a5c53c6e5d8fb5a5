Imports System.Data.SqlClient
Imports System.Data.SqlTypes


''' <summary>
''' Adds no members of its own; all behaviour comes from clsConnection.
''' </summary>
Public Class DB_Connection
    Inherits clsConnection

End Class
