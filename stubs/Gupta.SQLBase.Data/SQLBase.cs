// STAND-IN: a small replacement for the SQLBase .NET data provider (namespace Gupta.SQLBase.Data),
// which can't be had here. It is written from the parts' calls only and hands every statement on
// to MariaDB through MySqlConnector:
// - "data source=X" in a connection string names the database X. Server, port and account come
//   from the environment variable SQLBASE_SERVER (a MySqlConnector connection string), by default
//   the local server on 127.0.0.1 with the account that db/setup.sh creates. The login written in
//   the parts' connection strings (uid, pwd, ini) is not used.
// - The SQL dialect is translated: bind variables ":name" become "@name", functions written
//   "@NAME(" become "NAME(", and CommandType.StoredProcedure becomes a CALL with the parameters
//   bound in the order they were added.
// - Server errors surface as SQLBaseException, whose ErrorMessage is the server's message.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Text;
using MySqlConnector;

namespace Gupta.SQLBase.Data
{
    public sealed class SQLBaseException : DbException
    {
        public SQLBaseException(string message, Exception inner) : base(message, inner) { }

        public string ErrorMessage => Message;
    }

    public sealed class SQLBaseConnection : DbConnection
    {
        const string ServerSetting = "SQLBASE_SERVER";
        const string DefaultServer = "Server=127.0.0.1;Port=3306;User ID=sqlbase;Password=sqlbase;SslMode=None";

        string connectionString = "";

        public SQLBaseConnection() { }

        public SQLBaseConnection(string connectionString) { ConnectionString = connectionString; }

        internal MySqlConnection Inner { get; } = new MySqlConnection();

        public override string ConnectionString
        {
            get => connectionString;
            set
            {
                connectionString = value ?? "";
                var given = new DbConnectionStringBuilder { ConnectionString = connectionString };
                var target = new MySqlConnectionStringBuilder(Environment.GetEnvironmentVariable(ServerSetting) ?? DefaultServer);
                if (given.TryGetValue("data source", out object database))
                    target.Database = database.ToString().Trim();
                Inner.ConnectionString = target.ConnectionString;
            }
        }

        public override string Database => Inner.Database;
        public override string DataSource => Inner.DataSource;
        public override string ServerVersion => Inner.ServerVersion;
        public override ConnectionState State => Inner.State;

        public override void ChangeDatabase(string databaseName) => Inner.ChangeDatabase(databaseName);
        public override void Close() => Inner.Close();

