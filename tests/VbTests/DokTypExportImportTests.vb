Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports Plugin_DokTypExportImport

Public Class DokTypExportImportTests
    Private Shared ReadOnly Datei As String = Path.Combine(Path.GetTempPath(), "dokumenttyp.xml")

    ' Type 90901 in the list, the key of dokumenttyp at 90950; its export in Datei.
    Private Shared Function OpenAndExport() As frmImportExport
        ' Clearing the whole range 90901-90999 also removes copies made by earlier imports.
        ' Setting the key to 90950 makes the next number drawn 90951.
        Db("delete from dokumenttyp where dokumenttypnr between 90901 and 90999;" &
           "insert into dokumenttyp values (90901, 'zzDokTyp Export', 'Briefe', 1, '2024-01-02 03:04:05', null, 7);" &
           "update key_tabelle set keywert = 90950 where tabelle = 'dokumenttyp'")
        File.Delete(Datei)
        Dim frm = CType(OpenInHost(New DocumentTypeImportPlugin(), "4711"), frmImportExport)
        frm.lbDokumenttypen.SelectedValue = 90901
        ' With FileName preset, Answering accepts the save dialog as it stands.
        frm.SaveFileDialog1.FileName = Datei
        Dim shown = Dialogs.Answering(Sub() frm.ExportierenToolStripMenuItem.PerformClick())
        ' StartsWith allows for further text after the export message.
        Assert.Contains(shown, Function(s) s.StartsWith("Dokumenttyp 90901 zzDokTyp Export exportiert"))
        frm.OpenFileDialog1.FileName = Datei
        Return frm
    End Function

    Private Shared Function Listed(frm As frmImportExport) As IEnumerable(Of String)
        ' GetItemText gives the text the list displays; Trim removes its padding.
        Return frm.lbDokumenttypen.Items.Cast(Of Object).Select(Function(i) frm.lbDokumenttypen.GetItemText(i).Trim())
    End Function

    <Fact>
    Public Sub ATypeExportedIsImportedWithANewNumber()
        Dim frm = OpenAndExport()
        Assert.Contains("90901 zzDokTyp Export", Listed(frm))
        ' The original is deleted so the import does not hit the same-name check.
        Db("delete from dokumenttyp where dokumenttypnr = 90901")
        Dim shown = Dialogs.Answering(Sub() frm.ImportierenToolStripMenuItem.PerformClick())
        ' 90951 is the key 90950 plus one.
        Assert.Contains("Dokumenttyp importiert: 90951 zzDokTyp Export", shown)
        ' Every field except the number is carried over, including erstellt_am and mutierer 7
        ' rather than the importing user 4711.
        Assert.Equal("zzDokTyp Export|Briefe|1|2024-01-02 03:04:05|7", Db("select bezeichnung || '|' || beschreibung || '|' || aktiv || '|' || erstellt_am || '|' || mutierer from dokumenttyp where dokumenttypnr = 90951"))
        Assert.Contains("90951 zzDokTyp Export", Listed(frm))
        frm.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub ATypeOfTheSameNameRefusesTheImport()
        Dim frm = OpenAndExport()
        Dim shown = Dialogs.Answering(Sub() frm.ImportierenToolStripMenuItem.PerformClick())
        Assert.Contains("Der Dokumenttyp ist bereits vorhanden: 90901 zzDokTyp Export", shown)
        Assert.Equal(1L, Db("select count(*) from dokumenttyp where bezeichnung = 'zzDokTyp Export'"))
        ' The key is still 90950, so the refused import drew no key.
        Assert.Equal(90950, Db("select keywert from key_tabelle where tabelle = 'dokumenttyp'"))
        ' A name too long for this database: its message, then the import is reported as failed.
        File.WriteAllText(Datei, File.ReadAllText(Datei).Replace("zzDokTyp Export", New String("z"c, 300)))
        shown = Dialogs.Answering(Sub() frm.ImportierenToolStripMenuItem.PerformClick())
        ' Two messages are expected: the database's refusal first, then the failure note.
        Assert.Equal(2, shown.Count)
        Assert.Contains("varying(255)", shown(0))
        Assert.Equal("Der Dokumenttyp konnte nicht importiert werden.", shown(1))
        frm.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub NewKeysCountUp()
        ' Each call advances the stored key by one, and an unknown table gives 0; the calls change
        ' the key shared with the other tests.
        Dim db As New DatabaseAccess
        Dim first = db.Get_DBkey("dokumenttyp")
        Assert.Equal(first + 1, db.Get_DBkey("dokumenttyp"))
        Assert.Equal(0, db.Get_DBkey("keine_tabelle"))
    End Sub
End Class
