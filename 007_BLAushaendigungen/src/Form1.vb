' Loads the rows of a check procedure into a grid without blocking the window, and can export
' those rows to an Excel file that it then opens. A toolbar click starts a background thread in
' Get_Data. That thread shows a progress window on the UI thread, runs Generic_Select off it, and
' then returns to the UI thread to bind the grid and close the progress window. The export reads
' whatever table the grid is currently bound to.
Imports System.Data.SqlClient

Public Class Form1

    Dim th As System.Threading.Thread
    Private Sub BeendenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
    ''' <summary>
    ''' Runs the check procedure and returns its rows; on failure the message is shown and the
    ''' table is returned empty.
    ''' </summary>
    Private Function Generic_Select() As DataTable

        Dim sqlCom As New SqlCommand
        Dim sqlConn As New SqlConnection(sConnectionString)
        sqlCom.Connection = sqlConn
        ' The timeout is in seconds, so the procedure may run up to 200 seconds before Fill
        ' throws.
        sqlCom.CommandTimeout = 200
        sqlCom.CommandText = "sp_check_mail_blversand"
        sqlCom.CommandType = CommandType.StoredProcedure

        Dim result As New DataTable
        ' The result is assigned before Fill, so the caller always receives this same table, even
        ' when Fill fails.
        Generic_Select = result

        Dim sqlDap As New SqlDataAdapter(sqlCom)
        Try

            ' Fill opens the closed connection itself and closes it again afterwards.
            sqlDap.Fill(result)

        Catch ex As Exception
            MsgBox(ex.Message)

        Finally
            sqlCom.Dispose()
            sqlDap.Dispose()
        End Try
    End Function

    Private Sub Get_Data()

        Try
            Dim f As frmFortschritt = Nothing
            ' This runs on a background thread; the windows and the grid belong to the UI thread.
            Me.Invoke(New MethodInvoker(Sub()
                                            f = New frmFortschritt
                                            f.Show()
                                            f.Refresh()
                                        End Sub))
            Dim dt As DataTable = Generic_Select()
            Me.Invoke(New MethodInvoker(Sub()
                                            ' Clearing the source first drops the old binding
                                            ' before the new table is attached.
                                            DokList.DataSource = Nothing
                                            DokList.DataSource = dt
                                            DokList.DataMember = dt.TableName
                                            f.Close()
                                        End Sub))
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Me.Close()
    End Sub

    Private Sub TSBtnExcelExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnExcelExport.Click

        Me.Cursor = Cursors.WaitCursor
        Dim sFile As String = System.IO.Path.GetRandomFileName()
        ' GetRandomFileName returns a name such as "abcdefgh.xyz", and cutting the last four
        ' characters leaves "abcdefgh".
        sFile = sFile.Substring(0, Len(sFile) - 4)
        sFile = "h:\tssettings\" & sFile
        Dim mXLSLib As New XLSLib.clsXLSLib
        mXLSLib.Write_Excel(sFile, DokList.DataSource)
        Dim sFileXLS As String = sFile & ".xls"
        ' The renamed file gets an .xls extension, so Process.Start opens it with the program
        ' registered for that type.
        Rename(sFile, sFileXLS)
        System.Diagnostics.Process.Start(sFileXLS)
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        ' Each click starts a new thread. As a background thread, it does not keep the process
        ' alive once the window closes.
        th = New System.Threading.Thread(AddressOf Get_Data)
        th.IsBackground = True
        th.Start()
    End Sub
End Class
