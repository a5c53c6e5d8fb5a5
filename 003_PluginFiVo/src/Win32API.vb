Public Class Win32API
    ''' <summary>
    ''' Handle of the top-level window with this class name and title, 0 when there is none.
    ''' </summary>
    Public Declare Auto Function FindWindow Lib "user32" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
End Class
