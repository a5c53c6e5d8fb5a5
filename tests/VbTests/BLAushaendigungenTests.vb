Imports System.Data.SqlClient
Imports System.IO
Imports NPOI.SS.UserModel

Public Class BLAushaendigungenTests
    ''' <summary>
    ''' Exportieren deletes and recreates this folder before every export, so afterwards it holds
    ''' exactly the one file the click wrote; the path is used as written.
    ''' </summary>
    Private Shared ReadOnly ExportDir As String = "h:/tssettings"

    ' "Daten aufbereiten" as the user clicks it; the rows arrive from the program's background thread,
    ' which may touch no window itself.
    Private Shared Function Aufbereiten() As BLAushaendigungen.Form1
        Dim frm As New BLAushaendigungen.Form1
        frm.Show()
        ' With this flag on, any window access from the program's background thread throws, so the
        ' test fails if the rows are bound off the UI thread; the Finally turns it off again even
        ' when the wait fails.
        Control.CheckForIllegalCrossThreadCalls = True
        Try
            frm.ToolStripButton2.PerformClick()
            Dim until = Now.AddSeconds(30)
            ' The wait ends only once the grid has a data source and no progress window is left
            ' open; Pump lets posted work run, and the assert fails the test after 30 seconds.
            While frm.DokList.DataSource Is Nothing OrElse Application.OpenForms.OfType(Of BLAushaendigungen.frmFortschritt).Any()
                Assert.True(Now < until, "no data")
                Pump()
            End While
        Finally
            Control.CheckForIllegalCrossThreadCalls = False
        End Try
        Return frm
    End Function

    ' "Daten nach Excel Exportieren": the one .xls written, read back (the hand-off to the system, which
    ' Mono refuses for a file that is not executable, may fail).
    Private Shared Function Exportieren(frm As BLAushaendigungen.Form1) As ISheet
        If Directory.Exists(ExportDir) Then Directory.Delete(ExportDir, True)
        Directory.CreateDirectory(ExportDir)
        ' The click may throw Win32Exception when it hands the file to the system; it is ignored,
        ' and the file is looked for either way.
        Try
            frm.TSBtnExcelExport.PerformClick()
        Catch ex As ComponentModel.Win32Exception
        End Try
        ' Single fails when no file or more than one file was written.
        Dim file = Directory.GetFiles(ExportDir).Single()
        Assert.EndsWith(".xls", file)
        Using s = IO.File.OpenRead(file)
            Return New NPOI.HSSF.UserModel.HSSFWorkbook(s).GetSheetAt(0)
        End Using
    End Function

    ''' <summary>
    ''' Turns a cell back into a value comparable with the table's: a missing cell becomes DBNull,
    ''' since the writer creates no cell for DBNull; a date-formatted number becomes a Date; any
    ''' other number becomes a Double.
    ''' </summary>
    Private Shared Function Value(c As ICell) As Object
        If c Is Nothing Then Return DBNull.Value
        If c.CellType = CellType.String Then Return c.StringCellValue
        If DateUtil.IsCellDateFormatted(c) Then Return c.DateCellValue
        Return c.NumericCellValue
    End Function

    <Fact>
    Public Sub OutstandingMailingsAreListedExportedAndTheWindowCloses()
        Db("delete from bl_versand; insert into bl_versand (dokumentid, bezeichnung, partnernr, partnername, versand_am, quittung_am, mitarbeiter) values " &
           "('D2', 'Kreditvertrag', 4711, 'Muster Hans', '2026-11-02 10:00', null, 'u1'), " &
           "('D1', 'Depotauszug', 4712, null, '2026-11-01 09:30', null, 'u2'), " &
           "('D3', 'Kontoauszug', 4713, 'Huber Eva', '2026-11-01 09:00', '2026-11-05', 'u1'), " &
           "('D4', 'Offerte', 4714, 'Keller Urs', null, null, 'u1')")
        Dim frm = Aufbereiten()
        Dim dt = CType(frm.DokList.DataSource, DataTable)
        ' Only rows with a mailing date and no receipt are expected: D3 has a receipt and D4 has
        ' no versand_am. D1 is expected before D2 although D2 was inserted first.
        Assert.Equal({"D1", "D2"}, dt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("dokumentid"))))
        Assert.Equal(2, frm.DokList.Rows.Count)

        Dim sheet = Exportieren(frm)
        ' LastRowNum is zero-based and row 0 is the header, so it equals the data row count, e.g.
        ' 2 for D1 and D2.
        Assert.Equal(dt.Rows.Count, sheet.LastRowNum)
        For c = 0 To dt.Columns.Count - 1
            Assert.Equal(dt.Columns(c).ColumnName, sheet.GetRow(0).GetCell(c).StringCellValue)
            For r = 0 To dt.Rows.Count - 1
                Dim v = dt.Rows(r)(c)
                ' Integer columns are compared as Double because the writer stores every number as
                ' a double, e.g. partnernr 4712 becomes 4712.0. D1's null partnername comes back
                ' as DBNull.
                Assert.Equal(If(TypeOf v Is Integer, CDbl(v), v), Value(sheet.GetRow(r + 1).GetCell(c)))
            Next
        Next

        frm.ToolStripButton1.PerformClick()
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub NothingOutstandingGivesAnEmptyListAndAHeaderOnlyFile()
        ' The only row has a receipt, so nothing is outstanding.
        Db("delete from bl_versand; insert into bl_versand (dokumentid, versand_am, quittung_am) values ('D3', '2026-11-01', '2026-11-05')")
        Dim frm = Aufbereiten()
        Assert.Equal(0, frm.DokList.Rows.Count)
        Dim sheet = Exportieren(frm)
        ' LastRowNum 0 means the file holds the header row alone.
        Assert.Equal(0, sheet.LastRowNum)
        Assert.Equal("dokumentid", sheet.GetRow(0).GetCell(0).StringCellValue)
        frm.Close()
    End Sub
End Class
