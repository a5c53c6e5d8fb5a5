/*
 * Runs ARSDDE.exe under mono as a child process and checks three things: the DDE command lines it
 * prints, the arguments it hands to a viewer, and the debug log it writes. The constructor builds
 * a temporary working folder holding an h: subfolder and a fake "ars viewer" shell script. Run
 * starts the program in that folder, with the folder first on PATH so the script is found. Dispose
 * deletes the folder after each test.
 */
using System;
using System.Diagnostics;
using System.IO;
using Xunit;

public class ArsDdeTests : IDisposable
{
    // ARSDDE run as its users run it: from a working folder that holds h:\ for the debug log.
    private readonly string work = Path.Combine(Path.GetTempPath(), "arsdde-test");

    public ArsDdeTests()
    {
        // The debug log must end up in this folder, or Log throws.
        Directory.CreateDirectory(Path.Combine(work, "h:"));
        var viewer = Path.Combine(work, "ars viewer");
        // The script writes all its arguments as one line to viewer-args, so a test can see what
        // the program passed to the viewer.
        File.WriteAllText(viewer, "#!/bin/sh\necho \"$@\" > \"" + Path.Combine(work, "viewer-args") + "\"\n");
        // Waiting for chmod ensures the script is executable before any test starts the program.
        Process.Start("chmod", "+x \"" + viewer + "\"").WaitForExit();
    }

    public void Dispose() => Directory.Delete(work, true);

    /// <summary>
    /// The arguments are joined with spaces and not quoted, so a folder name with spaces arrives as
    /// several words, and the tests expect the program to rejoin them.
    /// </summary>
    private string Run(params string[] args)
    {
        var exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ARSDDE.exe");
        var psi = new ProcessStartInfo("mono", "\"" + exe + "\" " + string.Join(" ", args))
        {
            WorkingDirectory = work,
            UseShellExecute = false,
            RedirectStandardOutput = true,
            RedirectStandardInput = true,
        };
        psi.EnvironmentVariables["MONO_IOMAP"] = "all";
        // Putting work first on PATH makes "ars viewer" resolve to the fake script.
        psi.EnvironmentVariables["PATH"] = work + ":" + Environment.GetEnvironmentVariable("PATH");
        var p = Process.Start(psi);
        // Closing standard input makes any read by the program end at once instead of blocking the
        // test.
        p.StandardInput.Close();
        // Reading all output before WaitForExit keeps a full output pipe from stalling the child.
        var output = p.StandardOutput.ReadToEnd();
        p.WaitForExit();
        Assert.Equal(0, p.ExitCode);
        return output;
    }

    private string Log() => File.ReadAllText(Path.Combine(work, "h:", "arsddedebug.txt"));

    [Fact]
    public void ShowsTheDocumentThroughTheViewer()
    {
        // The date 01.08.2008 is expected back as 01.08.08 in both range fields.
        var output = Run("/c ars viewer /S ARCHIV /U user1 /P geheim /f WELVITIX Kundenoutput ab 01.08.2008 /d 4711 /t 01.08.2008");
        Assert.Equal(string.Join(Environment.NewLine,
            "DDE ARS|ARS: connect",
            "DDE ARS|ARS: LOGON /S ARCHIV /U user1 /P geheim",
            "DDE ARS|ARS: OPEN_FOLDER /F WELVITIX Kundenoutput ab 01.08.2008 /S /C /R /D",
            "DDE ARS|ARS: SET_FIELD_DATA /F Dokumenten-Id /1 4711",
            "DDE ARS|ARS: SET_FIELD_DATA /F Erstellung od. Valuta Datum /1 01.08.08 /2 01.08.08 ",
            "DDE ARS|ARS: SEARCH_FOLDER",
            "DDE ARS|ARS: OPEN_DOC /N 0", ""), output);
        Assert.Contains("/S ARCHIV /I /B /V /T EDOKA COLD-Dokumentanzeige", File.ReadAllText(Path.Combine(work, "viewer-args")));
        var log = Log();
        Assert.Contains("ARS_Application: ars viewer", log);
        Assert.Contains("LOGON /S ARCHIV /U user1 /P ********", log);
        Assert.Contains(@"ars viewer /1 \\locale\deu /S ARCHIV /U user1 /P ********", log);
        // The password appears only masked as ******** and never in clear anywhere in the log.
        Assert.DoesNotContain("geheim", log);
    }

    [Theory]
    [InlineData("WELVITIX Kundenoutput AGI-OMS für EDOKA User",
        "SET_FIELD_DATA /F Dokument-Id /1 9|SET_FIELD_DATA /F Erstellung od. Valuta Datum /1 31.12.99 /2 31.12.99 ")]
    [InlineData("WELVITIX ZV-Scanning Belege (erweiterte Suche)",
        "SET_FIELD_DATA /F Dokumenttyp /1 ZV|SET_FIELD_DATA /F Auftrag-Nr. /1 A-1|SET_FIELD_DATA /F Paginator /1 9|SET_FIELD_DATA /F Valuta od. Archiv Datum /1  /2 ")]
    [InlineData("Irgendein Ordner", "SET_FIELD_DATA /F Dokument-Id /1 9")]
    public void EachFolderGetsItsFieldLines(string folder, string lines)
    {
        // The trailing /S has no value and /U and /P are absent, so LOGON is expected with empty
        // values.
        var output = Run("/e ars viewer /f " + folder + " /d 9 /t 31.12.1999 /g ZV /a A-1 /S");
        var start = output.IndexOf("DDE ARS|ARS: SET_FIELD_DATA");
        var end = output.IndexOf("DDE ARS|ARS: SEARCH_FOLDER");
        // Adding 13 skips the "DDE ARS|ARS: " prefix of the first SET_FIELD_DATA line, and the
        // substring stops before the SEARCH_FOLDER prefix; "|" in the expected text marks each
        // further line.
        Assert.Equal(lines.Replace("|", Environment.NewLine + "DDE ARS|ARS: "), output.Substring(start + 13, end - start - 13).TrimEnd('\r', '\n'));
        Assert.Contains("LOGON /S  /U  /P " + Environment.NewLine, output);
        Assert.Contains("ARS_Folder: " + folder, Log());
    }
}
