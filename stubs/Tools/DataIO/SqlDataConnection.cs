// Stand-in for the Tools library's SQL connection class (Tools.DataIO.Sql): ISqlDataConnection over the ADO.NET
// provider named by its invariant name (here the SQL Server stand-in) and a connection string.
using System;
using System.Data.Common;

namespace Tools.DataIO.Sql
{
    public class SqlDataConnection : ISqlDataConnection
    {
        private readonly DbProviderFactory _factory;
        private readonly string _connectionString;

        public SqlDataConnection(string providerInvariantName, string connectionString)
        {
            _factory = DbProviderFactories.GetFactory(providerInvariantName);
            _connectionString = connectionString ?? throw new ArgumentNullException(nameof(connectionString));
        }

        public DbConnection GetConnection()
        {
            var connection = _factory.CreateConnection();
            connection.ConnectionString = _connectionString;
            return connection;
        }
    }
}
