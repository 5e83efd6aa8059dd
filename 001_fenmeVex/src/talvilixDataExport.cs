/*
 * Runs a data export in steps split between a client side and a server side: LogNew and Start pass
 * requests to talvilixWs, while the _Server methods do the work through the dc connection.
 * GetDataExportDefinitions lists the export definitions the current user's roles or access level
 * allow, dropping any whose config filters are not all matched in csl_Config. LogNew_Server
 * reserves an export ID, prefixes it to the title and inserts a Processing row. Start_Server
 * writes one CSV per chosen definition into a folder named after that title, zips them with a
 * password, deletes the folder, sets the export's status and emails a download link with the
 * password.
 */
using System;
using System.Configuration;
using System.Web;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Net.Mail;
using C1.C1Zip;
using fenmeVex;

namespace fenmeVex
{
    public class talvilixDataExport : talvilixBoBase
    {

        /// <summary>
        /// Written as a byte into csl_DataExports.Status: LogNew_Server inserts 0 and Start_Server
        /// later sets Available or ErrorExporting.
        /// </summary>
        public enum ExportStatuses : byte
        {
            Processing = 0,
            Available = 1,
            ErrorExporting = 2,
            Deleted = 3
        }

        public talvilixDataExport() { }

        public talvilixDataExport(talvilixData dc)
            : base(dc)
        {
        }



        public static bool LogNew(ref string ExportTitle, ref string NewExportId)
        {
            return talvilixWs.LogNewDataExport(ref ExportTitle, ref NewExportId);
        }

        public List<talvilixDataExportDefinition> GetDataExportDefinitions()
        {
            // Null comes back off the server, and also for a missing user, a query error or no
            // matching rows.
            if (talvilixAppVars.CalledFrom != talvilixEnum.CallOriginEnum.FromServer)
            {
                return null;
            }

            bool bError = false;


            byte userAccessLevel = 0;
            string userRoles = "";

            // The user record is loaded only to read its access level and roles string for the SQL
            // filter below.
            talvilixUser user = new talvilixUser(Int16.Parse(dc.CompanyNumber), Int16.Parse(dc.UserNumber), dc) { IsMultiCompany = true };

            if (user.GetData())
            {

                userAccessLevel = user.AccessLevel;
                userRoles = user.RolesAsString;
                user = null;
            }
            else
            {
                dc.LogGeneralError("talvilixDataExport: User record not found");
                return null;
            }
            // A definition qualifies when it belongs to this company or to none and
            // ValidateRolesOrAccessLevel returns 1 for the user's roles and level against its
            // Roles and AccessLevel, a NULL level counting as 0.
            string SQL = string.Format(@"SELECT [AccessLevel], [ID], [Name], [View], [Roles] FROM [csl_DataExportDefinitions] WHERE ([csl_Company] = {0} OR [csl_Company] IS NULL) AND [dbo].[ValidateRolesOrAccessLevel] ({1}, [Roles], {2}, ISNULL([AccessLevel], 0)) = 1 ",
                dc.CompanyNumber,
                talvilixData.MakeStr(userRoles),
                userAccessLevel);
            var dt = dc.GetDataTable(SQL, ref bError);
            if (bError)
            {
                return null;
            }
            if (dt == null || dt.Rows.Count == 0)
            {
                return null;
            }

            List<talvilixDataExportDefinition> exportList = new List<talvilixDataExportDefinition>();

            foreach (DataRow row in dt.Rows)
            {
                var exportDefinitionId = Convert.ToInt32(row["ID"]);

                // Each config filter of a definition must match a csl_Config row with the same
                // code and data for this company; the first miss marks it Forbidden and skips the
                // rest, and a definition with no filters is kept.
                DataTable tblConfig = dc.GetDataTable("SELECT [ConfigCode], [ConfigData] FROM [csl_DataExportDefinitionConfigFilters] WHERE [DataExportDefinition] = " + exportDefinitionId, ref bError);

                // An error on any definition's query discards the whole list.
                if (bError)
                {
                    return null;
                }

                bool Forbidden = false;

                foreach (DataRow rConfig in tblConfig.Rows)
                {
                    string code = Convert.ToString(rConfig["ConfigCode"]);
                    string value = Convert.ToString(rConfig["ConfigData"]);

                    bool blHasConfig = dc.GetExists("SELECT * From [csl_Config] WHERE [csl_Company] = " + dc.CompanyNumber + " AND [Code] = " + talvilixData.MakeStr(code) + " AND [Data] = " + talvilixData.MakeStr(value), ref bError);

                    if (bError)
                    {
                        return null;
                    }
                    if (!blHasConfig)
                    {
                        Forbidden = true;
                        break;
                    }



                }
                if (Forbidden == false)
                {
                    var export = new talvilixDataExportDefinition();
                    // A NULL AccessLevel is reported as "0", matching the ISNULL in the query.
                    if (Convert.IsDBNull(row["AccessLevel"]))
                    {
                        export.AccessLevel = "0";

                    }
                    else
                    {
                        export.AccessLevel = Convert.ToString(row["AccessLevel"]);
                    }
                    export.Id = Convert.ToString(row["ID"]);
                    export.Name = Convert.ToString(row["Name"]);
                    export.View = Convert.ToString(row["View"]);
                    exportList.Add(export);
                }
            }
            // An empty list, not null, comes back when rows were found but every one was
            // forbidden.
            return exportList;

        }

