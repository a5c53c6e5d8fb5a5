Imports System.Data.SqlClient
Imports Plugin_Docm_Settings

Public Class DocmSettingsTests
    ' Type 90501 (with DOCM definition) has statuses 90501 and 90502; 90502 has one DOCM row.
    Private Shared Function Open() As FrmDocmSettings
        ' Deletes run from dokumentstatus_docm up to dokumenttyp, then the inserts run the other
        ' way. 90501 is active and has a DOCM definition, 90502 is inactive without one, and 90503
        ' has aktiv null. Status 90502 is inserted before 90501 so that the expected display order
        ' cannot simply follow insertion.
        Db("delete from dokumentstatus_docm where dokumentstatusnr between 90501 and 90502;" &
           "delete from dokumentstatus where dokumentstatusnr between 90501 and 90502;" &
           "delete from status_bezeichnung where status_bezeichnungnr between 90501 and 90502;" &
           "delete from dokumentstatus_docm_definition where dokumenttypnr between 90501 and 90503;" &
           "delete from dokumenttyp where dokumenttypnr between 90501 and 90503;" &
           "insert into dokumenttyp (dokumenttypnr, bezeichnung, aktiv) values (90501, 'zzDocm Brief', 1), (90502, 'zzDocm inaktiv', 0), (90503, 'zzDocm ohne', null);" &
           "insert into dokumentstatus_docm_definition values (90501);" &
           "insert into status_bezeichnung values (90501, 'Entwurf'), (90502, 'Freigegeben');" &
           "insert into dokumentstatus values (90502, 90501, 90502, 2, 1, 1), (90501, 90501, 90501, 1, 1, 1);" &
           "insert into dokumentstatus_docm (dokumentstatusnr, bezeichnung, wert, aktiv) values (90502, 'Vorlage', 'alt.docm', 1)")
        Dim frm = CType(OpenInHost(New DocmSettingsPlugin(), "4711"), FrmDocmSettings)
        ' Selecting the type loads its statuses; Pump lets the selection and binding events run.
        frm.lbDokumenttypen.SelectedValue = 90501
        Pump()
        ' Row 1 is Freigegeben (status 90502); making it current loads its single DOCM row into
        ' dgDocm.
        frm.dgStatus.CurrentCell = frm.dgStatus.Rows(1).Cells("bezeichnung")
        Pump()
        Return frm
    End Function

    Private Shared Function Types(frm As FrmDocmSettings) As String
        ' Keeps only the names starting with zzDocm, so other types in the database do not affect
        ' the result.
        Return String.Join(",", frm.lbDokumenttypen.Items.Cast(Of DataRowView).Select(Function(r) CStr(r("bezeichnung"))).Where(Function(s) s.StartsWith("zzDocm")))
    End Function

    ' The selected type and the statuses shown for it.
    Private Shared Function Shown(frm As FrmDocmSettings) As String
        Dim typ = CType(frm.lbDokumenttypen.SelectedItem, DataRowView)
        ' Builds "type:status,status…", skipping the grid's new-row placeholder; the part before
        ' the colon is empty when no type is selected.
        Return If(typ Is Nothing, "", CStr(typ("bezeichnung"))) & ":" & String.Join(",", frm.dgStatus.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells("bezeichnung").Value)))
    End Function

    Private Shared Function FirstTypeAndItsStatuses(frm As FrmDocmSettings) As String
        Dim first = CType(frm.lbDokumenttypen.Items(0), DataRowView)
        ' Computes the same string from the database for the first listed type: its active
        ' statuses ordered by statustyp, then reihenfolge, with coalesce giving "" when there are
        ' none.
        Return CStr(first("bezeichnung")) & ":" & CStr(Db("select coalesce(string_agg(b.bezeichnung, ',' order by s.statustyp, s.reihenfolge), '') from dokumentstatus s join status_bezeichnung b using (status_bezeichnungnr) where s.aktiv = 1 and s.dokumenttypnr = " & CStr(first("dokumenttypnr"))))
    End Function

    <Fact>
    Public Sub DocmRowsOfAStatusAreEditedAndSaved()
        Dim frm = Open()
        ' Statustyp 1 comes before 2 even though Freigegeben was inserted first.
        Assert.Equal({"Entwurf|1", "Freigegeben|2"}, frm.dgStatus.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("bezeichnung").Value & "|" & r.Cells("statustyp").Value))
        Dim grid = frm.dgDocm
        Assert.Equal("alt.docm", grid.Rows(0).Cells("wert").Value)

        ' a cell entered and left unchanged leaves its row as it was; a changed one stamps it
        grid.CurrentCell = grid.Rows(0).Cells("wert")
        grid.BeginEdit(False)
        grid.EndEdit()
        ' After the unchanged edit, mutiert_am is still DBNull, so the row was not stamped.
        Assert.IsType(Of DBNull)(CType(grid.Rows(0).DataBoundItem, DataRowView)("mutiert_am"))
        ' The current cell is still wert, so this second edit changes the same cell.
        grid.BeginEdit(False)
        grid.EditingControl.Text = "neu.docm"
        grid.EndEdit()
        Dim rows = CType(frm.BindingContext(grid.DataSource), CurrencyManager)
        rows.AddNew()
        CType(rows.Current, DataRowView)("bezeichnung") = "Makro"
        rows.EndCurrentEdit()

        Dim shown = Dialogs.Answering(Sub() frm.SpeichernToolStripMenuItem.PerformClick())
        Assert.Equal({"Änderungen wurden gespeichert"}, shown)
        ' string_agg is ordered by bezeichnung, so Makro comes before Vorlage; coalesce turns
        ' Makro's missing wert into an empty field.
        Dim saved = "select string_agg(bezeichnung || '|' || coalesce(wert, '') || '|' || mutierer || '|' || aktiv || '|' || (mutiert_am > now() - interval '1 minute'), ',' order by bezeichnung) from dokumentstatus_docm where dokumentstatusnr = 90502"
        ' Both rows are expected to get mutierer 4711, aktiv 1 and a fresh mutiert_am, though only
        ' bezeichnung was set on Makro.
        Assert.Equal("Makro||4711|1|true,Vorlage|neu.docm|4711|1|true", Db(saved))
        ' After the save the grid still shows the two rows.
        Assert.Equal(2, grid.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
        frm.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub AllTypesOrOnlyThoseWithADocmDefinition()
        Dim frm = Open()
        ' 90503 is not in the full list, while the inactive 90502 is.
        Assert.Equal("zzDocm Brief,zzDocm inaktiv", Types(frm))
        ' Of the three test types, only 90501 has a definition row, so only it remains.
        frm.rbMitDocm.Checked = True
        Pump()
        Assert.Equal("zzDocm Brief", Types(frm))
        ' After each switch, the selection and the status grid must match the first listed type.
        Assert.Equal(FirstTypeAndItsStatuses(frm), Shown(frm))
        frm.rbAlle.Checked = True
        Pump()
        Assert.Equal("zzDocm Brief,zzDocm inaktiv", Types(frm))
        Assert.Equal(FirstTypeAndItsStatuses(frm), Shown(frm))
        frm.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub ARefusedSaveShowsTheDatabasesMessage()
        Dim frm = Open()
        Dim rows = CType(frm.BindingContext(frm.dgDocm.DataSource), CurrencyManager)
        rows.AddNew()
        ' A row with no bezeichnung; the expected message names that column, and the count of 1
        ' shows nothing was saved.
        CType(rows.Current, DataRowView)("wert") = "ohne Bezeichnung"
        rows.EndCurrentEdit()
        Dim shown = Dialogs.Answering(Sub() frm.SpeichernToolStripMenuItem.PerformClick())
        Assert.StartsWith("Felher: ", shown.Single())
        Assert.Contains("bezeichnung", shown.Single())
        Assert.Equal(1L, Db("select count(*) from dokumentstatus_docm where dokumentstatusnr = 90502"))
        frm.MdiParent.Close()
    End Sub
End Class
