Public Class frmBenutzer
    Private Sub SchliessenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SchliessenToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub frmBenutzer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The grid holds a copy of the users (names already decrypted by check_user) rather than
        ' being bound to them: Mono's DataGridView fails when a row is added to a bound table.
        Dim users As DataTable = Globals.Userdata.Tables(0)
        For Each c As DataColumn In users.Columns
            dgBenutzer.Columns.Add(c.ColumnName, c.ColumnName)
        Next
        For Each uz As DataRow In users.Rows
            dgBenutzer.Rows.Add(uz.ItemArray)
        Next
    End Sub

    Private Sub SpeichernToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SpeichernToolStripMenuItem.Click
        dgBenutzer.EndEdit()
        Dim users As DataTable = Globals.Userdata.Tables(0)
        users.Rows.Clear()
        For Each r As DataGridViewRow In dgBenutzer.Rows
            If Not r.IsNewRow Then users.Rows.Add(r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value).ToArray())
        Next
        users.AcceptChanges()
        ' Written encrypted as create_usertable does; the table in memory stays decrypted.
        Dim tmp As DataSet = Globals.Userdata.Copy
        For Each uz As DataRow In tmp.Tables(0).Rows
            uz(0) = Crypto.EncryptText(uz(0).ToString, "<ENCRYPTION_KEY>")
        Next
        tmp.WriteXml(Application.StartupPath & "\users.xml")
    End Sub
End Class
