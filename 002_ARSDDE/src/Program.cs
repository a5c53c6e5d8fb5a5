/*
 * Drives an external client program over DDE from command-line arguments. Main reads the settings,
 * fills the static fields through Parse_Commandline, then may launch the client process, connects
 * a DdeClient, and passes a fixed sequence of step names to Call_OnDemand. Each step turns the
 * shared static fields into one or more command strings and sends them through ExecuteCommand.
 * Debug_Print appends progress lines to a log file only while the Debug setting reads "true".
 */
using System;
using System.IO;
using System.Diagnostics;
using NDde.Client;
using System.Threading;

namespace ARSDDE
{
    class Program
    {
        /// <summary>
        /// Parsed values shared by all steps. Each stays null when its flag is absent, and
        /// string.Format then inserts an empty string in its place.
        /// </summary>
        static string ARS_Application = null;
        static string ARS_System = null;
        static string ARS_User = null;
        static string ARS_Password = null;
        static string ARS_Folder = null;
        static string ARS_DocID = null;
        static string ARS_Datum = null;
        static string ARS_Type = null;
        /// <summary>
        /// Taken from settings in Main, not from the command line.
        /// </summary>
        static string ARS_Language = null;
        static string ARS_Doctype = null;
        static string ARS_AuftragNr = null;
        static string ARS_Belegart = null;
        static DdeClient Client = null;
        static bool  cmd_ok = false;
        /// <summary>
        /// Holds the lower-cased Debug setting. Only the exact value "true" turns on logging and
        /// the final pause.
        /// </summary>
        static string Debug = "false";
        
        
        static void Main(string[] args)
        {
            // Read before parsing so that Debug_Print already knows whether to log the arguments.
            // ToLower lets "True" or "TRUE" count as well.
            Debug = Properties.Settings.Default.Debug;
            Debug = Debug.ToLower();
            ARS_Language = Properties.Settings.Default.ARS_Language;
            
            Debug_Print("Before Parse");
            cmd_ok = Parse_Commandline(args);
            Debug_Print("After Parse");
            if (Debug == "true")
            {
                Debug_Print("ARS-Client:" + Properties.Settings.Default.OnDemandClinetString);
                Debug_Print(string.Format("ARS_Application: {0}", ARS_Application));
                Debug_Print(string.Format("ARS_System: {0}", ARS_System));
                Debug_Print(string.Format("ARS_User: {0}", ARS_User));
                Debug_Print(string.Format("ARS_Password: {0}", "********"));
                Debug_Print(string.Format("ARS_Folder: {0}", ARS_Folder));
                Debug_Print(string.Format("ARS_DocID: {0}", ARS_DocID));
                Debug_Print(string.Format("ARS_Datum: {0}", ARS_Datum));
                Debug_Print(string.Format("ARS_Typ: {0}", ARS_Type));
                Debug_Print(string.Format("ARS_Auftragnr: {0}", ARS_AuftragNr));
                Debug_Print(string.Format("ARS_Belegart: {0}", ARS_Belegart));     
            }

            Debug_Print("Start");
            Call_OnDemand("Start");
            // Service and topic both use the same setting value. The Start step runs before this,
            // so a freshly launched client has had WaitAfterStart milliseconds before the
            // connection is made.
            Client = new DdeClient(Properties.Settings.Default.OnDemandClinetString, Properties.Settings.Default.OnDemandClinetString);
            Client.Connect();
            
            Debug_Print("Logon");
            // The steps run in this fixed order, and no reply from any request is examined.
            Call_OnDemand("Logon");
            Debug_Print("Open_Folder");
            Call_OnDemand("Open_Folder");
            Debug_Print("Set_FieldData");
            Call_OnDemand("Set_FieldData");
            Debug_Print("Search_Folder");
            Call_OnDemand("Search_Folder");
            Debug_Print("Show_Doc");
            Call_OnDemand("Show_Doc");
            Debug_Print("Logoff");
            Call_OnDemand("Logoff");
            if (Debug == "true")
            {
                // Keeps the console open until Enter is pressed when debugging.
                Console.ReadLine();    
            }


            return;

        }

        /// <summary>
        /// Opens the fixed log file, appends one line and closes it on every call. Lines from
        /// earlier runs are kept, and messages carry no timestamp.
        /// </summary>
        static void Debug_Print(string s)
        {
         
            if (Debug == "true")
            {
                using (StreamWriter w = File.AppendText(@"h:\arsddedebug.txt"))
                {
                    w.WriteLine(s);
                }
            }
        }


