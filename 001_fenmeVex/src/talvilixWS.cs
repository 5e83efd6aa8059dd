/*
 * Wraps calls to the server's web service client so each one follows the same pattern: fetch the
 * client from talvilixAppVars.ThisApp.GetTalvilixServerWs(), forward the arguments unchanged and
 * return the result. When a call throws, HandleError logs the exception and picks a next action.
 * Repeat comes only from the application's Override handlers for 401 and 503 responses. On Repeat
 * most wrappers call themselves again with the same arguments; otherwise they return null, false
 * or nothing. A few wrappers never retry, and CloseAuthenticatedSession does its own single retry
 * after a 3000 ms pause on a 503 message, without calling HandleError.
 */
using System;
using System.Web;
using System.Web.Services.Protocols;
using System.Net;
using System.Data;
using System.Xml;
using System.Net.Mail;
using System.Xml.Serialization;

namespace fenmeVex
{
    /// <summary>
    /// Holds only static members and no state of its own. Each call reads the current client and
    /// settings from talvilixAppVars.ThisApp at the moment it runs.
    /// </summary>
    public class talvilixWs
    {

        #region common web service calls

        /// <summary>
        /// Returns the service result as object, or null when the failure is not retried.
        /// </summary>
        public static object Authenticate(string CompanyCode, string UserCode, string Password, bool IsMultiCompany, int LoginSource, string platform, string dotNetFrameworkVersion, string clientUniqueId, string clientUserProfile, string appVersion)
        {
            try
            {
                // The client is kept in a local so that the Url sent as the last argument is the
                // address of the very client making the call.
                talvilixServer.talvilixAppServices srv = talvilixAppVars.ThisApp.GetTalvilixServerWs();
                return srv.AuthenticateWithLogging2(CompanyCode, UserCode, Password, IsMultiCompany, LoginSource, platform, dotNetFrameworkVersion, clientUniqueId, clientUserProfile, appVersion, srv.Url);
            }
            catch (Exception ex)
            {
                // A retry re-enters Authenticate, which fetches the client again, so the retried
                // call uses whatever GetTalvilixServerWs() returns at that point.
                if (HandleError(ex) == talvilixApplication.WebServiceErrorNextAction.Repeat)
                    return Authenticate(CompanyCode, UserCode, Password, IsMultiCompany, LoginSource, platform, dotNetFrameworkVersion, clientUniqueId, clientUserProfile, appVersion);
                else
                    return null;
            }
        }

        public static talvilixServer.PostcodeLookupApiData GetPostcodeLookupApiKey()
        {
            try
            {
                // Returns null when the lookup fails and is not retried, so callers must handle a
                // missing result.
                return talvilixAppVars.ThisApp.GetTalvilixServerWs().GetPostcodeLookupApiKey();
            }
            catch (Exception ex)
            {
                if (HandleError(ex) == talvilixApplication.WebServiceErrorNextAction.Repeat)
                    return GetPostcodeLookupApiKey();
                else
                    return null;
            }
        }

        /// <summary>
        /// Never retries: any failure is logged through HandleError and reported as false, whatever
        /// next action HandleError returns.
        /// </summary>
        public static bool UploadLocalErrorLog(string[] errors)
        {
            try
            {
                return talvilixAppVars.ThisApp.GetTalvilixServerWs().UploadLocalErrorLog(errors);
            }
            catch (Exception ex)
            {
                HandleError(ex);
                return false;
            }
        }

        /// <summary>
        /// When a failure is not retried this returns false, which looks the same as a false answer
        /// from the server.
        /// </summary>
        public static bool CheckForExistingSession(string CompanyCode, string UserCode, string Password, bool IsMultiCompany, string MachineMacAddress, int NoOfProcessRunning)
        {
            try
            {
                return talvilixAppVars.ThisApp.GetTalvilixServerWs().CheckForExistingSession(CompanyCode, UserCode, Password, IsMultiCompany, MachineMacAddress, NoOfProcessRunning);
            }
            catch (Exception ex)
            {
                if (HandleError(ex) == talvilixApplication.WebServiceErrorNextAction.Repeat)
                    return CheckForExistingSession(CompanyCode, UserCode, Password, IsMultiCompany, MachineMacAddress, NoOfProcessRunning);
                else
                    return false;
            }
        }

