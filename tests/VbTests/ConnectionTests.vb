Imports System.Data.SqlClient
Imports Plugin_Connection

Public Class ConnectionTests
    Private Shared Function Open() As Form1
        ' OpenInHost returns the plugin's single MDI child; "4711" is the user expected later in
        ' mutierer.
        Return CType(OpenInHost(New EdokaConnectionPlugin(), "4711"), Form1)
    End Function

    <Fact>
    Public Sub RowsAddedAndEditedInTheGridAreSaved()
        Db("delete from dbconnection_umleitung; insert into dbconnection_umleitung (quelle, ziel, mutierer, aktiv) values ('alt', 'ziel0', 1, true), ('still', null, 1, true)")
        ' 'still' gets a known mutiert_am so the test can later show it was left untouched.
        Db("update dbconnection_umleitung set mutiert_am = '2020-01-02' where quelle = 'still'")
        Dim frm = Open()
        Dim grid = frm.C1Daten
        Assert.Equal(2, grid.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
        ' Finds the one grid row whose quelle cell equals the given text; calling Equals on the
        ' string tolerates DBNull in a cell.
        Dim row = Function(quelle As String) grid.Rows.Cast(Of DataGridViewRow).Single(Function(r) quelle.Equals(r.Cells("quelle").Value))

        ' cells entered and left unchanged leave their row as it was
        For Each column In {"quelle", "ziel"}
            ' Entering and leaving a cell without typing must not mark the row as modified;
            ' 'still' later keeps mutierer 1 and its old mutiert_am.
            grid.CurrentCell = row("still").Cells(column)
            grid.BeginEdit(False)
            grid.EndEdit()
        Next
        grid.CurrentCell = row("alt").Cells("ziel")
        grid.BeginEdit(False)
        grid.EditingControl.Text = "ziel1"
        grid.EndEdit()
        ' a new row, added as the grid adds it to its table
        Dim rows = CType(frm.BindingContext(grid.DataSource), CurrencyManager)
        ' AddNew through the CurrencyManager adds to the bound table the way the grid's new row
        ' does, without typing into the grid.
        rows.AddNew()
        CType(rows.Current, DataRowView)("quelle") = "neu"
        rows.EndCurrentEdit()

        Dim shown = Dialogs.Answering(Sub() frm.SpeichernToolStripMenuItem.PerformClick())
        Assert.Equal({"Änderungen wurden gespeichert"}, shown)
        ' Comparing mutiert_am with now() minus a minute is true only if the save stamped the row
        ' during this test.
        Assert.Equal("ziel1|4711|true", Db("select ziel || '|' || mutierer || '|' || (mutiert_am > now() - interval '1 minute') from dbconnection_umleitung where quelle = 'alt'"))
        Assert.Equal("1|2020-01-02 00:00:00|null", Db("select mutierer || '|' || mutiert_am || '|' || coalesce(ziel, 'null') from dbconnection_umleitung where quelle = 'still'"))
        ' The new row is expected to have mutierer 4711, aktiv true, and a mutiert_am equal to its
        ' erstellt_am.
        Assert.Equal("4711|true|true", Db("select mutierer || '|' || aktiv || '|' || (erstellt_am > now() - interval '1 minute' and mutiert_am = erstellt_am) from dbconnection_umleitung where quelle = 'neu'"))
        frm.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub ARefusedChangeOrLoadShowsTheDatabasesMessage()
        Db("delete from dbconnection_umleitung; insert into dbconnection_umleitung (quelle) values ('alt')")
        Dim frm = Open()
        Dim rows = CType(frm.BindingContext(frm.C1Daten.DataSource), CurrencyManager)
        rows.AddNew()
        ' 300 characters exceed the column's character varying(255), so the database refuses the
        ' insert; the count staying at 1 shows nothing was saved.
        CType(rows.Current, DataRowView)("quelle") = New String("x"c, 300)
        rows.EndCurrentEdit()
        Dim shown = Dialogs.Answering(Sub() frm.SpeichernToolStripMenuItem.PerformClick())
        Assert.StartsWith("Felher: ", shown.Single())
        Assert.Contains("character varying(255)", shown.Single())
        Assert.Equal(1L, Db("select count(*) from dbconnection_umleitung"))
        frm.MdiParent.Close()

        ' A table that cannot be read: its message, and the window opens empty, with no error left to the host.
        Dim unhandled As Exception = Nothing
        ' Records any exception that reaches Application.ThreadException, so the test can assert
        ' that the failed load left none to the host.
        Dim handler As Threading.ThreadExceptionEventHandler = Sub(o, e) unhandled = e.Exception
        AddHandler Application.ThreadException, handler
        ' Renaming the table makes loading fail; the Finally renames it back so later tests find
        ' it.
        Db("alter table dbconnection_umleitung rename to dbconnection_weg")
        Try
            ' Open runs inside Answering because the error box appears while the window opens.
            shown = Dialogs.Answering(Sub() frm = Open())
            Assert.StartsWith("Felher: ", shown.Single())
            Assert.Null(unhandled)
            ' A null DataSource means the window opened empty.
            Assert.Null(frm.C1Daten.DataSource)
            frm.MdiParent.Close()
        Finally
            Db("alter table dbconnection_weg rename to dbconnection_umleitung")
            RemoveHandler Application.ThreadException, handler
        End Try
    End Sub
End Class
