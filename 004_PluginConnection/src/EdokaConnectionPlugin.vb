' Host plugin entry point: Show stores the caller's user in the shared Mitarbeiternr, then opens
' Form1 as an MDI child of the given parent.
Imports PluginContracts
Public Class EdokaConnectionPlugin
    Implements IPlugin
    ReadOnly Property Name() As String Implements PluginContracts.IPlugin.Name
        Get
            Return "EDOKA_Connection"
        End Get
    End Property
    Function Show(CurrentUser As String, Connectionstring As String, ByVal Parentform As Object) As Object Implements PluginContracts.IPlugin.Show
        Dim f1 As New Form1

        Mitarbeiternr = CurrentUser
        f1.MdiParent = Parentform
        f1.Show()
    End Function
End Class
