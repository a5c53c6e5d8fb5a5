' Plugin entry point for a host using the IPlugin contract. Show stores the user's number
' globally, then opens the settings form, attached to the host window when possible.
Imports System
Imports System.Data.ConnectionState
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports PluginContracts

Public Class DocmSettingsPlugin
    Implements IPlugin
    Public ReadOnly Property Name() As String Implements PluginContracts.IPlugin.Name
        Get
            Return "EDOKA_Docm_Settings"
        End Get
    End Property

    Public Function Show(ByVal CurrentUser As String, ByVal Connectionstring As String, ByVal Parentform As Object) As Object Implements PluginContracts.IPlugin.Show
        ' CInt throws if CurrentUser is not numeric, and that exception reaches the host.
        Globals.Mitarbeiternr = CInt(CurrentUser)
        Dim frm As New FrmDocmSettings
        Try
            ' If assigning MdiParent fails, the error is ignored and the form opens as its own
            ' window.
            frm.MdiParent = Parentform
        Catch
        End Try
        frm.Show()
    End Function
End Class
