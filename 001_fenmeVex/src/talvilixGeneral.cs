/*
 * Static helpers shared across the application: sending mail through System.Net.Mail, turning
 * null, DBNull and empty values into typed defaults, date, time and file helpers, a tagged
 * reversible string encoding, conversion between delimited strings, two-row arrays and Hashtables,
 * input-mask checks, CSV export, in-memory compression and XML serialisation. Every SendEmail
 * overload fills in defaults and ends in the list-based fifteen-argument SendEmail. That method
 * validates through ValidateEmail, builds a MailMessage and hands it to an SmtpClient configured
 * from AppSettings. State outside the class lives in talvilixAppVars, which caches the entry
 * assembly and the postcode lookup settings that GetEntryAssembly and FindAddresses fill on first
 * use. Failures are often reported through ref error flags, ref exceptions, error collections or
 * sentinel returns such as null or an empty string rather than by throwing.
 */
using System;
using System.Text;
using System.Text.RegularExpressions;
using System.Collections;
using System.IO;
using System.Net.Mail;
using System.Xml.Serialization;
using C1.C1Zip;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Collections.Generic;
using System.Net.Http;
using Newtonsoft.Json;
using System.Data;
using System.Diagnostics;
using System.Globalization;
using System.Runtime.CompilerServices;
using System.Net.Http.Headers;

namespace fenmeVex
{
    public partial class talvilixGeneral
    {
        /// <summary>
        /// Checks the address against a single pattern only; nothing is looked up or sent.
        /// </summary>
        public static bool IsValidEmail(string EmailAddress)
        {
            // Local part: letters, digits, underscore, hyphen and dot. Domain: either a bracketed
            // prefix of three dotted numbers of up to three digits each, or one or more letter,
            // digit or hyphen labels that each end in a dot. It then needs a final part of 2 to 4
            // letters or 1 to 3 digits and an optional closing bracket. A final label of five or
            // more letters, or a domain with no dot at all, fails.
            Regex re = new Regex(@"^([a-zA-Z0-9_\-\.]+)@((\[[0-9]{1,3}\." + "[0-9]{1,3}\\" + @".[0-9]{1,3}\.)|(([a-zA-Z0-9\-]+\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)$");

            // A null argument makes Regex.IsMatch throw ArgumentNullException rather than return
            // false.
            return re.IsMatch(EmailAddress);
        }

        /// <summary>
        /// These overloads fill in missing arguments (a null error collection, then the loopback
        /// server and no attachments) before calling the five-argument ValidateEmail.
        /// </summary>
        public static bool ValidateEmail(string fromAddress, ArrayList toAddress, ArrayList attachments, string smtpServer)
        {
            return ValidateEmail(fromAddress, toAddress, attachments, smtpServer, null);
        }

        public static bool ValidateEmail(string fromAddress, ArrayList toAddress, ArrayList attachments)
        {
            return ValidateEmail(fromAddress, toAddress, attachments, "127.0.0.1", null);
        }

        public static bool ValidateEmail(string fromAddress, ArrayList toAddress)
        {
            return ValidateEmail(fromAddress, toAddress, null, "127.0.0.1", null);
        }

        /// <summary>
        /// Collects every problem it finds instead of stopping at the first, so one call can report
        /// a missing sender, missing recipients, a missing server and each absent attachment
        /// together. The result is true only when the collection ends up empty. CC and BCC lists
        /// and address formats are not checked here, and IsValidEmail is not called.
        /// </summary>
        public static bool ValidateEmail(string fromAddress, ArrayList toAddress, ArrayList attachments, string smtpServer, talvilixErrorCollection errorMessages)
        {
            // When the caller passes null, messages go into a local collection the caller never
            // sees, so only the boolean result reaches them.
            if (errorMessages == null) { errorMessages = new talvilixErrorCollection(); }

            if (string.IsNullOrEmpty(fromAddress)) { errorMessages.Add("No From Address has been specified"); }

            // A null list and an empty list are treated alike.
            if (toAddress == null || toAddress.Count <= 0) { errorMessages.Add("No To Address has been specified"); }

            if (string.IsNullOrEmpty(smtpServer)) { errorMessages.Add("No email server details have been specified"); }

            if (attachments != null && attachments.Count > 0)
            {
                // The foreach casts each element to string, so a non-string element throws
                // InvalidCastException out of this method.
                foreach (string attachment in attachments)
                {
                    // Blank entries are skipped here and again when SendEmail attaches files; only
                    // existence on disk is checked, not whether the file can be opened.
                    if (!string.IsNullOrEmpty(attachment) && !File.Exists(attachment))
                    {
                        errorMessages.Add(string.Format("File [{0}] not found", attachment));
                    }
                }
            }

            // Counts every message in the collection, including any the caller put there before
            // this call, so a pre-filled collection makes validation fail even when these inputs
            // are fine.
            if (errorMessages.Count > 0) { return false; } else { return true; }
        }

        /// <summary>
        /// String-address overloads: each fills defaults for the trailing arguments and ends in the
        /// fifteen-argument string overload, which wraps the addresses into lists. The defaults are
        /// null collections and exception, no data instance and an empty replyTo, and in the
        /// shorter forms text format, the loopback server, no attachments and Normal priority.
        /// </summary>
        public static bool SendEmail(string FromAddress, string FromDisplayName, string ToAddress, string CcAddress, string BccAddress, string Subject, string Body, MailPriority Priority, ArrayList Attachments, string SmtpServer, talvilixEnum.MailFormat Format, ref talvilixErrorCollection ErrorMessages, ref Exception Exc, ref talvilixData DataInst)
        {
            return SendEmail(FromAddress, FromDisplayName, ToAddress, CcAddress, BccAddress, Subject, Body, Priority, Attachments, SmtpServer, Format, ref ErrorMessages, ref Exc, ref DataInst, "");
        }

        public static bool SendEmail(string FromAddress, string FromDisplayName, string ToAddress, string CcAddress, string BccAddress, string Subject, string Body, MailPriority Priority, ArrayList Attachments, string SmtpServer, talvilixEnum.MailFormat Format, ref talvilixErrorCollection ErrorMessages, ref Exception Exc)
        {
            talvilixData Inst = null;
            return SendEmail(FromAddress, FromDisplayName, ToAddress, CcAddress, BccAddress, Subject, Body, Priority, Attachments, SmtpServer, Format, ref ErrorMessages, ref Exc, ref Inst, "");
        }

        public static bool SendEmail(string FromAddress, string FromDisplayName, string ToAddress, string CcAddress, string BccAddress, string Subject, string Body, MailPriority Priority, ArrayList Attachments, string SmtpServer, talvilixEnum.MailFormat Format, ref talvilixErrorCollection ErrorMessages)
        {
            Exception Exc = null;
            talvilixData Inst = null;
            return SendEmail(FromAddress, FromDisplayName, ToAddress, CcAddress, BccAddress, Subject, Body, Priority, Attachments, SmtpServer, Format, ref ErrorMessages, ref Exc, ref Inst, "");
        }

        /// <summary>
        /// Called with no error collection, so validation and send errors are visible only as a
        /// false return.
        /// </summary>
        public static bool SendEmail(string FromAddress, string FromDisplayName, string ToAddress, string CcAddress, string BccAddress, string Subject, string Body, MailPriority Priority, ArrayList Attachments, string SmtpServer, talvilixEnum.MailFormat Format)
        {
            talvilixErrorCollection ErrorMessages = null;
            Exception Exc = null;
            talvilixData Inst = null;
            return SendEmail(FromAddress, FromDisplayName, ToAddress, CcAddress, BccAddress, Subject, Body, Priority, Attachments, SmtpServer, Format, ref ErrorMessages, ref Exc, ref Inst, "");
        }

        public static bool SendEmail(string FromAddress, string FromDisplayName, string ToAddress, string CcAddress, string BccAddress, string Subject, string Body, MailPriority Priority, ArrayList Attachments, string SmtpServer)
        {
            talvilixErrorCollection ErrorMessages = null;
            Exception Exc = null;
            talvilixData Inst = null;
            return SendEmail(FromAddress, FromDisplayName, ToAddress, CcAddress, BccAddress, Subject, Body, Priority, Attachments, SmtpServer, talvilixEnum.MailFormat.talvilixText, ref ErrorMessages, ref Exc, ref Inst, "");
        }

        /// <summary>
        /// Unless the sendGrid settings or saveEmailsToFolder redirect delivery, this sends to a
        /// mail service on the local machine.
        /// </summary>
        public static bool SendEmail(string FromAddress, string FromDisplayName, string ToAddress, string CcAddress, string BccAddress, string Subject, string Body, MailPriority Priority, ArrayList Attachments)
        {
            talvilixErrorCollection ErrorMessages = null;
            Exception Exc = null;
            talvilixData Inst = null;
            return SendEmail(FromAddress, FromDisplayName, ToAddress, CcAddress, BccAddress, Subject, Body, Priority, Attachments, "127.0.0.1", talvilixEnum.MailFormat.talvilixText, ref ErrorMessages, ref Exc, ref Inst, "");
        }

        public static bool SendEmail(string FromAddress, string FromDisplayName, string ToAddress, string CcAddress, string BccAddress, string Subject, string Body, MailPriority Priority)
        {
            talvilixErrorCollection ErrorMessages = null;
            Exception Exc = null;
            talvilixData Inst = null;
            return SendEmail(FromAddress, FromDisplayName, ToAddress, CcAddress, BccAddress, Subject, Body, Priority, null, "127.0.0.1", talvilixEnum.MailFormat.talvilixText, ref ErrorMessages, ref Exc, ref Inst, "");
        }

        public static bool SendEmail(string FromAddress, string FromDisplayName, string ToAddress, string CcAddress, string BccAddress, string Subject, string Body)
        {
            talvilixErrorCollection ErrorMessages = null;
            Exception Exc = null;
            talvilixData Inst = null;
            return SendEmail(FromAddress, FromDisplayName, ToAddress, CcAddress, BccAddress, Subject, Body, MailPriority.Normal, null, "127.0.0.1", talvilixEnum.MailFormat.talvilixText, ref ErrorMessages, ref Exc, ref Inst, "");
        }

        /// <summary>
        /// Accepts one To, one CC and one BCC string and wraps each non-empty one in a one-element
        /// list; null or empty becomes a null list. The string is not split, so several addresses
        /// in one string reach MailAddress as a single value.
        /// </summary>
        public static bool SendEmail(string FromAddress, string FromDisplayName, string ToAddress, string CcAddress, string BccAddress, string Subject, string Body, MailPriority Priority, ArrayList Attachments, string SmtpServer, talvilixEnum.MailFormat Format, ref talvilixErrorCollection ErrorMessages, ref Exception Exc, ref talvilixData DataInst, string replyTo)
        {
            ArrayList toAddress = null;
            ArrayList ccAddress = null;
            ArrayList bccAddress = null;

            // An empty ToAddress yields a null list, which ValidateEmail reports as a missing To
            // address.
            if (!string.IsNullOrEmpty(ToAddress))
            {
                toAddress = new ArrayList(1);
                toAddress.Add(ToAddress);
            }
            if (!string.IsNullOrEmpty(CcAddress))
            {
                ccAddress = new ArrayList(1);
                ccAddress.Add(CcAddress);
            }

            if (!string.IsNullOrEmpty(BccAddress))
            {
                bccAddress = new ArrayList(1);
                bccAddress.Add(BccAddress);
            }

            return SendEmail(FromAddress, FromDisplayName, toAddress, ccAddress, bccAddress, Subject, Body, Priority, Attachments, SmtpServer, Format, ref ErrorMessages, ref Exc, ref DataInst, replyTo);
        }


        /// <summary>
        /// List-address overloads follow the same default pattern as the string ones and end in the
        /// fifteen-argument list overload below.
        /// </summary>
        public static bool SendEmail(string fromAddress, string fromDisplayName, ArrayList toAddress, ArrayList ccAddress, ArrayList bccAddress, string subject, string body, MailPriority priority, ArrayList attachments, string smtpServer, talvilixEnum.MailFormat format, ref talvilixErrorCollection errorMessages, ref Exception exc, ref talvilixData DataInst)
        {
            return SendEmail(fromAddress, fromDisplayName, toAddress, ccAddress, bccAddress, subject, body, priority, attachments, smtpServer, format, ref errorMessages, ref exc,ref DataInst, "");
        }