        //Assigns variables to a new export history record and prefixes the ExportTitle with the new export id
        public bool LogNew_Server(ref string ExportTitle, ref string NewExportId)
        {
            bool bError = false;

            // Both ref values change before bError is checked: with ID 57 and title "Sales" the
            // title becomes "57_Sales" whichever way this returns.
            NewExportId = dc.GetNextNumber("csl_DataExports", "ID", 1, "", ref bError).ToString();
            ExportTitle = NewExportId + "_" + ExportTitle;
            if (bError)
            {
                return false;
            }
            // Status 0 is Processing; the title goes through MakeStr and the time through
            // MakeDateTime.
            var strSQL = "INSERT INTO csl_DataExports (csl_Company, [ID], DateTime, UserNumber, Title, Status) VALUES (" +
                               dc.CompanyNumber + ", " + NewExportId + ", " + dc.MakeDateTime(DateTime.Now, talvilixData.DateTimeConversions.DateTime) + ", " +
                               dc.UserNumber + ", " + talvilixData.MakeStr(ExportTitle) + ", 0)";
            dc.ExecuteSQLStatement(strSQL, ref bError);

            return !bError;
        }

        //Send a request for the webservice to do the actual exporting
        public static void Start(string ExportTitle, string ExportID, int[] TableNames, string Password)
        {
            // Adds the current user's email and the app's SMTP server, which Start_Server needs to
            // mail the result.
            talvilixWs.StartDataExportAsync(ExportTitle, ExportID, TableNames, Password, talvilixAppVars.ThisApp.CurrentUser.EMail, talvilixAppVars.ThisApp.SmtpServer);
        }

