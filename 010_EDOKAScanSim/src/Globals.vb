' Holds process-wide state for the forms: connection strings, a reader, the command-line arguments
' and three connection providers, of which Form1 uses conn_edoka. ApplicationPath returns the
' entry assembly's directory with a trailing backslash.
Imports System.IO
Imports System.Reflection

Module Globals
    Public sConnectionString_edoka As String
    Public sConnectionString_journale As String
    Public sConnectionString_ams As String
    Public oread As StreamReader
    Public args As String() = System.Environment.GetCommandLineArgs()
    Public conn_edoka As New edokadb.clsConnectionProvider
    Public conn_journale As New edokadb.clsConnectionProvider
    Public conn_ams As New edokadb.clsConnectionProvider
    Public Function ApplicationPath() As String
        Return Path.GetDirectoryName(Assembly.GetEntryAssembly().Location) & "\"
    End Function
End Module
