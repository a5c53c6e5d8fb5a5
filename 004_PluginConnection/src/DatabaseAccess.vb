' Loads the rows of table DBConnection_Umleitung into the shared DataSet as table "dbconn" and
' writes edits back through the same adapter. Get_data must run before Update_Daten, because it
' creates the adapter that the command builder needs. Errors are shown in a message box rather
' than thrown.
Imports PluginContracts
Imports System.Data.SqlClient

Public Class DatabaseAccess
    ' Connect-Objekte
    Private m_connectionstring As String = System.Configuration.ConfigurationManager.ConnectionStrings("EDOKA").ConnectionString
    Public Property Connectionstring As String
        Get
            Return m_connectionstring
        End Get
        Set(value As String)
            m_connectionstring = value
        End Set
    End Property
    ' Daten-Objekte
    Public dsdaten As New DataSet
    Public dadaten As SqlDataAdapter
    Private sql As String
    Public Sub Get_data()
        Try
            ' Clearing first stops a reload from adding the same rows a second time.
            dsdaten.Clear()
            sql = "Select * from DBConnection_Umleitung"
            dadaten = New SqlDataAdapter(sql, Connectionstring)
            dadaten.Fill(dsdaten, "dbconn")
        Catch ex As Exception
            MsgBox("Felher: " & ex.Message)
        End Try
    End Sub
    Public Sub Update_Daten()
        Dim cb As SqlCommandBuilder
        Try
            ' The builder creates insert, update and delete commands from the Select, so the table
            ' needs a primary key.
            cb = New SqlCommandBuilder(dadaten)
            dadaten.Update(dsdaten, dsdaten.Tables(0).TableName)
            MsgBox("Änderungen wurden gespeichert")
        Catch ex As Exception
            MsgBox("Felher: " & ex.Message)
        End Try
    End Sub
End Class