        /// <summary>
        /// SelectSql is forwarded untouched. Errors is passed by ref to the service and handed on
        /// to any retry, so every attempt works with the caller's own variable.
        /// </summary>
        public static System.Data.DataSet RetrieveCustomReports(string SelectSql, ref bool Errors)
        {
            try
            {
                return talvilixAppVars.ThisApp.GetTalvilixServerWs().RetrieveCustomReports(SelectSql, ref Errors);
            }
            catch (Exception ex)
            {
                if (HandleError(ex) == talvilixApplication.WebServiceErrorNextAction.Repeat)
                    return RetrieveCustomReports( SelectSql, ref Errors);
                else
                    return null;
            }
        }

        /// <summary>
        /// The array is forwarded as is; nothing here checks its length or layout.
        /// </summary>
        public static System.Data.DataSet RetrieveDataFromStoredProc(string[] ProcsAndParameters, ref bool Errors)
        {
            try
            {
                return talvilixAppVars.ThisApp.GetTalvilixServerWs().RetrieveDataFromStoredProc(ProcsAndParameters, ref Errors);
            }
            catch (Exception ex)
            {
                if (HandleError(ex) == talvilixApplication.WebServiceErrorNextAction.Repeat)
                    return RetrieveDataFromStoredProc( ProcsAndParameters, ref Errors);
                else
                    return null;
            }
        }

        /// <summary>
        /// Returns false both when the service itself returns false and when the call throws and is
        /// not retried.
        /// </summary>
        public static bool RecordKeyValuePairs(string XmlCommand)
        {
            try
            {
                return talvilixAppVars.ThisApp.GetTalvilixServerWs().RecordKeyValuePairs(XmlCommand);
            }
            catch (Exception ex)
            {
                if (HandleError(ex) == talvilixApplication.WebServiceErrorNextAction.Repeat)
                    return RecordKeyValuePairs( XmlCommand);
                else
                    return false;
            }
        }

        /// <summary>
        /// NewId is passed by ref to the service and to any retry; this wrapper never writes NewId
        /// itself.
        /// </summary>
        public static bool RecordLogging(string ProgramName, string Description, string Details, ref int NewId)
        {
            try
            {
                return talvilixAppVars.ThisApp.GetTalvilixServerWs().RecordLogging(ProgramName, Description, Details, ref NewId);
            }
            catch (Exception ex)
            {
                if (HandleError(ex) == talvilixApplication.WebServiceErrorNextAction.Repeat)
                    return RecordLogging(ProgramName, Description, Details, ref NewId);
                else
                    return false;
            }
        }

        /// <summary>
        /// The service's value is passed back as object. Null is also returned when the call fails
        /// and is not retried.
        /// </summary>
        public static object RetrieveScalarValue(string SelectSql, ref bool Errors)
        {
            try
            {
                return talvilixAppVars.ThisApp.GetTalvilixServerWs().RetrieveScalarValue(SelectSql, ref Errors);
            }
            catch (Exception ex)
            {
                if (HandleError(ex) == talvilixApplication.WebServiceErrorNextAction.Repeat)
                    return RetrieveScalarValue(SelectSql, ref Errors);
                else
                    return null;
            }
        }

        /// <summary>
        /// This overload takes an array of SQL strings and, unlike the one above, has no ref id to
        /// return.
        /// </summary>
        public static bool RecordLogging(string[] Sqls)
        {
            try
            {
                return talvilixAppVars.ThisApp.GetTalvilixServerWs().RecordLogging(Sqls);
            }
            catch (Exception ex)
            {
                if (HandleError(ex) == talvilixApplication.WebServiceErrorNextAction.Repeat)
                    return RecordLogging( Sqls);
                else
                    return false;
            }
        }

        /// <summary>
        /// SortedString is forwarded untouched; nothing here sorts or checks it.
        /// </summary>
        public static bool RecordLocking(string SortedString, ref bool Errors)
        {
            try
            {
                return talvilixAppVars.ThisApp.GetTalvilixServerWs().RecordLocking(SortedString, ref Errors);
            }
            catch (Exception ex)
            {
                if (HandleError(ex) == talvilixApplication.WebServiceErrorNextAction.Repeat)
                    return RecordLocking(SortedString, ref Errors);
                else
                    return false;
            }
        }

        /// <summary>
        /// Only the new password is sent; no user code or current password is passed by this
        /// wrapper.
        /// </summary>
        public static bool ChangeUserPassword_External(string newPassword)
        {
            try
            {
                return talvilixAppVars.ThisApp.GetTalvilixServerWs().ChangeUserPassword_External(newPassword);
            }
            catch (Exception ex)
            {
                if (HandleError(ex) == talvilixApplication.WebServiceErrorNextAction.Repeat)
                    return ChangeUserPassword_External(newPassword);
                else
                    return false;
            }
        }
        
