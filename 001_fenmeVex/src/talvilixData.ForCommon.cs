// The further talvilixData members TallyProCommon's server paths call.
using System;
using System.Data;
using System.Data.Common;

namespace fenmeVex
{
    public partial class talvilixData
    {
        public DataTable GetDataTable(string commandText)
        {
            bool errors = false;
            return GetDataTable(commandText, ref errors);
        }

        /// <summary>
        /// Runs a command built by the caller (of any provider) on this connection and returns the first value it selects.
        /// </summary>
        public object GetScalarValue(ref DbCommand command, ref bool errors)
        {
            try
            {
                using (DbConnection con = OpenConnection())
                using (DbCommand cmd = CarryCommand(con, command))
                    return cmd.ExecuteScalar();
            }
            catch (Exception ex)
            {
                errors = true;
                LogDbError(ex, command?.CommandText, "GetScalarValue");
                return null;
            }
        }

        /// <summary>
        /// Runs a command built by the caller (of any provider) on this connection and returns the rows it selects.
        /// </summary>
        public DataTable GetDataTable(ref DbCommand command, ref bool errors)
        {
            try
            {
                using (DbConnection con = OpenConnection())
                using (DbCommand cmd = CarryCommand(con, command))
                using (DbDataAdapter da = _Factory.CreateDataAdapter())
                {
                    DataTable table = new DataTable();
                    da.SelectCommand = cmd;
                    da.Fill(table);
                    return table;
                }
            }
            catch (Exception ex)
            {
                errors = true;
                LogDbError(ex, command?.CommandText, "GetDataTable");
                return null;
            }
        }
    }
}
