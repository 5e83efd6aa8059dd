// Stand-in for the Tools library's SQL connection abstractions (Tools.DataIO.Sql).
using System;
using System.Data.Common;

namespace Tools.DataIO.Sql
{
    public interface ISqlDataConnection
    {
        /// <summary>A new, unopened ADO.NET connection; the caller opens and disposes it.</summary>
        DbConnection GetConnection();
    }

    public interface ISqlErrorLogger
    {
        void LogError(string sql, Exception exception);
    }
}
