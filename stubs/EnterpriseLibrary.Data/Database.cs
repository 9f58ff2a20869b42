// Stand-in for Enterprise Library Data's Database, DatabaseFactory, Sql.SqlDatabase and
// Oracle.OracleDatabase (not served). Only the members the project calls. SQL Server cannot be had, so
// SqlDatabase hands on to MySqlConnector against MariaDB (started with sql-mode MSSQL).
using System;
using System.Configuration;
using System.Data;
using System.Data.Common;
using System.Text.RegularExpressions;

namespace Microsoft.Practices.EnterpriseLibrary.Data
{
    public abstract class Database
    {
        protected Database(string connectionString, DbProviderFactory factory)
        {
            ConnectionString = connectionString;
            Factory = factory;
        }

        public string ConnectionString { get; }
        protected DbProviderFactory Factory { get; }

        public DbConnection CreateConnection()
        {
            var connection = Factory.CreateConnection();
            connection.ConnectionString = ConnectionString;
            return connection;
        }

        public DbCommand GetStoredProcCommand(string storedProcedureName)
        {
            var command = Factory.CreateCommand();
            command.CommandType = CommandType.StoredProcedure;
            command.CommandText = storedProcedureName;
            return command;
        }

        public DbCommand GetSqlStringCommand(string query)
        {
            var command = Factory.CreateCommand();
            command.CommandType = CommandType.Text;
            // The library's GetSqlStringCommand keeps the text as given, but this stub rewrites it
            // through TranslateSql. For SqlDatabase, "SELECT TOP 5 a FROM t" is sent as "SELECT a
            // FROM t LIMIT 5".
            command.CommandText = TranslateSql(query);
            return command;
        }

        /// <summary>Dialect turns the callers' SQL needs; none by default.</summary>
        protected virtual string TranslateSql(string query) => query;

        /// <summary>Called on an open connection before the command runs.</summary>
        protected virtual void PrepareCommand(DbCommand command) { }

        /// <summary>Callers pass parameter names without the provider's prefix.</summary>
        protected virtual string BuildParameterName(string name) => name;

        public void AddInParameter(DbCommand command, string name, DbType dbType, object value)
            => AddParameter(command, name, dbType, ParameterDirection.Input, 0, value);

        public void AddOutParameter(DbCommand command, string name, DbType dbType, int size)
            => AddParameter(command, name, dbType, ParameterDirection.Output, size, DBNull.Value);

        void AddParameter(DbCommand command, string name, DbType dbType, ParameterDirection direction, int size, object value)
        {
            var parameter = command.CreateParameter();
            parameter.ParameterName = BuildParameterName(name);
            parameter.DbType = dbType;
            parameter.Direction = direction;
            if (size > 0) parameter.Size = size;
            parameter.Value = value ?? DBNull.Value;
            command.Parameters.Add(parameter);
        }

        public object GetParameterValue(DbCommand command, string name)
            => command.Parameters[BuildParameterName(name)].Value;

        public DataSet ExecuteDataSet(DbCommand command)
        {
            using (var connection = CreateConnection())
            {
                connection.Open();
                command.Connection = connection;
                PrepareCommand(command);
                return Fill(command);
            }
        }

        public DataSet ExecuteDataSet(DbCommand command, DbTransaction transaction)
        {
            Enlist(command, transaction);
            return Fill(command);
        }

        public object ExecuteScalar(DbCommand command)
        {
            using (var connection = CreateConnection())
            {
                connection.Open();
                command.Connection = connection;
                PrepareCommand(command);
                return command.ExecuteScalar();
            }
        }

        public object ExecuteScalar(DbCommand command, DbTransaction transaction)
        {
            Enlist(command, transaction);
            return command.ExecuteScalar();
        }

        public int ExecuteNonQuery(DbCommand command)
        {
            using (var connection = CreateConnection())
            {
                connection.Open();
                command.Connection = connection;
                PrepareCommand(command);
                return command.ExecuteNonQuery();
            }
        }

        public int ExecuteNonQuery(DbCommand command, DbTransaction transaction)
        {
            Enlist(command, transaction);
            return command.ExecuteNonQuery();
        }

        void Enlist(DbCommand command, DbTransaction transaction)
        {
            command.Connection = transaction.Connection;
            command.Transaction = transaction;
            PrepareCommand(command);
        }

        DataSet Fill(DbCommand command)
        {
            var dataSet = new DataSet();
            var adapter = Factory.CreateDataAdapter();
            adapter.SelectCommand = command;
            adapter.Fill(dataSet);
            return dataSet;
        }
    }

    public static class DatabaseFactory
    {
        /// <summary>Creates the database of the named connection string in the program's .config.</summary>
        public static Database CreateDatabase(string name)
        {
            var settings = ConfigurationManager.ConnectionStrings[name]
                ?? throw new ConfigurationErrorsException("The connection string '" + name + "' is not in the configuration.");
            var provider = (settings.ProviderName ?? "").ToUpperInvariant();
            if (provider.Contains("ORACLECLIENT")) return new Oracle.OracleDatabase(settings.ConnectionString);
            // Any provider name without ORACLECLIENT gives a SqlDatabase here, and so does an
            // empty or unknown one. The library instead gives a GenericDatabase for a provider it
            // has no mapping for.
            return new Sql.SqlDatabase(settings.ConnectionString);
        }
    }
}

