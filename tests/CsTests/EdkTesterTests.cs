/*
 * Drives Form1 of Plugin_EDKTester in-process. The constructor points Globals.Paramdatei at a
 * temporary data folder, then writes a template list with one entry, Kredit, and a template whose
 * placeholders are runs of question marks. Each test writes Params.txt, opens the form, then
 * checks the controls and the tmpedk.edk the form writes. Parallel runs are turned off because
 * every test rewrites the same Globals.Paramdatei file.
 */
using System;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using Plugin_EDKTester;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class EdkTesterTests : IDisposable
{
    private readonly string data = Path.Combine(Path.GetTempPath(), "edktester-cs");

    public EdkTesterTests()
    {
        Directory.CreateDirectory(data);
        // The tests expect the form to find its files in this data folder and to write tmpedk.edk
        // there.
        File.WriteAllText(Globals.Paramdatei, data + "/\r\n");
        // Each list line is a display name and a template path separated by ";".
        File.WriteAllText(Path.Combine(data, "edkdateien.txt"), "Kredit;" + Path.Combine(data, "kredit.edk") + "\r\n");
        // The placeholders are eight and six question marks long; the last test shows that only a
        // run of exactly that length is replaced.
        File.WriteAllText(Path.Combine(data, "kredit.edk"), "<edk><PartnerNr>????????</PartnerNr><creatorTg>??????</creatorTg></edk>");
    }

    public void Dispose() => Directory.Delete(data, true);

    private Form1 Open(string parameters)
    {
        // Params.txt must exist before the form is created, because the assertions right after
        // Open already see its values.
        File.WriteAllText(Path.Combine(data, "Params.txt"), parameters);
        var frm = new Form1();
        frm.Show();
        return frm;
    }

    private string Output() => File.ReadAllText(Path.Combine(data, "tmpedk.edk"));

    // Runs action while each modal dialog it opens is closed; gives the number closed.
    private static int Closing(Action action)
    {
        // A WinForms timer ticks only while a message loop runs, and ShowDialog runs its own loop,
        // so the tick fires while a dialog is open. It returns 0 if no dialog appears.
        int closed = 0;
        var t = new System.Windows.Forms.Timer { Interval = 50 };
        // ToList copies the modal forms first, so closing them does not change OpenForms while it
        // is being enumerated.
        t.Tick += (s, e) => Application.OpenForms.Cast<Form>().Where(f => f.Modal).ToList().ForEach(f => { closed++; f.Close(); });
        t.Start();
        action();
        t.Dispose();
        return closed;
    }

    [Fact]
    public void StartWritesTheTemplateWithPlaceholdersReplacedAndHandsItToTheTestExe()
    {
        var exe = Path.Combine(data, "edk-viewer.sh");
        File.WriteAllText(exe, "#!/bin/sh\necho \"$1\" > \"" + Path.Combine(data, "seen") + "\"\n");
        System.Diagnostics.Process.Start("chmod", "+x " + exe).WaitForExit();
        // With an EXE-Datei line present, the form is expected to select RadioButton2; the other
        // tests expect RadioButton1 without one.
        var frm = Open("EXE-Datei:" + exe + "\r\nPartnernr:12345678\r\nBerater:tg0815\r\n");
        Assert.True(frm.RadioButton2.Checked);
        // Neither a template chosen nor an EDK file typed: a message, and nothing written or started.
        Assert.Equal(1, Closing(frm.Button2.PerformClick));
        Assert.False(File.Exists(Path.Combine(data, "tmpedk.edk")));
        frm.ListBox1.SelectedIndex = 0;
        frm.Button2.PerformClick();
        var expected = "<edk><PartnerNr>12345678</PartnerNr><creatorTg>tg0815</creatorTg></edk>" + Environment.NewLine;
        Assert.Equal(expected, Output());
        var seen = Path.Combine(data, "seen");
        // The viewer starts asynchronously, so this waits up to 50 × 100 ms = 5 s for its output.
        for (int i = 0; i < 50 && !File.Exists(seen); i++) Thread.Sleep(100);
        // The script's echo adds "\n" after the path it was given.
        Assert.Equal(Path.Combine(data, "tmpedk.edk") + "\n", File.ReadAllText(seen));
        // A test version that is not there: a message, and the window stays.
        frm.TextBox1.Text = Path.Combine(data, "missing.exe");
        Assert.Equal(1, Closing(frm.Button2.PerformClick));
        frm.Close();
    }

    [Fact]
    public void ADrivePathStaysWholeAndCancellingTheExeDialogKeepsIt()
    {
        // The path contains its own colon, yet the whole text after "EXE-Datei:" must reach
        // TextBox1.
        var frm = Open(@"EXE-Datei:C:\Programme\EDOKA\edoka.exe" + "\r\n");
        Assert.Equal(@"C:\Programme\EDOKA\edoka.exe", frm.TextBox1.Text);
        Assert.True(frm.RadioButton2.Checked);
        // Button1 opens a modal file dialog, which Closing dismisses as a cancel.
        Closing(frm.Button1.PerformClick);
        Assert.Equal(@"C:\Programme\EDOKA\edoka.exe", frm.TextBox1.Text);
        frm.Close();
    }

    [Fact]
    public void EmptyFieldsAndUnknownLinesLeaveTheTemplateAsItIs()
    {
        // Filiale is an unknown key and Partnernr is empty, so neither should change the template.
        var frm = Open("Filiale:Bern\r\nPartnernr:\r\n");
        Assert.True(frm.RadioButton1.Checked);
        Assert.Equal("", frm.TextBox2.Text);
        frm.ListBox1.SelectedIndex = 0;
        frm.Replace_Text();
        Assert.Equal("<edk><PartnerNr>????????</PartnerNr><creatorTg>??????</creatorTg></edk>" + Environment.NewLine, Output());
        frm.Close();
    }

    [Fact]
    public void ATypedEdkFileWinsOverTheListAndAPlaceholderMustMatchExactly()
    {
        var own = Path.Combine(data, "own.edk");
        File.WriteAllText(own, "<PartnerNr>???</PartnerNr><creatorTg>??????</creatorTg>");
        var frm = Open("Partnernr:1\r\nBerater:tg1\r\n");
        frm.ListBox1.SelectedIndex = 0;
        // The typed file is used even though a list entry is selected.
        frm.txtedkdatei.Text = own;
        frm.Replace_Text();
        Assert.Equal("<PartnerNr>???</PartnerNr><creatorTg>tg1</creatorTg>" + Environment.NewLine, Output());
        frm.Close();
    }
}
