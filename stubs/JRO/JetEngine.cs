// Stand-in of JRO, Jet Replication Objects (COM): the Jet engine's compaction, for the "Access" databases that
// stubs/JetOleDb keeps as SQLite files at their Data Source paths.
namespace JRO
{
    using System.Data.Common;
    using System.IO;
    using Mono.Data.Sqlite;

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
            SqliteConnectionStringBuilder source = new SqliteConnectionStringBuilder { DataSource = FileOf(SourceConnection), FailIfMissing = true };
            using (SqliteConnection connection = new SqliteConnection(source.ConnectionString))
            {
                connection.Open();
                using (SqliteCommand command = new SqliteCommand("VACUUM INTO @destination", connection))
                {
                    command.Parameters.AddWithValue("@destination", FileOf(Destconnection));
                    command.ExecuteNonQuery();
                }
            }
        }

        // The program writes Windows paths; here they are read with this system's separator.
        private static string FileOf(string connectionString)
        {
            DbConnectionStringBuilder jet = new DbConnectionStringBuilder { ConnectionString = connectionString };
            return ((string)jet["Data Source"]).Replace('\\', Path.DirectorySeparatorChar);
        }
    }
}
