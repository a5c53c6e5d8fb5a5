Public Class Form1
    Private db As New DatabaseAccess
    ' valuenr of the takeover parameters kept by dbo.sp_vorlagenuebernahme (table
    ' vorlagenuebernahme_parameter): the folder the Office templates are taken from, and the
    ' folder the taken-over files are kept in.
    Private Const Quellverzeichnis As Integer = 1
    Private Const Sicherungsverzeichnis As Integer = 2

    Private Sub SchliessenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SchliessenToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        db.Connectionstring = System.Configuration.ConfigurationManager.ConnectionStrings("EDOKA").ConnectionString
        ' get_rundaten fills the runs into this set.
        db.dsdaten = New DataSet
        txtQuellverzeichnis.Text = db.Get_Parameter(Quellverzeichnis)
        txtSicherungsverzeichnis.Text = db.Get_Parameter(Sicherungsverzeichnis)
        db.get_rundaten(lbLaeufe)
    End Sub

    Private Sub SpeichernToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SpeichernToolStripMenuItem.Click
        db.Save_Parameter(Quellverzeichnis, txtQuellverzeichnis.Text)
        db.Save_Parameter(Sicherungsverzeichnis, txtSicherungsverzeichnis.Text)
    End Sub

    Private Sub lbLaeufe_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbLaeufe.SelectedIndexChanged
        If lbLaeufe.SelectedItem Is Nothing Then Exit Sub
        ' An entry reads "nr:text"; the run's number is the part before the first colon.
        Dim nr As String = lbLaeufe.SelectedItem.ToString.Split(":"c)(0)
        txtJournal.Text = db.Get_Journal(nr)
        txtUebernahmejournal.Text = db.Get_Uebernahmejournal(nr)
    End Sub
End Class
