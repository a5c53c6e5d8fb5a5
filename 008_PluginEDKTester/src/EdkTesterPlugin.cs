/*
 * Show ignores the user and connection string, opens a new Form1 as an MDI child of Parentform,
 * which must be a Form for the cast to succeed, and returns null.
 */
using System.Windows.Forms;
using PluginContracts;

namespace Plugin_EDKTester
{
    public class EdkTesterPlugin : IPlugin
    {
        public object Show(string CurrentUser, string Connectionstring, object Parentform)
        {
            var frm = new Form1();
            frm.MdiParent = (Form)Parentform;
            frm.Show();
            return null;
        }

        public string Name
        {
            get
            {
                return "EDOKA_EDKTester";
            }
        }
    }
}
