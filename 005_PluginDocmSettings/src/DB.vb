' Loads document types, the active statuses of one type, and the docm rows of one status from SQL
' Server into shared DataSets, and saves edits to those docm rows. A type loader fills dsDaten,
' Get_Dokumentstatus fills dsdatenstatus for the chosen type, and Get_Dokumentstatus_docm fills
' dsdatendocm and keeps its adapter for Update_Daten, so it must run before saving. Errors are
' shown in a message box, not thrown.
Imports System.Data
Imports System.Data.ConnectionState
Imports System.Data.SqlClient
Public Class DB
    ''' <summary>
    ''' Both type loaders fill the same "Dokumenttypen" table in dsDaten, so whichever ran last
    ''' decides its rows.
    ''' </summary>
    Public dsDaten, dsdatenstatus, dsdatendocm As New DataSet
    Public dadaten, dadatendocm As SqlDataAdapter
    Private sql As String

    Public Sub Get_Dokumenttypen()

        Try
            ' Clearing first keeps a refill from adding the new rows to the previous result.
            dsDaten.Clear()
            sql = "Select dokumenttypnr, bezeichnung from dokumenttyp where aktiv=1 or aktiv = 0 order by bezeichnung"
            dadaten = New SqlDataAdapter(sql, sConnectionstring)

            dadaten.Fill(dsDaten, "Dokumenttypen")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    Public Sub Get_Dokumenttypen_mit_docm()

        Try
            dsDaten.Clear()
            ' Only types that have at least one row in Dokumentstatus_DOCM_Definition are listed.
            sql = "Select dokumenttypnr, bezeichnung FROM dbo.dokumenttyp WHERE (aktiv = 1 Or aktiv = 0) And (dokumenttypnr In (Select Dokumenttypnr frOM dbo.Dokumentstatus_DOCM_Definition)) ORDER BY bezeichnung"
            dadaten = New SqlDataAdapter(sql, sConnectionstring)

            dadaten.Fill(dsDaten, "Dokumenttypen")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    Public Sub Get_Dokumentstatus(ByVal dokumenttypnr As Integer)

        Try
            dsdatenstatus.Clear()
            sql = " SELECT dbo.dokumentstatus.dokumentstatusnr, dbo.status_bezeichnung.bezeichnung, dbo.dokumentstatus.statustyp, dbo.status_bezeichnung.status_bezeichnungnr "
            sql += " FROM dbo.dokumentstatus INNER JOIN  dbo.status_bezeichnung ON dbo.dokumentstatus.status_bezeichnungnr = dbo.status_bezeichnung.status_bezeichnungnr"
            sql = sql + " WHERE(dbo.dokumentstatus.aktiv=1 and  dbo.dokumentstatus.dokumenttypnr = " & dokumenttypnr.ToString & ") "
            ' Rows are grouped by statustyp, then ordered by reihenfolge within each group.
            sql += " ORDER BY dbo.dokumentstatus.statustyp, dbo.dokumentstatus.reihenfolge"
            dadaten = New SqlDataAdapter(sql, sConnectionstring)
            dadaten.Fill(dsdatenstatus, "DokumentStatus")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    Public Sub Get_Dokumentstatus_docm(ByVal dokumentstatusnr As Object)

        Try
            dsdatendocm.Clear()
            ' SqlCommandBuilder later builds its write commands from this query, so it selects
            ' whole rows of one table.
            sql = "Select * from dokumentstatus_docm where dokumentstatusnr=@dokumentstatusnr and aktiv=1"
            dadatendocm = New SqlDataAdapter(sql, sConnectionstring)
            ' The parameter is an Object, so AddWithValue picks the SQL type from the value's
            ' runtime type.
            dadatendocm.SelectCommand.Parameters.AddWithValue("@dokumentstatusnr", dokumentstatusnr)
            dadatendocm.Fill(dsdatendocm, "DocmDaten")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Public Sub Update_Daten()
        Try
            ' cb is not used again, but being tied to the adapter it supplies the insert, update
            ' and delete commands.
            Dim cb As New SqlCommandBuilder(dadatendocm)
            ' dsdatendocm holds only "DocmDaten", so Tables(0) is that table. If
            ' Get_Dokumentstatus_docm never ran, this fails and the error is shown.
            dadatendocm.Update(dsdatendocm, dsdatendocm.Tables(0).TableName)
            MsgBox("Änderungen wurden gespeichert")
        Catch ex As Exception
            MsgBox("Felher: " & ex.Message)
        End Try

    End Sub

End Class
