Imports System.Reflection
Imports PluginContracts
Imports System.IO
Imports System.Security.Principal
Public Class frmMain1
    ''' <summary>
    ''' Replaced in Form1_Load by the result of LoadPlugins.
    ''' </summary>
    Dim plugins As ICollection(Of IPlugin) = New List(Of IPlugin)
    ''' <summary>
    ''' Maps each plugin's Name to its instance, and both click handlers look plugins up by their
    ''' displayed text; two plugins with the same Name make Dictionary.Add throw.
    ''' </summary>
    Dim _Plugins As Dictionary(Of String, IPlugin)
    ''' <summary>
    ''' Set by check_user: -1 means no matching row, 1 means role 1, and 0 means any other role.
    ''' </summary>
    Private userrechte As Integer
    ''' <summary>
    ''' Stays True while PopulatePluginList selects the first list entry, so that selection does not
    ''' open a plugin at startup.
    ''' </summary>
    Dim onload As Boolean = True
    ''' <summary>
    ''' Replaced by the "Erweiterungen" menu only when plugins were found; otherwise
    ''' PopulatePluginList adds items to this item, which was never put on the menu.
    ''' </summary>
    Dim tmi As New ToolStripMenuItem
    Private ouser As WindowsPrincipal = New WindowsPrincipal(WindowsIdentity.GetCurrent)


    ''' <summary>
    ''' Loads every *.dll in the folder, keeps the concrete classes that implement IPlugin and
    ''' creates one instance of each. Returns Nothing if the folder does not exist, and an empty
    ''' list if no plugin class is found.
    ''' </summary>
    Function LoadPlugins(ByVal path As String) As ICollection(Of IPlugin)

        If Directory.Exists(path) Then
            'store the content of the directory in a string array
            Dim files As String() = Directory.GetFiles(path, "*.dll")
            'convert to list
            Dim assemblies As ICollection(Of Reflection.Assembly) = New List(Of Reflection.Assembly)(files.Length)

            For Each filename As String In files
                ' A DLL that is not a .NET assembly, or that fails to load, throws here and is
                ' skipped without a message.
                Try
                    Dim asmName As AssemblyName = AssemblyName.GetAssemblyName(filename)
                    'try to load all files as assemblies.
                    Dim loadedAssembly As Assembly = Assembly.Load(asmName)
                    'add it to the assemblies
                    assemblies.Add(loadedAssembly)
                Catch ex As Exception

                End Try

            Next

            Dim pluginType As Type = GetType(IPlugin)
            Dim pluginTypes As ICollection(Of Type) = New List(Of Type)

            For Each asm As Reflection.Assembly In assemblies
                If asm IsNot Nothing Then
                    For Each candidate As Type In asm.GetTypes
                        If candidate.IsInterface Or candidate.IsAbstract Then
                            Continue For
                        Else
                            ' The match is on the interface's full name, so DirectCast below still
                            ' needs it to be the very IPlugin type this program references.
                            If Not candidate.GetInterface(pluginType.FullName) Is Nothing Then
                                pluginTypes.Add(candidate)
                            End If
                        End If

                    Next

                End If

            Next

            Dim results As ICollection(Of IPlugin) = New List(Of IPlugin)(pluginTypes.Count)
            For Each pluginClass As Type In pluginTypes
                ' Needs a public parameterless constructor on the plugin class.
                Dim plugin As IPlugin = DirectCast(Activator.CreateInstance(pluginClass), IPlugin)
                results.Add(plugin)
            Next
            Return results
        End If

        Return Nothing
    End Function

    Private Sub PopulatePluginList()
        _Plugins = New Dictionary(Of String, IPlugin)
        ' Each plugin gets an entry in the dictionary, the list box and the menu, all under its
        ' Name.
        For Each plugin As IPlugin In plugins
            _Plugins.Add(plugin.Name, plugin)
            lstPlugins.Items.Add(plugin.Name)
            Dim tm As ToolStripMenuItem = tmi.DropDown.Items.Add(plugin.Name)
            AddHandler tm.Click, AddressOf Erweiterungen_Click
        Next
        ' This raises SelectedIndexChanged, which does nothing because onload is still True.
        If lstPlugins.Items.Count > 0 Then
            lstPlugins.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' The item's text is the plugin Name. The plugin is shown with the staff number set by
    ''' check_user, an empty string and this form.
    ''' </summary>
    Sub Erweiterungen_Click(ByVal sender As Object, ByVal e As EventArgs)
        Cursor = Cursors.WaitCursor
        Dim tm As ToolStripMenuItem = sender
        If _Plugins.ContainsKey(tm.Text) Then
            Dim plugin = _Plugins(tm.Text)
            plugin.Show(Mitarbeiternr, "", Me)
        End If
        Cursor = Cursors.Default

    End Sub
    Private Sub BeendenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeendenToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' End stops the process at once, both for unknown users and right after the user file was
        ' first created.
        If check_user() = False Then
            End
        End If
        ' Role 1 sees the Beenden item. Every other role loses the Benutzerverwaltung item.
        If userrechte = 1 Then
            BeendenToolStripMenuItem.Visible = True
        Else
            BenutzerverwaltungToolStripMenuItem.Visible = False
        End If
        onload = True
        plugins = LoadPlugins(Application.StartupPath)
        If plugins.Count > 0 Then
            tmi = MenuStrip1.Items.Add("Erweiterungen")
        End If
        PopulatePluginList()
        onload = False

    End Sub

    ''' <summary>
    ''' Strips the domain part, e.g. "DOMAIN\abc" gives "abc". With no backslash, IndexOf returns
    ''' -1, so Substring(0) keeps the whole name.
    ''' </summary>
    Private Function Get_Username() As String
        'Gibt den Namen des aktuellen windows-Users zurück
        Dim u As String = ouser.Identity.Name
        Dim k As String = u.Substring(u.IndexOf("\") + 1)
        Return k

    End Function

    ''' <summary>
    ''' Overwrites users.xml with a single row holding the encrypted name, role 1 and staff number
    ''' 0.
    ''' </summary>
    Public Sub create_usertable(ByVal username As String)
        'erzeugt die Benutzerdatei mit dem angegebenen Benutzer als Administrator
        Dim tmp As New DataSet
        tmp.Tables.Add("Users")
        tmp.Tables(0).Columns.Add("TGNummer")
        tmp.Tables(0).Columns.Add("Rolle")
        tmp.Tables(0).Columns.Add("EDOKA_MA_Nr")
        Dim tmpz As DataRow = tmp.Tables(0).NewRow
        tmpz(0) = Crypto.EncryptText(username, "<ENCRYPTION_KEY>")
        tmpz(1) = 1
        tmpz(2) = 0
        tmp.Tables(0).Rows.Add(tmpz)
        tmp.WriteXml(Application.StartupPath & "\users.xml")
    End Sub


    Public Function check_user() As Boolean
        'prüft, ob die angemeldete user in der Userliste vorhanden ist. True= User ist berechtigt, false =User ist nich berechtigt
        Dim uname As String = Get_Username()
        ' On first start, a correct password creates the file for the current user but still
        ' returns False. The application ends, and the next start reads the new file.
        If IO.File.Exists(Application.StartupPath & "\users.xml") = False Then
            MsgBox("User-Datenbank ist nicht vorhanden und wird neu erstellt", vbCritical)
            Dim pwd As String = InputBox("Geben Sie das Passwort ein:")
            If pwd <> "<PASSWORD>" Then
                Return False
            Else
                'ist damit einverstanden.
                create_usertable(uname)
                Return False
            End If
        End If
        ' Names are decrypted in place, so later users of Userdata see plain names.
        Globals.Userdata.ReadXml(Application.StartupPath & "\users.xml")

        For Each uz As DataRow In Globals.Userdata.Tables(0).Rows
            uz(0) = Crypto.DecryptText(uz(0).ToString, "<ENCRYPTION_KEY>")
        Next
        userrechte = -1
        For Each uz As DataRow In Globals.Userdata.Tables(0).Rows
            ' The comparison ignores case, and the first matching row wins.
            If UCase(uname) = UCase(uz(0)) Then
                'mitarbeiter ist in der Liste
                'User-Rechte sammeln
                If uz(1) = 1 Then
                    userrechte = 1
                Else
                    userrechte = 0
                End If
                ' The third column becomes the staff number that is passed to every plugin.
                Mitarbeiternr = uz(2)
                Globals.tgnummer = uname
                Exit For
            End If
        Next
        If userrechte = -1 Then
            MsgBox("Sie sind nicht berechtig, die Applikation zu verwenden.", vbExclamation)
            Return False
        End If
        Return True
    End Function

    Private Sub BenutzerverwaltungToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BenutzerverwaltungToolStripMenuItem.Click
        Dim nform As New frmBenutzer
        nform.MdiParent = Me
        nform.Show()
    End Sub

    Private Sub lstPlugins_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstPlugins.SelectedIndexChanged
        If onload Then Exit Sub
        If _Plugins.ContainsKey(lstPlugins.SelectedItem) Then
            Dim plugin = _Plugins(lstPlugins.SelectedItem)
            plugin.Show(Mitarbeiternr, "", Me)
        End If

    End Sub
End Class
