' Simulates scan archiving for tests: one button turns two index files into status files with a
' timestamp per document, the other marks a document as input-archived through a stored procedure.
' The file helpers run one after the other and share VB file numbers 1 and 2. get_path derives
' every output location from the index file's directory.
Option Explicit On 
Option Strict On
Imports System.Data.SqlClient

Partial Public Class Form1

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "Windows Anwendung"
    Private Sub btnSetAusgangsarchiviert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetAusgangsarchiviert.Click
        ' Both helpers write return.txt into the same status directory, so the second call
        ' overwrites the first with the same "0".
        set_ausgangsarchivierung("k:\edoka\edkb02\status\edkneu.ind")
        set_ausgangsarchivierungbl("k:\edoka\edkb02\status\blneu.ind")
        MsgBox("Datei 'edkneu.sta' wurde generiert.")

    End Sub
    Private Sub set_ausgangsarchivierung(ByVal f As String)
        Dim zeile As String
        ' File numbers 1 and 2 are also used by set_ausgangsarchivierungbl, so both are closed
        ' before the next call, also when a record cannot be read.
        FileOpen(1, f, OpenMode.Input)
        FileOpen(2, Me.get_path(f) & "\edkneu.sta", OpenMode.Output)
        Try
            While Not EOF(1)
                ' Input reads one comma- or line-delimited field, so a value containing a comma
                ' arrives split over two reads.
                Input(1, zeile)
                If zeile = "GROUP_FIELD_NAME:NRDOC00" Then
                    Input(1, zeile)
                    ' Drops the first 18 characters of the record after the marker and then
                    ' appends a 14-digit timestamp, so a 30-character record keeps its last 12
                    ' characters and yields 12 + 14 = 26.
                    zeile = Microsoft.VisualBasic.Right(zeile, Len(zeile) - 18)
                    zeile = zeile & Format(Now, "yyyyMMddHHmmss")
                    PrintLine(2, zeile)
                End If
            End While
        Finally
            FileClose(1)
            FileClose(2)
        End Try
        FileOpen(1, Me.get_path(f) & "\return.txt", OpenMode.Output)
        PrintLine(1, "0")
        FileClose(1)

    End Sub
    Private Sub set_ausgangsarchivierungbl(ByVal f As String)
        Dim zeile As String
        FileOpen(1, f, OpenMode.Input)
        FileOpen(2, Me.get_path(f) & "\blneu.sta", OpenMode.Output)
        Try
            While Not EOF(1)
                Input(1, zeile)
                If zeile = "GROUP_FIELD_NAME:NRDOC00" Then
                    Input(1, zeile)
                    zeile = Microsoft.VisualBasic.Right(zeile, Len(zeile) - 18)
                    zeile = zeile & Format(Now, "yyyyMMddHHmmss")
                    PrintLine(2, zeile)
                End If
            End While
        Finally
            FileClose(1)
            FileClose(2)
        End Try
        FileOpen(1, Me.get_path(f) & "\return.txt", OpenMode.Output)
        PrintLine(1, "0")
        FileClose(1)
    End Sub
    ''' <summary>
    ''' Returns the trimmed path up to its last backslash, so "k:\edoka\edkb02\status\edkneu.ind"
    ''' gives "k:\edoka\edkb02\status"; a name without a backslash comes back unchanged and is then
    ''' treated as a directory.
    ''' </summary>
    Private Function get_path(ByVal f As String) As String
        Dim ret As Integer
        ret = InStrRev(f.Trim, "\")
        If ret = 0 Then
            Return f.Trim
        Else
            Return Mid(f.Trim, 1, ret - 1)
        End If

    End Function

    Private Sub SetEingangsarchiviert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetEingangsarchiviert.Click
        Dim cmd As New SqlCommand
        Dim dbConnection As New EDOKA.DB_Connection

        cmd.CommandText = "dbo.sp_edex_test_scan"
        cmd.CommandType = CommandType.StoredProcedure
        cmd.Connection = conn_edoka.scoDBConnection

        Try

            cmd.Parameters.Add(New SqlParameter("@dokumentid", SqlDbType.VarChar, 22, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, txtDokumentid.Text))
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            ' Reached only if the procedure ran without error; a failed call shows nothing and
            ' leaves the entered id in the box.
            MsgBox("Eingangsarchivierung wurde gesetzt.")
            txtDokumentid.Text = ""

        Catch ex As Exception
            'kein msgbox
        Finally
            ' Runs in every case; closing an already closed SqlConnection does nothing.
            cmd.Connection.Close()
            cmd.Dispose()
        End Try
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
#End Region
End Class
