''' <summary>
''' Shares the current user's staff number, login name and user table, plus the executable's folder
''' ending in a backslash.
''' </summary>
Module Globals
    Public Mitarbeiternr As Integer
    Public tgnummer As String
    Public Function ApplicationPath() As String
        ApplicationPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly().Location) & "\"
    End Function
    Public Userdata As New DataSet

End Module