        /// <summary>
        /// <para>Provides the new data export prodcess.</para>
        /// </summary>
        public static bool LogNewDataExport(ref string ExportTitle, ref string NewExportId)
        {
            try
            {
                // Both strings are passed by ref, so values the service writes back reach the
                // caller, and a retry passes on the same variables.
                return talvilixAppVars.ThisApp.GetTalvilixServerWs().LogNewDataExport(ref ExportTitle, ref NewExportId);
            }
            catch (Exception ex)
            {
                if (HandleError(ex) == talvilixApplication.WebServiceErrorNextAction.Repeat)
                    return LogNewDataExport(ref ExportTitle, ref NewExportId);
                else
                    return false;
            }
        }

        /// <summary>
        /// <para>Provides the new data export prodcess.</para>
        /// </summary>
        public static bool StartDataExport(string ExportTitle, string ExportId, int[] TableNames, string Password)
        {
            try
            {
                // The current user's e-mail and the SMTP server are read from ThisApp inside the
                // try. A null CurrentUser therefore throws a NullReferenceException, which
                // HandleError maps to NoRepeat, so the method returns false.
                return talvilixAppVars.ThisApp.GetTalvilixServerWs().StartDataExport(ExportTitle, ExportId, TableNames, Password, talvilixAppVars.ThisApp.CurrentUser.EMail, talvilixAppVars.ThisApp.SmtpServer);
            }
            catch (Exception ex)
            {
                if (HandleError(ex) == talvilixApplication.WebServiceErrorNextAction.Repeat)
                    return StartDataExport(ExportTitle, ExportId, TableNames, Password);
                else
                    return false;
            }
        }
        
        /// <summary>
        /// <para>Provides the new data export prodcess.</para>
        /// </summary>
        public static void StartDataExportAsync(string exportTitle, string exportID, int[] tableNames, string password, string userEmailAddress, string smtpServer)
        {
            try
            {
                // Calls the service's StartDataExportAsync and has no result to return. Only
                // exceptions thrown by that call are handled here; a failure that is not retried
                // simply ends the method.
                talvilixAppVars.ThisApp.GetTalvilixServerWs().StartDataExportAsync(exportTitle, exportID, tableNames, password, userEmailAddress, smtpServer);
            }
            catch (Exception ex)
            {
                if (HandleError(ex) == talvilixApplication.WebServiceErrorNextAction.Repeat)
                    StartDataExportAsync(exportTitle, exportID, tableNames, password, userEmailAddress, smtpServer);
            }
        }

        /// <summary>
        /// <para>Deprecated - replaced by calling LogNewDataExport then DownloadExportFile </para>
        /// </summary>
        [Obsolete("This method is deprecated, as part of new data export on April 2017")]
        public static bool RequestExportFile(string ExportFileName, string EmailBody, string UserEmailAddress, string SmtpServer)
        {
            // Always returns false without contacting the server; none of the arguments are used.
            return false;
        }

        /// <summary>
        /// <para>Deprecated - obsolete.</para>
        /// </summary>
        [Obsolete("This method is deprecated, as part of new data export on April 2017")]
        public static bool DeleteExportFile(string ExportId)
        {
            // Likewise returns false and makes no call, so ExportId is ignored.
            return false;
        }

        public static string GetApplicationData(ref bool errors)
        {
            try
            {
                // errors is a ref flag shared with the service and with every retry. Null is
                // returned when the call fails and is not retried.
                return talvilixAppVars.ThisApp.GetTalvilixServerWs().GetApplicationData(ref errors);
            }
            catch (Exception ex)
            {
                if (HandleError(ex) == talvilixApplication.WebServiceErrorNextAction.Repeat)
                    return GetApplicationData(ref errors);
                else
                    return null;
            }
        }

        public static string TestResponse()
        {
            try
            {
                // Takes no arguments but goes through the same client lookup and HandleError path
                // as every other wrapper.
                return talvilixAppVars.ThisApp.GetTalvilixServerWs().TestResponse();
            }
            catch (Exception ex)
            {
                if (HandleError(ex) == talvilixApplication.WebServiceErrorNextAction.Repeat)
                    return TestResponse();
                else
                    return null;
            }
        }

