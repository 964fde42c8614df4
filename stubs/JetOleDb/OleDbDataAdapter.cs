// Stand-in of the OLE DB data adapter and command builder: ADO.NET's own Fill, Update and command generation
// (System.Data.Common), run through OleDbCommand on SQLite.
namespace SyveRix.OleDb
{
    using System;
    using System.Data;
    using System.Data.Common;

    public sealed class OleDbDataAdapter : DbDataAdapter
    {
        public OleDbDataAdapter()
        {
        }

        public OleDbDataAdapter(OleDbCommand selectCommand)
        {
            SelectCommand = selectCommand;
        }

        public OleDbDataAdapter(string selectCommandText, OleDbConnection selectConnection)
            : this(new OleDbCommand(selectCommandText, selectConnection))
        {
        }

        public new OleDbCommand SelectCommand
        {
            get => (OleDbCommand)base.SelectCommand;
            set => base.SelectCommand = value;
        }

        public new OleDbCommand InsertCommand
        {
            get => (OleDbCommand)base.InsertCommand;
            set => base.InsertCommand = value;
        }

        public new OleDbCommand UpdateCommand
        {
            get => (OleDbCommand)base.UpdateCommand;
            set => base.UpdateCommand = value;
        }

        public new OleDbCommand DeleteCommand
        {
            get => (OleDbCommand)base.DeleteCommand;
            set => base.DeleteCommand = value;
        }

        // An attached command builder supplies the commands the adapter lacks through this event.
        internal event EventHandler<RowUpdatingEventArgs> RowUpdating;

        public event EventHandler<RowUpdatedEventArgs> RowUpdated;

        protected override void OnRowUpdating(RowUpdatingEventArgs value)
        {
            RowUpdating?.Invoke(this, value);
        }

        protected override void OnRowUpdated(RowUpdatedEventArgs value)
        {
            RowUpdated?.Invoke(this, value);
        }
    }

    /// <summary>Makes the insert, update and delete commands of an adapter's single-table select, with '?' for the
    /// values, from the key columns that SQLite reports.</summary>
    public sealed class OleDbCommandBuilder : DbCommandBuilder
    {
        public OleDbCommandBuilder()
        {
        }

        public OleDbCommandBuilder(OleDbDataAdapter adapter)
        {
            DataAdapter = adapter;
        }

        public new OleDbCommand GetInsertCommand() => (OleDbCommand)base.GetInsertCommand();

        public new OleDbCommand GetUpdateCommand() => (OleDbCommand)base.GetUpdateCommand();

        public new OleDbCommand GetDeleteCommand() => (OleDbCommand)base.GetDeleteCommand();

        protected override void ApplyParameterInfo(DbParameter parameter, DataRow row, StatementType statementType, bool whereClause)
        {
        }

        protected override string GetParameterName(int parameterOrdinal) => "p" + parameterOrdinal;

        protected override string GetParameterName(string parameterName) => "@" + parameterName;

        protected override string GetParameterPlaceholder(int parameterOrdinal) => "?";

        // DbCommandBuilder calls this with the old adapter when it lets go of it, and with the new one after.
        protected override void SetRowUpdatingHandler(DbDataAdapter adapter)
        {
            if (adapter == DataAdapter)
            {
                ((OleDbDataAdapter)adapter).RowUpdating -= Supply;
            }
            else
            {
                ((OleDbDataAdapter)adapter).RowUpdating += Supply;
            }
        }

        private void Supply(object sender, RowUpdatingEventArgs e)
        {
            RowUpdatingHandler(e);
        }
    }
}
