using TallyProCore.DataObjects;
using Tools.TalvilixCore.Abstractions.Services;
using Tools.TalvilixCore.Helpers;
using Tools.DataIO.Sql;

namespace TallyProCore.Services
{
    /// <summary>
    /// Encapsulates logic not covered by any of the individual specialised services
    /// across the whole contacts module.
    /// </summary>
    public class ClientService : DataAccessService, IClientService
    {
        public ClientService(ISqlDataConnection connection)
            : base(connection) { }
        
        /// <summary>
        /// Gets an entry from the contacts table matching the specified criteria.
        /// </summary>
        public ClientObject GetClient(int companyNumber, string code)
        {
	        // Company numbers start at 1, so zero or a negative value is rejected before any query
	        // is built.
	        if (companyNumber < 1)
		        throw new System.ArgumentException("Must be greater than zero", nameof(companyNumber));
	        if (string.IsNullOrWhiteSpace(code))
		        throw new System.ArgumentNullException(nameof(code));

	        // The code goes through Data.MakeTalvilixCode before it is placed in the SQL text,
	        // while the company number is inlined as an integer.
	        var sql = $"SELECT TOP 1 * FROM [dbo].[SalesLedger] WHERE [csl_Company] = {companyNumber} AND [Code] = {Data.MakeTalvilixCode(code)} ";
	        // TOP 1 means at most one row comes back; if several rows share the code, which one is
	        // returned is not fixed by any ordering.
	        return GetRecord<ClientObject>(sql, false);
        }

        public bool HasJobs(int companyNumber, string clientCode, out bool errors)
        {
	        // Unlike GetClient, nothing here checks the company number or the client code before
	        // they go into the SQL text.
	        var sql = $"SELECT TOP 1 [Code] FROM [dbo].[CostLedger] WHERE [csl_Company] = {companyNumber} AND [SalesCode] = {Data.MakeTalvilixCode(clientCode)}";
	        // True when at least one cost ledger row links to the client; errors reports a failed
	        // query, so false alone does not mean no jobs.
	        return GetExists(sql, out errors);
        }
    }
}
