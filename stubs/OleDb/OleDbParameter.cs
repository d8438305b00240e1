// Stand-in for System.Data.OleDb.OleDbParameter, OleDbParameterCollection and OleDbType (Jet OLE DB provider).
// A value is converted to the parameter's OleDbType with the current culture before it is bound, as OLE DB
// does; dates are written in the one format the stand-in reads back.
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;
using System.Globalization;

namespace System.Data.OleDb
{
    public enum OleDbType
    {
        Integer = 3,
        Double = 5,
        Date = 7,
        Numeric = 131,
        VarChar = 200
    }

    public sealed class OleDbParameter : DbParameter
    {
        internal const string DatumsFormat = "yyyy-MM-dd HH:mm:ss.fff";
        OleDbType? mOleDbType;

        public OleDbParameter() { }

        public OleDbParameter(string name, OleDbType dataType, int size = 0, string srcColumn = null)
        {
            ParameterName = name;
            OleDbType = dataType;
            Size = size;
            SourceColumn = srcColumn;
        }

        public OleDbParameter(string parameterName, OleDbType dbType, int size, ParameterDirection direction, bool isNullable,
            byte precision, byte scale, string srcColumn, DataRowVersion srcVersion, object value)
            : this(parameterName, dbType, size, srcColumn)
        {
            Direction = direction;
            IsNullable = isNullable;
            Precision = precision;
            Scale = scale;
            SourceVersion = srcVersion;
            Value = value;
        }

        public OleDbType OleDbType
        {
            // An unset type reads as VarChar here whatever Value holds, unlike OleDb, which infers
            // the OleDbType from the value, so that an int gives Integer.
            get => mOleDbType ?? OleDbType.VarChar;
            set => mOleDbType = value;
        }

        public override DbType DbType
        {
            get
            {
                switch (OleDbType)
                {
                    case OleDbType.Integer: return DbType.Int32;
                    case OleDbType.Double: return DbType.Double;
                    case OleDbType.Date: return DbType.DateTime;
                    case OleDbType.Numeric: return DbType.Decimal;
                    default: return DbType.AnsiString;
                }
            }
            // DbType.String and the other unlisted types fall to VarChar here, and DbType.Date
            // becomes Date, whereas OleDb maps them to types of their own such as VarWChar and
            // DBDate.
            set => OleDbType = value == DbType.Int32 ? OleDbType.Integer : value == DbType.Double ? OleDbType.Double
                : value == DbType.DateTime || value == DbType.Date ? OleDbType.Date : value == DbType.Decimal ? OleDbType.Numeric
                : OleDbType.VarChar;
        }

        public override void ResetDbType() => mOleDbType = null;
        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;
        public override bool IsNullable { get; set; }
        public override string ParameterName { get; set; } = "";
        public override int Size { get; set; }
        public override string SourceColumn { get; set; } = "";
        public override bool SourceColumnNullMapping { get; set; }
        public override DataRowVersion SourceVersion { get; set; } = DataRowVersion.Current;
        public override object Value { get; set; }

        // The value as SQLite stores it: text, a whole number, a double, a date as text, or NULL.
        internal object Wert()
        {
            object value = Value;
            if (value == null || value is DBNull) return DBNull.Value;
            CultureInfo culture = CultureInfo.CurrentCulture;
            OleDbType type = mOleDbType ?? (value is DateTime ? OleDbType.Date : value is string ? OleDbType.VarChar
                : value is double || value is float ? OleDbType.Double : value is IConvertible ? OleDbType.Numeric : OleDbType.VarChar);
            switch (type)
            {
                case OleDbType.Date:
                    return Convert.ToDateTime(value, culture).ToString(DatumsFormat, CultureInfo.InvariantCulture);
                case OleDbType.Double:
                    return Convert.ToDouble(value, culture);
                case OleDbType.Integer:
                    return Convert.ToInt32(value, culture);
                case OleDbType.Numeric:
                    decimal number = Convert.ToDecimal(value, culture);
                    return number == decimal.Truncate(number) ? (object)decimal.ToInt64(number) : decimal.ToDouble(number);
                default:
                    return Convert.ToString(value, culture);
            }
        }
    }

    public sealed class OleDbParameterCollection : DbParameterCollection
    {
        readonly List<OleDbParameter> mItems = new List<OleDbParameter>();

        /// <summary>
        /// A null parameter, or one already held by another collection, is simply added here,
        /// unlike OleDb, which throws for both.
        /// </summary>
        public OleDbParameter Add(OleDbParameter value)
        {
            mItems.Add(value);
            return value;
        }

        public OleDbParameter Add(string parameterName, OleDbType oleDbType) => Add(new OleDbParameter(parameterName, oleDbType));
        public OleDbParameter AddWithValue(string parameterName, object value) => Add(new OleDbParameter { ParameterName = parameterName, Value = value });
        public new OleDbParameter this[int index] { get => mItems[index]; set => mItems[index] = value; }

        public override int Add(object value)
        {
            Add((OleDbParameter)value);
            return mItems.Count - 1;
        }

        public override void AddRange(Array values)
        {
            foreach (object value in values) Add(value);
        }

        public override int Count => mItems.Count;
        public override object SyncRoot => ((ICollection)mItems).SyncRoot;
        public override void Clear() => mItems.Clear();
        public override bool Contains(object value) => mItems.Contains(value as OleDbParameter);
        public override bool Contains(string value) => IndexOf(value) >= 0;
        public override void CopyTo(Array array, int index) => ((ICollection)mItems).CopyTo(array, index);
        public override IEnumerator GetEnumerator() => mItems.GetEnumerator();
        public override int IndexOf(object value) => mItems.IndexOf(value as OleDbParameter);
        public override int IndexOf(string parameterName) =>
            mItems.FindIndex(p => string.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase));
        public override void Insert(int index, object value) => mItems.Insert(index, (OleDbParameter)value);
        public override void Remove(object value) => mItems.Remove((OleDbParameter)value);
        public override void RemoveAt(int index) => mItems.RemoveAt(index);
        public override void RemoveAt(string parameterName) => mItems.RemoveAt(IndexOf(parameterName));
        protected override DbParameter GetParameter(int index) => mItems[index];
        protected override DbParameter GetParameter(string parameterName) => mItems[IndexOf(parameterName)];
        protected override void SetParameter(int index, DbParameter value) => mItems[index] = (OleDbParameter)value;
        protected override void SetParameter(string parameterName, DbParameter value) => mItems[IndexOf(parameterName)] = (OleDbParameter)value;
    }
}