        /// <summary>
        /// Dispatches on the step name, and a name matching no case does nothing. Requests go
        /// through ExecuteCommand, which wraps DdeClient.Request with a 5000 ms timeout, so Client
        /// must be connected for every step except Start.
        /// </summary>
        static void Call_OnDemand(string arg)
        {
            switch (arg)
            {

                case "Start":
                    // When StartClient is not "true", no process is launched, and the later
                    // Connect relies on a client that is already running.
                    if (Properties.Settings.Default.StartClient.ToLower() == "true")
                    {
                        ProcessStartInfo ars = new ProcessStartInfo();
                        // The executable path is split so the process starts by its file name,
                        // with its own directory as the working directory.
                        ars.FileName = Path.GetFileName(ARS_Application);
                        ars.WorkingDirectory = Path.GetDirectoryName(ARS_Application);
                        ars.Arguments = @"/1 " + ARS_Language + @" /S " + ARS_System + @" /I /B /V /T EDOKA COLD-Dokumentanzeige  /Z /Q /Y /O 1 /X";
                        
                        Debug_Print(ARS_Application + @" /1 " + ARS_Language + @" /S " + ARS_System + @" /U " + ARS_User + @" /P " + "********" + @" /I /B /V /T EDOKA COLD-Dokumentanzeige  /Z /Q /Y /O 1 /X ");
                        ars.WindowStyle = ProcessWindowStyle.Maximized;
                        ars.UseShellExecute = true;
                        Process.Start(ars);                        
                        // WaitAfterStart is stored as a string, so a non-numeric value makes
                        // Convert.ToInt32 throw.
                        Thread.Sleep(Convert.ToInt32(Properties.Settings.Default.WaitAfterStart));
                    }
                break;

                case "Logon":
                    // The log line masks the password, while the command that is sent carries it.
                    Debug_Print(string.Format("LOGON /S {0} /U {1} /P {2}",
                        ARS_System, ARS_User, "********"));
                    Client.ExecuteCommand(string.Format("LOGON /S {0} /U {1} /P {2}",
                        ARS_System, ARS_User, ARS_Password));
                        
                    break;
                case "Open_Folder":
                    Debug_Print(string.Format("OPEN_FOLDER /F {0} /S /C /R /D", ARS_Folder)); 
                    Client.ExecuteCommand(string.Format("OPEN_FOLDER /F {0} /S /C /R /D", ARS_Folder));
                    
                    break;

                case "Search_Folder":
                    
                    Debug_Print("SEARCH_FOLDER");
                    Client.ExecuteCommand(@"SEARCH_FOLDER");
                break;

                case "Show_Doc":
                    Client.ExecuteCommand(@"OPEN_DOC /N 0"); 
                break;

                case "Set_FieldData":
                    // Chooses the search field names by exact, case-sensitive folder name. The
                    // folder text is the /f argument joined back together with single spaces.
                    switch (ARS_Folder)
                    {
                        case "WELVITIX Kundenoutput AGI-OMS für EDOKA User":
                            Debug_Print("WELVITIX Kundenoutput AGI-OMS für EDOKA User");
                            Debug_Print(string.Format("SET_FIELD_DATA /F Dokument-Id /1 {0}", ARS_DocID));
                            Client.ExecuteCommand(string.Format("SET_FIELD_DATA /F Dokument-Id /1 {0}", ARS_DocID));
                            // The same formatted date goes into /1 and /2, so the from and to
                            // bounds cover a single day.
                            Debug_Print(string.Format("SET_FIELD_DATA /F Erstellung od. Valuta Datum /1 {0} /2 {1} ", FormatDate(ARS_Datum), FormatDate(ARS_Datum)));
                            Client.ExecuteCommand(string.Format("SET_FIELD_DATA /F Erstellung od. Valuta Datum /1 {0} /2 {1} ", FormatDate(ARS_Datum), FormatDate(ARS_Datum)));
                            break;
                        case "WELVITIX Kundenoutput ab 01.08.2008":
                            Debug_Print("WELVITIX Kundenoutput ab 01.08.2008");
                            Debug_Print(string.Format("SET_FIELD_DATA /F Dokumenten-Id /1 {0}", ARS_DocID));
                            Client.ExecuteCommand(string.Format("SET_FIELD_DATA /F Dokumenten-Id /1 {0}", ARS_DocID));
                            Debug_Print(string.Format("SET_FIELD_DATA /F Erstellung od. Valuta Datum /1 {0} /2 {1} ", FormatDate(ARS_Datum), FormatDate(ARS_Datum)));
                            Client.ExecuteCommand(string.Format("SET_FIELD_DATA /F Erstellung od. Valuta Datum /1 {0} /2 {1} ", FormatDate(ARS_Datum), FormatDate(ARS_Datum)));
                             break;

                        case "WELVITIX ZV-Scanning Belege (erweiterte Suche)":
                            Debug_Print(string.Format("SET_FIELD_DATA /F Dokumenttyp /1 {0}", ARS_Doctype));
                            Client.ExecuteCommand(string.Format("SET_FIELD_DATA /F Dokumenttyp /1 {0}", ARS_Doctype));
                            Debug_Print(string.Format("SET_FIELD_DATA /F Auftrag-Nr. /1 {0}", ARS_AuftragNr));
                            Client.ExecuteCommand(string.Format("SET_FIELD_DATA /F Auftrag-Nr. /1 {0}", ARS_AuftragNr));
                            // This folder receives the /d value in its Paginator field rather than
                            // in a document id field.
                            Debug_Print(string.Format("SET_FIELD_DATA /F Paginator /1 {0}", ARS_DocID));
                            Client.ExecuteCommand(string.Format("SET_FIELD_DATA /F Paginator /1 {0}", ARS_DocID));
                            // Both date bounds are sent empty.
                            Client.ExecuteCommand(string.Format("SET_FIELD_DATA /F Valuta od. Archiv Datum /1 {0} /2 {1}", "", "")); 
                            break;

                        default:
                                // Belebiger Ordner 
                                Debug_Print(string.Format("SET_FIELD_DATA /F Dokument-Id /1 {0}", ARS_DocID));
                                Client.ExecuteCommand(string.Format("SET_FIELD_DATA /F Dokument-Id /1 {0}", ARS_DocID));
                        break;
                    }
                break;
                case "Logoff":

                break;                
            }
       }

