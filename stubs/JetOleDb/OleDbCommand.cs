// Stand-in of the OLE DB command and its positional '?' parameters: the Jet SQL is rewritten for SQLite (JetSql)
// and run on the connection's SQLite database, the parameters bound in their order.
namespace SyveRix.OleDb
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Data;
    using System.Data.Common;
    using Mono.Data.Sqlite;

    public sealed class OleDbCommand : DbCommand
    {
        public OleDbCommand()
        {
        }

        public OleDbCommand(string cmdText)
        {
            CommandText = cmdText;
        }

        public OleDbCommand(string cmdText, OleDbConnection connection)
        {
            CommandText = cmdText;
            Connection = connection;
        }

        public override string CommandText { get; set; } = "";

        public override int CommandTimeout { get; set; } = 30;

        public override CommandType CommandType { get; set; } = CommandType.Text;

        public override bool DesignTimeVisible { get; set; }

        public override UpdateRowSource UpdatedRowSource { get; set; }

        public new OleDbConnection Connection { get; set; }

        protected override DbConnection DbConnection
        {
            get => Connection;
            set => Connection = (OleDbConnection)value;
        }

        public new OleDbParameterCollection Parameters { get; } = new OleDbParameterCollection();

        protected override DbParameterCollection DbParameterCollection => Parameters;

        protected override DbTransaction DbTransaction { get; set; }

        public override int ExecuteNonQuery()
        {
            return Run(command => command.ExecuteNonQuery());
        }

        public override object ExecuteScalar()
        {
            return Run(command => command.ExecuteScalar());
        }

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior)
        {
            return Run(command => command.ExecuteReader(behavior));
        }

        // Disposing the SQLite command while its reader is open leaves the disposal to the reader's Close, so the
        // file is let go when the connection closes.
        private T Run<T>(Func<SqliteCommand, T> execute)
        {
            try
            {
                // A null Connection gives NullReferenceException here, where System.Data.OleDb
                // throws InvalidOperationException. CommandType is never read, so stored
                // procedures and TableDirect commands are run as plain text.
                using (SqliteCommand command = new SqliteCommand(JetSql.ToSqlite(CommandText, Connection.Sqlite), Connection.Sqlite))
                {
                    command.CommandTimeout = CommandTimeout;
                    foreach (OleDbParameter parameter in Parameters)
                    {
                        // Only Value is bound. DbType, Size and Direction are ignored, so unlike
                        // System.Data.OleDb, output and return parameters get nothing written
                        // back.
                        command.Parameters.Add(new SqliteParameter { Value = parameter.Value ?? DBNull.Value });
                    }
                    return execute(command);
                }
            }
            catch (SqliteException e)
            {
                throw new OleDbException(e);
            }
        }

        /// <summary>
        /// Does nothing in this stub, whereas System.Data.OleDb's Cancel tries to stop the running
        /// command.
        /// </summary>
        public override void Cancel()
        {
        }

        /// <summary>
        /// Does nothing in this stub, whereas System.Data.OleDb's Prepare makes a prepared version
        /// of the command on the data source.
        /// </summary>
        public override void Prepare()
        {
        }

        protected override DbParameter CreateDbParameter()
        {
            return new OleDbParameter();
        }
    }

    /// <summary>A value for one '?' of the statement, bound by its place in the collection; the name is not used.</summary>
    public sealed class OleDbParameter : DbParameter
    {
        public OleDbParameter()
        {
        }

        public OleDbParameter(string name, object value)
        {
            ParameterName = name;
            Value = value;
        }

        public override DbType DbType { get; set; } = DbType.Object;

        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;

        public override bool IsNullable { get; set; }

        public override string ParameterName { get; set; } = "";

        public override int Size { get; set; }

        public override string SourceColumn { get; set; } = "";

        public override bool SourceColumnNullMapping { get; set; }

        public override DataRowVersion SourceVersion { get; set; } = DataRowVersion.Current;

        public override object Value { get; set; }

        public override void ResetDbType()
        {
            DbType = DbType.Object;
        }
    }

    public sealed class OleDbParameterCollection : DbParameterCollection
    {
        private readonly List<OleDbParameter> items = new List<OleDbParameter>();

        public OleDbParameter Add(OleDbParameter value)
        {
            items.Add(value);
            return value;
        }

        public OleDbParameter AddWithValue(string parameterName, object value)
        {
            return Add(new OleDbParameter(parameterName, value));
        }

        public override int Add(object value)
        {
            items.Add((OleDbParameter)value);
            return items.Count - 1;
        }

        public override void AddRange(Array values)
        {
            foreach (object value in values)
            {
                Add(value);
            }
        }

        public override void Clear() => items.Clear();

        public override bool Contains(object value) => items.Contains(value as OleDbParameter);

        public override bool Contains(string value) => IndexOf(value) >= 0;

        public override void CopyTo(Array array, int index) => ((ICollection)items).CopyTo(array, index);

        public override int Count => items.Count;

        public override object SyncRoot => ((ICollection)items).SyncRoot;

        public override IEnumerator GetEnumerator() => items.GetEnumerator();

        public override int IndexOf(object value) => items.IndexOf(value as OleDbParameter);

        public override int IndexOf(string parameterName) => items.FindIndex(parameter => parameter.ParameterName == parameterName);

        public override void Insert(int index, object value) => items.Insert(index, (OleDbParameter)value);

        public override void Remove(object value) => items.Remove(value as OleDbParameter);

        public override void RemoveAt(int index) => items.RemoveAt(index);

        public override void RemoveAt(string parameterName) => items.RemoveAt(IndexOf(parameterName));

        protected override DbParameter GetParameter(int index) => items[index];

        protected override DbParameter GetParameter(string parameterName) => items[IndexOf(parameterName)];

        protected override void SetParameter(int index, DbParameter value) => items[index] = (OleDbParameter)value;

        protected override void SetParameter(string parameterName, DbParameter value) => items[IndexOf(parameterName)] = (OleDbParameter)value;
    }
}
