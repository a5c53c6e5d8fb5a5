Module Globals
    ' Set by DB_Connection, which every DatabaseAccess creates; read by DatabaseAccess.
    Public sConnectionstring As String
End Module
