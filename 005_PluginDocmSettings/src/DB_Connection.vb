''' <summary>
''' Declares a class with no members.
''' </summary>
Public Class DB_Connection

End Class
