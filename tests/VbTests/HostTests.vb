Imports System.IO
Imports EDOKA_Toolset

Public Class HostTests
    ''' <summary>
    ''' users.xml sits beside the executable, so every test shares one file and rewrites or deletes
    ''' it before relying on it.
    ''' </summary>
    Private Shared ReadOnly UsersFile As String = Path.Combine(Application.StartupPath, "users.xml")

    ' users.xml as the program writes it: TGNummer encrypted, one row per user.
    Private Shared Sub WriteUsers(ParamArray users As String())
        Dim ds As New DataSet
        ds.Tables.Add("Users")
        ds.Tables(0).Columns.Add("TGNummer")
        ds.Tables(0).Columns.Add("Rolle")
        ds.Tables(0).Columns.Add("EDOKA_MA_Nr")
        For Each u In users
            ' Only TGNummer goes in encrypted; every row gets Rolle 1 and EDOKA_MA_Nr 4711, which
            ' is the Mitarbeiternr expected once the current user is found.
            ds.Tables(0).Rows.Add(Crypto.EncryptText(u, "<ENCRYPTION_KEY>"), 1, 4711)
        Next
        ds.WriteXml(UsersFile)
        ' The next check_user starts from an empty DataSet instead of user data loaded by an
        ' earlier test.
        Globals.Userdata = New DataSet
    End Sub

    <Fact>
    Public Sub ListedUserGetsIn()
        ' The current user is the second row, so a match on the first row alone would not pass;
        ' check_user must leave that row in Globals.Userdata with TGNummer in plain text.
        WriteUsers("someone", Environment.UserName)
        Dim frm As New frmMain1
        Assert.True(frm.check_user())
        Assert.Equal(4711, Globals.Mitarbeiternr)
        Assert.Equal(Environment.UserName, Globals.Userdata.Tables(0).Rows(1)(0))
    End Sub

    <Fact>
    Public Sub WithoutUsersTheRightPasswordMakesTheCurrentUserAdministrator()
        File.Delete(UsersFile)
        Dim frm As New frmMain1
        Dim ok As Boolean = True
        ' With no users.xml, a wrong answer "falsch" makes check_user return False, report the
        ' missing user database and create no file.
        Dim shown = Dialogs.Answering(Sub() ok = frm.check_user(), "falsch")
        Assert.False(ok)
        Assert.Contains(shown, Function(s) s.Contains("User-Datenbank ist nicht vorhanden"))
        Assert.False(File.Exists(UsersFile))

        ' Even the right password returns False, but it creates users.xml with one row: the
        ' encrypted current user, Rolle 1 and EDOKA_MA_Nr 0, read back from XML as strings.
        Dialogs.Answering(Sub() ok = frm.check_user(), "<PASSWORD>")
        Assert.False(ok)
        Dim users As New DataSet
        users.ReadXml(UsersFile)
        Assert.Equal({Crypto.EncryptText(Environment.UserName, "<ENCRYPTION_KEY>"), "1", "0"}, users.Tables(0).Rows(0).ItemArray)
    End Sub

    <Fact>
    Public Sub UnlistedUserIsRefused()
        WriteUsers("someone")
        Dim frm As New frmMain1
        Dim ok As Boolean = True
        ' No answers are given; the refusal text containing "nicht berechtig" must be among the
        ' shown dialogs.
        Dim shown = Dialogs.Answering(Sub() ok = frm.check_user())
        Assert.False(ok)
        Assert.Contains(shown, Function(s) s.Contains("nicht berechtig"))
    End Sub

    <Fact>
    Public Sub BenutzerverwaltungSavesWhatTheNextStartReads()
        ' The row "weg" exists only to be removed through the grid.
        WriteUsers(Environment.UserName, "weg")
        ' The user form is opened after check_user has loaded the users, and its grid is expected
        ' to show TGNummer in plain text.
        Assert.True(New frmMain1().check_user())

        Dim frm As New frmBenutzer
        frm.Show()
        Dim grid = frm.dgBenutzer
        Assert.Equal(Environment.UserName, grid.Rows(0).Cells("TGNummer").Value)
        grid.Rows(0).Cells("EDOKA_MA_Nr").Value = 42
        grid.Rows.RemoveAt(1)
        ' Cells go in column order: TGNummer, Rolle, EDOKA_MA_Nr.
        grid.Rows.Add("neu", 0, 7)
        frm.SpeichernToolStripMenuItem.PerformClick()
        frm.Close()

        Dim saved As New DataSet
        saved.ReadXml(UsersFile)
        Assert.Equal(2, saved.Tables(0).Rows.Count)
        ' Saving encrypts TGNummer again; with "weg" removed, "neu" is the second of two rows.
        Assert.Equal(Crypto.EncryptText("neu", "<ENCRYPTION_KEY>"), saved.Tables(0).Rows(1)(0))
        ' Clearing the user data makes the next check_user read only the saved file, so
        ' Mitarbeiternr 42 proves the grid edit reached it.
        Globals.Userdata = New DataSet
        Assert.True(New frmMain1().check_user())
        Assert.Equal(42, Globals.Mitarbeiternr)
    End Sub

    <Fact>
    Public Sub PluginsInTheFolderAreListedAndOpenInTheMainWindow()
        Dim data = Path.Combine(Path.GetTempPath(), "edktester")
        Directory.CreateDirectory(data)
        ' EDKTester.txt beside the executable names the data folder; Params.txt there supplies
        ' Partnernr and Berater, edkdateien.txt one "name;path" line.
        File.WriteAllText(Path.Combine(Application.StartupPath, "EDKTester.txt"), data & vbCrLf)
        File.WriteAllText(Path.Combine(data, "Params.txt"), "EXE-Datei:" & vbCrLf & "Partnernr:1234" & vbCrLf & "Berater:tg1" & vbCrLf)
        File.WriteAllText(Path.Combine(data, "edkdateien.txt"), "Vorlage;" & Path.Combine(data, "v.edk") & vbCrLf)
        WriteUsers(Environment.UserName)

        Dim main As New frmMain1
        main.Show()
        Pump()
        Assert.Contains("EDOKA_EDKTester", main.lstPlugins.Items.Cast(Of String))
        Dim menu = main.MenuStrip1.Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = "Erweiterungen")
        Dim entry = CType(menu, ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem).Single(Function(i) i.Text = "EDOKA_EDKTester")
        entry.PerformClick()
        Pump()
        ' The plugin opens as the main window's only MDI child, showing Partnernr and Berater from
        ' Params.txt and the name part of the edkdateien line.
        Dim child = Assert.IsType(Of Plugin_EDKTester.Form1)(main.MdiChildren.Single())
        Assert.Equal("1234", child.TextBox2.Text)
        Assert.Equal("tg1", child.TextBox3.Text)
        Assert.Equal("Vorlage", child.ListBox1.Items(0))
        main.Close()
    End Sub
End Class
