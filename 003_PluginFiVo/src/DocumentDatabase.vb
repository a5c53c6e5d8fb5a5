Imports System.Data.SqlClient

''' <summary>
''' The data frmData shows, read through Globals.conn.
''' </summary>
Public Class DocumentDatabase
    Public dsDaten As New DataSet

    ''' <summary>
    ''' Fills Globals.Applikationsdaten with the rows of the application table, in the order of
    ''' their numbers; frmData uses the second row (AppldataRow = 1).
    ''' </summary>
    Public Sub Get_Applikationsdaten()
        Dim da As New SqlDataAdapter("select * from applikation order by applikationnr", conn.scoDBConnection)
        Applikationsdaten.Clear()
        da.Fill(Applikationsdaten)
        da.Dispose()
    End Sub

    ''' <summary>
    ''' Fills dsDaten.Tables(0) anew with the documents of employee Globals.Mitarbeiternr.
    ''' </summary>
    Public Sub Get_data()
        Dim cmd As New SqlCommand("select dokumentid as ""Dokumentid"", bezeichnung as ""Bezeichnung"", dokumentname as ""Dokumentname"", " &
            "erstellt_am as ""Erstellt am"", mutiert_am as ""Mutiert am"" from dokument where mitarbeiternr = @mitarbeiternr order by erstellt_am, dokumentid", conn.scoDBConnection)
        cmd.Parameters.Add("@mitarbeiternr", SqlDbType.Int).Value = Mitarbeiternr
        Dim da As New SqlDataAdapter(cmd)
        dsDaten.Tables.Clear()
        da.Fill(dsDaten)
        da.Dispose()
        cmd.Dispose()
    End Sub
End Class
