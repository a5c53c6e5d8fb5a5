Public Class frmBenutzer
    Private Sub SchliessenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SchliessenToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub frmBenutzer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' check_user has already decrypted the user names
        dgBenutzer.DataSource = Globals.Userdata.Tables(0)
    End Sub

    Private Sub SpeichernToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SpeichernToolStripMenuItem.Click
        ' Written encrypted as create_usertable does; the table shown stays decrypted.
        dgBenutzer.EndEdit()
        Dim tmp As DataSet = Globals.Userdata.Copy
        tmp.AcceptChanges()
        For Each uz As DataRow In tmp.Tables(0).Rows
            uz(0) = Crypto.EncryptText(uz(0).ToString, "<ENCRYPTION_KEY>")
        Next
        tmp.WriteXml(Application.StartupPath & "\users.xml")
        Globals.Userdata.AcceptChanges()
    End Sub
End Class