        /// <summary>
        /// All twelve arguments are forwarded unchanged and in the same order. Attachment contents
        /// and names travel as two separate arrays, attachmentData and attachmentNames.
        /// </summary>
        public static bool SendEmail(string fromAddress, string fromDisplayName, string[] toAddress, string[] ccAddress, string[] bccAddress, string subject, string body, byte priority, object[] attachmentData, string[] attachmentNames, string smtpServer, byte format)
        {
            { try { return talvilixAppVars.ThisApp.GetTalvilixServerWs().SendEmail(fromAddress, fromDisplayName, toAddress, ccAddress, bccAddress, subject, body, priority, attachmentData, attachmentNames, smtpServer, format); } catch (Exception ex) { { if (HandleError(ex) == talvilixApplication.WebServiceErrorNextAction.Repeat) return SendEmail(fromAddress, fromDisplayName, toAddress, ccAddress, bccAddress, subject, body, priority, attachmentData, attachmentNames, smtpServer, format); else return false; } } }
        }

        /// <summary>
        /// Both ref flags go to the service and on to any retry. Null is returned when the failure
        /// is not retried.
        /// </summary>
        public static string[] GetLatestProgramVersion(ref bool VersionInfoFileExists, ref bool Errors)
        {
            { try { return talvilixAppVars.ThisApp.GetTalvilixServerWs().GetLatestProgramVersion(ref VersionInfoFileExists, ref Errors); } catch (Exception ex) { { if (HandleError(ex) == talvilixApplication.WebServiceErrorNextAction.Repeat) return GetLatestProgramVersion(ref VersionInfoFileExists, ref Errors); else return null; } } }
        }

        public static XmlNode GetLatestProgramUpdate(string calledFrom, string userAccessLevel, string versionCurrent, ref bool errors)
        {
            // Returns the service's XmlNode as it comes, or null when the call fails and is not
            // retried.
            try { return talvilixAppVars.ThisApp.GetTalvilixServerWs().GetLatestProgramUpdate(calledFrom, userAccessLevel, versionCurrent, ref errors); } catch (Exception ex) { { if (HandleError(ex) == talvilixApplication.WebServiceErrorNextAction.Repeat) return GetLatestProgramUpdate(calledFrom, userAccessLevel, versionCurrent, ref errors); else return null; } }
        }

        /// <summary>
        /// The return attribute marks the byte array as base64Binary for XML serialization.
        /// FileExtension and Errors are ref values passed on to the service and to any retry.
        /// </summary>
        [return: XmlElement(DataType = "base64Binary")]
        public static byte[] GetUpdateInstaller( bool FullUpdateRequired, ref string FileExtension, ref bool Errors)
        {
            { try { return talvilixAppVars.ThisApp.GetTalvilixServerWs().GetUpdateInstaller(FullUpdateRequired, ref FileExtension, ref Errors); } catch (Exception ex) { { if (HandleError(ex) == talvilixApplication.WebServiceErrorNextAction.Repeat) return GetUpdateInstaller(FullUpdateRequired, ref FileExtension, ref Errors); else return null; } } }
        }

        /// <summary>
        /// <para>Retrieves the custom resources from the server.</para>
        /// </summary>
        /// <returns>A base64 zip file containing the resources.</returns>
        [return: XmlElement(DataType = "base64Binary")]
        public static talvilixServer.talvilixCustomResourceDownload DownloadCustomResources()
        {
            // Never retries: failures are logged by HandleError and null is returned, whatever
            // next action HandleError suggests.
            try { return talvilixAppVars.ThisApp.GetTalvilixServerWs().DownloadCustomResources(); } catch (Exception ex) { { HandleError(ex); return null; } }
        }

        /// <summary>
        /// <para>Normally used to keep a session alive, but used in CSLwise to get the server running ready for users to login</para>
        /// </summary>
        public static void KeepAliveAsync()
        {
            { try { talvilixAppVars.ThisApp.GetTalvilixServerWs().KeepAliveAsync(); } catch (Exception ex) { { HandleError(ex); } } }
        }

        /// <summary>
        /// Calls the service's HashAllPasswordsAsync rather than a synchronous method. A Repeat
        /// from HandleError starts it again; any other outcome ends silently.
        /// </summary>
        public static void HashAllPasswords()
        {
            { try { talvilixAppVars.ThisApp.GetTalvilixServerWs().HashAllPasswordsAsync(); } catch (Exception ex) { { if (HandleError(ex) == talvilixApplication.WebServiceErrorNextAction.Repeat) HashAllPasswords(); } } }
        }

