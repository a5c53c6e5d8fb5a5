/*
 * Holds static state shared across the plugin: Form1_Load fills Applicationdata from Paramdatei,
 * and DB.insert_data reads sConnectionstring and Mitarbeiternr.
 */
using Microsoft.VisualBasic;
using System.Windows.Forms;
using System.IO;
using System.Reflection;
namespace Plugin_EDKTester
{
    [Microsoft.VisualBasic.CompilerServices.StandardModule()]
    internal sealed class Globals
    {
        public static string ConnectionFilename = null;
        public static string sConnectionstring = null;
        public static int Mitarbeiternr;
        public static int hasmessage;
        public static string Applicationdata;
        public static System.Data.DataTable Vorlagendata_vollstaendig = new System.Data.DataTable();
        public static System.Data.DataTable Vorlagendata = new System.Data.DataTable();
        /// <summary>
        /// Lies beside the entry program: with the host at X\host.exe this resolves to
        /// X\EDKTester.txt.
        /// </summary>
        public static string Paramdatei = ApplicationPath() + "EDKTester.txt";
        public static string ApplicationPath() => Path.GetDirectoryName(Assembly.GetEntryAssembly().Location) + @"\";
    }
}
