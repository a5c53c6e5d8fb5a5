Public Class FrmDocmSettings
    Private db As New DB
    ' The status whose DOCM rows the grid shows; a new row belongs to it.
    Private Dokumentstatusnr As Object

    Private Sub SchliessenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SchliessenToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub FrmDocmSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_Dokumenttypen()
    End Sub

    Private Sub rbMitDocm_CheckedChanged(sender As Object, e As EventArgs) Handles rbMitDocm.CheckedChanged
        ' Checking either button changes rbMitDocm, so this one handler serves both choices.
        Load_Dokumenttypen()
    End Sub

    Private Sub Load_Dokumenttypen()
        If rbMitDocm.Checked Then
            db.Get_Dokumenttypen_mit_docm()
        Else
            db.Get_Dokumenttypen()
        End If
        ' Both lists fill the same table "Dokumenttypen", so the list is bound once.
        If lbDokumenttypen.DataSource Is Nothing AndAlso db.dsDaten.Tables.Contains("Dokumenttypen") Then
            lbDokumenttypen.DisplayMember = "bezeichnung"
            lbDokumenttypen.ValueMember = "dokumenttypnr"
            lbDokumenttypen.DataSource = db.dsDaten.Tables("Dokumenttypen")
        End If
        ' Mono's list may lose its selection when the table is refilled; the first type is selected then,
        ' which shows its statuses through SelectedIndexChanged.
        If lbDokumenttypen.SelectedIndex < 0 AndAlso lbDokumenttypen.Items.Count > 0 Then
            lbDokumenttypen.SelectedIndex = 0
        Else
            Show_Dokumentstatus()
        End If
    End Sub

    Private Sub lbDokumenttypen_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbDokumenttypen.SelectedIndexChanged
        Show_Dokumentstatus()
    End Sub

    Private Sub Show_Dokumentstatus()
        Dim typ As DataRowView = TryCast(lbDokumenttypen.SelectedItem, DataRowView)
        ' The grids are bound anew to each load: Mono's grid does not follow a refilled table.
        dgStatus.DataSource = Nothing
        If typ Is Nothing Then
            db.dsdatenstatus.Clear()
        Else
            db.Get_Dokumentstatus(CInt(typ("dokumenttypnr")))
        End If
        If db.dsdatenstatus.Tables.Contains("DokumentStatus") Then
            dgStatus.DataSource = db.dsdatenstatus.Tables("DokumentStatus")
            ' A status is shown by bezeichnung and statustyp; its numbers stay hidden.
            dgStatus.Columns("dokumentstatusnr").Visible = False
            dgStatus.Columns("status_bezeichnungnr").Visible = False
        End If
        Show_Docm()
    End Sub

    Private Sub dgStatus_CurrentCellChanged(sender As Object, e As EventArgs) Handles dgStatus.CurrentCellChanged
        Show_Docm()
    End Sub

    Private Sub Show_Docm()
        Dim status As DataRowView = Nothing
        If dgStatus.CurrentRow IsNot Nothing Then status = TryCast(dgStatus.CurrentRow.DataBoundItem, DataRowView)
        dgDocm.DataSource = Nothing
        If status Is Nothing Then
            Dokumentstatusnr = Nothing
            db.dsdatendocm.Clear()
        Else
            Dokumentstatusnr = status("dokumentstatusnr")
            db.Get_Dokumentstatus_docm(Dokumentstatusnr)
        End If
        If db.dsdatendocm.Tables.Contains("DocmDaten") Then
            Dim docm As DataTable = db.dsdatendocm.Tables("DocmDaten")
            RemoveHandler docm.TableNewRow, AddressOf Docm_NewRow
            RemoveHandler docm.ColumnChanged, AddressOf Docm_ColumnChanged
            AddHandler docm.TableNewRow, AddressOf Docm_NewRow
            AddHandler docm.ColumnChanged, AddressOf Docm_ColumnChanged
            dgDocm.DataSource = docm
        End If
    End Sub

    Private Sub Docm_NewRow(sender As Object, e As DataTableNewRowEventArgs)
        ' As in the suite's other grids a new row is active and records its creation; it belongs
        ' to the chosen status (Get_Dokumentstatus_docm reads only active rows of that status).
        SetColumn(e.Row, "dokumentstatusnr", Dokumentstatusnr)
        SetColumn(e.Row, "aktiv", 1)
        SetColumn(e.Row, "erstellt_am", Now)
        SetColumn(e.Row, "mutiert_am", Now)
        SetColumn(e.Row, "mutierer", Globals.Mitarbeiternr)
    End Sub

    Private Sub Docm_ColumnChanged(sender As Object, e As DataColumnChangeEventArgs)
        ' Every edit that changes a value records change time and user; they reach the database with Speichern.
        If e.Column.ColumnName = "mutiert_am" OrElse e.Column.ColumnName = "mutierer" Then Exit Sub
        If e.Row.HasVersion(DataRowVersion.Current) AndAlso Object.Equals(e.Row(e.Column, DataRowVersion.Current), e.Row(e.Column, DataRowVersion.Proposed)) Then Exit Sub
        SetColumn(e.Row, "mutiert_am", Now)
        SetColumn(e.Row, "mutierer", Globals.Mitarbeiternr)
    End Sub

    Private Sub SetColumn(row As DataRow, column As String, value As Object)
        If row.Table.Columns.Contains(column) Then row(column) = value
    End Sub

    Private Sub SpeichernToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SpeichernToolStripMenuItem.Click
        ' The grid's open edit and new row are committed first.
        dgDocm.EndEdit()
        If dgDocm.DataSource IsNot Nothing Then BindingContext(dgDocm.DataSource).EndCurrentEdit()
        db.Update_Daten()
        ' Saved rows are read again, so that new rows carry their key for later changes.
        If Not db.dsdatendocm.HasChanges Then Show_Docm()
    End Sub
End Class
