''' <summary>
''' Exposes the document type import/export form as a plugin: Show opens frmImportExport as an MDI
''' child of the given parent, ignores the user and connection string arguments, and returns
''' Nothing.
''' </summary>
Public Class DocumentTypeImportPlugin
    Implements PluginContracts.IPlugin
    Public ReadOnly Property Name As String Implements PluginContracts.IPlugin.Name
        Get
            Return "EDOKA_Dokumenttyp_Import_Export"
        End Get
    End Property

    Public Function Show(ByVal CurrentUser As String, ByVal Connectionstring As String, ByVal Parentform As Object) As Object Implements PluginContracts.IPlugin.Show
        Dim frmExIm As New frmImportExport
        frmExIm.MdiParent = Parentform
        frmExIm.Show()
    End Function
End Class
