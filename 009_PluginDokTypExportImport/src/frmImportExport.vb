Public Class frmImportExport
    Private db As New DatabaseAccess

    Private Sub SchliessenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SchliessenToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub frmImportExport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_Dokumenttypen()
    End Sub

    Private Sub Load_Dokumenttypen()
        ' The checks leave a table "Dokumenttypen" with other columns in dsDaten; the list gets a
        ' fresh one.
        db.dsDaten.Tables.Clear()
        db.Get_Dokumenttypen()
        lbDokumenttypen.DataSource = Nothing
        If Not db.dsDaten.Tables.Contains("Dokumenttypen") Then Exit Sub
        Dim typen As DataTable = db.dsDaten.Tables("Dokumenttypen")
        ' The second column is the unnamed expression "number name".
        lbDokumenttypen.DisplayMember = typen.Columns(1).ColumnName
        lbDokumenttypen.ValueMember = "dokumenttypnr"
        lbDokumenttypen.DataSource = typen
    End Sub

    Private Sub ExportierenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportierenToolStripMenuItem.Click
        If lbDokumenttypen.SelectedValue Is Nothing Then Exit Sub
        Dim nr As Integer = CInt(lbDokumenttypen.SelectedValue)
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' The type's whole row, written as DataSet XML.
        db.Get_Tabledata("Select * from dokumenttyp where dokumenttypnr=" & nr.ToString, "dokumenttyp")
        db.dsDaten.WriteXml(SaveFileDialog1.FileName)
        MsgBox("Dokumenttyp " & lbDokumenttypen.Text.Trim & " exportiert nach " & SaveFileDialog1.FileName)
    End Sub

    Private Sub ImportierenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportierenToolStripMenuItem.Click
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim datei As New DataSet
        datei.ReadXml(OpenFileDialog1.FileName)
        Dim quelle As DataRow = datei.Tables(0).Rows(0)
        ' A type of the same name in this database refuses the import.
        Dim vorhanden As String = db.CheckDokType(quelle("bezeichnung").ToString)
        If vorhanden <> "" Then
            MsgBox("Der Dokumenttyp ist bereits vorhanden: " & vorhanden)
            Exit Sub
        End If
        Dim nr As Integer = db.Get_DBkey("dokumenttyp")
        If nr = 0 Then
            MsgBox("Für den Dokumenttyp gibt es keine neue Nummer.")
            Exit Sub
        End If
        ' The empty selection gives this database's columns; the row takes the file's values
        ' and the new number.
        db.Get_Tabledata("Select * from dokumenttyp where 1=0", "dokumenttyp")
        Dim ziel As DataTable = db.dsDaten.Tables("dokumenttyp")
        Dim neu As DataRow = ziel.NewRow
        For Each spalte As DataColumn In ziel.Columns
            If quelle.Table.Columns.Contains(spalte.ColumnName) Then neu(spalte) = quelle(spalte.ColumnName)
        Next
        neu("dokumenttypnr") = nr
        ziel.Rows.Add(neu)
        db.Update_data()
        Dim ergebnis As String = db.CheckDokType(nr)
        If ergebnis = "" Then
            MsgBox("Der Dokumenttyp konnte nicht importiert werden.")
        Else
            MsgBox("Dokumenttyp importiert: " & ergebnis)
        End If
        Load_Dokumenttypen()
    End Sub
End Class
