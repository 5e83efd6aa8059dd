// The SendGrid relay settings of the server's configuration, put on a caller's SMTP client.
using System;
using System.Configuration;
using System.Net;
using System.Net.Mail;

namespace fenmeVex
{
    public partial class talvilixGeneral
    {
        /// <summary>
        /// Host, port and credentials are only set when all four settings are present and the port is positive.
        /// </summary>
        public static void SetUpSendGrid(ref SmtpClient smtpClient)
        {
            string userName = ConfigurationManager.AppSettings["sendGridUserName"];
            string password = ConfigurationManager.AppSettings["sendGridPassword"];
            string host = ConfigurationManager.AppSettings["sendGridHost"];
            int port;
            Int32.TryParse(ConfigurationManager.AppSettings["sendGridPort"], out port);
            if (string.IsNullOrEmpty(userName) || string.IsNullOrEmpty(password) || string.IsNullOrEmpty(host) || port <= 0) return;
            smtpClient.Host = host;
            smtpClient.Port = port;
            smtpClient.Credentials = new NetworkCredential(userName, password);
        }
    }
}
