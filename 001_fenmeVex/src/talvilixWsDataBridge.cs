/*
 * Gives callers one set of static database helpers (a scalar query, a DataSet query, an insert
 * that returns a next number, and a plain SQL statement) that work whether the code runs on the
 * server or as a client. The shorter overloads supply default error flags, exception and error
 * text, then delegate to the fullest overload, which makes the origin check.
 */
using System;
using System.Data;

namespace fenmeVex {
  /// <summary>
  /// Routes each call by talvilixAppVars.CalledFrom: on the server it goes straight to the
  /// talvilixData instance, otherwise through talvilixWsHelper, whose calls never receive dc.
  /// </summary>
  public class talvilixWsDataBridge {
    public static object GetScalarValue(talvilixData dc, string commandText) {
      bool errors = false;
      // The error flag is a local that is discarded, so failures are not reported to a caller of
      // this overload.
      return GetScalarValue(dc, commandText, ref errors);
    }
    public static object GetScalarValue(talvilixData dc, string commandText,
                                        ref bool errors) {
      // CalledFrom is read on every call, so changing it at runtime switches later calls between
      // the two paths.
      if (talvilixAppVars.CalledFrom == talvilixEnum.CallOriginEnum.FromServer) {
        return dc.GetScalarValue(commandText, ref errors);
      } else {
        return talvilixWsHelper.GetScalarValue(commandText, ref errors);
      }
    }

    public static DataSet GetDataSet(talvilixData dc, string commandText,
        ref bool errors, ref Exception Exc) {
      string ErrorInfo = "";
      return GetDataSet(dc, commandText, ref errors, ref Exc, ref ErrorInfo);
    }

    public static DataSet GetDataSet(talvilixData dc, string commandText,
        ref bool errors) {
      Exception Exc = null;
      string ErrorInfo = "";
      return GetDataSet(dc, commandText, ref errors, ref Exc, ref ErrorInfo);
    }
    public static DataSet GetDataSet(talvilixData dc, string commandText) {
      bool errors = false;
      Exception Exc = null;
      string ErrorInfo = "";
      return GetDataSet(dc, commandText, ref errors, ref Exc, ref ErrorInfo);
    }
    public static DataSet GetDataSet(talvilixData dc, string commandText,
                                     ref bool errors, ref Exception Exc,
                                     ref string ErrorInfo) {

      if (talvilixAppVars.CalledFrom == talvilixEnum.CallOriginEnum.FromServer) {
        return dc.GetDataSet(commandText, ref errors, ref Exc, ErrorInfo);
      } else {
        // On this path only the error flag can change; Exc and ErrorInfo keep whatever the caller
        // passed in.
        return talvilixWsHelper.GetDataSet(commandText, ref errors);
      }
    }

    public static bool ExecuteInsertStatement(talvilixData dc, string commandText,
        string nextNumberField,
        string dataTable, ref int nextNumberValue) {

      if (talvilixAppVars.CalledFrom == talvilixEnum.CallOriginEnum.FromServer) {
        bool errors = false;
        // nextNumberField and dataTable are this method's own by-value parameters, so anything dc
        // writes back to them stays here; only nextNumberValue reaches the caller.
        dc.ExecuteInsertStatement(commandText, ref nextNumberField, ref dataTable,
                                  ref nextNumberValue, ref errors);
        // Inverted so the result is true when dc reported no error.
        return !errors;
      } else {
        return talvilixWsHelper.ExecuteInsertStatement(commandText, nextNumberField,
               dataTable, ref nextNumberValue);
      }

    }
    public static bool ExecuteSqlStatement(talvilixData dc, string commandText) {
      if (talvilixAppVars.CalledFrom == talvilixEnum.CallOriginEnum.FromServer) {
        bool errors = false;
        dc.ExecuteSQLStatement(commandText, ref errors);
        // Same convention as the insert: false only when dc set the error flag.
        return !errors;
      } else {
        return talvilixWsHelper.ExecuteSqlStatement(commandText);
      }
    }
  }
}
