// The further talvilixUser member TallyProCommon's server paths call.
using System;
using System.Configuration;
using System.Net.Mail;

namespace fenmeVex
{
    public partial class talvilixUser
    {
        /// <summary>
        /// Server side, after a new user was saved with a random password (the company hashes passwords with random reset):
        /// e-mails the login details and, separately, the password to the new user. Sending failures go into errors.
        /// </summary>
        public static void CheckSendNewUserEmail(string emailAddress, string userCode, string firstName, string password, string fromDisplayName,
            string companyCode, bool hashPasswords, bool passwordRegExRandomReset, ref talvilixErrorCollection errors)
        {
            if (!hashPasswords || !passwordRegExRandomReset || string.IsNullOrEmpty(emailAddress)) return;
            string fromAddress = ConfigurationManager.AppSettings["EmailFromAddress"];
            if (!talvilixGeneral.SendEmail(fromAddress, fromDisplayName, emailAddress, "", "", "Welcome to " + fromDisplayName,
                "Dear " + firstName + Environment.NewLine + Environment.NewLine +
                "Welcome to " + fromDisplayName + ". Your login details are as follows:" + Environment.NewLine + Environment.NewLine +
                "Company Code: " + companyCode + Environment.NewLine +
                "User Code: " + userCode + Environment.NewLine + Environment.NewLine +
                "Note, for security reasons your password will be sent in a separate email.",
                MailPriority.Normal, null, "127.0.0.1", talvilixEnum.MailFormat.talvilixText, ref errors))
                return;
            talvilixGeneral.SendEmail(fromAddress, fromDisplayName, emailAddress, "", "", "Your password",
                "Your password has been initially set to " + password + Environment.NewLine + Environment.NewLine +
                "Please change your password when prompted on first login.",
                MailPriority.Normal, null, "127.0.0.1", talvilixEnum.MailFormat.talvilixText, ref errors);
        }
    }
}