        public static bool SendEmail(string fromAddress, string fromDisplayName, ArrayList toAddress, ArrayList ccAddress, ArrayList bccAddress, string subject, string body, MailPriority priority, ArrayList attachments, string smtpServer, talvilixEnum.MailFormat format, ref talvilixErrorCollection errorMessages, ref Exception exc)
        {
            talvilixData DataInst = null;
            return SendEmail(fromAddress, fromDisplayName, toAddress, ccAddress, bccAddress, subject, body, priority, attachments, smtpServer, format, ref errorMessages, ref exc, ref DataInst, "");
        }

        public static bool SendEmail(string fromAddress, string fromDisplayName, ArrayList toAddress, ArrayList ccAddress, ArrayList bccAddress, string subject, string body, MailPriority priority, ArrayList attachments, string smtpServer, talvilixEnum.MailFormat format, ref talvilixErrorCollection errorMessages)
        {
            Exception exc = null;
            talvilixData DataInst = null;
            return SendEmail(fromAddress, fromDisplayName, toAddress, ccAddress, bccAddress, subject, body, priority, attachments, smtpServer, format, ref errorMessages, ref exc, ref DataInst, "");
        }

        public static bool SendEmail(string fromAddress, string fromDisplayName, ArrayList toAddress, ArrayList ccAddress, ArrayList bccAddress, string subject, string body, MailPriority priority, ArrayList attachments, string smtpServer, talvilixEnum.MailFormat format)
        {
            talvilixErrorCollection errorMessages = null;
            Exception exc = null;
            talvilixData DataInst = null;
            return SendEmail(fromAddress, fromDisplayName, toAddress, ccAddress, bccAddress, subject, body, priority, attachments, smtpServer, format, ref errorMessages, ref exc, ref DataInst, "");
        }

        public static bool SendEmail(string fromAddress, string fromDisplayName, ArrayList toAddress, ArrayList ccAddress, ArrayList bccAddress, string subject, string body, MailPriority priority, ArrayList attachments, string smtpServer)
        {
            talvilixErrorCollection errorMessages = null;
            Exception exc = null;
            talvilixData DataInst = null;
            return SendEmail(fromAddress, fromDisplayName, toAddress, ccAddress, bccAddress, subject, body, priority, attachments, smtpServer, talvilixEnum.MailFormat.talvilixText, ref errorMessages, ref exc, ref DataInst, "");
        }

        public static bool SendEmail(string fromAddress, string fromDisplayName, ArrayList toAddress, ArrayList ccAddress, ArrayList bccAddress, string subject, string body, MailPriority priority, ArrayList attachments)
        {
            talvilixErrorCollection errorMessages = null;
            Exception exc = null;
            talvilixData DataInst = null;
            return SendEmail(fromAddress, fromDisplayName, toAddress, ccAddress, bccAddress, subject, body, priority, attachments, "127.0.0.1", talvilixEnum.MailFormat.talvilixText, ref errorMessages, ref exc, ref DataInst, "");
        }

        public static bool SendEmail(string fromAddress, string fromDisplayName, ArrayList toAddress, ArrayList ccAddress, ArrayList bccAddress, string subject, string body, MailPriority priority)
        {
            talvilixErrorCollection errorMessages = null;
            Exception exc = null;
            talvilixData DataInst = null;
            return SendEmail(fromAddress, fromDisplayName, toAddress, ccAddress, bccAddress, subject, body, priority, null, "127.0.0.1", talvilixEnum.MailFormat.talvilixText, ref errorMessages, ref exc, ref DataInst, "");
        }

        /// <summary>
        /// Shortest form: Normal priority, no attachments, loopback server, plain text, and no
        /// error reporting beyond the return value.
        /// </summary>
        public static bool SendEmail(string fromAddress, string fromDisplayName, ArrayList toAddress, ArrayList ccAddress, ArrayList bccAddress, string subject, string body)
        {
            talvilixErrorCollection errorMessages = null;
            Exception exc = null;
            talvilixData DataInst = null;
            return SendEmail(fromAddress, fromDisplayName, toAddress, ccAddress, bccAddress, subject, body, MailPriority.Normal, null, "127.0.0.1", talvilixEnum.MailFormat.talvilixText, ref errorMessages, ref exc, ref DataInst, "");
        }

        /// <summary>
        /// Does the actual send, in this order: read SmtpServerUsage from AppSettings, validate,
        /// build the MailMessage, create an SmtpClient for smtpServer and optionally redirect it to
        /// the sendGrid settings, gather a diagnostic summary, optionally switch to a pickup
        /// folder, then send. Any exception after validation is caught, logged through DataInst
        /// when one is given, added to errorMessages and copied to exc, and the method returns
        /// false. On success with no messages, the caller's collection is set to null.
        /// </summary>
        public static bool SendEmail(string fromAddress, string fromDisplayName, ArrayList toAddress, ArrayList ccAddress, ArrayList bccAddress, string subject, string body, MailPriority priority, ArrayList attachments, string smtpServer, talvilixEnum.MailFormat format, ref talvilixErrorCollection errorMessages, ref Exception exc, ref talvilixData DataInst, string replyTo)
        {
            talvilixEnum.SmtpServerUsage smtpServerUsage = talvilixEnum.SmtpServerUsage.UseDefault;
            // If the setting is missing or names no enum member, Enum.TryParse returns false and
            // leaves the enum's zero value in smtpServerUsage, overwriting the UseDefault set
            // above. This overload matches names case-sensitively.
            Enum.TryParse(System.Configuration.ConfigurationManager.AppSettings["SmtpServerUsage"], out smtpServerUsage);

            // A collection is created before validation so that ValidateEmail writes into the same
            // instance the caller receives through ref.
            if (errorMessages == null) { errorMessages = new talvilixErrorCollection(); }
            // Validation failure returns false before any MailMessage or SmtpClient exists; the
            // reasons are in errorMessages.
            if (!ValidateEmail(fromAddress, toAddress, attachments, smtpServer, errorMessages)) { return false; }

            var st = "";

            try
            {
                var email = new MailMessage();

                if (!string.IsNullOrEmpty(replyTo))
                {
                    // Added as a raw header, so the value is not parsed as an address at this
                    // point.
                    email.Headers.Add("Reply-To", replyTo);
                }

                if (!string.IsNullOrEmpty(fromDisplayName))
                {
                    // MailAddress parses the combined 'Name <address>' text, so a display name
                    // that breaks that form makes the constructor throw, and the outer catch
                    // reports it as a send error.
                    email.From = new MailAddress(fromDisplayName + " <" + fromAddress + ">");
                }
                else
                {
                    email.From = new MailAddress(fromAddress);
                }

                //loop through and add each TO address
                for (int i = 0; i < toAddress.Count; i++)
                {
                    // toAddress is non-null here because ValidateEmail rejected a null or empty
                    // list. Each element goes through Convert.ToString, and an invalid address
                    // makes MailAddress throw into the outer catch, so one bad recipient stops the
                    // whole send.
                    email.To.Add(new MailAddress(Convert.ToString(toAddress[i])));
                }

                //loop through and add each CC address
                if (ccAddress != null)
                {
                    for (int i = 0; i < ccAddress.Count; i++)
                    {
                        // CC and BCC entries were not validated earlier, so a malformed one shows
                        // up only here, as a send error.
                        email.CC.Add(new MailAddress(Convert.ToString(ccAddress[i])));
                    }
                }

                //loop through and add each BCC address
                if (bccAddress != null)
                {
                    for (int i = 0; i < bccAddress.Count; i++)
                    {
                        email.Bcc.Add(new MailAddress(Convert.ToString(bccAddress[i])));
                    }
                }

                email.Subject = subject;
                email.Priority = priority;
                email.Body = body;
                // Only the Html format sets an HTML body; every other MailFormat value sends plain
                // text.
                email.IsBodyHtml = (format == talvilixEnum.MailFormat.Html);

                //add the attachments
                if (attachments != null && attachments.Count > 0)
                {
                    //loop through and add each attachment
                    for (int i = 0; i < attachments.Count; i++)
                    {
                        try
                        {
                            // Blank entries are skipped; a null element becomes an empty string
                            // through Convert.ToString and is skipped too.
                            if (!string.IsNullOrEmpty(Convert.ToString(attachments[i])))
                            {
                                email.Attachments.Add(new Attachment(Convert.ToString(attachments[i])));
                            }
                        }
                        catch (Exception ex1)
                        {
                            // Returns straight away, inside the outer try, so this failure is not
                            // logged through DataInst and exc stays unchanged.
                            errorMessages.Add("An error occurred attaching the file [" + (attachments[i]) + "]");
                            return false;
                        }
                    }
                }

                // The client starts on smtpServer; the block below may replace Host, Port and
                // Credentials.
                var emailServer = new SmtpClient(smtpServer);

                if (smtpServerUsage == talvilixEnum.SmtpServerUsage.UseSendGrid)
                {
                    var sendGridUserName = System.Configuration.ConfigurationManager.AppSettings["sendGridUserName"];
                    var sendGridPassword = System.Configuration.ConfigurationManager.AppSettings["sendGridPassword"];
                    var sendGridHost = System.Configuration.ConfigurationManager.AppSettings["sendGridHost"];
                    var sendGridPort = 0;
                    // A missing or non-numeric port leaves sendGridPort at 0, which fails the
                    // check below.
                    Int32.TryParse(System.Configuration.ConfigurationManager.AppSettings["sendGridPort"], out sendGridPort);

                    // All four settings must be present and the port positive; otherwise the
                    // client stays on smtpServer even though UseSendGrid was configured.
                    if (!string.IsNullOrEmpty(sendGridUserName) && !string.IsNullOrEmpty(sendGridPassword) && !string.IsNullOrEmpty(sendGridHost) && sendGridPort > 0)
                    {
                        emailServer.Host = sendGridHost;
                        emailServer.Port = sendGridPort;
                        emailServer.Credentials = new NetworkCredential(sendGridUserName, sendGridPassword);
                    }
                }

                // st builds a text summary of the message for the error log. Each piece has its
                // own try, so a property that throws drops only that piece. Pieces are joined with
                // no separator, e.g. 'Body: HiBody Encoding: ...From: ...'.
                try
                {
                    st = st + "Body: " + (email.Body == null ? "Nothing" : email.Body);
                }
                catch (Exception ex) { }

                try
                {
                    st = st + "Body Encoding: " + (email.BodyEncoding == null ? "Nothing" : email.BodyEncoding.ToString());
                }
                catch (Exception ex) { }

                try
                {
                    st = st + "From: " + (email.From == null ? "Nothing" : email.From.ToString());
                }
                catch (Exception ex) { }

                try
                {
                    st = st + "Subject: " + (email.Subject == null ? "Nothing" : email.Subject);
                }
                catch (Exception ex) { }
                try
                {
                    st = st + "To: " + Convert.ToString(email.To == null ? "Nothing" : email.To.ToString());
                }
                catch (Exception ex) { }

                try
                {
                    // Read after the sendGrid override, so the logged host is the one the client
                    // will use.
                    st = st + "Smtp Server: " + (emailServer.Host == null ? "Nothing" : emailServer.Host);
                }
                catch (Exception ex) { }


                // Read through OpenExeConfiguration rather than ConfigurationManager.AppSettings
                // as above; ?.Value gives null when the key is absent, which leaves delivery
                // unchanged.
                var saveEmailsToFolder = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Configuration.ConfigurationUserLevel.None).AppSettings.Settings["saveEmailsToFolder"]?.Value;

                if (!string.IsNullOrWhiteSpace(saveEmailsToFolder))
                {
                    // CreateDirectory does nothing when the folder exists; an invalid path throws
                    // and lands in the catch as a send error.
                    Directory.CreateDirectory(saveEmailsToFolder);
                    // With a pickup directory, Send writes the message as a file in that folder
                    // instead of connecting, so the host, port and credentials set above are not
                    // used for this send.
                    emailServer.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory;
                    emailServer.PickupDirectoryLocation = saveEmailsToFolder;
                }


                // Send throws on rejection or connection failure; Dispose runs only after a
                // successful send.
                emailServer.Send(email);
                emailServer.Dispose();
            }
            catch (Exception ex)
            {
                try
                {
                    // DataInst is optional. Logging errors are swallowed so that the original send
                    // exception is what the caller sees.
                    if (DataInst != null)
                    {
                        DataInst.LogDbError(ex, st, "Email Error");
                    }
                }
                catch (Exception ex2) { }

                errorMessages.Add("Error sending email - " + ex.Message);
                // errorMessages gets a readable line prefixed 'Error sending email - ', and exc
                // receives the exception itself.
                exc = ex;
                return false;
            }

