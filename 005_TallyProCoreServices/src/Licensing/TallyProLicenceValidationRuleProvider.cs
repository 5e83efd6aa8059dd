/*
 * Builds the licence object-count rules for one company. There are two counters, each pairing a
 * user type key with a COUNT query and sharing this provider's connection and error logger,
 * returned together in one collection.
 */
using System.Collections.Generic;
using Tools.TalvilixCore.Models.Licensing;
using Tools.DataIO.Sql;

namespace TallyProCore.Services.Licensing
{
    public class TallyProLicenceValidationRuleProvider : Tools.TalvilixCore.Services.Licensing.LicenceValidationRuleProvider, Tools.TalvilixCore.Services.Licensing.ILicenceValidationRuleProvider
    {
        /// <summary>
        /// Set once by the constructor and passed unchanged to every counter built below.
        /// </summary>
        private readonly ISqlDataConnection _connection;
        private readonly ISqlErrorLogger _errorLogger;

        public TallyProLicenceValidationRuleProvider(ISqlDataConnection connection, ISqlErrorLogger errorLogger)
        {
            _connection = connection;
            _errorLogger = errorLogger;
        }

        /// <summary>
        /// One counter per user type: "U" counts rows in csl_Users and "E" counts employees,
        /// both for the given company only.
        /// </summary>
        public override UserTypeObjectCounterCollection GetLicenceValidationObjectCountRules(int companyNumber)
        {
            // The company number is inlined as an integer, so company 3 gives "WHERE [csl_Company]
            // = 3" in both queries.
            var list = new List<UserTypeObjectCounter>
            {
                new UserTypeObjectCounter("U", $@"SELECT COUNT(*) FROM [csl_Users] WHERE [csl_Company] = {companyNumber}", _connection, _errorLogger),
                new UserTypeObjectCounter("E", $@"SELECT COUNT(*) FROM [Employees] WHERE [csl_Company] = {companyNumber}", _connection, _errorLogger)
            };

            // The collection is built from an array of the interface type, so the list is copied
            // into one.
            IUserTypeObjectCounter[] counters = list.ToArray();
            return new UserTypeObjectCounterCollection(counters);
        }

    }
}
