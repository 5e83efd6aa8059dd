/*
 * Every LogError overload funnels into LogError(string, string, bool), the only one that reports
 * success. Exception overloads log ex.ToString(). The queue branch and CopyToDatabaseFromFile
 * build the same temp-folder file name from ProgramCode, so both must change together.
 */
using System;
using System.Linq;
using System.Web;
using fenmeVex.Properties;
using System.IO;

namespace fenmeVex.talvilixLogger
{
    /// <summary>
    /// Writes error records to the csl_ErrorLog table. With queue set, it writes them to a
    /// local offline file that a later successful insert uploads.
    /// </summary>
    public class talvilixDatabase
    {	
		public static void LogError( Exception ex, bool queue = false )
		{
			LogError(ex.ToString(), string.Empty, queue);
		}

		public static void LogError(Exception ex, string additionalInformation, bool queue = false)
		{
			LogError(ex.ToString(), additionalInformation, queue);
		}

		public static void LogError( talvilixBaseException ex, bool queue = false )
		{
			string userMessage = string.Empty;

			if (!string.IsNullOrEmpty(ex.UserMessage))
			{
				userMessage = "[" + ex.UserMessage + "]";
			}

			LogError(ex.ToString(), userMessage, queue);
		}

		/// <summary>
		/// UserMessage "Bad input" with additional "Save" becomes "[Bad input] - Save"; if either
		/// part is empty, additionalInformation passes on unchanged.
		/// </summary>
		public static void LogError(talvilixBaseException ex, string additionalInformation, bool queue = false)
		{
			string userMessage = string.Empty;

			if (!string.IsNullOrEmpty(ex.UserMessage))
			{
				userMessage = "[" + ex.UserMessage + "]";
			}

			if (!string.IsNullOrEmpty(userMessage) && !string.IsNullOrEmpty(additionalInformation))
			{
				additionalInformation = userMessage + " - " + additionalInformation;
			}

			LogError(ex.ToString(), additionalInformation, queue);
		}

		public static void LogError(string errorMessage, bool queue = false)
		{
			LogError(errorMessage, string.Empty, queue);
		}

		public static bool LogError(string errorMessage, string additionalInformation, bool queue = false)
		{
			try
			{
				string companyNumber = string.Empty;
				string userNumber = string.Empty;
				// Null-conditional reads let this run before ThisApp exists; ProgramCode "ABC"
				// gives TALVILIX_ABC_Offline_ErrorLog.txt in the temp folder.
				string programCode = talvilixAppVars.ThisApp?.ProgramCode ?? string.Empty;

				if (talvilixAppVars.ThisApp?.CurrentUser != null)
				{
					companyNumber = talvilixAppVars.ThisApp.CurrentUser.CompanyNumber;
					userNumber = talvilixAppVars.ThisApp.CurrentUser.UserNumber;
				}

				if (queue)
				{
					// CR/LF pairs become spaces and tabs and lone LFs are removed, so each entry
					// stays one line for ReadAllLines in CopyToDatabaseFromFile.
					return talvilixGeneral.AppendToFile(System.IO.Path.Combine(System.IO.Path.GetTempPath(), "TALVILIX_") + programCode + "_Offline_ErrorLog.txt", DateTime.Now.ToShortDateString() + " " + DateTime.Now.ToShortTimeString() + "\tCompany Number: " + companyNumber + "\tUser Number: " + userNumber + "\t" + errorMessage.Replace("\r\n", " ").Replace("\t", "").Replace("\n", "") + "\t \tLogGeneralError: Database Connection not found." + "\r\n");
				}

				// ThisApp is read here without a null check, so a null ThisApp throws and the
				// catch returns false.
				if (talvilixWsHelper.ExecuteSqlStatement(string.Format("INSERT INTO csl_ErrorLog ("
																		  + "ErrorDate, CompanyCode, UserCode, ExceptionMsg, AdditionalInfo) "
																		  + "VALUES ({0}, {1}, {2}, {3}, {4})",
																		 talvilixData.MakeDateTime(talvilixAppVars.ThisApp.DatabaseType, DateTime.Now, talvilixData.DateTimeConversions.DateTimeToDateTime),
																		 talvilixData.MakeStr(companyNumber),
																		 talvilixData.MakeStr(userNumber),
																		 talvilixData.MakeStr(errorMessage),
																		 talvilixData.MakeStr(additionalInformation))))
				{
					// Queued entries are uploaded only when a later non-queued call succeeds.
					CopyToDatabaseFromFile();

					return true;
				}

				return false;
			}
			catch (Exception)
			{
				// Any failure, including one from AppendToFile, returns false;
				// talvilixFile.LogError relies on false to fall back to its own file.
				return false;
			}
		}

		public static void CopyToDatabaseFromFile()
		{
			try
			{
				if (talvilixAppVars.ThisApp == null || talvilixAppVars.ThisApp.ProgramCode == null)
					return;

				var filePath = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "TALVILIX_") + talvilixAppVars.ThisApp.ProgramCode + "_Offline_ErrorLog.txt";

				if (!System.IO.File.Exists(filePath)) 
					return;

				string[] serverMessageLog = System.IO.File.ReadAllLines(filePath).Where(e => !string.IsNullOrEmpty(e)).ToArray();

				// Upload to server and save to database
				if (talvilixWs.UploadLocalErrorLog(serverMessageLog))
				{
					// Blank and delete local error log
					System.IO.File.WriteAllText(filePath, "");
					// The file is removed only after the upload reports success; otherwise it
					// stays for the next successful insert.
					System.IO.File.Delete(filePath);
				}
			}
			catch (Exception)
			{
				// Don't handle the error.
			}
		}

    }
}
