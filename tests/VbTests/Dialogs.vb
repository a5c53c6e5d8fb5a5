Imports System.Data.SqlClient
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' What the tests share: answering the modal dialogs the code under test opens, the database, and
' opening a plugin's window in an MDI main window as the host does.
Module Dialogs
    ' Runs action while every modal dialog it opens is answered: a message box is read and closed,
    ' an input box gets answer, a file dialog is accepted with the name preset in it.
    Public Function Answering(action As Action, Optional answer As String = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub() CloseDialogs(seen, answer)
        t.Start()
        Try
            action()
        Finally
            t.Dispose()
        End Try
        Return seen
    End Function

    Private Sub CloseDialogs(seen As List(Of String), answer As String)
        For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList()
            Dim text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing Then
                seen.Add(CStr(text.GetValue(f)))
                f.DialogResult = DialogResult.OK
            ElseIf answer IsNot Nothing Then
                For Each box In f.Controls.OfType(Of TextBox)()
                    box.Text = answer
                Next
                f.DialogResult = DialogResult.OK
            ElseIf f.AcceptButton IsNot Nothing Then
                ' Mono's file dialog takes a closed window as Cancel
                f.AcceptButton.PerformClick()
            End If
        Next
    End Sub

    ' Lets the forms shown by the code under test handle their pending messages.
    Public Sub Pump()
        For i = 1 To 5
            Application.DoEvents()
        Next
    End Sub

    Public Function Db(sql As String, Optional inhalt As Byte() = Nothing) As Object
        Using con As New SqlConnection(Configuration.ConfigurationManager.ConnectionStrings("EDOKA").ConnectionString)
            con.Open()
            Dim cmd As New SqlCommand(sql, con)
            If inhalt IsNot Nothing Then cmd.Parameters.Add("@inhalt", SqlDbType.VarBinary, -1).Value = inhalt
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ' The plugin's window, opened by Show inside an MDI main window as the host opens it.
    Public Function OpenInHost(plugin As PluginContracts.IPlugin, user As String) As Form
        Dim main As New Form With {.IsMdiContainer = True}
        main.Show()
        plugin.Show(user, "", main)
        Pump()
        Return main.MdiChildren.Single()
    End Function
End Module