        /// <summary>
        /// <para>Used to close a user's authenticated session</para>
        /// <para>An error is sometimes generated (503: Service Unavailable) normally after uploading a new confige, in which case wait for 3 seconds and try again</para>
        /// </summary>
        public static void CloseAuthenticatedSession()
        {
            { try { talvilixAppVars.ThisApp.GetTalvilixServerWs().CloseAuthenticatedSession(); } catch (Exception ex) { { if (ex.Message.ToLower().Contains("503: service unavailable")) { System.Threading.Thread.Sleep(3000); try { talvilixAppVars.ThisApp.GetTalvilixServerWs().CloseAuthenticatedSession(); } catch { } } } } }
        }

        #endregion

        #region PDE web service calls

        /// <summary>
        /// Returns the service's array of definitions, or null when the call fails and is not
        /// retried.
        /// </summary>
        public static talvilixServer.talvilixDataExportDefinition[] GetDataExportDefinitions()
        {
            try { return talvilixAppVars.ThisApp.GetTalvilixServerWs().GetDataExportDefinitions(); } catch (Exception ex) { { if (HandleError(ex) == talvilixApplication.WebServiceErrorNextAction.Repeat) return GetDataExportDefinitions(); else return null; } }
        }

        public static string PreAuthenticateConfig()
        {
            // Returns the service's string, or null when the call fails and is not retried.
            try { return talvilixAppVars.ThisApp.GetTalvilixServerWs().PreAuthenticateConfig(); } catch (Exception ex) { { if (HandleError(ex) == talvilixApplication.WebServiceErrorNextAction.Repeat) return PreAuthenticateConfig(); else return null; } }
        }

        /// <summary>
        /// <para>for use by the login form when user has fogtotten their password</para>
        /// </summary>
        public static bool ForgottenPassword_External(string companyCode, string logCode, bool isMultiCompany)
        {
            // Returns false when the call fails and is not retried, so a caller sees the same
            // value as a false reply from the service.
            try { return talvilixAppVars.ThisApp.GetTalvilixServerWs().ForgottenPassword_External(companyCode, logCode, isMultiCompany); } catch (Exception ex) { { if (HandleError(ex) == talvilixApplication.WebServiceErrorNextAction.Repeat) return ForgottenPassword_External(companyCode, logCode, isMultiCompany); else return false; } }
        }

        #endregion

        #region Exception Handling

        /// <summary>
        /// Every wrapper's catch block sends its exception here, and the returned action decides
        /// whether that wrapper calls itself again. Only the authentication and service-unavailable
        /// handlers on ThisApp.Override can produce a Repeat; every other path ends in NoRepeat.
        /// </summary>
        internal static talvilixApplication.WebServiceErrorNextAction HandleError(Exception ex)
        {
            // Logging comes before any classification, so each failed attempt is recorded,
            // including every attempt that is later repeated.
            talvilixLogger.talvilixDatabase.LogError(ex, "Web Service Failure", true);

            // Exceptions of any other type, and WebExceptions with a Status other than
            // ProtocolError, fall through to NoRepeat.
            if (ex is WebException)
            {
                if (((WebException)ex).Status == WebExceptionStatus.ProtocolError)
                {
                    // Mono's SOAP client leaves the status out of the message; its response still carries it.
                    if (ex.Message.ToLower().Contains("401: unauthorized") || (((WebException)ex).Response as HttpWebResponse)?.StatusCode == HttpStatusCode.Unauthorized)
                    {
                        // The handler's answer is returned unchanged. For example, Repeat makes
                        // Authenticate call itself again with the same arguments.
                        return talvilixAppVars.ThisApp.Override.OnAuthenticationError();
                    }
                    else if (ex.Message.ToLower().Contains("503: service unavailable"))
                    {
                        // Unlike the 401 test, this one looks only at the lower-cased message
                        // text, not at the response status code.
                        return talvilixAppVars.ThisApp.Override.OnWebServiceUnavailable();
                    }
                }
            }
            else if (ex is SoapException)
            {
                // The handler is told about the SOAP fault, but its result is not used, so a
                // SoapException always ends in NoRepeat.
                talvilixAppVars.ThisApp.Override.OnSoapException(ex);
            }

            // NoRepeat tells the calling wrapper to stop and return its failure value: null, false
            // or nothing.
            return talvilixApplication.WebServiceErrorNextAction.NoRepeat;
        }

        #endregion

    }
}
