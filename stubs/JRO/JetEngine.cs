// Stand-in for JRO.JetEngine (Jet and Replication Objects, COM): CompactDatabase writes a
// compacted copy of the database named by the source connection's Data Source (an SQLite file,
// see the System.Data.OleDb stand-in) to the destination connection's Data Source. Reached by
// its ProgId through VB's CreateObject, which under Mono looks for [ProgId] classes in the app
// folder.
namespace JRO
{
    using System.Data.OleDb;
    using System.IO;
    using System.Runtime.InteropServices;

    [ProgId("JRO.JetEngine")]
    public class JetEngine
    {
        public void CompactDatabase(string SourceConnection, string Destconnection)
        {
            OleDbConnection destination = new OleDbConnection(Destconnection);
            using (OleDbConnection source = new OleDbConnection(SourceConnection))
            {
                source.Open();
                // Like Jet, this fails when the destination file already exists.
                using (OleDbCommand cmd = new OleDbCommand("VACUUM INTO ?", source))
                {
                    cmd.Parameters.AddWithValue("@dest", Path.GetFullPath(destination.DataSource));
                    cmd.ExecuteNonQuery();
                }
            }
        }
    }
}