            // Callers holding the ref collection see null after a clean send and a populated
            // collection after a failure.
            if (errorMessages.Count <= 0) { errorMessages = null; }

            return true;
        }


        /// <summary>
        /// Follows exactly the same steps as the list-based SendEmail above, using
        /// System.Net.Mail's MailMessage and SmtpClient, and returns the same way; a change to
        /// either body has to be made in both.
        /// </summary>
        public static bool SendEmail_MailKit(string fromAddress, string fromDisplayName, ArrayList toAddress, ArrayList ccAddress, ArrayList bccAddress, string subject, string body, MailPriority priority, ArrayList attachments, string smtpServer, talvilixEnum.MailFormat format, ref talvilixErrorCollection errorMessages, ref Exception exc, ref talvilixData DataInst, string replyTo)
        {
            talvilixEnum.SmtpServerUsage smtpServerUsage = talvilixEnum.SmtpServerUsage.UseDefault;
            Enum.TryParse(System.Configuration.ConfigurationManager.AppSettings["SmtpServerUsage"], out smtpServerUsage);

            if (errorMessages == null) { errorMessages = new talvilixErrorCollection(); }
            // Same contract as in SendEmail: false, with the reasons in errorMessages, before any
            // message is built.
            if (!ValidateEmail(fromAddress, toAddress, attachments, smtpServer, errorMessages)) { return false; }

            var st = "";

            try
            {
                var email = new MailMessage();

                if (!string.IsNullOrEmpty(replyTo))
                {
                    email.Headers.Add("Reply-To", replyTo);
                }

                if (!string.IsNullOrEmpty(fromDisplayName))
                {
                    email.From = new MailAddress(fromDisplayName + " <" + fromAddress + ">");
                }
                else
                {
                    email.From = new MailAddress(fromAddress);
                }

                //loop through and add each TO address
                for (int i = 0; i < toAddress.Count; i++)
                {
                    email.To.Add(new MailAddress(Convert.ToString(toAddress[i])));
                }

                //loop through and add each CC address
                if (ccAddress != null)
                {
                    for (int i = 0; i < ccAddress.Count; i++)
                    {
                        email.CC.Add(new MailAddress(Convert.ToString(ccAddress[i])));
                    }
                }

                //loop through and add each BCC address
                if (bccAddress != null)
                {
                    for (int i = 0; i < bccAddress.Count; i++)
                    {
                        email.Bcc.Add(new MailAddress(Convert.ToString(bccAddress[i])));
                    }
                }

                email.Subject = subject;
                email.Priority = priority;
                email.Body = body;
                email.IsBodyHtml = (format == talvilixEnum.MailFormat.Html);

                //add the attachments
                if (attachments != null && attachments.Count > 0)
                {
                    //loop through and add each attachment
                    for (int i = 0; i < attachments.Count; i++)
                    {
                        try
                        {
                            if (!string.IsNullOrEmpty(Convert.ToString(attachments[i])))
                            {
                                email.Attachments.Add(new Attachment(Convert.ToString(attachments[i])));
                            }
                        }
                        catch (Exception ex1)
                        {
                            errorMessages.Add("An error occurred attaching the file [" + (attachments[i]) + "]");
                            return false;
                        }
                    }
                }

                var emailServer = new SmtpClient(smtpServer);

                if (smtpServerUsage == talvilixEnum.SmtpServerUsage.UseSendGrid)
                {
                    var sendGridUserName = System.Configuration.ConfigurationManager.AppSettings["sendGridUserName"];
                    var sendGridPassword = System.Configuration.ConfigurationManager.AppSettings["sendGridPassword"];
                    var sendGridHost = System.Configuration.ConfigurationManager.AppSettings["sendGridHost"];
                    var sendGridPort = 0;
                    Int32.TryParse(System.Configuration.ConfigurationManager.AppSettings["sendGridPort"], out sendGridPort);

                    if (!string.IsNullOrEmpty(sendGridUserName) && !string.IsNullOrEmpty(sendGridPassword) && !string.IsNullOrEmpty(sendGridHost) && sendGridPort > 0)
                    {
                        emailServer.Host = sendGridHost;
                        emailServer.Port = sendGridPort;
                        emailServer.Credentials = new NetworkCredential(sendGridUserName, sendGridPassword);
                    }
                }

                try
                {
                    st = st + "Body: " + (email.Body == null ? "Nothing" : email.Body);
                }
                catch (Exception ex) { }

                try
                {
                    st = st + "Body Encoding: " + (email.BodyEncoding == null ? "Nothing" : email.BodyEncoding.ToString());
                }
                catch (Exception ex) { }

                try
                {
                    st = st + "From: " + (email.From == null ? "Nothing" : email.From.ToString());
                }
                catch (Exception ex) { }

                try
                {
                    st = st + "Subject: " + (email.Subject == null ? "Nothing" : email.Subject);
                }
                catch (Exception ex) { }
                try
                {
                    st = st + "To: " + Convert.ToString(email.To == null ? "Nothing" : email.To.ToString());
                }
                catch (Exception ex) { }

                try
                {
                    st = st + "Smtp Server: " + (emailServer.Host == null ? "Nothing" : emailServer.Host);
                }
                catch (Exception ex) { }


                // Same pickup-folder switch as in SendEmail; when the key is set, Send writes
                // files instead of connecting.
                var saveEmailsToFolder = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Configuration.ConfigurationUserLevel.None).AppSettings.Settings["saveEmailsToFolder"]?.Value;

                if (!string.IsNullOrWhiteSpace(saveEmailsToFolder))
                {
                    Directory.CreateDirectory(saveEmailsToFolder);
                    emailServer.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory;
                    emailServer.PickupDirectoryLocation = saveEmailsToFolder;
                }


                emailServer.Send(email);
                emailServer.Dispose();
            }
            catch (Exception ex)
            {
                try
                {
                    if (DataInst != null)
                    {
                        DataInst.LogDbError(ex, st, "Email Error");
                    }
                }
                catch (Exception ex2) { }

                errorMessages.Add("Error sending email - " + ex.Message);
                exc = ex;
                return false;
            }

            // As in SendEmail, a clean send hands the caller null instead of an empty collection.
            if (errorMessages.Count <= 0) { errorMessages = null; }

