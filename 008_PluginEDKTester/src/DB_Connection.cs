/*
 * Declares no members; Form1 only creates an instance of it in its constructor.
 */
namespace Plugin_EDKTester
{
    public class DB_Connection
    {
    }
}
