' Makes the FiVo data grid available as a host plugin: Show stores the current user as an integer
' and opens frmData as a child window of the host form.
Imports PluginContracts

Public Class EdokaPlugin
    Implements PluginContracts.IPlugin


    ReadOnly Property Name() As String Implements PluginContracts.IPlugin.Name
        Get

            Return "EDOKA_FiVo"
        End Get
    End Property

    Function Show(ByVal CurrentUser As String, ByVal Connectionstring As String, ByVal Parentform As Object) As Object Implements PluginContracts.IPlugin.Show

        'Bei der Initialisierung Mitarbeiternr übergeben
        Mitarbeiternr = CInt(CurrentUser)


        Dim frm As New frmData
        frm.Text = Name
        frm.MdiParent = CType(Parentform, System.Windows.Forms.Form)
        frm.Show()
        Return Nothing

    End Function
End Class
