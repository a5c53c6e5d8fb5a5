' Process-wide state shared across the plugin. Mitarbeiternr carries the current user from the
' plugin's Show call into Form1's audit columns.
Imports System.IO
Module Globals
    'Declare global constants or procedures.
    Public Userdata As New DataSet
    Public UserRechte As Integer = -1
    Public DefaultExtension As Integer = 0
    Public Mitarbeiternr As String
    Public Applikationsdaten As New DataTable
    Public tgnummer As String
    Function ApplicationPath() As String
        Return System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly.Location) & "\"
    End Function
End Module
