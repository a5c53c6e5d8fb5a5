Module Globals
    Public conn As New edokadb.clsConnectionProvider
    ''' <summary>
    ''' Set by clsConnection from the "EDOKA" entry of the host's App.config.
    ''' </summary>
    Public sConnectionstring As String
    ''' <summary>
    ''' Rows of the application table; AppldataRow picks the row whose paths are used.
    ''' </summary>
    Public Applikationsdaten As New DataTable
    Public AppldataRow As Integer
    Public DivFnkt As New EDOKA.clsDivFnkt
    ''' <summary>
    ''' Set by EdokaPlugin.Show; Get_data lists this employee's documents.
    ''' </summary>
    Public Mitarbeiternr As Integer
    ''' <summary>
    ''' Documents open in Office, keyed by file name.
    ''' </summary>
    Public Words As New Collection
End Module
