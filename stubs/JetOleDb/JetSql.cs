// Stand-in of the Jet SQL dialect: the Jet forms that SyveRix's own statements use, rewritten for SQLite in one
// step. SQLite itself takes the rest as Jet writes it: [bracketed] names, INSERT ... SELECT, DROP TABLE, count(*),
// MAX(...). Dates are kept as SQLite's date text ("yyyy-MM-dd HH:mm:ss"), which Mono.Data.Sqlite writes and reads
// back as DateTime in DATETIME columns.
namespace SyveRix.OleDb
{
    using System;
    using System.Globalization;
    using System.Text.RegularExpressions;
    using Mono.Data.Sqlite;

    internal static class JetSql
    {
        /// <summary>Jet keeps a table's creation date in MSysObjects; here a table of that name keeps it for the tables
        /// that SELECT ... INTO makes.</summary>
        internal const string CreatedTable = "MSysObjects";

        private const RegexOptions Options = RegexOptions.IgnoreCase | RegexOptions.Singleline;

        // A quoted string is passed over; a #date# literal (month first, as Jet reads it) is the second alternative.
        private static readonly Regex Dates = new Regex(@"'(?:[^']|'')*'|#([^#']*)#");
        private static readonly Regex Top = new Regex(@"^\s*SELECT\s+TOP\s+(\d+)\s+(.*)$", Options);
        private static readonly Regex DeleteAll = new Regex(@"^\s*DELETE\s+\*\s+FROM\b", Options);
        private static readonly Regex AddPrimaryKey = new Regex(@"^\s*ALTER\s+TABLE\s+(\S+)\s+ADD\s+PRIMARY\s+KEY\s*(\(.*\))\s*$", Options);
        private static readonly Regex SelectInto = new Regex(@"^\s*SELECT\s+\*\s+INTO\s+(\S+)\s+FROM\s+(\S+)(.*)$", Options);
        // @@IDENTITY, the key that Jet numbered last, is SQLite's last_insert_rowid().
        private static readonly Regex Identity = new Regex(@"@@IDENTITY\b", Options);
        private static readonly Regex CreatedName = new Regex(@"^(CREATE\s+TABLE\s+)(""[^""]*""|\[[^\]]*\]|[^\s(]+)", Options);

        internal static string ToSqlite(string jet, SqliteConnection connection)
        {
            string sql = Dates.Replace(jet, literal => literal.Groups[1].Success
                ? "'" + DateTime.Parse(literal.Groups[1].Value, CultureInfo.InvariantCulture).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) + "'"
                : literal.Value);
            sql = Top.Replace(sql, "SELECT $2 LIMIT $1");
            sql = DeleteAll.Replace(sql, "DELETE FROM");
            sql = Identity.Replace(sql, "last_insert_rowid()");
            // SQLite adds no key to a table that exists: a unique index on the columns stands in for it.
            sql = AddPrimaryKey.Replace(sql, key => "CREATE UNIQUE INDEX [" + key.Groups[1].Value.Trim('[', ']') + "_PrimaryKey] ON " + key.Groups[1].Value + " " + key.Groups[2].Value);
            Match into = SelectInto.Match(sql);
            if (into.Success)
            {
                // The new table takes the source's column definitions, so its dates read back as dates; the rows
                // follow in the INSERT that is returned. With no such source, SQLite's own statement reports it.
                string table = into.Groups[1].Value;
                string source = (string)Execute(connection, "SELECT sql FROM sqlite_master WHERE type = 'table' AND name = ? COLLATE NOCASE", into.Groups[2].Value.Trim('[', ']'));
                Execute(connection, source == null ? "CREATE TABLE " + table + " AS SELECT * FROM " + into.Groups[2].Value : CreatedName.Replace(source, "${1}" + table, 1));
                Execute(connection, "CREATE TABLE IF NOT EXISTS " + CreatedTable + " (Name TEXT PRIMARY KEY COLLATE NOCASE, DateCreate DATETIME)");
                Execute(connection, "INSERT OR REPLACE INTO " + CreatedTable + " VALUES (?, ?)", table.Trim('[', ']'), DateTime.Now);
                sql = "INSERT INTO " + table + " SELECT * FROM " + into.Groups[2].Value + into.Groups[3].Value;
            }
            return sql;
        }

        private static object Execute(SqliteConnection connection, string sql, params object[] values)
        {
            using (SqliteCommand command = new SqliteCommand(sql, connection))
            {
                foreach (object value in values)
                {
                    command.Parameters.Add(new SqliteParameter { Value = value });
                }
                return command.ExecuteScalar();
            }
        }
    }
}
