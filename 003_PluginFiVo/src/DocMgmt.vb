Imports System.Data.SqlClient

''' <summary>
''' Moves a document's stored content (column dokument of the document table) between the
''' database and a file.
''' </summary>
Public Class DocMgmt

    ''' <summary>
    ''' Writes the stored content of the document to filename. Returns False, writing nothing, when
    ''' the document has no content or it cannot be read or written.
    ''' </summary>
    Public Function Get_From_DB(ByVal dokumentid As String, ByVal filename As String, ByVal x As String) As Boolean
        Try
            Using con As New SqlConnection(sConnectionstring)
                Dim cmd As New SqlCommand("select dokument from dokument where dokumentid = @dokumentid", con)
                cmd.Parameters.Add("@dokumentid", SqlDbType.VarChar, 22).Value = dokumentid
                con.Open()
                Dim inhalt As Object = cmd.ExecuteScalar()
                If inhalt Is Nothing OrElse IsDBNull(inhalt) Then Return False
                IO.File.WriteAllBytes(filename, CType(inhalt, Byte()))
                Return True
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stores the content of filename as the content of the document.
    ''' </summary>
    Public Sub Save_To_DB(ByVal dokumentid As String, ByVal filename As String)
        Dim inhalt As Byte() = IO.File.ReadAllBytes(filename)
        Using con As New SqlConnection(sConnectionstring)
            Dim cmd As New SqlCommand("update dokument set dokument = @dokument where dokumentid = @dokumentid", con)
            cmd.Parameters.Add("@dokument", SqlDbType.VarBinary, -1).Value = inhalt
            cmd.Parameters.Add("@dokumentid", SqlDbType.VarChar, 22).Value = dokumentid
            con.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

End Class