            return true;
        }

        /// <summary>
        /// NotNull overloads default to the string type and no fallback.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static object NotNull(object Value, talvilixEnum.TALVILIXDataTypes DataType)
        {
            return NotNull(Value, DataType, null);
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static object NotNull(object Value)
        {
            return NotNull(Value, talvilixEnum.TALVILIXDataTypes.talvilixString, null);
        }

        /// <summary>
        /// Returns Value unchanged unless IsNull counts it as empty. In that case ValueIfNull wins
        /// whenever it is given; otherwise the result depends on DataType: string gives
        /// string.Empty, numeric a boxed int 0, boolean false, date-time null. Example:
        /// NotNull(DBNull.Value, talvilixNumeric) returns 0, and NotNull("", talvilixString, "n/a")
        /// returns "n/a".
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static object NotNull(object Value, talvilixEnum.TALVILIXDataTypes DataType, object ValueIfNull)
        {
            if (IsNull(Value))
            {
                if (ValueIfNull == null)
                {
                    switch (DataType)
                    {
                        case talvilixEnum.TALVILIXDataTypes.talvilixString:
                            return string.Empty;
                        case talvilixEnum.TALVILIXDataTypes.talvilixNumeric:
                            return 0;
                        case talvilixEnum.TALVILIXDataTypes.talvilixBoolean:
                            return false;
                        case talvilixEnum.TALVILIXDataTypes.talvilixDateTime:
                            // Date-time has no neutral default here, so the caller gets null and
                            // has to handle it.
                            return null;
                    }
                }
                else
                {
                    return ValueIfNull;
                }
            }
            else
            {
                return Value;
            }

            // Reached only for a data type not handled in the switch when no fallback was given,
            // so those also come back as null.
            return null;
        }

        /// <summary>
        /// Treats three cases as empty: DBNull, a null reference and a zero-length string. A string
        /// of spaces, 0, false and DateTime.MinValue all count as present.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool IsNull(object Value)
        {
            bool CheckForValue = false;
            if (Convert.IsDBNull(Value)) { CheckForValue = true; } 
            else if (Value == null) { CheckForValue = true; } 
            else if (Value is string && string.IsNullOrEmpty(Convert.ToString(Value))) { CheckForValue = true; }
            return CheckForValue;
        }

        /// <summary>
        /// NotNothing overloads default to the string type and no fallback.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static object NotNothing(object Value, talvilixEnum.TALVILIXDataTypes DataType)
        {
            return NotNothing(Value, DataType, null);
        }

        /// <summary>
        /// Returns 240 for every input; neither argument is read.
        /// </summary>
        public static int GetSessionTimeout(int v, ref talvilixData dataInst)
        {
            return 240;
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static object NotNothing(object Value)
        {
            return NotNothing(Value, talvilixEnum.TALVILIXDataTypes.talvilixString, null);
        }

        /// <summary>
        /// Narrower than NotNull: only a null reference triggers the default, so DBNull.Value and
        /// empty strings pass through unchanged. ValueIfNull is used only for the string, numeric
        /// and boolean types; for any other DataType a null Value gives null even when a fallback
        /// is supplied.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static object NotNothing(object Value, talvilixEnum.TALVILIXDataTypes DataType, object ValueIfNull)
        {
            if (Value == null)
            {
                switch (DataType)
                {
                    case talvilixEnum.TALVILIXDataTypes.talvilixString:
                        return (ValueIfNull == null ? string.Empty : ValueIfNull);
                    case talvilixEnum.TALVILIXDataTypes.talvilixNumeric:
                        return (ValueIfNull == null ? 0 : ValueIfNull);
                    case talvilixEnum.TALVILIXDataTypes.talvilixBoolean:
                        return (ValueIfNull == null ? false : ValueIfNull);
                }
            }
            else
            {
                return Value;
            }

            return null;
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static object NotEmptyStr(object Value, talvilixEnum.TALVILIXDataTypes DataType)
        {
            return NotEmptyStr(Value, DataType, null);
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static object NotEmptyStr(object Value)
        {
            return NotEmptyStr(Value, talvilixEnum.TALVILIXDataTypes.talvilixString, null);
        }

        /// <summary>
        /// Emptiness is judged through Convert.ToString, which turns both null and DBNull.Value
        /// into an empty string, so all three count as empty. Fallbacks follow NotNothing:
        /// ValueIfEmptyStr if given, else empty string, 0 or false, and null for any other type.
        /// Whitespace is not trimmed, so a single space is returned as it is.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static object NotEmptyStr(object Value, talvilixEnum.TALVILIXDataTypes DataType, object ValueIfEmptyStr)
        {
            if (string.IsNullOrEmpty(Convert.ToString(Value)))
            {
                switch (DataType)
                {
                    case talvilixEnum.TALVILIXDataTypes.talvilixString:
                        return (ValueIfEmptyStr == null ? string.Empty : ValueIfEmptyStr);
                    case talvilixEnum.TALVILIXDataTypes.talvilixNumeric:
                        return (ValueIfEmptyStr == null ? 0 : ValueIfEmptyStr);
                    case talvilixEnum.TALVILIXDataTypes.talvilixBoolean:
                        return (ValueIfEmptyStr == null ? false : ValueIfEmptyStr);
                }
            }
            else
            {
                return Value;
            }

            return null;
        }

        /// <summary>
        /// Local time in 24-hour form, e.g. a quarter past two in the afternoon gives 14:15:00.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string NowTime()
        {
            return DateTime.Now.ToString("HH:mm:ss");
        }

        /// <summary>
        /// Produces SQL-style text: a null reference becomes the word null, and anything else goes
        /// through Convert.ToString, so DBNull gives an empty string rather than null.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string NothingToNull(object Value)
        {
            if (Value == null)
            {
                return "null";
            }
            else
            {
                return Convert.ToString(Value);
            }
        }

        /// <summary>
        /// Defaults to wrapping the value in single quotes.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string EmptyStrToNull(string Value)
        {
            return EmptyStrToNull(Value, true);
        }

       
        /// <summary>
        /// Builds a SQL literal: trimmed text wrapped in single quotes when IncludeQuotes is true,
        /// or the bare word null when the text is blank. Example: '  abc ' gives 'abc' in quotes,
        /// and three spaces give null. A null argument throws NullReferenceException at Trim.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string EmptyStrToNull(string Value, bool IncludeQuotes)
        {
            string TheQuote = Convert.ToString((IncludeQuotes ? "'" : ""));

            if (string.IsNullOrEmpty(Value.Trim()))
            {
                return "null";
            }
            else
            {
                return TheQuote + Value.Trim() + TheQuote;
            }
        }

        /// <summary>
        /// Null becomes string.Empty; anything else uses its own ToString, so DBNull.Value also
        /// gives an empty string.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string NothingToEmptyStr(object Value)
        {
            if (Value == null)
            {
                return string.Empty;
            }
            else
            {
                return Value.ToString();
            }
        }

        /// <summary>
        /// Picks the keyword for the next filter clause when appending to SQL text. The search is
        /// case-sensitive and needs a space on both sides, so 'SELECT * FROM t WHERE a=1' gives
        /// 'AND ', while a lowercase ' where ' gives 'WHERE '.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string AndWhere(string SqlCommand)
        {
            // IndexOf returns -1 when there is no match, so adding 1 and testing above zero is the
            // same as testing for a match at any position.
            if ((SqlCommand ?? string.Empty).IndexOf(" WHERE ") + 1 > 0)
            { return "AND "; }
            else
            { return "WHERE "; }
        }

        /// <summary>
        /// Lenient conversion: null and DBNull give false, a real bool is returned as it is,
        /// numeric text is compared with 1, and other text is true only for true, yes or y in any
        /// letter case. Everything else, such as 'on' or 't', is false.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool GetBoolean(object Value)
        {
            if (Value == null) { return false; }

            if (Convert.IsDBNull(Value)) { return false; }

            // Round-trips through text, which gives back the same value as the bool itself.
            if (Value is bool) { return bool.Parse(Convert.ToString(Value)); }

            //If we get an empty string it returns false
            string ValueAsStr = Convert.ToString(NotNull(Value));
            // NotNull here only turns null, DBNull and empty strings into an empty string, and the
            // first two were already handled above.
            if (string.IsNullOrEmpty(ValueAsStr)) { return false; }

            // Numeric text is read as a number, where 1 or more means true. For example, "5" gives
            // true and "0" or "-3" gives false.
            if (Microsoft.VisualBasic.Information.IsNumeric(ValueAsStr))
            {
                // Fractions count as well: 0.99 gives false and 1.5 gives true.
                if (Convert.ToDouble(ValueAsStr) >= 1)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
            else
            {
                // Compared in lower case, so TRUE, Yes and Y all give true.
                string ValueAsStrLower = ValueAsStr.ToLower();
                if (ValueAsStrLower == "true" || ValueAsStrLower == "yes" || ValueAsStrLower == "y")
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// Returns 0 for null, DBNull and anything whose text is not a whole number from 0 to 255;
        /// parse errors are swallowed. Examples: '200' gives 200, '256' and '-1' give 0, a double
        /// 3.0 gives 3 because its text is '3', and 2.5 gives 0.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static byte GetByte(object Value)
        {
            if (Value == null) { return Convert.ToByte(0); }

            if (Convert.IsDBNull(Value)) { return Convert.ToByte(0); }

            if (Value is byte) { return byte.Parse(Convert.ToString(Value)); }

            byte valueAsByte = 0;
            try
            {
                valueAsByte = byte.Parse(Value.ToString());
            }
            catch (Exception exc)
            {
            }

            return valueAsByte;
        }

        /// <summary>
        /// Removes every double-quote character and then every single-quote character; commas are
        /// not touched. Example: a"b'c becomes abc. A null input comes back as null because both
        /// loops stop at once.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string DeComma(string s)
        {
            int Cntr = 0;

            while (true)
            {
                // Cntr is the 1-based position of the next quote, or 0 when none is left, which
                // ends the loop.
                Cntr = (s ?? string.Empty).IndexOf('"') + 1;
                if (Cntr == 0) { break; }
                // Joins the text before the quote with the text after it, dropping one quote per
                // pass, so a string with k quotes takes k passes.
                s = VBStrings.Left(s, Cntr - 1) + VBStrings.Mid(s, (Cntr + 1));
            }

            while (true)
            {
                Cntr = (s ?? string.Empty).IndexOf('\'') + 1;
                if (Cntr == 0) { break; }
                s = VBStrings.Left(s, Cntr - 1) + VBStrings.Mid(s, (Cntr + 1));
            }

            return s;
        }


        /// <summary>
        /// Returns the first of the month as text in 'dd MMM yyyy' form, so the month abbreviation
        /// follows the current culture. aDate goes through Convert.ToDateTime, so a string input is
        /// parsed with the current culture and unparsable text throws FormatException.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string GetFirstDayOfMonth(object aDate)
        {
            DateTime firstDay;
            firstDay = new DateTime(Convert.ToDateTime(aDate).Year, Convert.ToDateTime(aDate).Month, 1);

            return Convert.ToString(firstDay.ToString("dd MMM yyyy"));
        }

        /// <summary>
        /// Works through text: the first-of-month string from GetFirstDayOfMonth is parsed back
        /// with DateTime.Parse, moved forward one month and back one day. The round trip relies on
        /// the current culture parsing the month abbreviation it just wrote. For a February in a
        /// leap year the result is day 29.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string GetLastDayOfMonth(object aDate)
        {
            DateTime firstDay;
            firstDay = default(DateTime);
            DateTime lastDay;
            lastDay = default(DateTime);

            firstDay = DateTime.Parse(GetFirstDayOfMonth(aDate));
            lastDay = firstDay.AddMonths(1);

            return Convert.ToString(lastDay.AddDays(-1).ToString("dd MMM yyyy"));
        }

        /// <summary>
        /// Same first-of-month, plus one month, minus one day method without the text round trip. A
        /// MonthNum outside 1 to 12 makes the DateTime constructor throw
        /// ArgumentOutOfRangeException.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static DateTime GetLastDayOfMonth(short MonthNum, int Year)
        {
            DateTime firstDay;
            firstDay = default(DateTime);
            DateTime lastDay;
            lastDay = default(DateTime);

            firstDay = new DateTime(Year, MonthNum, 1);
            lastDay = firstDay.AddMonths(1);

            return lastDay.AddDays(-1);
        }

        /// <summary>
        /// Accepts times written as hours.minutes numbers from 0.01 to 23.59 inclusive. Only the
        /// numeric range is checked, so 9.30 and 12.75 both pass, while 0, 00.00, 24 and text such
        /// as 9:30 fail.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool IsValidTime(string TimeString)
        {
            if (!Microsoft.VisualBasic.Information.IsNumeric(TimeString)) { return false; }
            if (Convert.ToDouble(TimeString) < 0.01) { return false; }
            if (Convert.ToDouble(TimeString) > 23.59) { return false; }

            return true;
        }

        /// <summary>
        /// Formats with two integer and two decimal digits, e.g. 9.3 becomes 09.30. Parsing and
        /// output use the current culture's decimal separator, and non-numeric text throws
        /// FormatException.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string FormatTimeString(string TimeString)
        {
            return Convert.ToDecimal(TimeString).ToString("00.00");
        }

        /// <summary>
        /// Steps from the first of the month to the first of the next and back one day; that date's
        /// day number is the count, e.g. 29 for a leap-year February. AddMonths rolls December into
        /// January of the next year, so December gives 31.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static short NoDaysInMonth(short MonthNum, int Year)
        {
            DateTime firstDay;
            firstDay = default(DateTime);
            DateTime lastDay;
            lastDay = default(DateTime);
            DateTime dayBeforeLastDay;
            dayBeforeLastDay = default(DateTime);

            firstDay = new DateTime(Year, MonthNum, 1);
            lastDay = firstDay.AddMonths(1);
            dayBeforeLastDay = lastDay.AddDays(-1);

            return Convert.ToInt16(dayBeforeLastDay.Day);
        }

        /// <summary>
        /// Inserts a new column at index 0 of a two-row array and shifts the existing columns right
        /// by one, replacing the caller's array through ref. Example: columns (a,1),(b,2) become
        /// (Value0,Value1),(a,1),(b,2). Only rows 0 and 1 are copied, so the input needs at least
        /// two rows.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void AddToStartOfArray(ref object[,] DataArray, object Value0, object Value1)
        {
            // One column wider than the input; an input with no columns ends up holding just the
            // new column.
            object[,] tmpArray = new object[2, DataArray.GetLength(1) + 1];

            tmpArray[0, 0] = Value0;
            tmpArray[1, 0] = Value1;

            int I = 0;

            for (I = 1; I <= tmpArray.GetUpperBound(1); I++)
            {
                tmpArray[0, I] = DataArray[0, I - 1];
                tmpArray[1, I] = DataArray[1, I - 1];
            }

            DataArray = tmpArray;
        }

        /// <summary>
        /// Puts a space before each upper-case letter except the first character, e.g. FirstName
        /// becomes First Name and ABC becomes A B C. Existing spaces are not checked, so 'First
        /// Name' becomes 'First  Name' with two spaces. Null or empty input is returned as it is.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string AddSpacesAtCaps(string OrigString)
        {
            if (string.IsNullOrEmpty(OrigString)) { return OrigString; }

            string WorkString = OrigString;
            for (int I = 1; I < OrigString.Length; I++)
            {
                if (Char.IsUpper(Convert.ToChar(OrigString.Substring(I, 1))))
                {
                    WorkString = WorkString.Insert(I + (WorkString.Length - OrigString.Length), " ");
                }
            }

            return WorkString;
        }

        /// <summary>
        /// Turns lines from an offline error log into INSERT statements and runs them as one batch
        /// through db. Each line is tab-separated: date, a company field, a user field and at least
        /// one more field. Lines with three or fewer fields, or a date not in the exact 'yyyy-MM-dd
        /// HH:mm' form, are dropped. Returns true for null or empty input, and otherwise whether
        /// the batch ran without errors.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool UploadLocalErrorLog(string[] errors, talvilixData db)
        {
            // Checked before db, so an empty log returns true even when db is null.
            if (errors == null || errors.Count() == 0)
                return true;

            if (db == null)
                throw new ArgumentNullException("db");

            List<string> inserts = new List<string>();

            foreach (var error in errors)
            {
                // Split on tab only; a line with no tab gives a single field and fails the length
                // test.
                string[] split = error.Split(new char[] { '\t' });

                if(split != null && split.Length > 3)
                {
                    DateTime logDate = DateTime.MinValue;
                    try
                    {
                        // TryParseExact does not throw on a mismatch; it returns false and leaves
                        // logDate at DateTime.MinValue, which the default check below rejects.
                        DateTime.TryParseExact(split[0], "yyyy-MM-dd HH:mm", CultureInfo.InvariantCulture, DateTimeStyles.None, out logDate);
                    }
                    catch
                    {
                        DateTime.TryParse(split[0], out logDate);
                    }

                    // Don't insert that tiny amount of garbage that manages to slip through into the error log
                    if (logDate != default(DateTime))
                    { 
                        // The company and user fields lose their 'Company Number: ' and 'User
                        // Number: ' prefixes before MakeStr quotes them; the whole raw line goes
                        // into AdditionalInfo and CommandText is NULL.
                        inserts.Add("\r\n" + "INSERT INTO csl_ErrorLog (ErrorDate, CompanyCode, UserCode, ExceptionMsg, CommandText, AdditionalInfo) \r\nVALUES (" + talvilixData.MakeDateTime(talvilixDataConnection.ConnectionTypes.MSSql, logDate, talvilixData.DateTimeConversions.dbDate) + ", " + talvilixData.MakeStr(split[1].Replace("Company Number: ", "")) + ", " + talvilixData.MakeStr(split[2].Replace("User Number: ", "")) + ", 'Dump from offline ErrorLog file.', " + "NULL, " + talvilixData.MakeStr(error) + ")");
                    }
                }
            }

            bool blnErrors = false;

            // Runs even when every line was skipped; blnErrors comes back true if any statement
            // failed, and the method returns its negation.
            db.ExecuteTransactionBatchNoErrors(inserts.ToArray(), ref blnErrors);

            return !blnErrors;
        }


        /// <summary>
        /// Copies into a string array through Convert.ToString, so null elements become empty
        /// strings; a null list gives null. Setting ArrList to null afterwards only clears the
        /// local parameter.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string[] ArrListToArray(ArrayList ArrList)
        {
            if (ArrList == null) { return null; }

            string[] ReturnArray = new string[ArrList.Count];

            for (int I = 0; I < ArrList.Count; I++)
            {
                ReturnArray[I] = Convert.ToString(ArrList[I]);
            }

            ArrList = null;

            return ReturnArray;
        }

        /// <summary>
        /// Maps a file name to a type by its lower-cased suffix only, so report.docx and book.xlsx
        /// give Unknown, and a null or empty name gives NoFile.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static talvilixEnum.FileTypes GetFileType(string FileName)
        {
            if (string.IsNullOrEmpty(FileName)) { return talvilixEnum.FileTypes.NoFile; }

            FileName = FileName.ToLower();
            if (FileName.EndsWith(".rtf")) { return talvilixEnum.FileTypes.RichTextFormat; }
            if (FileName.EndsWith(".doc")) { return talvilixEnum.FileTypes.MSWord; }
            if (FileName.EndsWith(".txt")) { return talvilixEnum.FileTypes.PlanText; }
            // Uses the non-short-circuit |, so both suffix tests run; the result is the same as
            // with ||.
            if (FileName.EndsWith(".htm") | FileName.EndsWith(".html")) { return talvilixEnum.FileTypes.Html; }
            if (FileName.EndsWith(".tpl")) { return talvilixEnum.FileTypes.TxTextInternal; }
            if (FileName.EndsWith(".pdf")) { return talvilixEnum.FileTypes.PDF; }
            if (FileName.EndsWith(".xls")) { return talvilixEnum.FileTypes.MSExcel; }
            if (FileName.EndsWith(".xml")) { return talvilixEnum.FileTypes.Xml; }

            return talvilixEnum.FileTypes.Unknown;
        }

        /// <summary>
        /// Returns the last segment of a Windows-style path, unescaped, e.g. C:\Docs\report.pdf
        /// gives report.pdf. Null or empty gives an empty string.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string GetFileName(string FullFilePath)
        {
            if (string.IsNullOrEmpty(FullFilePath)) { return ""; }

            // A value without any backslash is returned whole, so forward-slash paths come back
            // unchanged.
            if (FullFilePath.IndexOf("\\") <= -1) { return FullFilePath; }

            // A relative path containing a backslash is not a valid absolute URI, so the Uri
            // constructor throws UriFormatException.
            Uri FileUri = new Uri(FullFilePath);
            // Segments splits the URI path at each slash, and the last element is the file name;
            // UnescapeDataString turns escapes such as %20 back into characters, so a name with
            // spaces comes back with spaces.
            return Uri.UnescapeDataString(FileUri.Segments[FileUri.Segments.GetUpperBound(0)]);
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string GetPathForResources(string path)
        {
            path = StringExtensions.StartsWithReplace(path, "file:///", "");
            path = StringExtensions.EndsWithReplace(path, "/Debug/", "/");
            path = StringExtensions.EndsWithReplace(path, "/Release/", "/");
            path = StringExtensions.EndsWithReplace(path, "/bin/", "/");
            path = StringExtensions.EndsWithReplace(path, "/WebApp/", "/");


            //If the path is the server or web App folder, we need to strip off that folder so it points to its parent
            if (path.ToLower().EndsWith("server" + @"\") || path.ToLower().EndsWith("server/") || path.ToLower().EndsWith("web" + @"\") || path.ToLower().EndsWith("web/"))
            {
                // The trailing separator is stripped first so that GetParent returns the folder
                // above server or web rather than that folder itself, and a trailing backslash is
                // then put back. The test runs on the lower-cased path, so any folder whose name
                // ends in server or web also triggers this step.
                path = Directory.GetParent(StringExtensions.EndsWithReplace(StringExtensions.EndsWithReplace(path, @"\", ""), "/", "")).ToString();
                if (!path.EndsWith(@"\")) { path += @"\"; }
            }

            //With other App Platform Apps, their Server Apps need to point at their respective Resources folders
            if (path.Contains("TallyProServer"))
            {
                // Contains is case-sensitive, and the removal applies only when the folder is the
                // final segment written with forward slashes.
                path = StringExtensions.EndsWithReplace(path, "/TallyProServer/", "/");
            }
            if (path.Contains("SPChronicleServer"))
            {
                path = StringExtensions.EndsWithReplace(path, "/SPChronicleServer/", "/");
            }
            if (path.Contains("FarmlandServer"))
            {
                path = StringExtensions.EndsWithReplace(path, "/FarmlandServer/", "/");
            }
            if (path.Contains("PortfolioServer"))
            {
                path = StringExtensions.EndsWithReplace(path, "/PortfolioServer/", "/");
            }
            if (path.Contains("CalloutCRServer"))
            {
                path = StringExtensions.EndsWithReplace(path, "/CalloutCRServer/", "/");
            }
            if (path.Contains("eMotivesServer"))
            {
                path = StringExtensions.EndsWithReplace(path, "/eMotivesServer/", "/");
            }
            if (path.Contains("PerForumServer"))
            {
                path = StringExtensions.EndsWithReplace(path, "/PerForumServer/", "/");
            }
            if (path.Contains("PSManagerServer"))
            {
                path = StringExtensions.EndsWithReplace(path, "/PSManagerServer/", "/");
            }


            //If this is a web App, strip off the web App folder
            if (path.ToLower().Contains("app"))
            {
                // The outer test is a case-insensitive substring match on app, so it is also true
                // for paths under folders such as Apps or AppData; the inner removals still apply
                // only to the exact suffixes.
                path = StringExtensions.EndsWithReplace(path, "/AppWeb/", "/");
                path = StringExtensions.EndsWithReplace(path, @"\WebApp\", @"\");
                path = StringExtensions.EndsWithReplace(path, @"\AppWeb\", @"\");
            }
            // Applied whatever the outer test gave, and only with backslashes.
            path = StringExtensions.EndsWithReplace(path, @"\AppDesktop\", @"\");


            //If the path ends in "Desktop" or "Win" go up a folder in order to get access to the "shared" folder
            if (path.ToLower().EndsWith("desktop" + @"\") || path.ToLower().EndsWith("win" + @"\"))
            {
                // Only one separator is stripped before GetParent, and the test is on the
                // lower-cased path, so folder names merely ending in desktop or win, such as Twin,
                // also trigger the step up.
                path = Directory.GetParent(StringExtensions.EndsWithReplace(path, @"\", "")).ToString();
                if (!path.EndsWith(@"\")) { path += @"\"; }
            }

            return path;
        }

        /// <summary>
        /// Weeks run Monday to Sunday. Each date is moved back to its Monday, its time part is
        /// dropped, and the two Mondays are compared. Example: a Sunday and the Monday six days
        /// before it share a week, but that Sunday and the Monday after it do not.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool IsInSameWeek(DateTime Date1, DateTime Date2)
        {
            // DayOfWeek numbers Sunday 0 to Saturday 6, so Monday subtracts 0 and Saturday 5;
            // Sunday would give -1 and is mapped to 6 instead.
            DateTime StartofWeek1 = Date1.AddDays(0 - (Date1.DayOfWeek == DayOfWeek.Sunday ? 6 : Convert.ToInt32(Date1.DayOfWeek - 1)));
            StartofWeek1 = StartofWeek1.Date;

            DateTime StartofWeek2 = Date2.AddDays(0 - (Date2.DayOfWeek == DayOfWeek.Sunday ? 6 : Convert.ToInt32(Date2.DayOfWeek - 1)));
            StartofWeek2 = StartofWeek2.Date;

            return StartofWeek1.Equals(StartofWeek2);
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string ReadFile(string FilePath, ref bool Errors)
        {
            Exception Exc = null;
            return ReadFile(FilePath, ref Errors, ref Exc);
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string ReadFile(string FilePath)
        {
            bool Errors = false;
            Exception Exc = null;
            return ReadFile(FilePath, ref Errors, ref Exc);
        }

        /// <summary>
        /// Returns the whole file as text; StreamReader detects the encoding from a byte order mark
        /// and uses UTF-8 otherwise. An empty path or a missing file returns an empty string
        /// without setting Errors, so an empty result alone does not tell an empty file from a
        /// missing one. Only a read failure sets Errors and Exc.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string ReadFile(string FilePath, ref bool Errors, ref Exception Exc)
        {
            if (string.IsNullOrEmpty(FilePath)) { return ""; }
            if (System.IO.File.Exists(FilePath) == false) { return ""; }

            string FileText = "";
            try
            {
                var sr = new StreamReader(FilePath);
                FileText = sr.ReadToEnd();
                sr.Close();
            }
            catch (Exception ex1)
            {
                Errors = true;
                Exc = ex1;
                return string.Empty;
            }
            finally
            {
            }

            return FileText;
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool WriteFile(string FilePath, string FileContents)
        {
            Exception Exc = null;
            return WriteFile(FilePath, FileContents, ref Exc);
        }

        /// <summary>
        /// Creates or overwrites the file with FileContents using StreamWriter's default UTF-8
        /// encoding; any failure returns false and puts the exception in Exc.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool WriteFile(string FilePath, string FileContents, ref Exception Exc)
        {
            try
            {
                var sw = new StreamWriter(FilePath);
                sw.Write(FileContents);
                sw.Close();
            }
            catch (Exception ex1)
            {
                Exc = ex1;
                return false;
            }
            finally
            {
            }

            return true;
        }

        [Obsolete("This method has been replaced with a method with the same name and signature in the TALVILIXToolBox FileIO project")]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool MoveFile(string FromPath, string ToPath)
        {
            Exception Exc = null;
            return MoveFile(FromPath, ToPath, ref Exc);
        }

        /// <summary>
        /// Moves only when the source exists, so a missing source returns true with nothing moved.
        /// File.Move throws when the destination already exists, which gives false with the
        /// exception in Exc.
        /// </summary>
        [Obsolete("This method has been replaced with a method with the same name and signature in the TALVILIXToolBox FileIO project")]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool MoveFile(string FromPath, string ToPath, ref Exception Exc)
        {
            try
            {
                if (System.IO.File.Exists(FromPath)) { System.IO.File.Move(FromPath, ToPath); }
            }
            catch (Exception ex1)
            {
                Exc = ex1;
                return false;
            }

            return true;
        }

        [Obsolete("This method has been replaced by the TALVILIXToolBox FileIO function called AppendLineToFile")]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool AppendToFile(string FilePath, string TextToAppend)
        {
            Exception Exc = null;
            return AppendToFile(FilePath, TextToAppend, ref Exc);
        }

        /// <summary>
        /// A new file is handed to WriteFile, which writes the text with no line break, while an
        /// existing file gets the text plus a line break. So appending 'a' to a missing file and
        /// then 'b' leaves 'ab' followed by one newline.
        /// </summary>
        [Obsolete("This method has been replaced by the TALVILIXToolBox FileIO function called AppendLineToFile")]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool AppendToFile(string FilePath, string TextToAppend, ref Exception Exc)
        {
            if (System.IO.File.Exists(FilePath) == false) { return WriteFile(FilePath, TextToAppend, ref Exc); }

            try
            {
                StreamWriter SW = System.IO.File.AppendText(FilePath);
                SW.WriteLine(TextToAppend);
                SW.Close();
            }
            catch (Exception ex1)
            {
                Exc = ex1;
                return false;
            }
            finally
            {
            }

            return true;
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string EncryptString(string stringToEncrypt, ref bool errors)
        {
            Exception exc = null;
            return EncryptString(stringToEncrypt, ref errors, ref exc);
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string EncryptString(string stringToEncrypt)
        {
            bool Errors = false;
            Exception Exc = null;
            return EncryptString(stringToEncrypt, ref Errors, ref Exc);
        }

        /// <summary>
        /// Encrypts through talvilixEncryption.Encrypt and prefixes the result with a tag. A
        /// failure sets errors and exc and returns an empty string; errors is only ever set to true
        /// here, so a caller reusing the flag still sees an earlier failure.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string EncryptString(string stringToEncrypt, ref bool errors, ref Exception exc)
        {
            try
            {
                string JokedString = talvilixEncryption.Encrypt(stringToEncrypt);
                // The tag marks the output as new-style, so DecryptString can route it to
                // talvilixEncryption.Decrypt instead of the position-shift decoder.
                JokedString = "{talvilix_Encr2}" + JokedString;
                return JokedString;
            }
            catch (Exception ex1)
            {
                errors = true;
                exc = ex1;
                return string.Empty;
            }
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string EncryptStringOld(string StringToEncrypt)
        {
            bool Errors = false;
            return EncryptStringOld(StringToEncrypt, ref Errors);
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string EncryptStringOld(string StringToEncrypt, ref bool Errors)
        {
            string JokedString = "";
            int I = 0;
            int J = 1;

            try
            {
                int StrLen = StringToEncrypt.Length;

                for (I = 1; I <= StrLen; I++)
                {
                    if (J == 126) { J = 1; }

                    JokedString = JokedString + (Microsoft.VisualBasic.Strings.Chr(Microsoft.VisualBasic.Strings.Asc(VBStrings.Mid(StringToEncrypt, I, 1)) + J)).ToString();

                    J = J + 1;
                }
            }
            catch (Exception ex)
            {
                Errors = true;
                return string.Empty;
            }

            // The tag is added after the loop, so DecryptString can recognise this format and
            // DecryptStringOld can strip its 15 characters.
            JokedString = "{talvilix_Encr}" + JokedString;
            return JokedString;
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string DecryptString(string stringToDecrypt, ref bool errors)
        {
            Exception exc = null;
            return DecryptString(stringToDecrypt, ref errors, ref exc);
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string DecryptString(string stringToDecrypt)
        {
            bool Errors = false;
            Exception Exc = null;
            return DecryptString(stringToDecrypt, ref Errors, ref Exc);
        }

        /// <summary>
        /// Routes by tag. Untagged text is returned unchanged. The newer tag goes to
        /// talvilixEncryption.Decrypt after its 16 characters are removed, and the older tag goes
        /// to DecryptStringOld with the tag still attached. The two tags differ at the character
        /// after Encr, so neither is a prefix of the other. Null or empty input gives an empty
        /// string.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string DecryptString(string stringToDecrypt, ref bool errors, ref Exception exc)
        {
            if (string.IsNullOrEmpty(stringToDecrypt)) { return string.Empty; }

            if (!stringToDecrypt.StartsWith("{talvilix_Encr}") && !stringToDecrypt.StartsWith("{talvilix_Encr2}"))
            {
                return stringToDecrypt;
            }

            try
            {
                //If the string starts with the new encryption tag
                if (stringToDecrypt.StartsWith("{talvilix_Encr2}"))
                {
                    //remove the encryption notifier
                    stringToDecrypt = stringToDecrypt.Substring(16, stringToDecrypt.Length - 16);

                    return talvilixEncryption.Decrypt(stringToDecrypt);
                }
                else
                {
                    // DecryptStringOld reports its own failures through errors only, so exc stays
                    // unchanged on this path.
                    return DecryptStringOld(stringToDecrypt, ref errors);
                }
            }
            catch (Exception ex1)
            {
                errors = true;
                exc = ex1;
                return string.Empty;
            }
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string DecryptStringOld(string StringToDecrypt)
        {
            bool Errors = false;
            return DecryptStringOld(StringToDecrypt, ref Errors);
        }

        /// <summary>
        /// Reverses EncryptStringOld by subtracting the same cycle of shifts from 1 to 125.
        /// Example: {talvilix_Encr}Bd loses its 15-character tag, then B-1 and d-2 give Ab.
        /// Untagged input is returned as it is.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string DecryptStringOld(string StringToDecrypt, ref bool Errors)
        {
            if (string.IsNullOrEmpty(StringToDecrypt)) { return ""; }

            if (StringToDecrypt.StartsWith("{talvilix_Encr}") == false) { return StringToDecrypt; }

            StringToDecrypt = StringToDecrypt.Substring(15, StringToDecrypt.Length - 15);

            string JokedString = "";
            int I = 0;
            int J = 1;

            try
            {
                int StrLen = StringToDecrypt.Length;

                for (I = 1; I <= StrLen; I++)
                {
                    if (J == 126) { J = 1; }

                    JokedString = JokedString + (Microsoft.VisualBasic.Strings.Chr(Microsoft.VisualBasic.Strings.Asc(VBStrings.Mid(StringToDecrypt, I, 1)) - J)).ToString();

                    J = J + 1;
                }
            }
            catch (Exception ex)
            {
                Errors = true;
                return string.Empty;
            }

            return JokedString;
        }

        /// <summary>
        /// Starts from the exception's ToString, then appends the ToString of each inner exception
        /// in turn, outermost first, each after a dashed separator line. A null exception gives an
        /// empty string.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string GetFullErrorMessage(Exception Exc)
        {
            if (Exc == null)
            { return string.Empty; }

            string Msg = Exc.ToString();

            while (Exc.InnerException != null)
            {
                Msg = Msg + "\r\n-----------------" + "\r\n" + Exc.InnerException;

                Exc = Exc.InnerException;
            }

            return Msg;
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string GetFullStackTrace(Exception ex)
        {
            if (ex == null) { return string.Empty; }

            System.Text.StringBuilder sb = new System.Text.StringBuilder();
            sb.Append(ex.StackTrace);

            var Msg = ex.ToString();
            while (ex.InnerException != null)
            {
                sb.AppendLine();
                sb.AppendLine("-----------------");
                sb.AppendLine(ex.InnerException.StackTrace);
                ex = ex.InnerException;
            }
            return Msg;
        }

        /// <summary>
        /// Parses the value's text as a decimal in the current culture and tests the remainder
        /// after division by 2. Example: 4, -4 and 4.0 are even, while 3 and 2.5 are not.
        /// Non-numeric text, null and DBNull all become unparsable text and throw FormatException.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool IsEven(object NumberToTest)
        {
            decimal NumToTest = decimal.Parse(Convert.ToString(NumberToTest));

            if (NumToTest == 0) { return true; }

            if ((NumToTest % 2) == 0)
            {
                return true;
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Returns true when the value does not fit the named type, detected through the
        /// OverflowException the Convert call throws. Example: 300 or -1 as Byte gives true, and
        /// 200 gives false. Unknown type names give false, and text that is not a number throws
        /// FormatException out of the method.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool TestOutOfRange(object Value, string DataType)
        {
            try
            {
            switch (DataType)
            {
                case "Byte":
                    if (Convert.ToByte(Value) > byte.MaxValue) { return true; }
                    break;
                case "Int16":
                    if (Convert.ToInt16(Value) > short.MaxValue) { return true; }
                    break;
                case "Int32":
                    if (Convert.ToInt32(Value) > int.MaxValue) { return true; }
                    break;
                case "Int64":
                    if (Convert.ToInt64(Value) > long.MaxValue) { return true; }
                    break;
                case "Decimal":
                    if (Convert.ToDecimal(Value) > decimal.MaxValue) { return true; }
                    break;
                case "Single":
                    if (Convert.ToSingle(Value) > Single.MaxValue) { return true; }
                    break;
                case "Double":
                    if (Convert.ToDouble(Value) > Double.MaxValue) { return true; }
                    break;
            }
            }
            catch (OverflowException)
            {
                return true;
            }
            return false;
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string[,] GetArrayFromString(string StringValue)
        {
            return GetArrayFromString(StringValue, "|", ";");
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string[,] GetArrayFromString(string StringValue, string MainDelimiter)
        {
            return GetArrayFromString(StringValue, MainDelimiter, ";");
        }

        /// <summary>
        /// Parses text such as a;1|b;2 into a two-row array with keys in row 0 and values in row 1,
        /// one column per item. Each character of MainDelimiter is a separator on its own, but only
        /// the first character of SubDelimiter is used. An item without the sub-delimiter becomes
        /// both key and value. Null or empty input gives null.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string[,] GetArrayFromString(string StringValue, string MainDelimiter, string SubDelimiter)
        {
            if (string.IsNullOrEmpty(StringValue)) { return null; }

            // Empty items survive the split, so a|b| gives three columns, the last with an empty
            // key and value.
            var ArrayString = StringValue.Split(MainDelimiter.ToCharArray());
            var TempArray = new string[2];
            var I = 0;

            var ReturnArray = new string[2, ArrayString.GetUpperBound(0) + 1];
            for (I = 0; I <= ArrayString.GetUpperBound(0); I++)
            {
                // An item with several sub-delimiters keeps only its first two parts, e.g. x;1;2
                // gives key x and value 1.
                if (ArrayString[I].IndexOf(SubDelimiter.ToCharArray()[0]) >= 0)
                {
                    TempArray = ArrayString[I].Split(SubDelimiter.ToCharArray()[0]);
                }
                else
                {
                    // Writes into whatever array TempArray holds from an earlier item; only its
                    // first two slots are read below.
                    TempArray[0] = ArrayString[I];
                    TempArray[1] = ArrayString[I];
                }
                ReturnArray[0, I] = TempArray[0];
                ReturnArray[1, I] = TempArray[1];
            }

            return ReturnArray;
        }

        /// <summary>
        /// Builds a Hashtable from the format GetArrayFromString reads, returning null when that
        /// gives null. Keys use default string equality, so case matters, and for a repeated key
        /// the first value wins, e.g. a;1|a;2 maps a to 1.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static Hashtable GetHashtableFromString(string StringValue, string MainDelimiter = "|", string SubDelimiter = ";")
        {
            var stringArray = GetArrayFromString(StringValue, MainDelimiter, SubDelimiter);

            if (stringArray == null) { return null; }

            Hashtable ReturnHashTable = new Hashtable(stringArray.GetLength(1));
            for (int i = 0; i <= stringArray.GetUpperBound(1); i++)
            {
                //Only add if it doesn't already exist
                if (!ReturnHashTable.Contains(stringArray[0, i]))
                {
                    ReturnHashTable.Add(/*key*/stringArray[0, i], /*value*/stringArray[1, i]);
                }
            }

            return ReturnHashTable;
        }

        /// <summary>
        /// Inverse of GetHashtableFromString: writes key, sub-delimiter and value for each entry,
        /// with the main delimiter between entries. Order follows Hashtable enumeration, which is
        /// not insertion order. A key or value containing a delimiter will not come back the same
        /// when read again. Null or empty tables give an empty string.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string GetStringFromHashtable(Hashtable hashtableToConvert, string mainDelimiter = "|", string subDelimiter = ";")
        {
            if(hashtableToConvert == null || hashtableToConvert.Count == 0)
            {
                return string.Empty;
            }

            var builder = new StringBuilder();

            int i = 1;

            foreach (DictionaryEntry de in hashtableToConvert)
            { 
                builder.AppendFormat("{0}{1}{2}", de.Key, subDelimiter, de.Value);
                // i counts entries written so far, so the delimiter is left off only after the
                // final entry.
                if(i < hashtableToConvert.Count)
                {
                    builder.Append(mainDelimiter);
                }

                i++;
            }

            return builder.ToString();
        }


        /// <summary>
        /// Joins pairs as key=value separated by &amp;, in the dictionary's enumeration order. Keys
        /// and values are not URL-encoded, so an &amp; or = inside them changes how the text reads
        /// back. An empty dictionary gives an empty string.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string QueryString(IDictionary<string, string> dict)
        {
            var list = new List<string>();

            foreach (var item in dict)
            {
                list.Add(item.Key + "=" + item.Value);
            }

            return String.Join("&", list);
        }

        /// <summary>
        /// Reads text in the form a=1&amp;b=2. Pairs whose value is missing or blank are skipped,
        /// and only the part between the first and second = is kept, so a=b=c maps a to b. A
        /// repeated key makes Dictionary.Add throw ArgumentException. Values are not URL-decoded,
        /// and a null string throws at Split.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static IDictionary<string,string> QueryString(string queryString)
        {
            var dict = new Dictionary<string, string>();
            var queries = queryString.Split('&');
            foreach (var query in queries)
            {
                var queryResult = query.Split('=');
                if (queryResult.Length > 1 && !string.IsNullOrWhiteSpace(queryResult[1]))
                {
                    dict.Add(queryResult[0], queryResult[1]);
                }
            }
            return dict;
        }

        /// <summary>
        /// Returns the text inside each pair of braces, in order: 'Dear {Name}, ref {Id}' gives
        /// Name and Id, and {} gives an empty string. Returns null, not an empty list, when there
        /// is no opening brace. An opening brace with no closing brace after it makes Substring
        /// throw ArgumentOutOfRangeException. Braces do not nest: {a{b}} gives a{b.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        [DebuggerStepThrough()]
        public static ArrayList GetControlChars(string Text)
        {
            string Label = "";
            int StartQuote = -1;
            int EndQuote = -1;
            int OffSet = 0;
            ArrayList ControlChars = new ArrayList();

            if (string.IsNullOrEmpty(Text)) { return null; }
            if (Text.Contains("{") == false) { return null; }

            while (Text.IndexOf("{", OffSet) > -1)
            {
                // StartQuote is the index just after the brace and EndQuote the index just before
                // the closing one, so the label length works out to EndQuote - StartQuote + 1.
                StartQuote = Text.IndexOf("{", OffSet) + 1;
                EndQuote = (Text.IndexOf("}", StartQuote) - 1);
                Label = Text.Substring(StartQuote, (EndQuote - (StartQuote - 1)));

                ControlChars.Add(Label);

                // The next search starts just after the closing brace.
                OffSet = Convert.ToInt16(EndQuote + 2);
            }

            return ControlChars;
        }

        /// <summary>
        /// Converts text to the type named by DataType, with or without a System. prefix, so both
        /// Int32 and System.Int32 work. Conversions use the current culture, Boolean uses
        /// GetBoolean's lenient rules, and any unlisted name returns the text unchanged. Null or
        /// empty text gives null for every type, and invalid text for a numeric or date type
        /// throws.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static object GetTypedValue(string Value, string DataType)
        {
            if (string.IsNullOrEmpty(Value)) { return null; }

            if (DataType.StartsWith("System.")) { DataType = DataType.Substring(7, DataType.Length - 7); }

            switch (DataType)
            {
                case "String":
                    return Value;
                case "Byte":
                    return Convert.ToByte(Value);
                case "Int16":
                    return Convert.ToInt16(Value);
                case "Int32":
                    return Convert.ToInt32(Value);
                case "Int64":
                    return Convert.ToInt64(Value);
                case "Decimal":
                    return Convert.ToDecimal(Value);
                case "Single":
                    return Convert.ToSingle(Value);
                case "Double":
                    return Convert.ToDouble(Value);
                case "DateTime":
                    return Convert.ToDateTime(Value);
                case "Char":
                    return Convert.ToChar(Value);
                case "Boolean":
                    return GetBoolean(Value);
                default:
                    return Value;
            }
        }

        /// <summary>
        /// Copies each public instance property that can be both read and written from
        /// ExistingInstance onto NewInstance, which must already exist and expose the same
        /// properties; it is not replaced even though it is passed by ref. Hashtable and ArrayList
        /// values get a Clone, a new container holding the same element references. Every other
        /// value, including other collections and arrays, is shared by both objects.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void CopyObject(object ExistingInstance, ref object NewInstance)
        {
            PropertyInfo[] myProperties = ExistingInstance.GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance);
            object myObjectInstance = null;

            foreach (var prop in myProperties)
            {
                if (prop.CanRead && prop.CanWrite)
                {
                    myObjectInstance = prop.GetValue(ExistingInstance, null);
                    if (myObjectInstance != null)
                    {
                        if (myObjectInstance is Hashtable)
                        {
                            prop.SetValue(NewInstance, ((Hashtable)myObjectInstance).Clone(), null);
                        }
                        else if (myObjectInstance is ArrayList)
                        {
                            //Doing a straight .Clone on an Array list does not properly create a deep copy (well at least not when it contains objects)
                            prop.SetValue(NewInstance, ((ArrayList)myObjectInstance).Clone(), null);
                        }
                        else
                        {
                            prop.SetValue(NewInstance, myObjectInstance, null);
                        }
                    }
                    else
                    {
                        prop.SetValue(NewInstance, null, null);
                    }
                }
            }
        }

        /// <summary>
        /// Serialises with XmlSerializer for the object's runtime type. Because a StringWriter is
        /// used, the XML declaration states utf-16. Failures, such as a type without a public
        /// parameterless constructor, are logged through talvilixLogger and give null, and a null
        /// input also gives null.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining), DebuggerHidden()]
        public static string SerialiseToXml(object ObjectInst)
        {
            if (ObjectInst == null) { return null; }

            StringWriter ObjWriter = null;

            try
            {
                XmlSerializer Serialiser = new XmlSerializer(ObjectInst.GetType());
               
                ObjWriter = new StringWriter();

                Serialiser.Serialize(ObjWriter, ObjectInst);

                return ObjWriter.ToString();
            }
            catch (Exception exc)
            {
                talvilixLogger.talvilixDatabase.LogError(exc, "Failed to serialise object to xml string", false);
                return null;
            }
            finally
            {
                if (ObjWriter != null)
                {
                    ObjWriter.Close();
                    ObjWriter.Dispose();
                    ObjWriter = null;
                }
            }            
        }

        /// <summary>
        /// Reverse of SerialiseToXml for the type passed in, and the caller casts the result. Any
        /// failure, including malformed XML or a type mismatch, gives null without logging, so that
        /// null looks the same as the result for empty input.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static object DeSerialiseFromXml(string SerialisedXml, System.Type ObjectType)
        {
            if (string.IsNullOrEmpty(SerialisedXml)) { return null; }

            StringReader ObjReader = null;
            
            try
            {
                XmlSerializer Serialiser = new XmlSerializer(ObjectType);

                ObjReader = new StringReader(SerialisedXml);

                return Serialiser.Deserialize(ObjReader);
            }
            catch(Exception exc)
            {
                return null;
            }
            finally
            {
                if (ObjReader != null)
                {
                    ObjReader.Close();
                    ObjReader.Dispose();
                    ObjReader = null;
                }
            }
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool TestInputMask(string InputMask, int MaxInputLength)
        {
            return TestInputMask(InputMask, MaxInputLength, 1);
        }

        /// <summary>
        /// Checks that the mask length is within range and that the mask uses only A, N, L, a, n
        /// and l, with every upper-case letter before any lower-case one. Example: AAnn passes, AnA
        /// and Ax fail, and an empty mask fails the default minimum of 1.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool TestInputMask(string InputMask, int MaxInputLength, int MinInputLength)
        {
            int InputMaskLength = (InputMask ?? string.Empty).Length;
            if (InputMaskLength < MinInputLength || InputMaskLength > MaxInputLength) { return false; }

            int I = 0;
            string Character = null;
            bool ValueReQuired = false;
            int InputLength = (InputMask ?? string.Empty).Length;
            for (I = 1; I <= InputLength; I++)
            {
                Character = VBStrings.Mid(InputMask, I, 1);

                //Make sure the characters comply with those required by MS Access
                switch (Character)
                {
                    //Required Characters
                    case "A":
                    case "N":
                    case "L":
                        // Once an optional position has been seen, any later required one is
                        // rejected.
                        if (ValueReQuired) { return false; }
                        break;
                    case "a":
                    case "n":
                    case "l":
                        ValueReQuired = true;
                        break;
                    default:
                        return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Puts each item on its own line, with a line break after the last one too; null items
        /// become blank lines. Null or empty input gives an empty string.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string GetReadableList(string[] list)
        {
            if (list != null && list.Count() > 0)
            {
                System.Text.StringBuilder sb = new System.Text.StringBuilder();
                foreach (var item in list)
                {
                    sb.AppendLine(item);
                }

                return sb.ToString();
            }

            return string.Empty;
        }

        /// <summary>
        /// Checks text against a mask from TestInputMask's alphabet, position by position, by ASCII
        /// code: A or a takes a digit or an upper-case letter, N or n a digit, and L or l an
        /// upper-case letter. When the text runs out, a required position gives false and an
        /// optional one true. Characters past the mask's length are not checked. Example with mask
        /// LLnn: AB12 and AB pass, while A and ab12 fail.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool TestInputString(string StringToTest, string InputMask)
        {
            int I = 0;
            string Character = null;
            int CharacterValue = 0;
            int InputLength = (InputMask ?? string.Empty).Length;

            for (I = 1; I <= InputLength; I++)
            {
                Character = VBStrings.Mid(InputMask, I, 1);

                // Null text counts as length 0 here, so the first mask position decides the result
                // at once.
                if ((StringToTest ?? string.Empty).Length < I)
                {
                    switch (Character)
                    {
                        //Required Characters
                        case "A":
                        case "N":
                        case "L":
                            return false;
                        //Optional Characters
                        case "a":
                        case "n":
                        case "l":
                            return true;
                    }
                }

                switch (Character)
                {
                    //Characters that can be Alpha/Numeric
                    case "A":
                    case "a":
                        CharacterValue = Microsoft.VisualBasic.Strings.Asc(VBStrings.Mid(StringToTest, I, 1));
                        if (((CharacterValue >= 48 && CharacterValue <= 57) || (CharacterValue >= 65 && CharacterValue <= 90)))
                        { }
                        else
                        {
                            return false;
                        }
                        break;
                    //Characters that must be numerics
                    case "N":
                    case "n":
                        CharacterValue = Microsoft.VisualBasic.Strings.Asc(VBStrings.Mid(StringToTest, I, 1));
                        if ((CharacterValue >= 48 && CharacterValue <= 57))
                        { }
                        else
                        {
                            return false;
                        }
                        break;
                    //Characters that must be alphas
                    case "L":
                    case "l":
                        CharacterValue = Microsoft.VisualBasic.Strings.Asc(VBStrings.Mid(StringToTest, I, 1));
                        if ((CharacterValue >= 65 && CharacterValue <= 90))
                        { }
                        else
                        {
                            return false;
                        }
                        break;
                }
            }

            return true;
        }

        /// <summary>
        /// Returns the part after the last forward slash, so /site/pages/view.aspx gives view.aspx,
        /// and a path ending in / gives an empty string. A query string stays attached to the page
        /// name.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string GetPageNameFromPath(string FullPagePath)
        {
            if (string.IsNullOrEmpty(FullPagePath)) { return ""; }

            string[] PagePathArray = FullPagePath.Split("/".ToCharArray());

            return PagePathArray[PagePathArray.GetUpperBound(0)];
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string MakeCSV(DataTable dt, talvilixEnum.CSVExportTypes ExportType, talvilixServerApp serverApp)
        {
            return MakeCSV(dt, ExportType, serverApp, false);
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string MakeCSV(DataTable dt, talvilixEnum.CSVExportTypes ExportType)
        {
            return MakeCSV(dt, ExportType, null, false);
        }

        /// <summary>
        /// Defaults to the comma-eliminating export type with untranslated headers.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string MakeCSV(DataTable dt)
        {
            return MakeCSV(dt, talvilixEnum.CSVExportTypes.EliminateCommasExtLedger, null, false);
        }

        /// <summary>
        /// Writes a header line of column names, translated through serverApp when
        /// TranslateTextInColumnHeaders is set, then one line per row with comma-separated values.
        /// DBNull becomes an empty field and values are not quoted. With EliminateCommasExtLedger
        /// each comma inside a value becomes a space, e.g. a row holding 'A,B', DBNull and 5 gives
        /// A B,,5; other export types write values as they are.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string MakeCSV(DataTable dt, talvilixEnum.CSVExportTypes ExportType, talvilixServerApp serverApp, bool TranslateTextInColumnHeaders)
        {
            // Refreshes the UI strings before any header is translated.
            if (serverApp != null & TranslateTextInColumnHeaders)
            {
                serverApp.UpdateUiStrings();
            }

            System.Text.StringBuilder sbExport = new System.Text.StringBuilder();

            System.Text.StringBuilder sbRow = null;
            string TxtValue = "";

            foreach (DataColumn dc in dt.Columns)
            {
                if (TranslateTextInColumnHeaders)
                {
                    sbExport.Append(serverApp.TranslateText(dc.ColumnName));
                }
                else
                {
                    sbExport.Append(dc.ColumnName);
                }

                // The comma goes between columns only, judged by ordinal, so no line ends with a
                // comma.
                if (dc.Ordinal < dt.Columns.Count - 1)
                {
                    sbExport.Append(",");
                }
            }

            sbExport.AppendLine();

            foreach (DataRow dr in dt.Rows)
            {
                sbRow = new System.Text.StringBuilder();
                foreach (DataColumn DataColumn in dt.Columns)
                {
                    TxtValue = "";

                    if (!System.Convert.IsDBNull(dr[DataColumn]))
                    {
                        TxtValue = dr[DataColumn].ToString();

                        if (ExportType == talvilixEnum.CSVExportTypes.EliminateCommasExtLedger)
                        {
                            TxtValue = TxtValue.Replace(",", " ");
                        }
                    }

                    if (DataColumn.Ordinal < dt.Columns.Count - 1)
                    {
                        TxtValue = TxtValue + ",";
                    }

                    sbRow.Append(TxtValue);
                }

                sbExport.AppendLine(sbRow.ToString());
            }

            return sbExport.ToString();
        }

        /// <summary>
        /// Compresses the text into memory through C1Zip's stream writer and returns the bytes;
        /// StreamWriter encodes the text as UTF-8 without a byte order mark.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static byte[] CompressStringToByteArray(string StringToCompress)
        {
            //Just zip it from this point
            MemoryStream mem = new MemoryStream();
            // The writers are flushed and closed, so the compressed stream is fully written out
            // when the buffer is read.
            StreamWriter wri = new StreamWriter(new C1.C1Zip.C1ZStreamWriter(mem));
            wri.Write(StringToCompress);
            wri.Flush();
            wri.Close();

            // MemoryStream.ToArray still works after the stream is closed, so reading the buffer
            // after Close is valid.
            return mem.ToArray(); ;
        }

        /// <summary>
        /// Compresses into a MemoryStream that is returned with the writers only flushed, not
        /// closed.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static MemoryStream CompressStringToMemoryStream2(string StringToCompress)
        {
            //Just zip it from this point
            MemoryStream mem = new MemoryStream();
            StreamWriter wri = new StreamWriter(new C1.C1Zip.C1ZStreamWriter(mem, true));
            wri.Write(StringToCompress);
            wri.Flush();

            // The stream's position is at its end, so a caller has to seek to 0 before reading.
            return mem;
        }


        /// <summary>
        /// Writes the text as UTF-8 bytes with no compression step, flushes, and returns the stream
        /// with its position at the end.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static MemoryStream CompressStringToMemoryStream(string StringToCompress)
        {
            MemoryStream mem = new MemoryStream();
            StreamWriter wri = new StreamWriter(mem);
            wri.Write(StringToCompress);
            wri.Flush();

            return mem;
        }

        /// <summary>
        /// Keeps only the columns of a two-row array whose row-0 entry is non-empty, in their
        /// original order. Example: columns (a,1),(empty,2),(b,3) give (a,1),(b,3). Returns null
        /// when every key is blank or the array has no columns.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string[,] CleanArray(string[,] ArrayToClean)
        {
            ArrayList NonBlankElements = new ArrayList();

            for (int I = 0; I <= ArrayToClean.GetUpperBound(1); I++)
            {
                if (!string.IsNullOrEmpty(ArrayToClean[0, I]))
                {
                    // Stores the column index, which is read back through Convert.ToString and
                    // int.Parse below.
                    NonBlankElements.Add(I);
                }
            }

            if (NonBlankElements.Count <= 0) { return null; }

            string[,] ReturnArray = new string[2, NonBlankElements.Count];

            for (int I = 0; I < NonBlankElements.Count; I++)
            {
                ReturnArray[0, I] = ArrayToClean[0, int.Parse(Convert.ToString(NonBlankElements[I]))];
                ReturnArray[1, I] = ArrayToClean[1, int.Parse(Convert.ToString(NonBlankElements[I]))];
            }

            return ReturnArray;
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static byte[] GetFileData(string filePath, ref bool errors)
        {
            Exception exc = null;
            return GetFileData(filePath, ref errors, ref exc);
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static byte[] GetFileData(string filePath)
        {
            //Get the file data
            bool errors = false;
            Exception exc = null;
            return GetFileData(filePath, ref errors, ref exc);
        }

        /// <summary>
        /// Reads a whole file into a byte array. An empty path, a missing file or a zero-length
        /// file returns null without setting errors; only an exception sets errors and exc. A file
        /// too large for an int length makes Convert.ToInt32 throw, which lands in the catch.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static byte[] GetFileData(string filePath, ref bool errors, ref Exception exc)
        {
            if (string.IsNullOrEmpty(filePath)) { return null; }
            if (File.Exists(filePath) == false) { return null; }

            try
            {
                var TheFile = new System.IO.FileInfo(filePath);

                var fileStream = TheFile.OpenRead();

                if (fileStream.Length <= 0) { return null; }

                var fileData = new byte[Convert.ToInt32(fileStream.Length)];
                fileStream.Read(fileData, 0, Convert.ToInt32(fileStream.Length));
                fileStream.Close();
                return fileData;
            }
            catch (Exception ex1)
            {
                errors = true;
                exc = ex1;
                return null;
            }
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool SaveFileData(byte[] fileData, string filePath, ref bool errors)
        {
            Exception exc = null;
            return SaveFileData(fileData, filePath, ref errors, ref exc);
        }

        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool SaveFileData(byte[] fileData, string filePath)
        {
            bool errors = false;
            Exception exc = null;
            return SaveFileData(fileData, filePath, ref errors, ref exc);
        }

        /// <summary>
        /// Writes the bytes with FileMode.Create, so an existing file is truncated and replaced.
        /// Null data returns false without setting errors or exc.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool SaveFileData(byte[] fileData, string filePath, ref bool errors, ref Exception exc)
        {
            if (fileData == null) { return false; }

            try
            {
                var fileStream = new System.IO.FileStream(filePath, System.IO.FileMode.Create);
                fileStream.Write(fileData, 0, fileData.Length);
                fileStream.Close();
            }
            catch (Exception ex1)
            {
                errors = true;
                exc = ex1;
                return false;
            }

            return true;
        }

        /// <summary>
        /// Removes a folder tree. It clears attributes such as read-only on each file so
        /// File.Delete can remove it, recurses into each subfolder, then deletes the folder itself
        /// recursively. A null, empty or missing path counts as success; any exception returns
        /// false, possibly after part of the tree is already gone.
        /// </summary>
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool DeleteDirectoryRecursive(string directoryPath)
        {
            try
            {
                if (string.IsNullOrEmpty(directoryPath) || !Directory.Exists(directoryPath))
                {
                    return true;
                }

                foreach (var file in Directory.GetFiles(directoryPath))
                {
                    File.SetAttributes(file, FileAttributes.Normal);
                    File.Delete(file);
                }

                foreach (var subDirectory in Directory.GetDirectories(directoryPath))
                {
                    // The recursive result is not checked; Directory.Delete with recursive set to
                    // true below still removes whatever is left, and throws if that fails.
                    DeleteDirectoryRecursive(subDirectory);
                }

                Directory.Delete(directoryPath, true);

            }
            catch (System.Exception)
            {
                return false;
            }

            return true;

        }

        /// <summary>
        /// When talvilixAppVars marks the app as invoked by the update manager, the assembly is
        /// loaded from the DLL named by TargetWinAssembly. That DLL comes from
        /// TargetWinAssemblyPath when it is set, or otherwise from a bin folder for TargetAppName
        /// under the user's ApplicationData. In every other case the runtime's own entry assembly
        /// is used.
        /// </summary>
        public static Assembly GetEntryAssembly()
        {
            // The result is cached in talvilixAppVars, so later calls return the first assembly
            // found, even if those settings change afterwards.
            if (talvilixAppVars.EntryAssembly == null)
            {
                if (talvilixAppVars.AppInvokedByMediaUpdateManager)
                {
                    if (string.IsNullOrWhiteSpace(talvilixAppVars.TargetWinAssemblyPath))
                    {
                        // A missing file makes LoadFrom throw; nothing is cached in that case, so
                        // a later call tries again.
                        talvilixAppVars.EntryAssembly = System.Reflection.Assembly.LoadFrom(System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Commercial Software", talvilixAppVars.TargetAppName, "bin", talvilixAppVars.TargetWinAssembly + ".dll"));
                    }
                    else
                    {
                        talvilixAppVars.EntryAssembly = System.Reflection.Assembly.LoadFrom(System.IO.Path.Combine(talvilixAppVars.TargetWinAssemblyPath, talvilixAppVars.TargetWinAssembly + ".dll"));
                    }
                }
                else
                {
                    // Assembly.GetEntryAssembly can return null in some hosts, and the cache then
                    // stays null, so the lookup repeats on every call.
                    talvilixAppVars.EntryAssembly = Assembly.GetEntryAssembly();
                }
            }

            return talvilixAppVars.EntryAssembly;
        }



        /// <summary>
        /// Looks up addresses for a postcode over HTTP. The API settings are fetched through
        /// talvilixWs when the key or base URL is missing. A GET goes to the base URL, given a
        /// trailing slash, with the postcode as the next path segment and the key as a query
        /// parameter. The JSON body is read into AddressResult whatever the response status, and
        /// null is returned when it deserialises to null.
        /// </summary>
        public static List<string> FindAddresses(string postcode)
        {
            if (talvilixAppVars.ThisApp.PostcodeLookupApiData == null ||
                string.IsNullOrWhiteSpace(talvilixAppVars.ThisApp.PostcodeLookupApiData.ApiKey) ||
                string.IsNullOrWhiteSpace(talvilixAppVars.ThisApp.PostcodeLookupApiData.BaseUrl))
            {
                talvilixAppVars.ThisApp.PostcodeLookupApiData = talvilixWs.GetPostcodeLookupApiKey();
            }

            AddressResult addyResult = null;

            using (var httpClient = new HttpClient())
            {
                httpClient.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));

                // Blocks on .Result, so the calling thread waits for the whole request; the
                // postcode is inserted as given, spaces included.
                var response = httpClient.GetAsync((talvilixAppVars.ThisApp.PostcodeLookupApiData.BaseUrl.EndsWith("/") ? talvilixAppVars.ThisApp.PostcodeLookupApiData.BaseUrl : talvilixAppVars.ThisApp.PostcodeLookupApiData.BaseUrl + "/") + postcode + "?api-key=" + talvilixAppVars.ThisApp.PostcodeLookupApiData.ApiKey).Result;

                var body = response.Content.ReadAsStringAsync().Result;

                addyResult = JsonConvert.DeserializeObject<AddressResult>(body);
            }

            if (addyResult != null)
            {
                for (int i = 0; addyResult.Addresses != null && i < addyResult.Addresses.Count(); i++)
                {
                    // Appends the postcode in upper case with spaces removed, e.g. postcode x1 2y
                    // turns an address 'Flat 1' into 'Flat 1, X12Y'.
                    addyResult.Addresses[i] = addyResult.Addresses[i] + ", " + postcode.Replace(" ", "").ToUpperInvariant();
                }
            }

            return addyResult == null ? null : addyResult.Addresses;
        }


        public static void ShowConsoleError(string message)
        {
        }


        public static void ShowAppStructureError(string message)
        {
        }

        /// <summary>
        /// Formats the message and passes it to ShowAppStructureError, e.g. objectType Form and
        /// objectID 7 give Unable to locate Form with ID: '7'.
        /// </summary>
        public static void ShowAppStructureMissingObjectError(string objectType, string objectID)
        {
            ShowAppStructureError("Unable to locate " + objectType + " with ID: '" + objectID + "'");
        }
    }
}
