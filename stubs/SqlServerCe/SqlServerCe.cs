// Stand-in for SQL Server Compact 4.0 (System.Data.SqlServerCe), which is native Windows code and
// not served by any registry. Only the members that RenleTro.Data.SqlCeConnectionManager and
// DormeTro's DataAccess call; every statement is handed on to SQLite (Mono.Data.Sqlite), and the
// "Data Source" of the connection string names the database file.
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using Mono.Data.Sqlite;

namespace System.Data.SqlServerCe
{
    public sealed class SqlCeConnection : IDisposable
    {
        internal readonly SqliteConnection Inner;

        public SqlCeConnection(string connectionString)
        {
            var cs = new DbConnectionStringBuilder { ConnectionString = connectionString };
            object source;
            if (!cs.TryGetValue("Data Source", out source)) cs.TryGetValue("DataSource", out source);
            // Only the Data Source is carried over; other connection-string keys that SQL Server
            // Compact honours, such as Password, are dropped here, so a password setting has no
            // effect.
            Inner = new SqliteConnection("Data Source=" + Convert.ToString(source));
        }

        public ConnectionState State { get { return Inner.State; } }
        public void Open() { SqlCeException.Wrap(() => { Inner.Open(); return 0; }); }
        public void Close() { Inner.Close(); }
        public void Dispose() { Inner.Dispose(); }
        public SqlCeCommand CreateCommand() { return new SqlCeCommand { Connection = this }; }
    }

    public sealed class SqlCeCommand : IDisposable
    {
        internal readonly SqliteCommand Inner = new SqliteCommand();
        private SqlCeConnection mConnection;

        public string CommandText { get { return Inner.CommandText; } set { Inner.CommandText = value; } }
        public CommandType CommandType { get { return Inner.CommandType; } set { Inner.CommandType = value; } }
        public int CommandTimeout { get { return Inner.CommandTimeout; } set { Inner.CommandTimeout = value; } }
        public SqlCeConnection Connection
        {
            get { return mConnection; }
            set { mConnection = value; Inner.Connection = value == null ? null : value.Inner; }
        }

        public SqlCeDataReader ExecuteReader() { return SqlCeException.Wrap(() => new SqlCeDataReader(Inner.ExecuteReader())); }
        public int ExecuteNonQuery() { return SqlCeException.Wrap(() => Inner.ExecuteNonQuery()); }
        public object ExecuteScalar() { return SqlCeException.Wrap(() => Inner.ExecuteScalar()); }
        public void Dispose() { Inner.Dispose(); }
    }

    public sealed class SqlCeDataReader : IDisposable
    {
        private readonly SqliteDataReader mInner;
        internal SqlCeDataReader(SqliteDataReader inner) { mInner = inner; }
        public object this[int i] { get { return mInner[i]; } }
        public object this[string name] { get { return mInner[name]; } }
        public bool Read() { return SqlCeException.Wrap(() => mInner.Read()); }
        public void Close() { mInner.Close(); }
        public void Dispose() { mInner.Dispose(); }
    }

    public sealed class SqlCeDataAdapter : IDisposable
    {
        private readonly SqliteDataAdapter mInner;
        public SqlCeDataAdapter(SqlCeCommand selectCommand) { mInner = new SqliteDataAdapter(selectCommand.Inner); }
        public int Fill(DataSet dataSet) { return SqlCeException.Wrap(() => mInner.Fill(dataSet)); }
        public void Dispose() { mInner.Dispose(); }
    }

    public sealed class SqlCeError
    {
        internal SqlCeError(int hresult, int nativeError, string message) { HResult = hresult; NativeError = nativeError; Message = message; }
        public int HResult { get; private set; }
        public int NativeError { get; private set; }
        public string Message { get; private set; }
    }

    public sealed class SqlCeErrorCollection : IEnumerable
    {
        private readonly List<SqlCeError> mErrors = new List<SqlCeError>();
        internal void Add(SqlCeError e) { mErrors.Add(e); }
        public int Count { get { return mErrors.Count; } }
        public SqlCeError this[int i] { get { return mErrors[i]; } }
        public IEnumerator GetEnumerator() { return mErrors.GetEnumerator(); }
    }

    public sealed class SqlCeException : DbException
    {
        private readonly SqlCeErrorCollection mErrors = new SqlCeErrorCollection();

        private SqlCeException(SqliteException inner) : base(inner.Message, inner)
        {
            // NativeError and the single SqlCeError carry SQLite's result code, not SQL Server
            // Compact's own native error numbers, so code that checks for particular SQL Server
            // Compact errors sees other values.
            NativeError = (int)inner.ErrorCode;
            mErrors.Add(new SqlCeError(inner.HResult, NativeError, inner.Message));
        }

        public int NativeError { get; private set; }
        public SqlCeErrorCollection Errors { get { return mErrors; } }

        internal static T Wrap<T>(Func<T> action)
        {
            try { return action(); }
            catch (SqliteException ex) { throw new SqlCeException(ex); }
        }
    }
}