        /// <summary>
        /// Rebuilds a date as dd.mm.yy by position: characters 0-1 become the day, 3-4 the month,
        /// and the last two the year. For example, "05.03.2024" becomes "05.03.24". A null value,
        /// or one shorter than five characters, throws, and nothing on this call path catches it.
        /// </summary>
        static string FormatDate(string datum)
        {
            string Tag = null;
            string Monat = null;
            string Jahr = datum.Substring(datum.Length-2);
            
            Monat = datum.Substring(3, 2);
            Tag = datum.Substring(0, 2);
            
            if (Tag.Length < 2)
            {
                Tag = "0" + Tag;
            }

            if (Monat.Length < 2)
            {
                Monat = "0" + Monat;
            }
            
            return (Tag + "." + Monat + "." + Jahr);
    }

        /// <summary>
        /// Walks every argument one at a time, so value words are also tested as flags, and copies
        /// the value after a recognised flag into its field. Single-value flags take only args[i +
        /// 1]. /c and /f gather all following arguments up to the next one beginning with "/" and
        /// join them with single spaces.
        /// </summary>
        static bool Parse_Commandline(string[] args)
        {
            int i = 0;
            while (i < args.Length)
            {
                try
                {
                // Logs each raw argument but prints asterisks for the one that follows /P.
                Debug_Print(i > 0 && args[i - 1] == "/P" ? "********" : args[i]);
                switch (args[i])
                {

                    case "/c":
                        // Example: the arguments /c, C:\Program, Files\App\app.exe, /S yield
                        // "C:\Program Files\App\app.exe" once Trim removes the leading space.
                        int x = i + 1;
                            string strAppPath = "";
                            // An empty argument makes Substring(0,1) throw, and the catch then
                            // skips the assignment below.
                            while (x < args.Length && args[x].Substring(0,1)!="/" )
                            {
                                strAppPath = strAppPath   + " " + args[x];
                                x = x+ 1;
                            }
                        ARS_Application = strAppPath.Trim(); 
                        break;
                    
                        case "/e":
                        int e= i + 1;
                            string strAppSystem = "";
                            while (e < args.Length && args[e].Substring(0,1)!="/" )
                            {
                                strAppSystem = strAppSystem   + " " + args[e];
                                e = e + 1;
                            }
                        ARS_Application = strAppSystem.Trim();
                        break;

                        case "/S":
                        // A flag given as the last argument makes args[i + 1] throw. The empty
                        // catch leaves the field unset, and parsing goes on with the next
                        // argument.
                        ARS_System = args[i + 1];
                        break;
                    case "/U":
                        ARS_User = args[i + 1];
                        break;
                    case "/P":
                        ARS_Password = args[i + 1];
                        break;
                    case "/f":
                        int f = i + 1;
                            string strAppFolder = "";
                            while (f < args.Length && args[f].Substring(0,1)!="/" )
                            {
                                strAppFolder = strAppFolder   + " " + args[f];
                                f = f + 1;
                            }
                        ARS_Folder = strAppFolder.Trim();
                        break;
                    case "/d":
                        ARS_DocID = args[i + 1];
                        break;
                    case "/t":
                        ARS_Datum = args[i + 1];
                        break;
                    case "/b":
                        ARS_Type = args[i + 1];
                        break;
                    case "/g":
                        ARS_Doctype = args[i + 1];
                        break;
                    case "/a":
                        ARS_AuftragNr = args[i + 1];
                        break;
                }
                }
                catch
                {
                }
                i = i + 1;
            }
            return true;
       }
    }
}
