''' <summary>
''' Grid window for documents. On load it sets the shared connection string, reads application data
''' and fills the grid through refresh_data. The menu items act on the selected row's document: one
''' shows it, the other opens it in Excel through WordLib. WordLib's saved and not-saved events
''' reload the grid and restore the previous row. A mouse press moves the current row to the clicked
''' row, so menu actions use that row.
''' </summary>
Public Class frmData
    Private WithEvents wl As New WordLib
    Dim dbc As New DB_Connection
    Dim daten As New DocumentDatabase
   
    Private Sub frmData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        conn.sConnectionString = sConnectionstring
        daten.Get_Applikationsdaten()
        AppldataRow = 1
        refresh_data()
    End Sub
    Public Sub refresh_data()
        daten.Get_data()

        C1Daten.DataSource = daten.dsDaten.Tables(0)
        C1Daten.DataMember = daten.dsDaten.Tables(0).TableName

        ' Autosizing errors are ignored, so a failed resize does not stop the grid from loading.
        Try
            For x As Integer = 0 To C1Daten.Splits(0).DisplayColumns.Count - 1
                C1Daten.Splits(0).DisplayColumns(x).AutoSize()
            Next
        Catch

        End Try
    End Sub

    Private Sub DokumentAnzeigenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DokumentAnzeigenToolStripMenuItem.Click
        DivFnkt.show_office(CStr(C1Daten.Columns("Dokumentid").Value), Me)

    End Sub

    Private Sub DokumentBearbeitenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DokumentBearbeitenToolStripMenuItem.Click
        Dim dok As New edokadb.clsDokument
        dok.cpMainConnectionProvider = conn
        ' SelectOne loads the record for this id, which supplies the file name passed to
        ' Open_Excel.
        dok.sDokumentid = New System.Data.SqlTypes.SqlString(CStr(C1Daten.Columns("Dokumentid").Value))

        dok.SelectOne()
        wl.DokumentID = dok.sDokumentid.Value
        wl.Open_Excel(DivFnkt.Get_Filename(dok.sDokumentname.ToString, ""), dok.sDokumentid.ToString)
    End Sub

    Sub msg_saved() Handles wl.Dokument_now_Saved
        ' The current row is saved before rebinding and restored afterwards; CInt expects an
        ' integer bookmark.
        Dim LastRow As Object = C1Daten.Bookmark
        refresh_data()
        C1Daten.Bookmark = CInt(LastRow)

    End Sub
    Sub Msg_Not_Saved() Handles wl.Dokument_Not_Saved
        Try
            Dim LastRow As Object = C1Daten.Bookmark
            refresh_data()
            C1Daten.Bookmark = CInt(LastRow)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub C1Daten_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1Daten.MouseDown
        Label1.Text = ""
        ' The row index is set first, then its bookmark, so the Columns(...).Value reads in the
        ' menu handlers use the clicked row.
        C1Daten.Bookmark = C1Daten.RowContaining(e.Y)
        C1Daten.Bookmark = C1Daten.RowBookmark(C1Daten.RowContaining(e.Y))
    End Sub

  
    Private Sub SchliessenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SchliessenToolStripMenuItem.Click
        Me.Close()
    End Sub
End Class
