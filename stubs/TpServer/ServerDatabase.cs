// Stands in for the application server's database set-up: the SQL Server stand-in provider registered, the database
// file created from the schema and seed scripts at the first start, and the "talvilixData" connection string that
// fenmeVex's talvilixData (the project's own server-side data access) opens.
using System;
using System.Configuration;
using System.Data;
using System.Data.Common;
using System.IO;
using fenmeVex;
using SqlServer;

namespace TpServer
{
    public static class ServerDatabase
    {
        public static string FilePath { get; private set; }

        private static string ConnectionString { get { return "Data Source=" + FilePath; } }

        /// <summary>The database file the setting names (default: TallyPro\TallyPro.db in the user's local application data).</summary>
        public static void Open(string path)
        {
            SqlServerFactory.Register();
            if (string.IsNullOrEmpty(path))
                path = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TallyPro", "TallyPro.db");
            FilePath = Path.GetFullPath(path);
            if (!File.Exists(FilePath))
            {
                Directory.CreateDirectory(Path.GetDirectoryName(FilePath));
                string scripts = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database");
                SqlServerFactory.CreateDatabase(FilePath, File.ReadAllText(Path.Combine(scripts, "Schema.sql")), File.ReadAllText(Path.Combine(scripts, "Seed.sql")));
            }
            RegisterConnection();
        }

        /// <summary>The setting talvilixData reads; Mono reloads the configuration (dropping it) when a SOAP client is created.</summary>
        private static void RegisterConnection()
        {
            ConnectionStringSettingsCollection settings = ConfigurationManager.ConnectionStrings;
            if (settings["talvilixData"] != null) settings.Remove("talvilixData");
            settings.Add(new ConnectionStringSettings("talvilixData", ConnectionString, SqlServerFactory.InvariantName));
        }

        /// <summary>The project's own data access for a session's company and user.</summary>
        public static talvilixData Data(Session session)
        {
            if (ConfigurationManager.ConnectionStrings["talvilixData"] == null) RegisterConnection();
            talvilixData dc = new talvilixData();
            if (session != null)
            {
                dc.CompanyNumber = session.CompanyNumber.ToString();
                dc.UserNumber = session.UserNumber.ToString();
            }
            return dc;
        }

        /// <summary>Runs the stand-in's own query with its values as parameters.</summary>
        public static DataTable Query(string commandText, params object[] namesAndValues)
        {
            using (DbConnection connection = OpenConnection())
            using (DbCommand command = Command(connection, commandText, namesAndValues))
            using (DbDataReader reader = command.ExecuteReader())
            {
                DataTable table = new DataTable();
                table.Load(reader);
                return table;
            }
        }

        /// <summary>Runs the stand-in's own statement with its values as parameters.</summary>
        public static int Execute(string commandText, params object[] namesAndValues)
        {
            using (DbConnection connection = OpenConnection())
            using (DbCommand command = Command(connection, commandText, namesAndValues))
                return command.ExecuteNonQuery();
        }

        private static DbConnection OpenConnection()
        {
            DbConnection connection = SqlServerFactory.Instance.CreateConnection();
            connection.ConnectionString = ConnectionString;
            connection.Open();
            return connection;
        }

        private static DbCommand Command(DbConnection connection, string commandText, object[] namesAndValues)
        {
            DbCommand command = connection.CreateCommand();
            command.CommandText = commandText;
            for (int i = 0; i + 1 < namesAndValues.Length; i += 2)
            {
                DbParameter parameter = command.CreateParameter();
                parameter.ParameterName = (string)namesAndValues[i];
                parameter.Value = namesAndValues[i + 1] ?? DBNull.Value;
                command.Parameters.Add(parameter);
            }
            return command;
        }
    }
}
