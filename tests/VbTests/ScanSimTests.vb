Imports System.Data.SqlClient
Imports System.IO

Public Class ScanSimTests
    ' k:\edoka\edkb02\status under MONO_IOMAP=all: folder "k:" under the working folder.
    Private Shared ReadOnly Status As String = Path.Combine("k:", "edoka", "edkb02", "status")

    ''' <summary>
    ''' Each test gets a fresh form, shown and pumped before use, and closes it itself.
    ''' </summary>
    Private Shared Function Open() As EDOKA_ScanSim.Form1
        Dim frm As New EDOKA_ScanSim.Form1
        frm.Show()
        Pump()
        Return frm
    End Function

    <Fact>
    Public Sub AusgangsarchivierungWritesTheMarkedNumbersAndReturnCode()
        Directory.CreateDirectory(Status)
        ' Marker names match by case: the lowercase "group_field_name:nrdoc00" pair is not a
        ' marker, so its value "x" must not appear; only the two NRDOC00 values, in file order,
        ' reach edkneu.sta, and KUNDE is ignored.
        File.WriteAllLines(Path.Combine(Status, "edkneu.ind"), {"GROUP_FIELD_NAME:KUNDE", "GROUP_FIELD_VALUE:4711",
            "GROUP_FIELD_NAME:NRDOC00", "GROUP_FIELD_VALUE:0000000000000000000001", "group_field_name:nrdoc00", "GROUP_FIELD_VALUE:x",
            "GROUP_FIELD_NAME:NRDOC00", "GROUP_FIELD_VALUE:0000000000000000000002"})
        ' An index file without markers gives an empty status file.
        File.WriteAllLines(Path.Combine(Status, "blneu.ind"), {"GROUP_FIELD_NAME:KUNDE", "GROUP_FIELD_VALUE:4711"})
        ' return.txt is removed so its "0" can only come from this click.
        File.Delete(Path.Combine(Status, "return.txt"))
        Dim frm = Open()

        Dim shown = Dialogs.Answering(Sub() frm.btnSetAusgangsarchiviert.PerformClick())
        frm.Close()

        ' Only one message appears, for edkneu, even though an empty blneu.sta is also written.
        Assert.Equal({"Datei 'edkneu.sta' wurde generiert."}, shown)
        Dim sta = File.ReadAllLines(Path.Combine(Status, "edkneu.sta"))
        Assert.Equal(2, sta.Length)
        ' Each line is the 22-digit number followed by a 14-digit yyyyMMddHHmmss stamp, which is
        ' then parsed from offset 22 and must fall within the last minute.
        Assert.Matches("^0000000000000000000001\d{14}$", sta(0))
        Assert.Matches("^0000000000000000000002\d{14}$", sta(1))
        Assert.InRange(Date.ParseExact(sta(0).Substring(22), "yyyyMMddHHmmss", Nothing), Now.AddMinutes(-1), Now)
        Assert.Empty(File.ReadAllLines(Path.Combine(Status, "blneu.sta")))
        Assert.Equal({"0"}, File.ReadAllLines(Path.Combine(Status, "return.txt")))
    End Sub

    <Fact>
    Public Sub EingangsarchivierungMarksTheScannedDocumentOnly()
        ' Two rows let the test show that marking one leaves the other untouched.
        Db("delete from dokument where dokumentid like 'SCANSIM%'; insert into dokument (dokumentid) values ('SCANSIM1'), ('SCANSIM2')")
        Dim frm = Open()

        frm.txtDokumentid.Text = "SCANSIM1"
        Dim shown = Dialogs.Answering(Sub() frm.SetEingangsarchiviert.PerformClick())
        Assert.Equal({"Eingangsarchivierung wurde gesetzt."}, shown)
        ' After success the Barcode-ID field is cleared for the next scan.
        Assert.Equal("", frm.txtDokumentid.Text)
        ' Only SCANSIM1 may be marked, and its eingangsarchiviert_am must be recent.
        Assert.Equal("SCANSIM1", Db("select string_agg(dokumentid, ',') from dokument where dokumentid like 'SCANSIM%' and eingangsarchiviert and eingangsarchiviert_am > now() - interval '1 minute'"))

        ' An unknown Barcode-ID changes nothing.
        Dim before = Db("select string_agg(dokumentid || eingangsarchiviert::text, ',' order by dokumentid) from dokument")
        ' The flags of every row in dokument are compared before and after, not just the SCANSIM
        ' rows.
        frm.txtDokumentid.Text = "SCANSIM9"
        Dialogs.Answering(Sub() frm.SetEingangsarchiviert.PerformClick())
        frm.Close()
        Assert.Equal(before, Db("select string_agg(dokumentid || eingangsarchiviert::text, ',' order by dokumentid) from dokument"))
    End Sub
End Class
