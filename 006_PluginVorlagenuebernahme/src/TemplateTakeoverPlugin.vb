' Registers the plugin with the host under a fixed name and, when shown, opens a new Form1 as an
' MDI child of the host's parent form.
Imports PluginContracts
Imports System.Windows.Forms
Imports System.Drawing.Imaging

Public Class TemplateTakeoverPlugin
    Implements PluginContracts.IPlugin

    Public ReadOnly Property Name() As String Implements PluginContracts.IPlugin.Name
        Get
            Return "EDOKA_Vorlagenuebernahme"
        End Get
    End Property

    Public Function Show(CurrentUser As String, Connectionstring As String, Parentform As Object) As Object Implements PluginContracts.IPlugin.Show
        Dim f As New Form1
        f.MdiParent = Parentform
        f.Show()
    End Function
End Class
