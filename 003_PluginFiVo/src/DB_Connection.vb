Imports System.Data.SqlClient
Imports System.Data.SqlTypes


''' <summary>
''' Adds no members of its own; all behaviour comes from clsConnection2.
''' </summary>
Public Class DB_Connection
    Inherits clsConnection2

End Class
