// Stand-in for System.Data.SQLite (its .NET Framework build does not restore here): connection, command,
// reader and connection-string builder under the System.Data.SQLite names, forwarding to Mono's
// Mono.Data.Sqlite. GetFieldAffinity asks SQLite for the storage class of the field's value through
// Mono.Data.Sqlite's internal ColumnAffinity (GetValue converts to the declared column type).
// Only the members that 002's Intello reader calls.
using System;
using System.Data.Common;
using System.Reflection;
using Mono.Data.Sqlite;

namespace System.Data.SQLite
{
    /// <summary>The storage class of a field's value.</summary>
    public enum TypeAffinity
    {
        Uninitialized = 0,
        Int64 = 1,
        Double = 2,
        Text = 3,
        Blob = 4,
        Null = 5,
        DateTime = 10,
        None = 11,
    }

    public class SQLiteConnectionStringBuilder : DbConnectionStringBuilder
    {
        public string DataSource
        {
            get => TryGetValue("Data Source", out object v) ? v as string : null;
            set => this["Data Source"] = value;
        }
    }

    public class SQLiteConnection : IDisposable
    {
        internal readonly SqliteConnection Inner;

        public SQLiteConnection(string connectionString) { Inner = new SqliteConnection(connectionString); }

        public void Open() => Inner.Open();
        public void Close() => Inner.Close();
        public void Dispose() => Inner.Dispose();
    }

    public class SQLiteCommand : IDisposable
    {
        private readonly SqliteCommand inner;

        public SQLiteCommand(SQLiteConnection connection) { inner = new SqliteCommand(connection.Inner); }

        public string CommandText
        {
            get => inner.CommandText;
            set => inner.CommandText = value;
        }

        public SQLiteDataReader ExecuteReader() => new SQLiteDataReader(inner.ExecuteReader());
        public void Dispose() => inner.Dispose();
    }

    public class SQLiteDataReader : IDisposable
    {
        private readonly SqliteDataReader inner;

        internal SQLiteDataReader(SqliteDataReader reader) { inner = reader; }

        public bool Read() => inner.Read();
        public string GetString(int i) => inner.GetString(i);
        public double GetDouble(int i) => inner.GetDouble(i);
        public object GetValue(int i) => inner.GetValue(i);

        private static readonly FieldInfo activeStatement = typeof(SqliteDataReader).GetField("_activeStatement", BindingFlags.NonPublic | BindingFlags.Instance);
        private static readonly FieldInfo statementBase = activeStatement?.FieldType.GetField("_sql", BindingFlags.NonPublic | BindingFlags.Instance);
        private static readonly MethodInfo columnAffinity = statementBase?.FieldType.GetMethod("ColumnAffinity", BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance);

        public TypeAffinity GetFieldAffinity(int i)
        {
            object stmt = activeStatement.GetValue(inner);
            object sql = statementBase.GetValue(stmt);
            return (TypeAffinity)Convert.ToInt32(columnAffinity.Invoke(sql, new object[] { stmt, i }));
        }

        public void Dispose() => inner.Dispose();
    }
}
