Imports System.IO
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports Plugin_FiVo.edokadb
''' <summary>
''' Opens a document stored in the database as a local file in the application registered for it,
''' watches it until that application reports it closed, and then either writes it back or discards
''' it. Open_Excel loads the file through DocMgmt, launches it and calls Control_Word, which resets
''' Dokument_Saved and lets WATCHFILE record the file's last-write time and start WordWatch. When
''' WordWatch raises DocumentClosed, Finishing compares the new write time with that baseline and
''' runs Save_Data or Restore_Data. It then raises Dokument_now_Saved or Dokument_Not_Saved
''' according to the docsaved flag those two set. Errormessage is overwritten with a numeric step
''' code as each stage runs.
''' </summary>
Public Class WordLib
    Dim m_txtpartner As String
    Dim m_txtdokumenttyp As String
    Dim objWatcher As New IO.FileSystemWatcher()
    Private objResult As System.IO.WaitForChangedResult
    Public Event Dokument_now_Saved()
    Public Event Dokument_Not_Saved()
    ''' <summary>
    ''' Its DocumentClosed event drives Finishing, which is the only place the save-or-discard
    ''' decision is made.
    ''' </summary>
    WithEvents WordWatch As New ApplicationFileWatcher
    Dim dokudata As New clsMyDokumentDaten
    Dim Dokumentdaten As DataTable
    Dim Dokumenttyp As New clsDokumenttyp
    Dim Office_Vorlage As New clsOffice_vorlage
    Dim isactiv As Boolean
    Dim Dokument_To_Create As String
    Dim Dokument_To_Save As String
    Dim Dokument_Temp As String
    Dim Cursor_Positionieren As Boolean
    Dim IsProtected As Boolean
    Dim inEditMode As Boolean
    Dim timerloop As Integer
    Dim Word_Active As Boolean
    Dim m_DokumentID As String
    Dim m_dokumentidbr As String
    Dim m_DokumentTypnr As Long
    Dim m_DokumentFilename As String
    Dim m_DokumentDatum As Date
    Dim m_Dokumentname As String
    Dim m_CreateDoc As Boolean
    ''' <summary>
    ''' Set to False by Control_Word before watching starts; only filechange sets it back to True.
    ''' </summary>
    Dim m_document_saved As Boolean
    Dim CheckDokumentname As String
    Dim WordnewInstance As Boolean
    Dim m_sKopyDokID As String = String.Empty
    Dim OhneIDV As Boolean = False

    'OfficeMgmt
    Public IsPDF As Boolean = False

    Public IsPDFForm As Boolean = False
    Dim Excel_Dokument As Boolean
    ''' <summary>
    ''' Of these tables, Restore_Datasets writes back Save_Dokumentwerte and save_historystatus, and
    ''' Save_Doc reads the row count of Save_Dokumentbr.
    ''' </summary>
    Public Save_Dokument As New DataTable
    Public Save_Notizen As New DataTable
    Public Save_ColdIndex As DataTable
    Public Save_Dokumentwerte As DataTable
    Public Save_Dokumentzuordnungen As DataTable
    Public Save_Dokumentinfomeldungen As DataTable
    Public Save_DokumentFunktionen As DataTable
    Public save_historystatus As Integer
    Public save_dokumentersetzen As DataTable
    Public save_dokumentcoldindex As DataTable

    Public Save_Dokumentbr As New DataTable
    Public Save_Notizenbr As New DataTable
    Public Save_ColdIndexbr As DataTable
    Public Save_Dokumentwertebr As DataTable
    Public Save_Dokumentzuordnungenbr As DataTable
    Public Save_Dokumentinfomeldungenbr As DataTable
    Public Save_DokumentFunktionenbr As DataTable
    Public save_historystatusbr As Integer
    Public save_dokumentersetzenbr As DataTable
    Public save_dokumentcoldindexbr As DataTable

    Public Dokumentcoldindex_Changed As Boolean
    Public Dokumentcoldindex_changedbr As Boolean
    Public dokumentcoldindex_status As String
    Public dokumentcoldindex_statusbr As String
    Public dokumentid_changed As Boolean
    Public dokumentid_changedbr As Boolean
    Public dokumentidalt As String
    Public dokumentidaltbr As String
    Public Ersetzte_Dokumente_Reaktivieren As Boolean
    Public Ersetzte_Dokumente_Reaktivierenbr As Boolean

    Public txtBemerkung_Verantwortlicher As String
    Public save_verantwortlicher As Integer
    Public save_stv As Integer

    ''' <summary>
    ''' Baseline last-write time of the working file, taken when watching starts or when FileWatcher
    ''' is called; Finishing measures changes against it.
    ''' </summary>
    Dim Save_DateTime As Date
    Dim DocReadonly As Boolean
    Public Event OfficeFinished()

    Public send_statusmessage As Boolean

    Dim Finished As Boolean = False
    ''' <summary>
    ''' Holds the code of the last step reached rather than message text, so after a swallowed
    ''' exception it shows how far the process got.
    ''' </summary>
    Dim M_Errormessage As String

    Public bldokument As Boolean = False
    Public bldelquittungkube As Boolean = False
    Public BLQuittungstext As String = ""
    Public BLUnterschrift1 As String = ""
    Public BLUnterschrift2 As String = ""

    Public BLDel2Page As Boolean = False
    Public BLAdresse1 As String = ""
    Public BLAdresse2 As String = ""
    Public SaveBLDossier As Boolean = False

    Private savecount As Integer = 0

    ''' <summary>
    ''' True after Save_Data and False after Restore_Data; Finishing picks the event to raise from
    ''' it.
    ''' </summary>
    Private docsaved As Boolean = False

    Public Property txtPartner() As String
        Get
            Return m_txtpartner
        End Get
        Set(ByVal value As String)
            m_txtpartner = value
        End Set
    End Property

    Public Property txtDokumenttyp() As String
        Get
            Return m_txtdokumenttyp
        End Get
        Set(ByVal value As String)
            m_txtdokumenttyp = value
        End Set
    End Property


    Public Property Errormessage() As String
        Get
            Return M_Errormessage
        End Get
        Set(ByVal Value As String)
            M_Errormessage = Value
        End Set
    End Property


    Public Property Dokumenttypnr() As Long
        Get
            Return m_DokumentTypnr
        End Get
        Set(ByVal Value As Long)
            m_DokumentTypnr = Value
        End Set
    End Property


    Public Property Dokument_Saved() As Boolean
        Get
            Return m_document_saved
        End Get
        Set(ByVal Value As Boolean)
            m_document_saved = Value
        End Set
    End Property


    Public Property DokumentID() As String
        Get
            Return m_DokumentID
        End Get
        Set(ByVal Value As String)
            m_DokumentID = Value
        End Set
    End Property

    Public Property Dokumentidbr() As String
        Get
            Return m_dokumentidbr
        End Get
        Set(ByVal Value As String)
            m_dokumentidbr = Value
        End Set
    End Property


    Public Property DokumentName() As String
        Get
            Return m_Dokumentname
        End Get
        Set(ByVal Value As String)
            m_Dokumentname = Value
        End Set
    End Property


    Public Property Dokumentfilename() As String
        Get
            Return m_DokumentFilename
        End Get
        Set(ByVal Value As String)
            m_DokumentFilename = Value
        End Set
    End Property


    Public Property DokumentDatum() As Date
        Get
            Return m_DokumentDatum
        End Get
        Set(ByVal Value As Date)
            m_DokumentDatum = Value
        End Set
    End Property


    Public Property CreateDoc() As Boolean
        Get
            Return m_CreateDoc
        End Get
        Set(ByVal Value As Boolean)
            m_CreateDoc = Value
        End Set
    End Property

    Private Function StartExcel(Optional ByVal CurrentInstanz As Boolean = False)
        Try
        Catch ex As Exception

        Finally

        End Try

    End Function


    Public Sub Open_Excel(ByVal fname As String, ByVal dokumentid As String)

        Dim dm As DocMgmt = New DocMgmt()

        ' If the document cannot be fetched, the user is told and no flags, file name or watcher
        ' are set up.
        If dm.Get_From_DB(dokumentid, fname, "") = False Then
            MsgBox("Dokument kann nicht geladen werden.", MsgBoxStyle.Exclamation)
            dm = Nothing
            Exit Sub
        End If

        inEditMode = True
        Excel_Dokument = True
        Dokumentfilename = fname
        ' Together with the next pause, this delays the launch by 800 ms.
        System.Threading.Thread.Sleep(400)

        System.Threading.Thread.Sleep(400)
        DokumentName = fname
        ' Passing a file path to Process.Start opens it in whatever application is associated with
        ' its extension; Control_Word then starts watching it.
        System.Diagnostics.Process.Start(Dokumentfilename)
        Control_Word()

    End Sub

    Private Sub Control_Word()
        Dokument_Saved = False
        WATCHFILE()
    End Sub

    Private Function WATCHFILE()
        ' Any exception here is swallowed, so a failed start leaves no watcher running and only
        ' Errormessage shows the last step reached.
        Try
            '  NEUE ÜBERWACHUNG
            Errormessage = "131"
            ' Read-only documents are deleted on close without a timestamp comparison, so they
            ' need no baseline.
            If DocReadonly = False Then
                Save_DateTime = File.GetLastWriteTime(Dokumentfilename)
            End If

            ' DokumentName is replaced by the result of DivFnkt.ExtractFilename, and that value is
            ' what WordWatch is given to watch.
            DokumentName = DivFnkt.ExtractFilename(DokumentName)
            WordWatch.Filename = DokumentName
            Errormessage = "132"
            Word_Active = True

            ' The Word type is used even when the document was opened through Open_Excel.
            WordWatch.ApplicationType = ApplicationFileWatcher.appType.Word
            WordWatch.Start()
            Errormessage = "133"
            Try
                Win32API.FindWindow(Nothing, WordWatch.WindowName)
            Catch

            End Try


        Catch

        End Try

    End Function


    ''' <summary>
    ''' Runs on WordWatch.DocumentClosed and is the point where an edit session ends with a save, a
    ''' discard or a plain delete.
    ''' </summary>
    Private Sub Finishing() Handles WordWatch.DocumentClosed
        Errormessage = "134"
        objWatcher.EnableRaisingEvents = False
        Finished = True
        System.Threading.Thread.Sleep(100)
        ' For ordinary documents, a close event while doc_is_active is still True returns early
        ' and leaves WordWatch running; when bldokument is set the watcher is always stopped.
        If Not bldokument Then
            If WordWatch.doc_is_active = True Then
                Exit Sub
            Else
                WordWatch.Stopp()
            End If

        Else
            WordWatch.Stopp()
        End If
        ' If the working file is already gone, nothing is saved or restored and neither event is
        ' raised.
        If IO.File.Exists(Dokumentfilename) = False Then
            Exit Sub
        End If

        System.Threading.Thread.Sleep(400)
        ' Read-only documents are only deleted, so neither saved event is raised for them and
        ' Words.Remove is skipped.
        If DocReadonly = True Then
            Delete_File()
        Else
            Dim Func_DateTime As Date

            Errormessage = "135"
            Func_DateTime = File.GetLastWriteTime(Dokumentfilename)

            ' For example, a baseline of 10:00:00 and a write time of 10:00:02 give 2, which is
            ' not above 2, so the file is discarded; 10:00:03 gives 3 and the file is saved. When
            ' bldokument is set the file is always saved.
            Dim seconddiff As Integer = DateDiff(DateInterval.Second, Save_DateTime, Func_DateTime)
            If seconddiff > 2 Or bldokument Then        'Dokument wurde verändert (mehr als 2 Sekunden nach dem Öffnen gespeichert)
                'Temp-Doc im Ablagesystem speichern
                Save_Data()
            Else
                '**Daten wieder restoren
                Restore_Data()
            End If

            Errormessage = "138"
            Try
                ' Failures while removing the name are ignored, and the Finally block still raises
                ' exactly one of the two events.
                Words.Remove(DokumentName)
            Catch
            Finally
                Try
                    If Me.docsaved = True Then
                        RaiseEvent Dokument_now_Saved()
                    Else
                        RaiseEvent Dokument_Not_Saved()
                    End If

                Catch
                End Try

            End Try
            Errormessage = "139"
        End If
    End Sub

    ''' <summary>
    ''' Resets the baseline to the file's current write time, so only writes after this call count
    ''' as changes in Finishing.
    ''' </summary>
    Public Function FileWatcher()
        Errormessage = "140"
        Save_DateTime = File.GetLastWriteTime(Dokumentfilename)
    End Function

    ''' <summary>
    ''' Reacts only to Changed notifications: it shows the path and name and marks the document as
    ''' saved.
    ''' </summary>
    Private Sub filechange(ByVal source As Object, ByVal e As FileSystemEventArgs)
        Errormessage = "141"
        If e.ChangeType = WatcherChangeTypes.Changed Then
            MsgBox(e.FullPath & " " & e.Name, MsgBoxStyle.OkOnly)
            Dokument_Saved = True

        End If
    End Sub

    ''' <summary>
    ''' docsaved is set before anything else, so Finishing raises Dokument_now_Saved even if a later
    ''' step throws inside its own handling. The watcher is stopped before the file is uploaded and
    ''' deleted, and the record's change date is updated last.
    ''' </summary>
    Public Function Save_Data()
        Errormessage = "142"
        Me.docsaved = True
        WordWatch.Stopp()
        System.Threading.Thread.Sleep(500)
        Save_Doc()
        System.Threading.Thread.Sleep(500)
        Update_Dokumentdetails()
        Errormessage = "143"

    End Function

    ''' <summary>
    ''' Discards the session: the watcher is stopped and the local file deleted, while the stored
    ''' database copy is left untouched.
    ''' </summary>
    Public Function Restore_Data()
        Me.docsaved = False
        Errormessage = "146"
        WordWatch.Stopp()
        Restore(2)
        Errormessage = "147"
    End Function

    ''' <summary>
    ''' Whatever typ is passed, the only action is deleting the working file.
    ''' </summary>
    Public Function Restore(ByVal typ As Integer)
        Delete_File()

    End Function

    Public Function Save_Doc()
        Errormessage = "149"
        Dim dm As New DocMgmt
        ' Uploads the edited file under the current DokumentID before the local copy is removed.
        dm.Save_To_DB(Me.DokumentID, Me.Dokumentfilename)
        dm = Nothing
        Dim bl_save_document As Boolean = False
        If Me.Dokumentidbr <> "" And Me.CreateDoc = True Then
            bl_save_document = True
        End If
        If Save_Dokumentbr.Rows.Count > 0 Then
            bl_save_document = True
        End If

        ' The working file is deleted once the upload call returns; Delete_File ignores any delete
        ' error.
        Delete_File()
        Errormessage = "150"
    End Function

    ''' <summary>
    ''' Same upload as Save_Doc but for any given path. Unlike Delete_File, errors from
    ''' IO.File.Delete propagate to the caller.
    ''' </summary>
    Public Function Save_Doc_Temp(ByVal Dokumentfile As String)
        Errormessage = "151"
        Dim dm As DocMgmt = New DocMgmt()
        dm.Save_To_DB(Me.DokumentID, Dokumentfile)
        dm = Nothing
        IO.File.Delete(Dokumentfile)
        Errormessage = "152"
    End Function

    Public Function Update_Dokumentdetails()
        Errormessage = "155"

        Dim dokinfo As New clsDokument

        dokinfo.cpMainConnectionProvider = Globals.conn

        ' The Finally block below closes the shared connection even if SelectOne or Update throws.
        Globals.conn.OpenConnection()
        Try
            dokinfo.sDokumentid = DokumentID
            dokinfo.SelectOne()
            ' Only the change date is modified; the record is read first so the other fields are
            ' written back unchanged.
            dokinfo.daMutiertam = Now
            dokinfo.Update()
        Finally
            dokinfo.Dispose()
            Globals.conn.CloseConnection(True)
        End Try

        Errormessage = "156"

    End Function

    Public Function Delete_File()
        Errormessage = "157"

        ' Errors are swallowed, for example when the application still holds the file;
        ' IO.File.Delete does not throw for a file that does not exist.
        Try
            IO.File.Delete(Dokumentfilename)
        Catch

        End Try
        Errormessage = "158"

    End Function

    Public Sub Restore_Datasets()
        Errormessage = "159"
        ' The status history is restored only if restoring the values did not throw, and any
        ' exception is swallowed here after the called method has shown it in a message box.
        Try

            Restore_Dokumentwerte(Save_Dokumentwerte, DokumentID)
            Restore_Statushistory(save_historystatus, DokumentID)
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Has two modes. With CreateDoc set, it makes one stored-procedure call with fnkt 2 and
    ''' placeholder values for the document and then returns. Otherwise it makes one call with fnkt
    ''' 1 per saved row.
    ''' </summary>
    Private Sub Restore_Dokumentwerte(ByVal SAVE_DOKUMENTWERTE As DataTable, ByVal dokumentid As String)
        Errormessage = "167"
        Dim row As Integer
        Dim Insert As New SqlClient.SqlCommand
        Insert.CommandText = "dbo.SP_Restore_Dokumentwerte"
        Insert.CommandType = CommandType.StoredProcedure
        Insert.Connection = Globals.conn.scoDBConnection
        ' Opens the shared Globals connection; SqlConnection.Open throws if that connection is
        ' already open, so it must be closed on entry.
        Insert.Connection.Open()
        If Me.CreateDoc = True Then
            Try
                Insert.Parameters.Clear()
                Insert.Parameters.Add(New SqlClient.SqlParameter("@dokumentid", SqlDbType.VarChar, 22, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, dokumentid))
                Insert.Parameters.Add(New SqlClient.SqlParameter("@dokumentinfonr", SqlDbType.Int, 4, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, 0))
                Insert.Parameters.Add(New SqlClient.SqlParameter("@value", SqlDbType.VarChar, 1024, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, ""))
                Insert.Parameters.Add(New SqlClient.SqlParameter("@mutiertam", SqlDbType.DateTime, 8, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, Now))
                Insert.Parameters.Add(New SqlClient.SqlParameter("@mutierer", SqlDbType.Int, 4, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, 0))
                Insert.Parameters.Add(New SqlClient.SqlParameter("@aktiv", SqlDbType.Int, 4, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, 0))
                Insert.Parameters.Add(New SqlClient.SqlParameter("@fnkt", SqlDbType.Int, 1024, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, 2)) 'Delete

                Insert.ExecuteNonQuery()
            Catch ex1 As Exception
                MsgBox(ex1.Message)
                Throw New Exception("Restore Coldindex - Delete::" & Insert.CommandText & "::Error occured." & ex1.Message, ex1)
            Finally
                Insert.Connection.Close()
                Insert.Dispose()
            End Try
            Exit Sub
        End If

        Errormessage = "168"
        ' An empty table makes no calls. The rows must have the columns dokumentid,
        ' dokumentinfonr, inhalt, mutiert_am, mutierer and aktiv.
        For row = 0 To SAVE_DOKUMENTWERTE.Rows.Count - 1
            Try

                Insert.Parameters.Clear()
                Insert.Parameters.Add(New SqlClient.SqlParameter("@dokumentid", SqlDbType.VarChar, 22, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, SAVE_DOKUMENTWERTE.Rows(row).Item("dokumentid")))
                Insert.Parameters.Add(New SqlClient.SqlParameter("@dokumentinfonr", SqlDbType.Int, 4, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, SAVE_DOKUMENTWERTE.Rows(row).Item("dokumentinfonr")))
                Insert.Parameters.Add(New SqlClient.SqlParameter("@value", SqlDbType.VarChar, 1024, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, SAVE_DOKUMENTWERTE.Rows(row).Item("inhalt")))
                Insert.Parameters.Add(New SqlClient.SqlParameter("@mutiertam", SqlDbType.DateTime, 8, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, SAVE_DOKUMENTWERTE.Rows(row).Item("mutiert_am")))
                Insert.Parameters.Add(New SqlClient.SqlParameter("@mutierer", SqlDbType.Int, 4, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, SAVE_DOKUMENTWERTE.Rows(row).Item("mutierer")))
                Insert.Parameters.Add(New SqlClient.SqlParameter("@aktiv", SqlDbType.Int, 4, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, SAVE_DOKUMENTWERTE.Rows(row).Item("aktiv")))
                Insert.Parameters.Add(New SqlClient.SqlParameter("@fnkt", SqlDbType.Int, 1024, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, 1))

                Insert.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
                ' The first failing row stops the loop: the connection is closed, then the error
                ' is wrapped and rethrown to Restore_Datasets.
                Insert.Connection.Close()
                Throw New Exception("Restore Coldindex::" & Insert.CommandText & "::Error occured." & ex.Message, ex)
            Finally

            End Try


        Next
        Insert.Connection.Close()
        Insert.Dispose()
        Errormessage = "169"
    End Sub
    ''' <summary>
    ''' Writes back the saved status-history number for the document in a single stored-procedure
    ''' call; it needs the shared connection to be closed on entry.
    ''' </summary>
    Private Sub Restore_Statushistory(ByVal save_historystatus As Integer, ByVal dokumentid As String)
        Errormessage = "179"

        Dim Insert As New SqlClient.SqlCommand
        Insert.CommandText = "dbo.SP_Restore_statushistory"
        Insert.CommandType = CommandType.StoredProcedure
        Insert.Connection = Globals.conn.scoDBConnection
        Insert.Connection.Open()

        Try
            Insert.Parameters.Clear()
            Insert.Parameters.Add(New SqlClient.SqlParameter("@statushistorynr", SqlDbType.Int, 4, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, save_historystatus))
            Insert.Parameters.Add(New SqlClient.SqlParameter("@dokumentid", SqlDbType.VarChar, 22, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, dokumentid))

            Insert.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
            Throw New Exception("Restore Coldindex - Delete::" & Insert.CommandText & "::Error occured." & ex.Message, ex)
        Finally
            Insert.Connection.Close()
            Insert.Dispose()
        End Try
        Errormessage = "180"
    End Sub


    ''' <summary>
    ''' Only records step codes 187 and 188; nothing else is released.
    ''' </summary>
    Public Sub Office_Freigeben()
        Errormessage = "187"
        Errormessage = "188"

    End Sub
End Class