namespace Microsoft.Practices.EnterpriseLibrary.Data.Sql
{
    public class SqlDatabase : Database
    {
        static readonly Regex Top = new Regex(@"^(\s*SELECT\s+(?:DISTINCT\s+)?)TOP\s*\(?\s*(\d+)\s*\)?\s+(.*?)\s*;?\s*$",
            RegexOptions.IgnoreCase | RegexOptions.Singleline);

        public SqlDatabase(string connectionString) : base(connectionString, MySqlConnector.MySqlConnectorFactory.Instance)
        {
        }

        protected override string BuildParameterName(string name) => name.StartsWith("@") ? name : "@" + name;

        /// <summary>
        /// A SQL Server procedure's parameter may be left out when it has a default; MariaDB's have none,
        /// so the parameters a caller leaves out are sent as NULL (their default in the schema).
        /// </summary>
        protected override void PrepareCommand(DbCommand command)
        {
            // The library's SqlDatabase adds no parameters of its own before running a procedure.
            // This stub reads the procedure's parameter list from information_schema, using the
            // same connection and transaction. It then adds each parameter the caller left out.
            if (command.CommandType != CommandType.StoredProcedure) return;
            using (var lookup = command.Connection.CreateCommand())
            {
                lookup.Transaction = command.Transaction;
                lookup.CommandText = "SELECT PARAMETER_NAME, PARAMETER_MODE FROM information_schema.PARAMETERS " +
                                     "WHERE SPECIFIC_SCHEMA = DATABASE() AND SPECIFIC_NAME = @name AND PARAMETER_NAME IS NOT NULL";
                var name = lookup.CreateParameter();
                name.ParameterName = "@name";
                name.Value = command.CommandText;
                lookup.Parameters.Add(name);
                using (var reader = lookup.ExecuteReader())
                {
                    while (reader.Read())
                    {
                        var parameterName = "@" + reader.GetString(0);
                        if (command.Parameters.Contains(parameterName)) continue;
                        var parameter = command.CreateParameter();
                        parameter.ParameterName = parameterName;
                        parameter.Value = DBNull.Value;
                        if (reader.GetString(1) != "IN") parameter.Direction = ParameterDirection.InputOutput;
                        command.Parameters.Add(parameter);
                    }
                }
            }
        }

        static readonly Regex IfElse = new Regex(@"^\s*IF\s+(.+?)\s+ELSE\s+(.*?)\s*;?\s*$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
        static readonly Regex Statement = new Regex(@"\G(SELECT|INSERT|UPDATE|DELETE)\b", RegexOptions.IgnoreCase);

        /// <summary>
        /// MariaDB has no SELECT TOP n: it becomes LIMIT n. A T-SQL batch "IF condition statement ELSE
        /// statement" becomes MariaDB's compound "IF condition THEN statement; ELSE statement; END IF".
        /// </summary>
        protected override string TranslateSql(string query)
        {
            var match = IfElse.Match(query ?? "");
            if (match.Success)
            {
                // The condition ends where a statement starts outside its parentheses.
                var body = match.Groups[1].Value;
                for (int i = 1, depth = 0; i < body.Length; i++)
                {
                    depth += body[i] == '(' ? 1 : body[i] == ')' ? -1 : 0;
                    if (depth == 0 && char.IsWhiteSpace(body[i - 1]) && Statement.IsMatch(body, i))
                        return "IF " + body.Substring(0, i).Trim() + " THEN " + body.Substring(i) + "; ELSE " + match.Groups[2].Value + "; END IF";
                }
            }
            match = Top.Match(query ?? "");
            return match.Success ? match.Groups[1].Value + match.Groups[3].Value + " LIMIT " + match.Groups[2].Value : query;
        }
    }
}

namespace Microsoft.Practices.EnterpriseLibrary.Data.Oracle
{
    /// <summary>No Oracle server can be had: the callers' Oracle path is kept joined; it fails on connect.</summary>
    public class OracleDatabase : Database
    {
        public OracleDatabase(string connectionString) : base(connectionString, NoOracleFactory.Instance)
        {
        }

        sealed class NoOracleFactory : DbProviderFactory
        {
            public static readonly NoOracleFactory Instance = new NoOracleFactory();
            /// <summary>
            /// The library's OracleDatabase connects through an Oracle client, but here
            /// CreateConnection always throws. So each Execute overload without a transaction fails
            /// before its command runs. Building commands and parameters still works.
            /// </summary>
            public override DbConnection CreateConnection() => throw new NotSupportedException("No Oracle client on this machine.");
            public override DbCommand CreateCommand() => MySqlConnector.MySqlConnectorFactory.Instance.CreateCommand();
            public override DbParameter CreateParameter() => MySqlConnector.MySqlConnectorFactory.Instance.CreateParameter();
        }
    }
}
