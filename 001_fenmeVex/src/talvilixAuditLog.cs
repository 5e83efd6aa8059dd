/*
 * Writes event-log and change-audit rows through talvilixWsHelper, building SQL text with quotes
 * doubled by EscapeSql and a {NextNumber} token in the ID column, and passing "ID" and the table
 * name to ExecuteInsertStatement. An audit runs in order: ValidateLog checks that auditing is on
 * and asks sp_GetAuditData for the record id and description, LogHeaderRecord inserts the
 * csl_ChangeLog header and returns its ID, and LogFieldChanges adds one csl_ChangeLogDetail row
 * per changed field. RollBackLog removes a header and its details in one transaction batch. Rows
 * carry the current user's company number from talvilixAppVars.ThisApp.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.Xml.Schema;
using System.Data.SqlClient;
using System.Data.OleDb;
using System.Net.Mail;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using fenmeVex.Classes;

namespace fenmeVex
{
    public class talvilixAuditLog
    {
        /// <summary>
        /// Written as a byte into ChangeType; Add and Edit are aliases sharing the values 1 and 2
        /// with Insert and Update.
        /// </summary>
        public enum AuditLogChangeTypes : byte
        {
            Insert = 1,
            Update = 2,
            Delete = 3,
            Add = Insert,
            Edit = Update,
        }
        /// <summary>
        /// The new event row's ID goes into a local variable, so the caller does not receive it.
        /// </summary>
        public static void LogEvent(string Description, DateTime Timestamp, int StartingPoint)
        {
            int EventlogId = 0;
            LogEvent(Description, Timestamp, StartingPoint, ref EventlogId);
        }

        /// <summary>
        /// Sends StartingPoint 0, which is stored as NULL.
        /// </summary>
        public static void LogEvent(string Description, DateTime Timestamp)
        {
            int EventlogId = 0;
            LogEvent(Description, Timestamp, 0, ref EventlogId);
        }
        /// <summary>
        /// Logs an event in the event log if event loggin is enabled
        /// </summary>
        /// <param name="Description"></param>
        /// <param name="TimeStamp"></param>
        /// <param name="StartingPoint">Time stamp or 0. Use forLogin/Logout</param>
        public static void LogEvent(string Description, DateTime Timestamp, int StartingPoint, ref int EventLogID)
        {
            string ts = "";
            // The timestamp becomes a quoted literal of day, month name, year and 24-hour time,
            // placed into the SQL as it stands.
            ts = "'" + Timestamp.ToString("dd MMM yyyy HH:mm:ss") + "'";

            // When the current user's LogEvents flag is off nothing is written and EventLogID
            // keeps its passed value.
            if (talvilixAppVars.ThisApp.CurrentUser.LogEvents)
            {
                // Company and user numbers go in unquoted and only Description passes through
                // EscapeSql; the values list is left open so the StartingPoint branch can close
                // it.
                string SQLInsert = "INSERT INTO csl_EventLog " +
                "(csl_Company, ID, UserNumber, Description, Timestamp, StartingPoint) VALUES (" +
                talvilixAppVars.ThisApp.CurrentUser.CompanyNumber + ", {NextNumber}, " +
                talvilixAppVars.ThisApp.CurrentUser.UserNumber + ", '" + EscapeSql(Description) + "', " + ts;
                // Only a positive StartingPoint is stored; zero or a negative value becomes NULL.
                if (StartingPoint > 0)
                {
                    SQLInsert = SQLInsert + ", " + StartingPoint + ")";
                }
                else
                {
                    SQLInsert = SQLInsert + ", NULL)";
                }
                // The new ID comes back through EventLogID; the helper's success result is not
                // checked here.
                talvilixWsHelper.ExecuteInsertStatement(SQLInsert, "ID", "csl_EventLog", ref EventLogID);
            }
        }


        public static void Log(string appObject, string appObjectCode, AuditLogChangeTypes changeType, ref int auditId)
        {
            // The null list selects the control-based overload, so only a header row is written
            // when auditing applies.
            talvilixAuditLog.Log(appObject, appObjectCode, changeType, null, ref auditId);
        }


        /// <summary>
        /// Same steps as the control-based Log, but the caller builds the change details; auditId
        /// is left as passed when ValidateLog says not to log, and otherwise becomes the header's
        /// ID or 0.
        /// </summary>
        public static void LogManually(string appObject, string appObjectCode, AuditLogChangeTypes changeType, List<talvilixChangeLogDetail> changedFields, ref int auditId)
        {
            // Check we need to log changes and get basic data
            string objectDesc;
            if (!talvilixAuditLog.ValidateLog(appObject, appObjectCode, out objectDesc))
            {
                return;
            }

            // Insert new header record
            auditId = talvilixAuditLog.LogHeaderRecord(appObject, appObjectCode, changeType, auditId, objectDesc);
            // A failed header insert returns 0, so no detail rows are written without a header.
            if (auditId < 1)
            {
                return;
            }

            // Log fields that were changed
            if (changedFields != null && changedFields.Count > 0)
            {
                LogFieldChanges(auditId, changedFields);
            }
        }


        public static void Log(string appObject, string appObjectCode, AuditLogChangeTypes changeType, List<talvilixDataFormControl> changedFields, ref int auditId)
        {
            // Check we need to log changes and get basic data
            string objectDesc;
            if (!talvilixAuditLog.ValidateLog(appObject, appObjectCode, out objectDesc))
            {
                return;
            }

            // Insert new header record
            auditId = talvilixAuditLog.LogHeaderRecord(appObject, appObjectCode, changeType, auditId, objectDesc);
            if (auditId < 1)
            {
                return;
            }

            // Log fields that were changed
            if (changedFields != null && changedFields.Count > 0)
            {
                // Each control supplies its old and new values and display texts for its detail
                // row.
                LogFieldChanges(auditId, changedFields);
            }
        }

        /// <summary>
        /// objectDesc is expected as "id##description": "42##Main store" gives recordId "42" and
        /// recordDesc "Main store"; any other shape leaves both empty, but the header is still
        /// inserted.
        /// </summary>
        private static int LogHeaderRecord(string appObject, string appObjectCode, AuditLogChangeTypes changeType, int auditId, string objectDesc)
        {
            string recordId = "";
            string recordDesc = "";
            // A limit of -1 splits at every "##" with case-sensitive matching, so text holding two
            // markers yields three parts and counts as the wrong shape.
            string[] objectIdDesc = Strings.Split(objectDesc, "##", -1, CompareMethod.Binary);
            if (objectIdDesc.Length == 2)
            {
                recordId = objectIdDesc[0];
                recordDesc = objectIdDesc[1];
            }

            // Insert new header record
            string sql = string.Format("INSERT INTO csl_ChangeLog (" +
                                        "csl_Company, ID, ChangeTimestamp, ChangeType, UserID, AppObject, AppObjectCode, Description, RecordID) " +
                                        "VALUES ({0}, {1}, {2}, {3}, {4}, '{5}', '{6}', '{7}', '{8}')",
                                        talvilixAppVars.ThisApp.CurrentUser.CompanyNumber,
                                        "{NextNumber}",
                                        talvilixData.MakeDateTime(talvilixAppVars.ThisApp.DatabaseType, DateTime.Now, talvilixData.DateTimeConversions.DateTime),
                                        Convert.ToByte(changeType),
                                        talvilixAppVars.ThisApp.CurrentUser.UserNumber,
                                        EscapeSql(appObject),
                                        EscapeSql(appObjectCode),
                                        EscapeSql(recordDesc),
                                        EscapeSql(recordId));
            // On failure 0 is returned whatever auditId held, which both callers take as the
            // signal to stop.
            if (!talvilixWsHelper.ExecuteInsertStatement(sql, "ID", "csl_ChangeLog", ref auditId))
            {
                // Whoops. Something didn't work! Bail!
                return 0;
            }
            return auditId;
        }

        /// <summary>
        /// Returns false without querying when auditing is off or appObject is null or empty,
        /// leaving objectDesc empty; after the query it is false also on an error or an empty
        /// result.
        /// </summary>
        private static bool ValidateLog(string appObject, string appObjectCode, out string objectDesc)
        {
            objectDesc = string.Empty;

            // Lets not bother if we don't have to!
            bool bError = false;
            if (!talvilixAppVars.ThisApp.AuditChanges)
            {
                return false;
            }

            // App Object is invalid.. Return
            if (string.IsNullOrEmpty(appObject))
            {
                return false;
            }

            // Execute the stored procedure to get the basic info we need for the transaction header
            objectDesc = Convert.ToString(talvilixWsHelper.GetScalarValue("DECLARE @RecordID nvarchar(20) DECLARE @RecordDesc nvarchar(200) EXEC [dbo].[sp_GetAuditData] " + talvilixAppVars.ThisApp.CurrentUser.CompanyNumber + ", '" + EscapeSql(appObject) + "', '" + EscapeSql(appObjectCode) + "', @RecordID OUTPUT, @RecordDesc OUTPUT SELECT @RecordID + '##' + @RecordDesc", ref bError));

            // Couldn't find it we bail!
            return (!(bError || string.IsNullOrEmpty(objectDesc)));

        }

        private static string EscapeSql(string value)
        {
            // Null becomes empty and each single quote is doubled so the value can sit inside a
            // quoted SQL literal: it's becomes it''s.
            return (value ?? "").Replace("'", "''");
        }

        public static void RollBackLog(int AuditID)
        {

            // IDs below 1, such as the 0 a failed header yields, are ignored.
            if (AuditID < 1)
            {
                return;
            }
            // Detail rows are deleted before their header, both limited to the current company,
            // and the two statements go together as one transaction batch.
            string[] sqlCommands = new string[2];
            sqlCommands[0] = "DELETE FROM csl_ChangeLogDetail WHERE csl_Company = " + talvilixAppVars.ThisApp.CurrentUser.CompanyNumber + " AND ChangeLogID = " + AuditID;
            sqlCommands[1] = "DELETE FROM csl_ChangeLog WHERE csl_Company = " + talvilixAppVars.ThisApp.CurrentUser.CompanyNumber + " AND ID = " + AuditID;
            talvilixWsHelper.ExecuteTransactionBatch(sqlCommands);

        }

        private static void LogFieldChanges(int changeLogId, List<talvilixDataFormControl> changedFields)
        {
            // Each field gets its own insert with a fresh ID variable; the insert's result is not
            // checked, so later fields are still tried and the header stays.
            foreach (talvilixDataFormControl control in changedFields)
            {

                // The placeholders for the text values are unquoted, so whatever MakeStr returns
                // goes in as it stands; limits are 50 for the field, 200 for the label and 4000
                // for each old or new value and display text.
                string sql = string.Format("INSERT INTO csl_ChangeLogDetail (" +
                                            "csl_Company, ID, ChangeLogID, Field, LabelText, OldValue, OldDisplay, NewValue, NewDisplay) " +
                                            "VALUES ({0}, {1}, {2}, {3}, {4}, {5}, {6}, {7}, {8})",
                                            talvilixAppVars.ThisApp.CurrentUser.CompanyNumber,
                                            "{NextNumber}",
                                            changeLogId,
                                            talvilixData.MakeStr(control.DataField, false, 50),
                                            talvilixData.MakeStr(control.LabelTextOrDataField, false, 200),
                                            talvilixData.MakeStr(control.OriginalValue, false, 4000),
                                            talvilixData.MakeStr(control.OriginalDisplayText, false, 4000),
                                            talvilixData.MakeStr(control.Value, false, 4000),
                                            talvilixData.MakeStr(control.DisplayText, false, 4000));

                int loginAuditID = 0;
                talvilixWsHelper.ExecuteInsertStatement(sql, "ID", "csl_ChangeLogDetail", ref loginAuditID);
            }
        }

        /// <summary>
        /// Same row layout as the control overload, with the label, previous and new values taken
        /// from each talvilixChangeLogDetail.
        /// </summary>
        private static void LogFieldChanges(int changeLogId, IList<talvilixChangeLogDetail> changedFields)
        {
            foreach (talvilixChangeLogDetail control in changedFields)
            {
                string sql = string.Format("INSERT INTO csl_ChangeLogDetail (" +
                                            "csl_Company, ID, ChangeLogID, Field, LabelText, OldValue, OldDisplay, NewValue, NewDisplay) " +
                                            "VALUES ({0}, {1}, {2}, {3}, {4}, {5}, {6}, {7}, {8})",
                                            talvilixAppVars.ThisApp.CurrentUser.CompanyNumber,
                                            "{NextNumber}",
                                            changeLogId,
                                            talvilixData.MakeStr(control.DataField, false, 50),
                                            talvilixData.MakeStr(control.DataFieldLabel, false, 200),
                                            talvilixData.MakeStr(control.PreviousValue, false, 4000),
                                            talvilixData.MakeStr(control.PreviousDisplay, false, 4000),
                                            talvilixData.MakeStr(control.NewValue, false, 4000),
                                            talvilixData.MakeStr(control.NewDisplay, false, 4000));

                int loginAuditID = 0;
                talvilixWsHelper.ExecuteInsertStatement(sql, "ID", "csl_ChangeLogDetail", ref loginAuditID);
            }
        }

    }

}