        //Actually export the data (executed inside the webservice method above)
        public void Start_Server(string ExportTitle, string ExportID, int[] TableNames, string FilePath, string Password, string UserEmailAddress, string SmtpServer)
        {
            // One slot per requested definition ID, since GetUpperBound(0) + 1 equals
            // TableNames.Length.
            string[] Filenames = new string[TableNames.GetUpperBound(0) + 1];

            bool bError = false;
            C1.C1Zip.C1ZipFile zipFile = null;
            int i = 0;
            // FilePath and the title are joined with no separator, so a FilePath without a
            // trailing separator fails here; a title whose folder or zip path resolves outside
            // FilePath, for example through .. segments, marks the export ErrorExporting before
            // anything is created.
            if (!IsInsideFolder(FilePath, FilePath + ExportTitle) || !IsInsideFolder(FilePath, FilePath + ExportTitle + ".zip"))
            {
                dc.LogGeneralError("DataExport - export title does not resolve to a location inside the export folder");
                SetExportStatus(ExportID, ExportStatuses.ErrorExporting);
                return;
            }
            //Set up the directory
            if (!Directory.Exists(FilePath))
            {
                Directory.CreateDirectory(FilePath);
            }
            // This folder holds the CSV files until they are zipped; the finally block deletes it
            // whether or not the export worked.
            Directory.CreateDirectory(FilePath + ExportTitle);

            talvilixServerApp sApp = new talvilixServerApp();
            try
            {
                for (int fileNameIndex = 0; fileNameIndex < TableNames.Length; fileNameIndex++)
                {
                    // Each entry is a definition ID, whose View and Name are looked up separately.
                    long tableName = TableNames[fileNameIndex];

                    string aMergeView = Convert.ToString(dc.GetScalarValue("SELECT TOP 1 [View] FROM [csl_DataExportDefinitions] WHERE [ID] = " + tableName, ref bError));
                    string aDisplayName = Convert.ToString(dc.GetScalarValue("SELECT TOP 1 [Name] FROM [csl_DataExportDefinitions] WHERE [ID] = " + tableName, ref bError));

                    // bError is checked only after both lookups; any error ends the loop and the
                    // zip step below is skipped.
                    if (bError)
                    {
                        break;
                    }
                    // The view name passes through MakeStr and then loses its quotes, leaving a
                    // bare name in the FROM clause.
                    string aFieldSQL = "SELECT * FROM " + talvilixData.MakeStr(aMergeView).Replace("'", "") + " WHERE [csl_Company] = " + dc.CompanyNumber;

                    DataTable Ftable = dc.GetDataTable(aFieldSQL, ref bError);
                    if (bError)
                    {
                        break;
                    }
                    // Each CSV is named after the definition's display Name, so two definitions
                    // with the same Name write to the same path.
                    Filenames[fileNameIndex] = FilePath + ExportTitle + "/" + aDisplayName + ".csv";
                    // A false result from WriteFile becomes an error; the table is disposed before
                    // the check so it is released either way.
                    bError = !talvilixGeneral.WriteFile(Filenames[fileNameIndex], talvilixGeneral.MakeCSV(Ftable, talvilixEnum.CSVExportTypes.Immediate, sApp, true));
                    Ftable.Dispose();
                    Ftable = null;

                    if (bError)
                    {
                        dc.LogGeneralError("DataExport - error writing csv file to disk");
                        break;
                    }

                }
                if (!bError)
                {
                    zipFile = new C1.C1Zip.C1ZipFile();
                    var PasswordStatus = "";
                    zipFile.CompressionLevel = CompressionLevelEnum.BestCompression;
                    //Create zip file
                    zipFile.Create(FilePath + ExportTitle + ".zip");
                    // With no password given, Password is set to a fixed text and passed by
                    // reference to GetRandomPassword, which returns a status string.
                    if (string.IsNullOrEmpty(Password))
                    {
                        //Get random password if one not provided
                        talvilixCompany aCompany = new talvilixCompany(dc.CompanyNumber);
                        Password = "Data Export Password";
                        PasswordStatus = aCompany.GetRandomPassword(ref Password);
                    }
                    // An empty status means success. Otherwise the export stops with an error
                    // before any file is added to the zip.
                    if (string.IsNullOrEmpty(PasswordStatus))
                    {
                        zipFile.Password = Password;
                    }
                    else
                    {
                        throw new Exception("DataExport - random password generation failed: " + PasswordStatus);
                    }

                    //Add all the files from the preceeding route into the one zip file

                    for (i = 0; i <= Filenames.GetUpperBound(0) ; i++)
                    {

                        // Every slot is filled here, because an unfinished loop leaves bError set
                        // and this block is skipped.
                        zipFile.Entries.Add(Filenames[i]);
                    }
                    zipFile.Close();
                }


            }
            catch (Exception e)
            {
                // Any exception, including the password failure thrown above, is logged and ends
                // as ErrorExporting.
                dc.LogGeneralError(e, "DataExport error");
                bError = true;
            }
            finally
            {
                //Dispose of the zip file object
                zipFile = null;

                //Clean up files that were created
                try
                {
                    // Only the CSV folder is removed; the zip stays in FilePath for download, and
                    // a failed delete is ignored.
                    Directory.Delete(FilePath + ExportTitle, true);

                }
                catch (Exception) { }
            }



            //Send status to say incomplete/failed/completed and send email where appropiate
            if (bError)
            {
                SetExportStatus(ExportID, ExportStatuses.ErrorExporting);
            }
            else
            {
                // Available is set before the email is tried, so a failed email is only logged and
                // the bError it sets no longer changes the status.
                SetExportStatus(ExportID, ExportStatuses.Available);
                try
                {
                    bool SentEmail = SendExportFileDownloadLinkEmail(ExportTitle, FilePath, Password, UserEmailAddress, SmtpServer);
                    if (!SentEmail)
                    {
                        throw new Exception("Failed to send email");
                    }
                }
                catch (Exception emEx)
                {
                    dc.LogGeneralError(emEx, "DataExport email sending error");
                    bError = true;
                }
                // Runs only after a successful export and removes files in FilePath itself, such
                // as earlier zips, created more than 24 hours ago.
                DeleteOlderFiles(FilePath, 24);
            }

        }

