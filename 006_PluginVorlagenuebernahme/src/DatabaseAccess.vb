' Runs the stored procedure dbo.sp_vorlagenuebernahme for a small set of wrapper methods, each of
' which picks a numeric function code and passes up to four string arguments. The connection
' string must be set first, since every call opens a fresh connection with it. Codes 10, 13 and 14
' return the procedure's @Result output, code 11 only executes, and code 12 fills the shared
' public DataSet, which get_rundaten then copies into a ListBox.
Imports System.Data.SqlClient
Imports System.Windows.Forms

Public Class DatabaseAccess
    Dim m_connectionstring As String
    Property Connectionstring() As String
        Get
            Return m_connectionstring
        End Get
        Set(ByVal value As String)
            m_connectionstring = value
        End Set
    End Property
    Public dsdaten As DataSet
    Public dadaten As SqlDataAdapter
    Dim sql As String

    Public Function Get_Parameter(valuenr As Integer) As String
        Return exec_sp_vorlagenuebernahme(10, valuenr)
    End Function
    Public Function Save_Parameter(valuenr As Integer, value As String) As String
        Return exec_sp_vorlagenuebernahme(11, valuenr, value)
    End Function
    ''' <summary>
    ''' Requires dsdaten to be assigned beforehand, because it is cleared and filled here but never
    ''' created in this class; each row of the first table becomes "col0:col1", so 5 and Job give
    ''' "5:Job".
    ''' </summary>
    Public Function get_rundaten(ByRef lb As ListBox)
        lb.Items.Clear()
        dsdaten.Tables.Clear()
        exec_sp_vorlagenuebernahme(12)
        For Each rw As DataRow In dsdaten.Tables(0).Rows
            lb.Items.Add(rw(0).ToString + ":" + rw(1).ToString)
        Next
    End Function

    Public Function Get_Journal(nr As String) As String
        Return exec_sp_vorlagenuebernahme(13, nr)
    End Function
    Public Function Get_Uebernahmejournal(nr As String) As String
        Return exec_sp_vorlagenuebernahme(14, nr)
    End Function
    Public Function exec_sp_vorlagenuebernahme(ByVal fnkt As Integer, Optional ByVal param1 As String = "", Optional ByVal param2 As String = "", Optional ByVal param3 As String = "", Optional ByVal param4 As String = "") As String
        Dim SQLcmd As New System.Data.SqlClient.SqlCommand
        Dim Conn As New SqlConnection(Connectionstring)
        SQLcmd.CommandText = "dbo.sp_vorlagenuebernahme"
        SQLcmd.CommandType = CommandType.StoredProcedure
        ' This local adapter hides the public dadaten field, so the field is left untouched; the
        ' adapter is disposed in Finally.
        Dim dadaten As New System.Data.SqlClient.SqlDataAdapter(SQLcmd)
        SQLcmd.Connection = Conn
        Try
            SQLcmd.Parameters.Add(New SqlParameter("@fnkt", SqlDbType.VarChar, 255, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, fnkt))
            SQLcmd.Parameters.Add(New SqlParameter("@param1", SqlDbType.VarChar, 255, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, param1))
            SQLcmd.Parameters.Add(New SqlParameter("@param2", SqlDbType.VarChar, 255, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, param2))
            SQLcmd.Parameters.Add(New SqlParameter("@param3", SqlDbType.VarChar, 255, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, param3))
            SQLcmd.Parameters.Add(New SqlParameter("@param4", SqlDbType.VarChar, 255, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, param4))
            SQLcmd.Parameters.Add(New SqlParameter("@Result", SqlDbType.VarChar, 8000, ParameterDirection.Output, True, 10, 0, "", DataRowVersion.Proposed, ""))
            Conn.Open()
            ' Only codes 10, 13 and 14 read @Result; for any other code the function result stays
            ' unassigned.
            Select Case fnkt
                Case 10, 13, 14
                    SQLcmd.ExecuteNonQuery()
                    exec_sp_vorlagenuebernahme = SQLcmd.Parameters("@result").Value.ToString
                Case 11
                    SQLcmd.ExecuteNonQuery()
                Case 12
                    dadaten.Fill(dsdaten, "Jobs")
            End Select
        Catch ex As Exception
            ' On any failure the error is shown in a message box and an empty string is returned,
            ' after Finally closes the connection.
            MsgBox("sp_vorlagenuebernahme::" & SQLcmd.CommandText & "::" & ex.Message)
            Return ""
        Finally
            Conn.Close()
            SQLcmd.Dispose()
            dadaten.Dispose()
        End Try
    End Function
End Class
