// Client data channel: carries the SQL text the client builds to the server's data operations (a to g) and returns the result.
using System;
using System.Data;

namespace fenmeVex
{
    public class talvilixWsHelper
    {
        /// <summary>
        /// The constructor is protected, so the class cannot be instantiated from outside but can
        /// be derived from; all members are static.
        /// </summary>
        protected talvilixWsHelper() { }

        /// <summary>
        /// The proxy is fetched from talvilixAppVars on every access rather than cached, so each
        /// call uses whatever proxy the app currently returns.
        /// </summary>
        private static talvilixServer.talvilixAppServices Srv
        {
            get { return talvilixAppVars.ThisApp.GetTalvilixServerWs(); }
        }

        private static void LogError(Exception ex)
        {
            talvilixWs.HandleError(ex); // logs it; a 401 (session ended) asks for the password again, as on the other server calls
        }

        public static DataSet GetDataSet(string commandText, ref bool errors)
        {
            // Every wrapper that takes a ref errors flag has this shape: an exception is logged,
            // errors is forced true, and null or false is returned, so callers never see the
            // exception.
            try { return Srv.a(commandText, ref errors); }
            catch (Exception ex) { LogError(ex); errors = true; return null; }
        }

        public static DataTable GetDataTable(string commandText, ref bool errors)
        {
            DataSet ds = GetDataSet(commandText, ref errors);
            // Only the first table is returned. A null DataSet or one without tables gives null,
            // and any further tables are dropped.
            return ds != null && ds.Tables.Count > 0 ? ds.Tables[0] : null;
        }

        public static DataSet GetMultiTableDataSet(string[] commandTexts, ref bool errors)
        {
            try { return Srv.b(commandTexts, ref errors); }
            catch (Exception ex) { LogError(ex); errors = true; return null; }
        }

        public static bool ExecuteSqlStatement(string commandText)
        {
            // Without an error flag, false covers both a reported failure and an exception.
            try { return Srv.c(commandText); }
            catch (Exception ex) { LogError(ex); return false; }
        }

        public static bool ExecuteInsertStatement(string commandText, string nextNumberField, string dataTable, ref int nextNumberValue)
        {
            try
            {
                object extra = null;
                // Any value written to extra is dropped, while nextNumberValue goes back to the
                // caller.
                return Srv.d(commandText, nextNumberField, dataTable, ref nextNumberValue, ref extra);
            }
            catch (Exception ex) { LogError(ex); return false; }
        }

        public static object GetScalarValue(string commandText, ref bool errors)
        {
            try { return Srv.e(commandText, ref errors); }
            catch (Exception ex) { LogError(ex); errors = true; return null; }
        }

        public static object GetScalarValue(string commandText)
        {
            // These overloads use a throwaway flag, so callers can detect a failure only from a
            // null or false result.
            bool errors = false;
            return GetScalarValue(commandText, ref errors);
        }

        public static bool ExecuteTransactionBatch(string[] commandTexts)
        {
            // The whole batch of statements is sent in one call; false covers both a failure and
            // an exception.
            try { return Srv.f(commandTexts); }
            catch (Exception ex) { LogError(ex); return false; }
        }

        public static bool GetExists(string commandText, ref bool errors)
        {
            try { return Srv.g(commandText, ref errors); }
            catch (Exception ex) { LogError(ex); errors = true; return false; }
        }

        public static DataSet GetDataSet(string commandText)
        {
            bool errors = false;
            return GetDataSet(commandText, ref errors);
        }

        public static DataTable GetDataTable(string commandText)
        {
            bool errors = false;
            return GetDataTable(commandText, ref errors);
        }

        public static bool GetExists(string commandText)
        {
            bool errors = false;
            return GetExists(commandText, ref errors);
        }
    }
}
