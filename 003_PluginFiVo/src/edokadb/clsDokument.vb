Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Namespace edokadb

    ''' <summary>
    ''' One row of the document table, read by SelectOne and written back by Update, through
    ''' cpMainConnectionProvider's connection.
    ''' </summary>
    Public Class clsDokument
        Private m_cpMainConnectionProvider As clsConnectionProvider
        Private m_sDokumentid As SqlString
        Private m_sDokumentname As SqlString
        Private m_daMutiertam As SqlDateTime

        Public Property cpMainConnectionProvider() As clsConnectionProvider
            Get
                Return m_cpMainConnectionProvider
            End Get
            Set(ByVal Value As clsConnectionProvider)
                m_cpMainConnectionProvider = Value
            End Set
        End Property

        Public Property sDokumentid() As SqlString
            Get
                Return m_sDokumentid
            End Get
            Set(ByVal Value As SqlString)
                m_sDokumentid = Value
            End Set
        End Property

        Public Property sDokumentname() As SqlString
            Get
                Return m_sDokumentname
            End Get
            Set(ByVal Value As SqlString)
                m_sDokumentname = Value
            End Set
        End Property

        Public Property daMutiertam() As SqlDateTime
            Get
                Return m_daMutiertam
            End Get
            Set(ByVal Value As SqlDateTime)
                m_daMutiertam = Value
            End Set
        End Property

        ''' <summary>
        ''' Reads the row of sDokumentid into the members and returns it; an unknown id sets them
        ''' to Null and returns an empty table.
        ''' </summary>
        Public Function SelectOne() As DataTable
            Dim cmd As New SqlCommand("select dokumentid, dokumentname, mutiert_am from dokument where dokumentid = @dokumentid", m_cpMainConnectionProvider.scoDBConnection)
            cmd.Parameters.Add("@dokumentid", SqlDbType.VarChar, 22).Value = m_sDokumentid.Value
            Dim dt As New DataTable("dokument")
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(dt)
            da.Dispose()
            cmd.Dispose()
            If dt.Rows.Count = 0 Then
                m_sDokumentname = SqlString.Null
                m_daMutiertam = SqlDateTime.Null
            Else
                Dim row As DataRow = dt.Rows(0)
                m_sDokumentname = If(IsDBNull(row("dokumentname")), SqlString.Null, New SqlString(CStr(row("dokumentname"))))
                m_daMutiertam = If(IsDBNull(row("mutiert_am")), SqlDateTime.Null, New SqlDateTime(CDate(row("mutiert_am"))))
            End If
            Return dt
        End Function

        ''' <summary>
        ''' Writes dokumentname and mutiert_am to the row of sDokumentid. Opens the connection when
        ''' it is closed and then closes it again.
        ''' </summary>
        Public Function Update() As Boolean
            Dim cmd As New SqlCommand("update dokument set dokumentname = @dokumentname, mutiert_am = @mutiert_am where dokumentid = @dokumentid", m_cpMainConnectionProvider.scoDBConnection)
            cmd.Parameters.Add("@dokumentname", SqlDbType.VarChar, 255).Value = If(m_sDokumentname.IsNull, DBNull.Value, CObj(m_sDokumentname.Value))
            cmd.Parameters.Add("@mutiert_am", SqlDbType.DateTime).Value = If(m_daMutiertam.IsNull, DBNull.Value, CObj(m_daMutiertam.Value))
            cmd.Parameters.Add("@dokumentid", SqlDbType.VarChar, 22).Value = m_sDokumentid.Value
            Dim opened As Boolean = cmd.Connection.State <> ConnectionState.Open
            If opened Then cmd.Connection.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                If opened Then cmd.Connection.Close()
                cmd.Dispose()
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Holds no resources of its own: the connection belongs to cpMainConnectionProvider.
        ''' </summary>
        Public Sub Dispose()
        End Sub
    End Class

End Namespace
