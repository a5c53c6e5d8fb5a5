Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports Plugin_FiVo

Public Class FiVoTests
    ' h:\edoka\dokumente (second application row) under MONO_IOMAP=all.
    Private Shared ReadOnly Folder As String = Path.Combine("h:", "edoka", "dokumente")

    Private Shared Function Open() As frmData
        Db("delete from dokument where dokumentid like 'FIVO%'")
        ' FIVO3 belongs to user 9999 and is not expected in the list. The array passed as @inhalt
        ' gives FIVO1 and FIVO2 the same three bytes.
        Db("insert into dokument (dokumentid, mitarbeiternr, dokumentname, mutiert_am, dokument) values " &
           "('FIVO1', 3003, 'fivo1.docx', '2020-01-01', @inhalt), ('FIVO2', 3003, 'fivo2.docx', '2020-01-01', @inhalt), ('FIVO3', 9999, 'x.docx', null, null)", {1, 0, 2})
        Directory.CreateDirectory(Folder)
        Return CType(OpenInHost(New EdokaPlugin(), "3003"), frmData)
    End Function

    <Fact>
    Public Sub ListShowsTheUsersDocumentsAndAnzeigenWritesTheViewFile()
        Dim frm = Open()
        Assert.Equal({"FIVO1", "FIVO2"}, frm.C1Daten.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Dokumentid").Value)))
        ' Removes older view files so that Single later finds only the one just written.
        For Each f In Directory.GetFiles(Folder, "View_*") : File.Delete(f) : Next

        ' Bookmark 1 selects the FIVO2 row.
        frm.C1Daten.Bookmark = 1
        frm.DokumentAnzeigenToolStripMenuItem.PerformClick()
        Dim view = Directory.GetFiles(Folder, "View_*").Single()
        ' The name is View_, 14 digits, then the document's stored name.
        Assert.Matches("View_\d{14}_fivo2\.docx$", view)
        Assert.Equal({1, 0, 2}, File.ReadAllBytes(view))
        frm.MdiParent.Close()
    End Sub

    ' "Dokument bearbeiten" writes the file and hands it to Office (refused here), then WordLib
    ' watches it as Open_Excel does next: once the watcher reports the window gone, a changed
    ' file is stored back, an unchanged one deleted; the list is refreshed either way.
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub BearbeitenStoresAChangedFileBackAndDiscardsAnUnchangedOne(changed As Boolean)
        Dim frm = Open()
        Dim file1 = Path.Combine(Folder, "fivo1.docx")
        frm.C1Daten.Bookmark = 0
        ' The hand-off to Office throws "Access denied", but the file has already been written
        ' with the stored bytes.
        Assert.Equal("Access denied", Assert.Throws(Of ComponentModel.Win32Exception)(Sub() frm.DokumentBearbeitenToolStripMenuItem.PerformClick()).Message)
        Assert.Equal({1, 0, 2}, File.ReadAllBytes(file1))
        ' wl is read by reflection, and Control_Word is invoked directly to start the watch the
        ' refused launch did not reach.
        Dim wl = GetType(frmData).GetProperty("wl", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)
        ' The old data source is kept to prove the refresh replaced it.
        Dim table = frm.C1Daten.DataSource
        GetType(WordLib).GetMethod("Control_Word", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(wl, Nothing)
        If changed Then
            File.WriteAllBytes(file1, {7, 7})
            ' Moving the write time 10 seconds ahead makes the change visible even within one
            ' clock tick.
            File.SetLastWriteTime(file1, Now.AddSeconds(10))
        End If

        Dim until = Now.AddSeconds(10)
        ' Pumps messages for up to 10 seconds until the watcher removes the file.
        While File.Exists(file1) AndAlso Now < until
            Application.DoEvents()
        End While
        Pump()
        Assert.False(File.Exists(file1))
        Assert.NotSame(table, frm.C1Daten.DataSource)
        ' The changed case expects content 0707 and a fresh stamp; the unchanged case expects
        ' 010002 and the old mutiert_am.
        Assert.Equal(If(changed, "0707 true", "010002 false"), Db("select encode(dokument, 'hex') || ' ' || (mutiert_am > now() - interval '1 minute') from dokument where dokumentid = 'FIVO1'"))
        ' The refreshed grid row shows the mutiert_am now stored.
        Assert.Equal(CDate(Db("select mutiert_am from dokument where dokumentid = 'FIVO1'")), frm.C1Daten.Rows(0).Cells("Mutiert am").Value)
        frm.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub AnzeigenOfADocumentWithoutContentWritesNoFile()
        Dim frm = Open()
        ' The content is removed after the list has loaded.
        Db("update dokument set dokument = null where dokumentid = 'FIVO2'")
        For Each f In Directory.GetFiles(Folder, "View_*") : File.Delete(f) : Next
        frm.C1Daten.Bookmark = 1
        frm.DokumentAnzeigenToolStripMenuItem.PerformClick()
        Assert.Empty(Directory.GetFiles(Folder, "View_*"))
        frm.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub FilenamesFollowTheApplicationRow()
        ' The window is opened and closed once before the DivFnkt calls below.
        Open().MdiParent.Close()
        Assert.Equal(".\h:\edoka\dokumente\a.docx", Globals.DivFnkt.Get_Filename("a.docx", ""))
        ' Both results expect the text after the last backslash, or the whole name when there is
        ' no backslash.
        Assert.Equal("b.doc", Globals.DivFnkt.ExtractFilename("X:\a\b.doc"))
        Assert.Equal("b.doc", Globals.DivFnkt.ExtractFilename("b.doc"))
    End Sub
End Class
