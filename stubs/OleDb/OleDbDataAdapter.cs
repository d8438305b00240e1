// Stand-in for System.Data.OleDb.OleDbDataAdapter and OleDbDataReader (Jet OLE DB provider) over SQLite. Fill and
// Update are the System.Data.Common ones; the reader gives each column the .NET type of its declared type.
using System.Data.Common;
using System.Globalization;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    /// <summary>
    /// Only the parameterless constructor exists here, unlike OleDbDataAdapter, which also has
    /// constructors taking a select command, or query text with a connection.
    /// </summary>
    public sealed class OleDbDataAdapter : DbDataAdapter, IDbDataAdapter
    {
        public new OleDbCommand SelectCommand { get; set; }
        public new OleDbCommand InsertCommand { get; set; }
        public new OleDbCommand UpdateCommand { get; set; }
        public new OleDbCommand DeleteCommand { get; set; }

        IDbCommand IDbDataAdapter.SelectCommand { get => SelectCommand; set => SelectCommand = (OleDbCommand)value; }
        IDbCommand IDbDataAdapter.InsertCommand { get => InsertCommand; set => InsertCommand = (OleDbCommand)value; }
        IDbCommand IDbDataAdapter.UpdateCommand { get => UpdateCommand; set => UpdateCommand = (OleDbCommand)value; }
        IDbCommand IDbDataAdapter.DeleteCommand { get => DeleteCommand; set => DeleteCommand = (OleDbCommand)value; }
    }

    public sealed class OleDbDataReader : DbDataReader
    {
        readonly SqliteDataReader mReader;
        readonly SqliteCommand mCommand;
        readonly OleDbConnection mCloseWith;
        readonly Type[] mTypes;

        internal OleDbDataReader(SqliteDataReader reader, SqliteCommand command, OleDbConnection closeWith)
        {
            mReader = reader;
            mCommand = command;
            mCloseWith = closeWith;
            mTypes = new Type[reader.FieldCount];
            for (int i = 0; i < mTypes.Length; i++) mTypes[i] = Typ(reader.GetDataTypeName(i));
        }

        // Declared type → .NET type: SMALLINT Int16, INTEGER Int32, DOUBLE Double, DATETIME DateTime, else String.
        static Type Typ(string declared)
        {
            declared = (declared ?? "").ToUpperInvariant();
            if (declared.StartsWith("SMALLINT")) return typeof(short);
            if (declared.StartsWith("INT")) return typeof(int);
            if (declared.StartsWith("DOUBLE") || declared.StartsWith("REAL") || declared.StartsWith("FLOAT")) return typeof(double);
            if (declared.StartsWith("DATE")) return typeof(DateTime);
            // Any other declared type, BIT and CURRENCY included, reads as String, whereas Jet
            // through OleDbDataReader gives Boolean and Decimal for those.
            return typeof(string);
        }

        public override object GetValue(int ordinal)
        {
            if (mReader.IsDBNull(ordinal)) return DBNull.Value;
            object value = mReader.GetValue(ordinal);
            if (mTypes[ordinal] == typeof(DateTime) && value is string text)
                return DateTime.ParseExact(text, OleDbParameter.DatumsFormat, CultureInfo.InvariantCulture);
            return Convert.ChangeType(value, mTypes[ordinal], CultureInfo.InvariantCulture);
        }

        public override int GetValues(object[] values)
        {
            int count = Math.Min(values.Length, FieldCount);
            for (int i = 0; i < count; i++) values[i] = GetValue(i);
            return count;
        }

        public override void Close()
        {
            if (mReader.IsClosed) return;
            mReader.Close();
            mCommand.Dispose();
            mCloseWith?.Close();
        }

        public override Type GetFieldType(int ordinal) => mTypes[ordinal];
        public override string GetDataTypeName(int ordinal) => mReader.GetDataTypeName(ordinal);
        public override string GetName(int ordinal) => mReader.GetName(ordinal);
        public override int GetOrdinal(string name) => mReader.GetOrdinal(name);
        public override DataTable GetSchemaTable() => mReader.GetSchemaTable();
        public override bool IsDBNull(int ordinal) => mReader.IsDBNull(ordinal);
        public override bool Read() => mReader.Read();
        public override bool NextResult() => mReader.NextResult();
        public override int FieldCount => mReader.FieldCount;
        public override bool HasRows => mReader.HasRows;
        public override bool IsClosed => mReader.IsClosed;
        public override int RecordsAffected => mReader.RecordsAffected;
        public override int Depth => 0;
        public override object this[int ordinal] => GetValue(ordinal);
        public override object this[string name] => GetValue(GetOrdinal(name));
        public override Collections.IEnumerator GetEnumerator() => new DbEnumerator(this);
        /// <summary>
        /// The typed getters convert whatever GetValue returns, so GetInt32 on a DOUBLE column
        /// holding 2.5 gives 2 by rounding to even, whereas OleDbDataReader throws
        /// InvalidCastException when the column is not of the requested type.
        /// </summary>
        public override bool GetBoolean(int ordinal) => Convert.ToBoolean(GetValue(ordinal));
        public override byte GetByte(int ordinal) => Convert.ToByte(GetValue(ordinal));
        public override char GetChar(int ordinal) => Convert.ToChar(GetValue(ordinal));
        public override DateTime GetDateTime(int ordinal) => Convert.ToDateTime(GetValue(ordinal));
        public override decimal GetDecimal(int ordinal) => Convert.ToDecimal(GetValue(ordinal));
        public override double GetDouble(int ordinal) => Convert.ToDouble(GetValue(ordinal));
        public override float GetFloat(int ordinal) => Convert.ToSingle(GetValue(ordinal));
        public override Guid GetGuid(int ordinal) => new Guid(GetString(ordinal));
        public override short GetInt16(int ordinal) => Convert.ToInt16(GetValue(ordinal));
        public override int GetInt32(int ordinal) => Convert.ToInt32(GetValue(ordinal));
        public override long GetInt64(int ordinal) => Convert.ToInt64(GetValue(ordinal));
        public override string GetString(int ordinal) => Convert.ToString(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length) =>
            mReader.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length);
        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length) =>
            mReader.GetChars(ordinal, dataOffset, buffer, bufferOffset, length);
    }
}
