/*
 * Writes one note row for a document into the Dokumentnotiz table through a parameterized insert,
 * using the connection string and staff number held in Globals. The three DataSets are only
 * created empty; nothing in this class fills them.
 */
using Microsoft.VisualBasic;
using System;
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace Plugin_EDKTester
{
    public class DB
    {
        public DataSet dsDaten;
        public DataSet dsdaten1;
        public DataSet dsdatenblacklist;
        public SqlDataAdapter dadaten;
        public SqlDataAdapter dadatenblacklist;
        private string sql;

        public DB()
        {
            dsDaten = new DataSet();
            dsdaten1 = new DataSet();
            dsdatenblacklist = new DataSet();
        }

        public void insert_data(string dokumentid, string notiz)
        {
            try
            {
                // Values are passed as parameters, so quotes in the note cannot break the
                // statement; a null id or note becomes an empty string.
                sql = "Insert [Dokumentnotiz] (dokumentid,notiz,erstellt_am,mutiert_am,mutierer) values (";
                sql = sql + "@dokumentid,@notiz,@erstellt_am,@mutiert_am,@mutierer)";
                var mycon = new SqlConnection(Globals.sConnectionstring);
                var mycom = new SqlCommand(sql, mycon);
                mycom.Parameters.AddWithValue("@dokumentid", dokumentid ?? "");
                mycom.Parameters.AddWithValue("@notiz", notiz ?? "");
                // Both dates are stored as the current culture's short date string, with no time
                // part.
                mycom.Parameters.AddWithValue("@erstellt_am", DateAndTime.Now.ToShortDateString());
                mycom.Parameters.AddWithValue("@mutiert_am", DateAndTime.Now.ToShortDateString());
                mycom.Parameters.AddWithValue("@mutierer", Globals.Mitarbeiternr);
                mycon.Open();
                mycom.ExecuteNonQuery();
                mycon.Close();
            }
            catch (Exception ex)
            {
                // Any failure, from connecting through to the insert, is shown in a message box
                // and not rethrown, so the caller cannot tell whether the row was written.
                Interaction.MsgBox("Felher: " + ex.Message);
            }
        }
    }
}
