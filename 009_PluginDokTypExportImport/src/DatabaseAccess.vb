Imports System.Data.SqlClient

Public Class DatabaseAccess
    ''' <summary>
    ''' Shared result set for every query method below; Update_data writes back its Tables(0).
    ''' </summary>
    Public dsDaten As New DataSet
    Public dsdaten1 As New DataSet
    Public dsdatenma As New DataSet
    ''' <summary>
    ''' Holds the adapter from the most recent query method, which Update_data uses to generate its
    ''' write commands.
    ''' </summary>
    Public dadaten As SqlDataAdapter
    Public dadatenma As SqlDataAdapter
    Public dadaten1 As SqlDataAdapter
    ''' <summary>
    ''' This field is never assigned here; it is only passed to the adapter constructors, whose
    ''' query is replaced at once by SelectCommand.
    ''' </summary>
    Private sql As String
    Public subject As String
    Public body As String

    ''' <summary>
    ''' The DB_Connection instance is not kept, so its constructor's side effects are the only
    ''' result.
    ''' </summary>
    Public Sub New()
        Dim cc As New DB_Connection
    End Sub


    ''' <summary>
    ''' Fills the "Dokumenttypen" table with active types; the second column is display text from
    ''' SQL Server's str(), which right-aligns the number in 10 characters. There is no Return, so
    ''' callers get Nothing.
    ''' </summary>
    Public Function Get_Dokumenttypen()
        Try
            ' Clear empties rows but keeps the tables and their schema, so a repeat call refills
            ' the same table.
            dsDaten.Clear()
            Dim SQLWfl As New SqlClient.SqlCommand
            Dim cnWfl As New SqlClient.SqlConnection

            SQLWfl.CommandText = "Select dokumenttypnr, str(dokumenttypnr)+' '+bezeichnung from dokumenttyp where aktiv=1 order by dokumenttypnr"
            SQLWfl.CommandType = CommandType.Text
            SQLWfl.Connection = cnWfl
            Try
                cnWfl.ConnectionString = sConnectionstring
                ' Fill leaves an already open connection open, so the Finally block is what closes
                ' it, even after an error.
                cnWfl.Open()
                dadaten = New System.Data.SqlClient.SqlDataAdapter(sql, sConnectionstring)
                ' The prepared command with its own connection replaces the constructor's query,
                ' and the adapter stays in dadaten for Update_data.
                dadaten.SelectCommand = SQLWfl
                dadaten.Fill(dsDaten, "Dokumenttypen")
            Catch ex As Exception
                MsgBox(ex.Message)
            Finally
                cnWfl.Close()
                SQLWfl.Dispose()
            End Try
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Runs any caller-supplied query into a table named tablename; Tables.Clear first makes that
    ''' table Tables(0), the one Update_data saves.
    ''' </summary>
    Public Function Get_Tabledata(ByVal sql As String, ByVal tablename As String)
        Try
            dsDaten.Tables.Clear()
            Dim SQLWfl As New SqlClient.SqlCommand
            Dim cnWfl As New SqlClient.SqlConnection

            SQLWfl.CommandText = sql
            SQLWfl.CommandType = CommandType.Text
            SQLWfl.Connection = cnWfl
            Try
                cnWfl.ConnectionString = sConnectionstring
                cnWfl.Open()
                dadaten = New System.Data.SqlClient.SqlDataAdapter(sql, sConnectionstring)
                dadaten.SelectCommand = SQLWfl
                dadaten.Fill(dsDaten, tablename)
            Catch ex As Exception
                MsgBox(ex.Message)
            Finally
                cnWfl.Close()
                SQLWfl.Dispose()
            End Try
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Looks up a type by number whatever its aktiv flag and returns "number name", or "" if no row
    ''' matches; after an error it shows the message and returns Nothing.
    ''' </summary>
    Public Function CheckDokType(ByVal Dokumenttypnr As Integer) As String
        Try
            dsDaten.Tables.Clear() ' so that Tables(0) below is the table filled here
            Dim SQLWfl As New SqlClient.SqlCommand
            Dim cnWfl As New SqlClient.SqlConnection

            ' The number is an Integer, so only digits and a minus sign reach the SQL text.
            SQLWfl.CommandText = "Select dokumenttypnr, bezeichnung from dokumenttyp where dokumenttypnr=" & Dokumenttypnr.ToString
            SQLWfl.CommandType = CommandType.Text
            SQLWfl.Connection = cnWfl
            Try
                cnWfl.ConnectionString = sConnectionstring
                cnWfl.Open()
                dadaten = New System.Data.SqlClient.SqlDataAdapter(sql, sConnectionstring)
                dadaten.SelectCommand = SQLWfl
                dadaten.Fill(dsDaten, "Dokumenttypen")
                If dsDaten.Tables(0).Rows.Count > 0 Then

                    Return dsDaten.Tables(0).Rows(0).Item(0).ToString + " " + dsDaten.Tables(0).Rows(0).Item(1)
                Else
                    Return ""
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            Finally
                cnWfl.Close()
                SQLWfl.Dispose()
            End Try
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Same lookup by exact name, limited to active types and passed as a parameter rather than
    ''' concatenated.
    ''' </summary>
    Public Function CheckDokType(ByVal Dokumenttypbezeichnung As String) As String
        Try
            dsDaten.Tables.Clear() ' so that Tables(0) below is the table filled here
            Dim SQLWfl As New SqlClient.SqlCommand
            Dim cnWfl As New SqlClient.SqlConnection

            SQLWfl.CommandText = "Select dokumenttypnr, bezeichnung from dokumenttyp where aktiv=1 and bezeichnung=@bezeichnung"
            ' Turning Nothing into an empty string means a missing name simply matches no row,
            ' rather than leaving the parameter without a value.
            SQLWfl.Parameters.AddWithValue("@bezeichnung", If(Dokumenttypbezeichnung, String.Empty))
            SQLWfl.CommandType = CommandType.Text
            SQLWfl.Connection = cnWfl
            Try
                cnWfl.ConnectionString = sConnectionstring
                cnWfl.Open()
                dadaten = New System.Data.SqlClient.SqlDataAdapter(sql, sConnectionstring)
                dadaten.SelectCommand = SQLWfl
                dadaten.Fill(dsDaten, "Dokumenttypen")
                If dsDaten.Tables(0).Rows.Count > 0 Then

                    Return dsDaten.Tables(0).Rows(0).Item(0).ToString + " " + dsDaten.Tables(0).Rows(0).Item(1)
                Else
                    Return ""
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            Finally
                cnWfl.Close()
                SQLWfl.Dispose()
            End Try
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Runs any query and joins the first two columns of its first row with a space; a query with
    ''' fewer than two columns fails at Item(1) and only shows a message.
    ''' </summary>
    Public Function get_data(ByVal sql As String)
        Try
            dsDaten.Tables.Clear() ' so that Tables(0) below is the table filled here
            Dim SQLWfl As New SqlClient.SqlCommand
            Dim cnWfl As New SqlClient.SqlConnection

            SQLWfl.CommandText = sql
            SQLWfl.CommandType = CommandType.Text
            SQLWfl.Connection = cnWfl
            Try
                cnWfl.ConnectionString = sConnectionstring
                cnWfl.Open()
                dadaten = New System.Data.SqlClient.SqlDataAdapter(sql, sConnectionstring)
                dadaten.SelectCommand = SQLWfl
                ' The table is named "Dokumenttypen" whatever the query returns.
                dadaten.Fill(dsDaten, "Dokumenttypen")
                If dsDaten.Tables(0).Rows.Count > 0 Then

                    Return dsDaten.Tables(0).Rows(0).Item(0).ToString + " " + dsDaten.Tables(0).Rows(0).Item(1)
                Else
                    Return ""
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            Finally
                cnWfl.Close()
                SQLWfl.Dispose()
            End Try
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' The command builder attaches to dadaten and derives INSERT, UPDATE and DELETE from its last
    ''' SelectCommand. This needs a prior query method on the same instance and a result that
    ''' includes a key column.
    ''' </summary>
    Public Function Update_data()
        Try
            Dim sqlDbUpdate As System.Data.SqlClient.SqlCommandBuilder = New SqlClient.SqlCommandBuilder(dadaten)
            ' After the methods that call Tables.Clear, Tables(0) is the table they just filled;
            ' Get_Dokumenttypen keeps any earlier tables, so Tables(0) may then be a different
            ' one.
            dadaten.Update(dsDaten, dsDaten.Tables(0).TableName)
        Catch ex As Exception
            MsgBox(ex.Message)

        End Try

    End Function

    Public Function Get_DBkey(ByVal bezeichnung As String) As Integer
        Try
            Dim sqlconn As New SqlClient.SqlConnection
            sqlconn.ConnectionString = sConnectionstring

            Dim sqlcmd As New SqlClient.SqlCommand
            sqlcmd.CommandText = "dbo.sp_get_dbkey"
            sqlcmd.CommandType = CommandType.StoredProcedure
            sqlcmd.Connection = sqlconn
            Try
                ' Arguments: VarChar of size 255, nullable, precision 10, scale 0, no source
                ' column, with bezeichnung as the value.
                sqlcmd.Parameters.Add(New SqlClient.SqlParameter("@tablename", _
                    SqlDbType.VarChar, 255, _
                    ParameterDirection.Input, _
                    True, _
                    10, 0, "", _
                    DataRowVersion.Proposed, _
                    bezeichnung))

                sqlcmd.Parameters.Add(New SqlClient.SqlParameter("@dbkey", _
                                   SqlDbType.Int, 4, _
                                   ParameterDirection.Output, _
                                   True, _
                                   10, 0, "", _
                                   DataRowVersion.Proposed, 0))
                ' The stored procedure receives this output parameter, but the code never reads it
                ' back.
                sqlcmd.Parameters.Add(New SqlClient.SqlParameter("@ierrorcode", _
                                  SqlDbType.Int, 4, _
                                   ParameterDirection.Output, _
                                   True, _
                                   10, 0, "", _
                                   DataRowVersion.Proposed, 0))
                sqlconn.Open()
                sqlcmd.ExecuteNonQuery()
                ' Output values are set once ExecuteNonQuery returns; a DBNull here makes CInt
                ' throw, which is caught, so the caller gets 0.
                Return CInt(sqlcmd.Parameters("@dbkey").Value)
            Catch ex As Exception

            Finally
                sqlconn.Close()
                sqlcmd.Dispose()
            End Try

        Catch ex As Exception
        End Try

    End Function

  
End Class
