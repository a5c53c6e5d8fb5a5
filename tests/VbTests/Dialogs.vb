Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Answers the modal dialogs that the code under test opens: each message box is read and closed,
' an input box gets the given answer.
Module Dialogs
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
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal Then Continue For
            Dim text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            seen.Add(If(text Is Nothing, f.Text, CStr(text.GetValue(f))))
            For Each box In f.Controls.OfType(Of TextBox)()
                box.Text = answer
            Next
            f.DialogResult = DialogResult.OK
        Next
    End Sub

    ' Lets the forms shown by the code under test handle their pending messages.
    Public Sub Pump()
        For i = 1 To 5
            Application.DoEvents()
        Next
    End Sub
End Module
