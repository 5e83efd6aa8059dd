/*
 * Formats an error as a readable block and sends it to talvilixDatabase.LogError, writing the
 * block to ThisApp.ErrorLogPath only when that call returns false. Nothing is logged at all when
 * ThisApp is null or ErrorLogPath is empty.
 */
using System;
using System.Text;
using System.Web;



namespace fenmeVex.talvilixLogger
{
    public class talvilixFile
    {

		public static void LogError(Exception ex)
		{
			LogError(ex, string.Empty);
		}

		public static void LogError(Exception ex, string additionalInformation)
		{
			var userMessage = string.Empty;

			// UserMessage "Bad input" with additional "Save" gives "[Bad input] - Save"; when
			// either part is empty, whichever is set is used.
			if (ex is talvilixBaseException)
			{
				var exInst = (talvilixBaseException)ex;

				if (!string.IsNullOrEmpty(exInst.UserMessage))
				{
					userMessage = "[" + exInst.UserMessage + "]";
				}

				if (!string.IsNullOrEmpty(userMessage) && !string.IsNullOrEmpty(additionalInformation))
				{
					userMessage = userMessage + " - " + additionalInformation;
				}
				else if (string.IsNullOrEmpty(userMessage))
				{
					userMessage = additionalInformation;
				}
			}
			else
			{
				userMessage = additionalInformation;
			}

			LogError(ex.ToString(), userMessage);
		}

		public static void LogError(string errorMessage)
		{
			LogError(errorMessage, string.Empty);
		}

		public static void LogError(string errorMessage, string additionalInformation)
		{
			if (talvilixAppVars.ThisApp == null || string.IsNullOrEmpty(talvilixAppVars.ThisApp.ErrorLogPath))
				return;

			var companyNumber = string.Empty;
			var userNumber = string.Empty;

			if (talvilixAppVars.ThisApp.CurrentUser != null)
			{
				companyNumber = talvilixAppVars.ThisApp.CurrentUser.CompanyNumber;
				userNumber = talvilixAppVars.ThisApp.CurrentUser.UserNumber;
			}

			var sb = new StringBuilder();

			sb.AppendLine("----------------------------------\r\n");
			// Uses a fixed dd/MM/yy HH:mm:ss pattern, unlike the culture-dependent short date and
			// time in the offline queue file.
			sb.AppendFormat("Timestamp: {0}\r\n", DateTime.Now.ToString("dd/MM/yy HH:mm:ss"));
			sb.AppendFormat("Company: {0}\r\n", companyNumber );
			sb.AppendFormat("User: {0}\r\n", userNumber);
			// The Page line appears only inside an ASP.NET request, where HttpContext.Current is
			// set.
			if (HttpContext.Current != null)
			{
				sb.AppendFormat("Page: {0}\r\n", HttpContext.Current.Request.Url);
			}
			sb.AppendLine();

			sb.AppendLine("Message:");
			sb.AppendLine();
			sb.AppendLine(errorMessage);
			sb.AppendLine();

			if (!string.IsNullOrEmpty(additionalInformation))
			{
				sb.AppendLine("Additional Information:");
				sb.AppendLine();
				sb.AppendLine(additionalInformation);
				sb.AppendLine();
			}

			sb.AppendLine("----------------------------------");
			sb.AppendLine();

			// Log to the database first and fall back to the log file.
			if (!talvilixDatabase.LogError(errorMessage, sb.ToString()))
			{
				talvilixGeneral.AppendToFile(talvilixAppVars.ThisApp.ErrorLogPath, sb.ToString());
			}
		}

    }
}
