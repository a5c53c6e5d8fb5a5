Imports System.Data.SqlClient
Imports Plugin_Vorlagenuebernahme

Public Class VorlagenuebernahmeTests
    ''' <summary>
    ''' The EDOKA connection string from the configuration file is handed straight to
    ''' DatabaseAccess.
    ''' </summary>
    Private Shared ReadOnly Conn As String = Configuration.ConfigurationManager.ConnectionStrings("EDOKA").ConnectionString

    Private Shared Sub Seed()
        ' Parameter 1 holds the source folder; 2 is deleted so the backup folder starts empty; 98
        ' and 99 are cleared for the direct calls, where 99 stays missing; the runs are replaced
        ' by two known ones.
        Db("delete from vorlagenuebernahme_parameter where valuenr in (1, 2, 98, 99);" &
           "insert into vorlagenuebernahme_parameter values (1, 'h:\vorlagen');" &
           "delete from vorlagenuebernahme_lauf;" &
           "insert into vorlagenuebernahme_lauf values (1, 'Lauf vom 01.12.', 'j1', 'u1'), (2, 'Lauf vom 02.12.', 'j2', 'u2')")
    End Sub

    Private Shared Function Open(main As Form) As Form1
        ' The plugin is started through IPlugin with "4711" and an empty second argument and opens
        ' its form as MDI child of main, which is returned.
        CType(New TemplateTakeoverPlugin(), PluginContracts.IPlugin).Show("4711", "", main)
        Pump()
        Return CType(main.ActiveMdiChild, Form1)
    End Function

    <Fact>
    Public Sub ParametersAreSavedAndRunsShowTheirJournals()
        Seed()
        Dim main As New Form With {.IsMdiContainer = True}
        main.Show()
        Dim frm = Open(main)
        Assert.Equal("h:\vorlagen", frm.txtQuellverzeichnis.Text)
        Assert.Equal("", frm.txtSicherungsverzeichnis.Text)
        ' Runs are listed as "number:text" in number order.
        Assert.Equal({"1:Lauf vom 01.12.", "2:Lauf vom 02.12."}, frm.lbLaeufe.Items.Cast(Of String))
        frm.lbLaeufe.SelectedIndex = 1
        Assert.Equal("j2", frm.txtJournal.Text)
        Assert.Equal("u2", frm.txtUebernahmejournal.Text)

        frm.txtSicherungsverzeichnis.Text = "h:\sicherung"
        frm.SpeichernToolStripMenuItem.PerformClick()
        frm.SchliessenToolStripMenuItem.PerformClick()
        ' A freshly opened form shows the saved backup folder next to the unchanged source folder.
        frm = Open(main)
        Assert.Equal("h:\vorlagen", frm.txtQuellverzeichnis.Text)
        Assert.Equal("h:\sicherung", frm.txtSicherungsverzeichnis.Text)
        main.Close()
    End Sub

    <Fact>
    Public Sub EachFunctionOfTheProcedure()
        Seed()
        Dim db As New DatabaseAccess With {.Connectionstring = Conn, .dsdaten = New DataSet}
        ' A missing parameter reads as an empty string.
        Assert.Equal("", db.Get_Parameter(99))
        db.Save_Parameter(98, "erst")
        ' Saving twice under one number overwrites, so "dann" is read back.
        db.Save_Parameter(98, "dann")
        Assert.Equal("dann", db.Get_Parameter(98))
        Dim lb As New ListBox
        db.get_rundaten(lb)
        Assert.Equal({"1:Lauf vom 01.12.", "2:Lauf vom 02.12."}, lb.Items.Cast(Of String))
        Assert.Equal("j1", db.Get_Journal("1"))
        Assert.Equal("u1", db.Get_Uebernahmejournal("1"))
        ' Run 3 does not exist; both journals read as empty strings.
        Assert.Equal("", db.Get_Journal("3"))
        Assert.Equal("", db.Get_Uebernahmejournal("3"))
    End Sub
End Class
