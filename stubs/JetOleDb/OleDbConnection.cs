// Stand-in of the OLE DB classes for the Jet (Access) files that SyveRix keeps: each file is a SQLite database at
// the Data Source of the Jet connection string, reached through Mono.Data.Sqlite. Only what the program calls.
namespace SyveRix.OleDb
{
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Data.Common;
    using System.IO;
    using Mono.Data.Sqlite;

    /// <summary>A connection to the database file named by the Data Source of a Jet connection string.</summary>
    public sealed class OleDbConnection : DbConnection
    {
        private SqliteConnection sqlite;

        public OleDbConnection()
        {
        }

        public OleDbConnection(string connectionString)
        {
            ConnectionString = connectionString;
        }

        public override string ConnectionString { get; set; } = "";

        public override string Database => "";

        /// <summary>The file, with the program's backslashes read as this system's separator.</summary>
        public override string DataSource
        {
            get
            {
                DbConnectionStringBuilder jet = new DbConnectionStringBuilder { ConnectionString = ConnectionString };
                return jet.TryGetValue("Data Source", out object file) ? ((string)file).Replace('\\', Path.DirectorySeparatorChar) : "";
            }
        }

        public override string ServerVersion => sqlite.ServerVersion;

        public override ConnectionState State => sqlite == null ? ConnectionState.Closed : sqlite.State;

        internal SqliteConnection Sqlite => sqlite;

        /// <summary>As with Jet, a file that does not exist is an error, not a new database.</summary>
        public override void Open()
        {
            SqliteConnectionStringBuilder file = new SqliteConnectionStringBuilder { DataSource = DataSource, FailIfMissing = true };
            sqlite = new SqliteConnection(file.ConnectionString);
            try
            {
                sqlite.Open();
            }
            catch (SqliteException e)
            {
                throw new OleDbException(e);
            }
        }

        public override void Close()
        {
            sqlite?.Close();
        }

        /// <summary>Lists the tables (schema must be OleDbSchemaGuid.Tables) with Jet's columns TABLE_CATALOG,
        /// TABLE_SCHEMA, TABLE_NAME, TABLE_TYPE and DATE_CREATED; restrictions 2 (name) and 3 (type) apply, without
        /// regard to case. MSys* tables are system tables, as in Jet; DATE_CREATED is kept for the tables made by
        /// SELECT ... INTO (JetSql).</summary>
        public DataTable GetOleDbSchemaTable(Guid schema, object[] restrictions)
        {
            DataTable tables = new DataTable("Tables");
            tables.Columns.Add("TABLE_CATALOG", typeof(string));
            tables.Columns.Add("TABLE_SCHEMA", typeof(string));
            tables.Columns.Add("TABLE_NAME", typeof(string));
            tables.Columns.Add("TABLE_TYPE", typeof(string));
            tables.Columns.Add("DATE_CREATED", typeof(DateTime));
            Dictionary<string, DateTime> created = new Dictionary<string, DateTime>(StringComparer.OrdinalIgnoreCase);
            List<string> names = new List<string>();
            using (SqliteCommand list = new SqliteCommand("SELECT name FROM sqlite_master WHERE type = 'table' ORDER BY name", sqlite))
            using (SqliteDataReader reader = list.ExecuteReader())
            {
                while (reader.Read())
                {
                    names.Add(reader.GetString(0));
                }
            }
            if (names.Contains(JetSql.CreatedTable))
            {
                using (SqliteCommand dates = new SqliteCommand("SELECT Name, DateCreate FROM " + JetSql.CreatedTable, sqlite))
                using (SqliteDataReader reader = dates.ExecuteReader())
                {
                    while (reader.Read())
                    {
                        created[reader.GetString(0)] = reader.GetDateTime(1);
                    }
                }
            }
            foreach (string name in names)
            {
                string type = name.StartsWith("MSys", StringComparison.OrdinalIgnoreCase) || name.StartsWith("sqlite_") ? "SYSTEM TABLE" : "TABLE";
                if (Restricts(restrictions, 2, name) || Restricts(restrictions, 3, type))
                {
                    continue;
                }
                tables.Rows.Add(null, null, name, type, created.TryGetValue(name, out DateTime date) ? (object)date : DBNull.Value);
            }
            return tables;
        }

        private static bool Restricts(object[] restrictions, int index, string value)
        {
            return restrictions != null && restrictions.Length > index && restrictions[index] != null
                && !string.Equals((string)restrictions[index], value, StringComparison.OrdinalIgnoreCase);
        }

        public override void ChangeDatabase(string databaseName)
        {
            throw new NotSupportedException();
        }

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            throw new NotSupportedException();
        }

        protected override DbCommand CreateDbCommand()
        {
            return new OleDbCommand { Connection = this };
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                Close();
            }
            base.Dispose(disposing);
        }
    }

    /// <summary>The schema rowsets that GetOleDbSchemaTable lists.</summary>
    public static class OleDbSchemaGuid
    {
        public static readonly Guid Tables = Guid.NewGuid();
    }

    /// <summary>An error of the database engine: a bad statement, a missing table or file.</summary>
    public sealed class OleDbException : DbException
    {
        internal OleDbException(SqliteException inner) : base(inner.Message, inner)
        {
        }
    }
}
