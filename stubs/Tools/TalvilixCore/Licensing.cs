// Stand-in for the Tools library's licensing types (Tools.TalvilixCore.Models.Licensing and
// Tools.TalvilixCore.Services.Licensing). They only count; no licence is granted here.
using System;
using System.Collections.Generic;
using Tools.DataIO.Sql;

namespace Tools.TalvilixCore.Models.Licensing
{
    public interface IUserTypeObjectCounter
    {
        string UserType { get; }
        int GetCount(out bool errors);
    }

    /// <summary>Counts the objects of one user type with a COUNT query.</summary>
    public partial class UserTypeObjectCounter : IUserTypeObjectCounter
    {
        private readonly string _countSql;
        private readonly ISqlDataConnection _connection;
        private readonly ISqlErrorLogger _errorLogger;

        public UserTypeObjectCounter(string userType, string countSql, ISqlDataConnection connection, ISqlErrorLogger errorLogger)
        {
            UserType = userType;
            _countSql = countSql;
            _connection = connection;
            _errorLogger = errorLogger;
        }

        public string UserType { get; }

        public int GetCount(out bool errors)
        {
            errors = false;
            try
            {
                using (var connection = _connection.GetConnection())
                {
                    connection.Open();
                    using (var command = connection.CreateCommand())
                    {
                        command.CommandText = _countSql;
                        return Convert.ToInt32(command.ExecuteScalar());
                    }
                }
            }
            catch (Exception ex)
            {
                _errorLogger?.LogError(_countSql, ex);
                errors = true;
                return 0;
            }
        }
    }

    public partial class UserTypeObjectCounterCollection : List<IUserTypeObjectCounter>
    {
        public UserTypeObjectCounterCollection(IUserTypeObjectCounter[] counters) : base(counters) { }
    }
}

namespace Tools.TalvilixCore.Services.Licensing
{
    using Tools.TalvilixCore.Models.Licensing;

    public interface ILicenceValidationRuleProvider
    {
        UserTypeObjectCounterCollection GetLicenceValidationObjectCountRules(int companyNumber);
    }

    public abstract partial class LicenceValidationRuleProvider : ILicenceValidationRuleProvider
    {
        public abstract UserTypeObjectCounterCollection GetLicenceValidationObjectCountRules(int companyNumber);
    }
}
