// Stand-in of JRO, Jet Replication Objects (COM): the Jet engine's compaction, for the "Access" databases that
// stubs/JetOleDb keeps as SQLite files at their Data Source paths.
namespace JRO
{
    using SyveRix.OleDb;

    public interface IJetEngine
    {
        void CompactDatabase(string SourceConnection, string Destconnection);
    }

    public class JetEngine : IJetEngine
    {
        /// <summary>Writes a compacted copy of the source database to the destination, each named by the Data Source
        /// of a Jet connection string. As with Jet, the source must exist and the destination must not.</summary>
        public void CompactDatabase(string SourceConnection, string Destconnection)
        {
            using (OleDbConnection connection = new OleDbConnection(SourceConnection))
            {
                connection.Open();
                OleDbCommand command = new OleDbCommand("VACUUM INTO ?", connection);
                command.Parameters.AddWithValue("destination", new OleDbConnection(Destconnection).DataSource);
                command.ExecuteNonQuery();
            }
        }
    }
}
