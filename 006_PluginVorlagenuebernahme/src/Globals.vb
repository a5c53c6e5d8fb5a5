''' <summary>
''' Fields shared program-wide (a DataSet, integers starting at -1 and 0, two strings) plus
''' ApplicationPath, which returns the entry assembly's folder with a trailing backslash appended.
''' </summary>
Module Globals
    Public Userdata As New DataSet, UserRechte As Integer = -1, DefaultExtension As Integer = 0, Mitarbeiternr As String, tgnummer As String
    Public Function ApplicationPath() As String
        Return IO.Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly.Location) & "\"
    End Function
End Module