        public override void Open()
        {
            try { Inner.Open(); }
            catch (MySqlException e) { throw new SQLBaseException(e.Message, e); }
        }

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) => Inner.BeginTransaction(isolationLevel);
        protected override DbCommand CreateDbCommand() => new SQLBaseCommand("", this);
    }

    public sealed class SQLBaseParameter : DbParameter
    {
        public SQLBaseParameter() { }

        public SQLBaseParameter(string parameterName, object value) { ParameterName = parameterName; Value = value; }

        public SQLBaseParameter(string parameterName, DbType dbType, string sourceColumn) { ParameterName = parameterName; DbType = dbType; SourceColumn = sourceColumn; }

        public override DbType DbType { get; set; } = DbType.String;
        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;
        public override bool IsNullable { get; set; }
        public override string ParameterName { get; set; } = "";
        public override int Size { get; set; }
        public override string SourceColumn { get; set; } = "";
        public override bool SourceColumnNullMapping { get; set; }
        public override DataRowVersion SourceVersion { get; set; } = DataRowVersion.Current;
        public override object Value { get; set; }

        public override void ResetDbType() => DbType = DbType.String;
    }

    public sealed class SQLBaseParameterCollection : DbParameterCollection
    {
        readonly List<SQLBaseParameter> items = new List<SQLBaseParameter>();

        public SQLBaseParameter Add(SQLBaseParameter value) { items.Add(value); return value; }
        public SQLBaseParameter Add(string parameterName, DbType dbType) => Add(new SQLBaseParameter { ParameterName = parameterName, DbType = dbType });
        public SQLBaseParameter Add(string parameterName, DbType dbType, long size) => Add(new SQLBaseParameter { ParameterName = parameterName, DbType = dbType, Size = (int)size });
        public SQLBaseParameter Add(string parameterName, DbType dbType, string sourceColumn) => Add(new SQLBaseParameter(parameterName, dbType, sourceColumn));

        public new SQLBaseParameter this[int index] => items[index];
        public new SQLBaseParameter this[string parameterName] => items[IndexOf(parameterName)];

        public override int Add(object value) { items.Add((SQLBaseParameter)value); return items.Count - 1; }
        public override void AddRange(Array values) { foreach (object value in values) Add(value); }
        public override void Clear() => items.Clear();
        public override bool Contains(object value) => items.Contains((SQLBaseParameter)value);
        public override bool Contains(string value) => IndexOf(value) >= 0;
        public override void CopyTo(Array array, int index) => ((ICollection)items).CopyTo(array, index);
        public override int Count => items.Count;
        public override IEnumerator GetEnumerator() => items.GetEnumerator();
        public override int IndexOf(object value) => items.IndexOf((SQLBaseParameter)value);
        public override int IndexOf(string parameterName) => items.FindIndex(p => string.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase));
        public override void Insert(int index, object value) => items.Insert(index, (SQLBaseParameter)value);
        public override void Remove(object value) => items.Remove((SQLBaseParameter)value);
        public override void RemoveAt(int index) => items.RemoveAt(index);
        public override void RemoveAt(string parameterName) => items.RemoveAt(IndexOf(parameterName));
        public override object SyncRoot => ((ICollection)items).SyncRoot;

        protected override DbParameter GetParameter(int index) => items[index];
        protected override DbParameter GetParameter(string parameterName) => this[parameterName];
        protected override void SetParameter(int index, DbParameter value) => items[index] = (SQLBaseParameter)value;
        protected override void SetParameter(string parameterName, DbParameter value) => items[IndexOf(parameterName)] = (SQLBaseParameter)value;
    }

    public sealed class SQLBaseCommand : DbCommand
    {
        readonly SQLBaseParameterCollection parameters = new SQLBaseParameterCollection();

        public SQLBaseCommand() { }

        public SQLBaseCommand(string commandText, SQLBaseConnection connection) { CommandText = commandText; Connection = connection; }

        public override string CommandText { get; set; } = "";
        public override int CommandTimeout { get; set; } = 30;
        public override CommandType CommandType { get; set; } = CommandType.Text;
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; } = UpdateRowSource.None;
        public new SQLBaseConnection Connection { get; set; }
        public new SQLBaseParameterCollection Parameters => parameters;

        protected override DbConnection DbConnection { get => Connection; set => Connection = (SQLBaseConnection)value; }
        protected override DbParameterCollection DbParameterCollection => parameters;
        protected override DbTransaction DbTransaction { get; set; }

        /// <summary>
        /// Cancel and Prepare have empty bodies in this stub, so Cancel never stops a statement
        /// that is running. A provider's Cancel instead asks the server to stop the statement.
        /// </summary>
        public override void Cancel() { }
        public override void Prepare() { }
        protected override DbParameter CreateDbParameter() => new SQLBaseParameter();

        public override int ExecuteNonQuery() => Run(c => c.ExecuteNonQuery());
        public override object ExecuteScalar() => Run(c => c.ExecuteScalar());
        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior) => new SQLBaseDataReader(Run(c => c.ExecuteReader(behavior)));

        T Run<T>(Func<MySqlCommand, T> execute)
        {
            // Only each parameter's Value is passed on, whether the call is a stored procedure or
            // text. DbType, Size and Direction are ignored, so an output parameter is sent as
            // input and its Value is never set back. A provider binds by type and returns output
            // values.
            var command = new MySqlCommand { Connection = Connection?.Inner, Transaction = DbTransaction as MySqlTransaction, CommandTimeout = CommandTimeout };
            if (CommandType == CommandType.StoredProcedure)
            {
                var names = new List<string>();
                for (int i = 0; i < parameters.Count; i++)
                {
                    names.Add("@p" + i);
                    command.Parameters.AddWithValue("@p" + i, parameters[i].Value ?? DBNull.Value);
                }
                command.CommandText = "CALL " + CommandText + "(" + string.Join(", ", names) + ")";
            }
            else
            {
                command.CommandText = Translate(CommandText);
                foreach (SQLBaseParameter p in parameters)
                    command.Parameters.AddWithValue("@" + p.ParameterName, p.Value ?? DBNull.Value);
            }
            try { return execute(command); }
            catch (MySqlException e) { throw new SQLBaseException(e.Message, e); }
        }

        // ":name" becomes "@name" and "@NAME(" becomes "NAME(", outside quoted strings.
        static string Translate(string sql)
        {
            var result = new StringBuilder(sql.Length);
            char quote = '\0';
            for (int i = 0; i < sql.Length; i++)
            {
                char c = sql[i];
                if (quote != '\0')
                {
                    if (c == quote) quote = '\0';
                }
                else if (c == '\'' || c == '"')
                    quote = c;
                else if (c == ':' && i + 1 < sql.Length && (char.IsLetterOrDigit(sql[i + 1]) || sql[i + 1] == '_'))
                    c = '@';
                else if (c == '@')
                {
                    int end = i + 1;
                    while (end < sql.Length && (char.IsLetterOrDigit(sql[end]) || sql[end] == '_')) end++;
                    if (end > i + 1 && end < sql.Length && sql[end] == '(') continue;
                }
                result.Append(c);
            }
            return result.ToString();
        }
    }

    public sealed class SQLBaseDataAdapter : DbDataAdapter
    {
        public SQLBaseDataAdapter() { }

        public SQLBaseDataAdapter(SQLBaseCommand selectCommand) { SelectCommand = selectCommand; }

        public new SQLBaseCommand SelectCommand { get => (SQLBaseCommand)base.SelectCommand; set => base.SelectCommand = value; }
        public new SQLBaseCommand UpdateCommand { get => (SQLBaseCommand)base.UpdateCommand; set => base.UpdateCommand = value; }
    }

    public sealed class SQLBaseDataReader : DbDataReader
    {
        readonly DbDataReader inner;

        internal SQLBaseDataReader(DbDataReader inner) { this.inner = inner; }

        public override object this[int ordinal] => inner[ordinal];
        public override object this[string name] => inner[name];
        public override int Depth => inner.Depth;
        public override int FieldCount => inner.FieldCount;
        public override bool HasRows => inner.HasRows;
        public override bool IsClosed => inner.IsClosed;
        public override int RecordsAffected => inner.RecordsAffected;

        public override void Close() => inner.Close();
        public override bool GetBoolean(int ordinal) => inner.GetBoolean(ordinal);
        public override byte GetByte(int ordinal) => inner.GetByte(ordinal);
        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length) => inner.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length);
        public override char GetChar(int ordinal) => inner.GetChar(ordinal);
        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length) => inner.GetChars(ordinal, dataOffset, buffer, bufferOffset, length);
        public override string GetDataTypeName(int ordinal) => inner.GetDataTypeName(ordinal);
        public override DateTime GetDateTime(int ordinal) => inner.GetDateTime(ordinal);
        public override decimal GetDecimal(int ordinal) => inner.GetDecimal(ordinal);
        public override double GetDouble(int ordinal) => inner.GetDouble(ordinal);
        public override IEnumerator GetEnumerator() => new DbEnumerator(this);
        public override Type GetFieldType(int ordinal) => inner.GetFieldType(ordinal);
        public override float GetFloat(int ordinal) => inner.GetFloat(ordinal);
        public override Guid GetGuid(int ordinal) => inner.GetGuid(ordinal);
        public override short GetInt16(int ordinal) => inner.GetInt16(ordinal);
        public override int GetInt32(int ordinal) => inner.GetInt32(ordinal);
        public override long GetInt64(int ordinal) => inner.GetInt64(ordinal);
        public override string GetName(int ordinal) => inner.GetName(ordinal);
        public override int GetOrdinal(string name) => inner.GetOrdinal(name);
        public override DataTable GetSchemaTable() => inner.GetSchemaTable();
        public override string GetString(int ordinal) => inner.GetString(ordinal);
        public override object GetValue(int ordinal) => inner.GetValue(ordinal);
        public override int GetValues(object[] values) => inner.GetValues(values);
        public override bool IsDBNull(int ordinal) => inner.IsDBNull(ordinal);
        public override bool NextResult() => inner.NextResult();
        public override bool Read() => inner.Read();
    }
}
