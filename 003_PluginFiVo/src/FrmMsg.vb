''' <summary>
''' Minimal dialog that puts focus on Button1 when it loads and closes when Button1 is clicked.
''' </summary>
Public Class FrmMsg

  
    Private Sub FrmMsg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Button1.Focus()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