        /// <summary>
        /// Both paths are made absolute, which resolves .. segments, and the base gets exactly one
        /// trailing separator so "exports2" does not match "exports"; the path must be longer than
        /// the base, so the base itself fails. Case is ignored, an empty folder means the current
        /// directory, and any path error gives false.
        /// </summary>
        private static bool IsInsideFolder(string folder, string path)
        {
            try
            {
                string baseFull = Path.GetFullPath(string.IsNullOrEmpty(folder) ? Directory.GetCurrentDirectory() : folder)
                    .TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar;
                string full = Path.GetFullPath(path);
                return full.Length > baseFull.Length && full.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase);
            }
            catch (Exception)
            {
                return false;
            }
        }

        private void DeleteOlderFiles(string Filepath, int NoofHours)
        {
            DirectoryInfo aDir = new DirectoryInfo(Filepath);
            foreach (var aFile in aDir.GetFiles())
            {
                // Age is measured from creation time against local time and the test is strictly
                // greater: with 24, a file created 25 hours ago is deleted and one exactly 24
                // hours old is kept.
                if ((DateTime.Now - aFile.CreationTime).TotalHours > NoofHours)
                {
                    aFile.Delete();
                }
            }
        }

        private void SetExportStatus(string ExportId, ExportStatuses NewStatus)
        {
            long exportIdValue;
            // A non-numeric ID leaves the status unchanged, and only the parsed number reaches the
            // SQL.
            if (!long.TryParse(ExportId, out exportIdValue))
            {
                return;
            }
            // The status goes in as its byte value, for example 1 for Available.
            var strSql = "UPDATE csl_DataExports SET Status = " + byte.Parse(((byte)NewStatus).ToString()) +
                " WHERE csl_Company = " + dc.CompanyNumber +
                " AND [ID] = " + exportIdValue;
            dc.ExecuteSQLStatement(strSql);
        }

        //Sends a 'your file is ready for export' email to the user
        public bool SendExportFileDownloadLinkEmail(string ExportFileName, string Filepath, string Password, string UserEmailAddress, string SmtpServer)
        {
            //Link email requires Address and a password to unlock the zip

            string strBody = Password;


            // The body argument carries only the password; RequestExportFile_Server builds the
            // message around it.
            return RequestExportFile_Server(ExportFileName, strBody, UserEmailAddress, Filepath, SmtpServer);
        }

        /// <summary>
        /// Does nothing and returns false.
        /// </summary>
        [Obsolete("This method is deprecated, as part of new data export on April 2017")]
        public static bool RequestExportFile(string ExportFileName)
        {
            return false;
        }

        /// <summary>
        /// Executed on the webserver
        /// </summary>
        /// <param name="ExportFileName">Name of the zip file without extension</param>
        /// <param name="EmailBody">The password to open the zip file</param>
        /// <param name="UserEmailAddress">Address the email is sent to</param>
        /// <param name="FilePath">Folder holding the export files</param>
        /// <param name="SmtpServer">Server used to send the email</param>
        /// <returns>True if the email was sent</returns>
        public static bool RequestExportFile_Server(string ExportFileName, string EmailBody, string UserEmailAddress, string FilePath, string SmtpServer)
        {

            ArrayList aNothing = new ArrayList(1);

            // The link is the ExportDownload app setting followed directly by the file name and
            // ".zip"; the password is trimmed of spaces, so a single space shows an empty
            // password, and the stated deletion time is one day after now.
            EmailBody = string.Format(@"Your export files are ready to download. <br/><br/>Please  <a href=""{0}{1}.zip"" >Click Here</a> to download the files.<br/><br/>The password to open the files is: <span style=font-weight:bold>{2}</span> <br/><br/>Files will be available to download for 24 hours and will be deleted on or after {3}<br/><br/>Thank You! "
                , ConfigurationManager.AppSettings["ExportDownload"]
                , ExportFileName,
                (EmailBody ?? string.Empty).Trim(' ')//Added to keep database format, however pass a single space and it will convert
                , DateTime.Now.AddDays(1)
                );
            // Sends HTML with high priority from the EmailFromAddress app setting and returns
            // SendEmail's result.
            return talvilixGeneral.SendEmail(ConfigurationManager.AppSettings["EmailFromAddress"], "Data Export ", UserEmailAddress, "", "", "Download Data Export File", EmailBody, MailPriority.High, aNothing, SmtpServer, talvilixEnum.MailFormat.Html);
        }

        [Obsolete("This method is deprecated, as part of new data export on April 2017")]
        public static bool DeleteExportFile(string ExportId)
        {
            // Does nothing and returns false.
            return false;

        }


        [Obsolete("This method is deprecated, as part of new data export on April 2017")]
        public static bool DeleteExportFile_Server(string ExportId, string FilePath)
        {
            // Does nothing and returns false.
            return false;

        }

    }
}
