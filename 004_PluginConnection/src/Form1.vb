' Grid editor for the table loaded by DatabaseAccess. Load binds the grid to the filled table, and
' Save writes the edits back. The insert and update events fill the audit columns with the current
' time and Mitarbeiternr, which the plugin sets before the form opens.
Imports System.Data.SqlClient

Public Class Form1
    ' Deklarationen
    Private db As New DatabaseAccess
    Private Sub SchliessenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SchliessenToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        db.Get_data()
        Try
            ' Daten für Grid zuweisen; a failed load has shown its message and leaves no table.
            C1Daten.DataSource = db.dsdaten.Tables(0)
            C1Daten.DataMember = db.dsdaten.Tables(0).TableName
        Catch : End Try
    End Sub

    Private Sub SpeichernToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SpeichernToolStripMenuItem.Click
        db.Update_Daten()
    End Sub
    Private Sub C1Daten_AfterInsert(sender As Object, e As EventArgs) Handles C1Daten.AfterInsert
        ' New rows get both timestamps, the user and aktiv=True, so the table must have these
        ' columns.
        C1Daten.Columns("erstellt_am").Value = Now
        C1Daten.Columns("mutiert_am").Value = Now
        C1Daten.Columns("mutierer").Value = Mitarbeiternr
        C1Daten.Columns("aktiv").Value = True
    End Sub

    ''' <summary>
    ''' Edits only refresh the change time and the user, so erstellt_am keeps its first value.
    ''' </summary>
    Private Sub C1Daten_AfterUpdate(sender As Object, e As EventArgs) Handles C1Daten.AfterUpdate
        C1Daten.Columns("mutiert_am").Value = Now
        C1Daten.Columns("mutierer").Value = Mitarbeiternr
    End Sub


End Class
