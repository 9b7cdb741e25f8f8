// Stand-in for Enterprise Library Data's Database and Sql.SqlDatabase: the members the parts call,
// running on the real System.Data.SqlClient, so the commands handed out are real SqlCommands.
using System;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;

namespace Microsoft.Practices.EnterpriseLibrary.Data
{
    public abstract class Database
    {
        private readonly string connectionString;

        protected Database(string connectionString)
        {
            this.connectionString = connectionString;
        }

        public string ConnectionString => connectionString;

        protected abstract DbConnection CreateConnection();

        protected abstract DbCommand CreateCommand(string commandText, CommandType commandType);

        /// <summary>Fills the command's parameters from the procedure's own list, as the server gives it.</summary>
        protected abstract void DeriveParameters(DbCommand command);

        protected abstract DbDataAdapter CreateDataAdapter(DbCommand command);

        public DbCommand GetStoredProcCommand(string storedProcedureName) =>
            CreateCommand(storedProcedureName, CommandType.StoredProcedure);

        public DbCommand GetSqlStringCommand(string query) => CreateCommand(query, CommandType.Text);

        public void AddInParameter(DbCommand command, string name, DbType dbType, object value)
        {
            DbParameter parameter = command.CreateParameter();
            parameter.ParameterName = name;
            parameter.DbType = dbType;
            parameter.Direction = ParameterDirection.Input;
            parameter.Value = value ?? DBNull.Value;
            command.Parameters.Add(parameter);
        }

        public DataSet ExecuteDataSet(DbCommand command)
        {
            var dataSet = new DataSet();
            Run(command, c =>
            {
                using (DbDataAdapter adapter = CreateDataAdapter(c))
                    adapter.Fill(dataSet);
                return 0;
            });
            return dataSet;
        }

        public DataSet ExecuteDataSet(CommandType commandType, string commandText) =>
            ExecuteDataSet(CreateCommand(commandText, commandType));

        /// <summary>Runs a procedure with its parameters given by position, after the procedure's own list.</summary>
        public DataSet ExecuteDataSet(string storedProcedureName, params object[] parameterValues)
        {
            DbCommand command = GetStoredProcCommand(storedProcedureName);
            if (parameterValues != null && parameterValues.Length > 0)
            {
                using (DbConnection connection = CreateConnection())
                {
                    connection.Open();
                    command.Connection = connection;
                    // This stub asks the server for the procedure's parameters on every call with
                    // values; Enterprise Library keeps derived parameters in a cache and reuses
                    // them for later calls.
                    DeriveParameters(command);
                    command.Connection = null;
                }
                int index = 0;
                foreach (DbParameter parameter in command.Parameters)
                {
                    if (parameter.Direction == ParameterDirection.ReturnValue) continue;
                    if (index >= parameterValues.Length)
                        throw new InvalidOperationException("The number of parameters does not match the number of values for stored procedure " + storedProcedureName + ".");
                    parameter.Value = parameterValues[index++] ?? DBNull.Value;
                }
                if (index != parameterValues.Length)
                    throw new InvalidOperationException("The number of parameters does not match the number of values for stored procedure " + storedProcedureName + ".");
            }
            return ExecuteDataSet(command);
        }

        public object ExecuteScalar(DbCommand command) => Run(command, c => c.ExecuteScalar());

        public int ExecuteNonQuery(DbCommand command) => Run(command, c => c.ExecuteNonQuery());

        private T Run<T>(DbCommand command, Func<DbCommand, T> action)
        {
            if (command.Connection != null)
                return action(command);
            using (DbConnection connection = CreateConnection())
            {
                connection.Open();
                command.Connection = connection;
                try
                {
                    return action(command);
                }
                finally
                {
                    command.Connection = null;
                }
            }
        }
    }
}

namespace Microsoft.Practices.EnterpriseLibrary.Data.Sql
{
    public class SqlDatabase : Database
    {
        public SqlDatabase(string connectionString) : base(connectionString)
        {
        }

        protected override DbConnection CreateConnection() => new SqlConnection(ConnectionString);

        protected override DbCommand CreateCommand(string commandText, CommandType commandType) =>
            new SqlCommand(commandText) { CommandType = commandType };

        protected override void DeriveParameters(DbCommand command) =>
            SqlCommandBuilder.DeriveParameters((SqlCommand)command);

        protected override DbDataAdapter CreateDataAdapter(DbCommand command) =>
            new SqlDataAdapter((SqlCommand)command);
    }
}
