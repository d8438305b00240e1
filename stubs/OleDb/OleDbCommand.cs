// Stand-in for System.Data.OleDb.OleDbCommand (Jet OLE DB provider) over SQLite. As with Jet, the placeholders
// (?, @name, :name) are bound by position in the order of their first appearance, a repeated name is one
// parameter, the parameters' names are not matched, and surplus parameters are ignored.
using System.Collections.Generic;
using System.Data.Common;
using System.Text;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    public sealed class OleDbCommand : DbCommand
    {
        public override string CommandText { get; set; } = "";
        /// <summary>
        /// CommandTimeout and CommandType are stored but never read, so every command runs as plain
        /// text with no time limit, unlike OleDbCommand, which honours both.
        /// </summary>
        public override int CommandTimeout { get; set; } = 30;
        public override CommandType CommandType { get; set; } = CommandType.Text;
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; } = UpdateRowSource.None;
        public new OleDbConnection Connection { get; set; }
        public new OleDbTransaction Transaction { get; set; }
        public new OleDbParameterCollection Parameters { get; } = new OleDbParameterCollection();

        protected override DbConnection DbConnection { get => Connection; set => Connection = (OleDbConnection)value; }
        protected override DbTransaction DbTransaction { get => Transaction; set => Transaction = (OleDbTransaction)value; }
        protected override DbParameterCollection DbParameterCollection => Parameters;
        protected override DbParameter CreateDbParameter() => new OleDbParameter();
        /// <summary>
        /// Cancel and Prepare do nothing here, whereas OleDbCommand's Cancel tries to stop the
        /// running command and its Prepare prepares the command on the provider.
        /// </summary>
        public override void Cancel() { }
        public override void Prepare() { }

        public override int ExecuteNonQuery()
        {
            using (SqliteCommand command = Sqlite()) return Ausfuehren(command.ExecuteNonQuery);
        }

        public override object ExecuteScalar()
        {
            using (DbDataReader reader = ExecuteDbDataReader(CommandBehavior.Default))
                return reader.Read() ? reader.GetValue(0) : null;
        }

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior)
        {
            SqliteCommand command = Sqlite();
            try
            {
                return new OleDbDataReader(Ausfuehren(command.ExecuteReader), command,
                    (behavior & CommandBehavior.CloseConnection) != 0 ? Connection : null);
            }
            catch
            {
                command.Dispose();
                throw;
            }
        }

        static T Ausfuehren<T>(Func<T> run)
        {
            try { return run(); }
            catch (SqliteException e) { throw new OleDbException(e.Message, e); }
        }

        SqliteCommand Sqlite()
        {
            if (Connection?.Inner == null) throw new InvalidOperationException("The command needs an open connection.");
            var names = new List<string>();
            string text = Platzhalter(CommandText, names);
            if (Parameters.Count < names.Count) throw new OleDbException("No value given for one or more required parameters.", null);
            SqliteCommand command = Connection.Inner.CreateCommand();
            command.CommandText = text;
            // The connection's open transaction is joined whatever Transaction holds, whereas
            // OleDbCommand throws when the connection has a pending transaction that Transaction
            // does not name.
            if (Connection.Offen != null) command.Transaction = Connection.Offen.Inner;
            for (int i = 0; i < names.Count; i++) command.Parameters.Add(new SqliteParameter("@p" + i, Parameters[i].Wert()));
            return command;
        }

        // Numbers the placeholders outside quoted text as @p0, @p1, …; a repeated name keeps its number.
        static string Platzhalter(string sql, List<string> names)
        {
            var text = new StringBuilder();
            for (int i = 0; i < sql.Length; i++)
            {
                char c = sql[i];
                if (c == '\'' || c == '"')
                {
                    int end = sql.IndexOf(c, i + 1);
                    if (end < 0) end = sql.Length - 1;
                    text.Append(sql, i, end - i + 1);
                    i = end;
                }
                else if (c == '?')
                {
                    names.Add(null);
                    text.Append("@p").Append(names.Count - 1);
                }
                else if ((c == '@' || c == ':') && i + 1 < sql.Length && (char.IsLetter(sql[i + 1]) || sql[i + 1] == '_'))
                {
                    int end = i + 1;
                    while (end < sql.Length && (char.IsLetterOrDigit(sql[end]) || sql[end] == '_')) end++;
                    string name = sql.Substring(i, end - i);
                    int index = names.FindIndex(n => string.Equals(n, name, StringComparison.OrdinalIgnoreCase));
                    if (index < 0)
                    {
                        names.Add(name);
                        index = names.Count - 1;
                    }
                    text.Append("@p").Append(index);
                    i = end - 1;
                }
                else text.Append(c);
            }
            return text.ToString();
        }
    }
}
