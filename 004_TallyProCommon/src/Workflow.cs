/*
 * Static helpers that read and write workflow definitions in Workflows and WorkflowPhases, and
 * per-object workflow progress in WorkflowActuals. Every statement is scoped to the company number
 * of cslAppVars.ThisApp.CurrentUser and runs through cslWsHelper, so a current user must be set
 * before any call. Workflows and phases are identified by the AppObject and WorkflowCode pair, and
 * actuals add an ObjectKey for the record moving through the workflow. Inserts pass a {NextNumber}
 * token together with the key column and table name to ExecuteInsertStatement instead of a literal
 * key.
 */
using System;
using System.Data;
using Tools.DataIO;
using fenmeVex;


namespace TallyProCommon
{
    public static class Workflow
    {
        /// <summary>
        /// Returns the company's workflows for appObject and discards the error flag, so a failure
        /// and an empty result both come back as null.
        /// </summary>
        public static string[,] GetWorkflows(string appObject)
        {
            var errors = false;

            return GetWorkflows(appObject, ref errors);
        }

        private static string[,] GetWorkflows(string appObject, ref bool errors)
        {
            var strSql = "SELECT Code, Name FROM Workflows "
                         + "WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " "
                         + "AND AppObject = " + CslData.MakeStr(appObject) + " "
                         + "ORDER BY Name";

            var ds = cslWsHelper.GetDataSet(strSql, ref errors);
            if (errors) return null;

            if (ds == null || ds.Tables[0].Rows.Count <= 0) return null;
            var dt = ds.Tables[0];

            // The array is sized [2, count]: row 0 holds the codes and row 1 the names, both in
            // name order. For example, two workflows give values[0,0] and values[1,0] for the
            // first and values[0,1] and values[1,1] for the second.
            var values = new string[2, dt.Rows.Count];

            for (var i = 0; i < dt.Rows.Count; i++)
            {
                values[0, i] = dt.Rows[i]["Code"].ToString();
                values[1, i] = dt.Rows[i]["Name"].ToString();
            }

            return values;
        }

        /// <summary>
        /// Returns the phase definitions of one workflow ordered by phase number, with errors set
        /// on failure.
        /// </summary>
        public static DataTable GetWorkflowPhases(string appObject, string workflowCode, ref bool errors)
        {
            var strSql = "SELECT Phase, Description, PeriodType, PeriodLength, DefaultUser, ActionType, PhaseOnAccept, PhaseOnReject, EmailOnAccept, EmailOnReject, ActionOnAccept, ActionOnReject FROM WorkflowPhases "
                         + "WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " "
                         + "AND AppObject = " + CslData.MakeStr(appObject) + " "
                         + "AND WorkflowCode = " + CslData.MakeStr(workflowCode) + " "
                         + "ORDER BY Phase";

            return cslWsHelper.GetDataTable(strSql, ref errors);
        }

        /// <summary>
        /// Replaces all phases of one workflow: existing rows are deleted first, then each element
        /// of phases is inserted with Phase numbered by array position from 1. An empty array
        /// therefore leaves the workflow with no phases.
        /// </summary>
        public static bool SaveWorkflowPhases(string appObject, string workflowCode, Phase[] phases)
        {
            var strSql = "DELETE FROM WorkflowPhases "
                         + "WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " "
                         + "AND AppObject = " + CslData.MakeStr(appObject) + " "
                         + "AND WorkflowCode = " + CslData.MakeStr(workflowCode);

            // If the delete fails, nothing is inserted and false is returned.
            if (!cslWsHelper.ExecuteSqlStatement(strSql)) return false;

            var newKey = 0;

            // GetUpperBound(0) is -1 for an empty array, so the loop body never runs.
            for (var phaseIndex = 0; phaseIndex <= phases.GetUpperBound(0); phaseIndex++)
            {
                strSql = "INSERT INTO WorkflowPhases (csl_Company, PhaseKey, AppObject, WorkflowCode, Phase, Description, PeriodType, PeriodLength, DefaultUser, ActionType, PhaseOnAccept, PhaseOnReject, EmailOnAccept, EmailOnReject, ActionOnAccept, ActionOnReject) VALUES ("
                         + cslAppVars.ThisApp.CurrentUser.CompanyNumber + ", "
                         + "{NextNumber}, "
                         + CslData.MakeStr(appObject) + ", "
                         + CslData.MakeStr(workflowCode) + ", "
                         + (phaseIndex + 1) + ", "
                         + CslData.MakeStr(phases[phaseIndex].Description) + ", "
                         + CslData.MakeStr(phases[phaseIndex].PeriodType) + ", "
                         + phases[phaseIndex].PeriodLength + ", "
                         + phases[phaseIndex].DefaultUser + ", "
                         + phases[phaseIndex].ActionType + ", "
                         + phases[phaseIndex].PhaseOnAccept + ", "
                         + phases[phaseIndex].PhaseOnReject + ", "
                         + CslData.MakeStr(phases[phaseIndex].EmailOnAccept) + ", "
                         + CslData.MakeStr(phases[phaseIndex].EmailOnReject) + ", "
                         + CslData.MakeStr(phases[phaseIndex].ActionOnAccept) + ", "
                         + CslData.MakeStr(phases[phaseIndex].ActionOnReject) + ")";

                // A failed insert returns false at once, with the delete and any earlier inserts
                // already executed.
                if (!cslWsHelper.ExecuteInsertStatement(strSql, "PhaseKey", "WorkflowPhases", ref newKey))
                    return false;
            }

            return true;
        }

        /// <summary>
        /// Reports whether any actual row exists for this object in the given workflow, discarding
        /// the error flag.
        /// </summary>
        public static bool TestWorkflowActual(string appObject, string objectKey, string workflowCode)
        {
            var errors = false;

            return TestWorkflowActual(appObject, objectKey, workflowCode, ref errors);
        }

        private static bool TestWorkflowActual(string appObject, string objectKey, string workflowCode, ref bool errors)
        {
            var strSql = "SELECT TOP 1 ActualsKey FROM WorkflowActuals "
                         + "WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " "
                         + "AND AppObject = " + CslData.MakeStr(appObject) + " "
                         + "AND ObjectKey = " + CslData.MakeStr(objectKey) + " "
                         + "AND WorkflowCode = " + CslData.MakeStr(workflowCode);

            return cslWsHelper.GetExists(strSql, ref errors);
        }

        /// <summary>
        /// Deletes every actual row of this object in the workflow; the helper's result is not
        /// passed on to the caller.
        /// </summary>
        public static void DeleteWorkflowActuals(string appObject, string objectKey, string workflowCode)
        {
            var strSql = "DELETE FROM WorkflowActuals "
                         + "WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " "
                         + "AND AppObject = " + CslData.MakeStr(appObject) + " "
                         + "AND ObjectKey = " + CslData.MakeStr(objectKey) + " "
                         + "AND WorkflowCode = " + CslData.MakeStr(workflowCode);

            cslWsHelper.ExecuteSqlStatement(strSql);
        }

        /// <summary>
        /// Adds one pending step for an object. ActualDate is NULL and Comments is empty until
        /// UpdateWorkflowActual fills them, and action is stored as AnticipatedAction. The new key
        /// is not returned to the caller.
        /// </summary>
        public static bool AddWorkflowActual(string appObject, string objectKey, string workflowCode, int phase, string description, short actualUser, DateTime dateDue, byte action)
        {
            var strSql = "INSERT INTO WorkflowActuals (csl_Company, ActualsKey, AppObject, ObjectKey, WorkflowCode, Phase, Description, ActualUser, DateDue, ActualDate, AnticipatedAction, Comments ) VALUES ("
                         + cslAppVars.ThisApp.CurrentUser.CompanyNumber + ", "
                         + "{NextNumber}, "
                         + CslData.MakeStr(appObject) + ", "
                         + CslData.MakeStr(objectKey) + ", "
                         + CslData.MakeStr(workflowCode) + ", "
                         + phase + ", "
                         + CslData.MakeStr(description) + ", "
                         + actualUser + ", "
                         + CslData.MakeDateTime(dateDue) + ", "
                         + "NULL, "
                         + action + ", "
                         + "'')";

            var newKey = 0;

            return cslWsHelper.ExecuteInsertStatement(strSql, "ActualsKey", "WorkflowActuals", ref newKey);
        }

        /// <summary>
        /// Records the outcome of a step by writing the actual user, date, Action and comments to
        /// the row whose ActualsKey matches; the key is compared as quoted text.
        /// </summary>
        public static bool UpdateWorkflowActual(string actualsKey, short actualUser, DateTime actualDate, byte action, string comments)
        {
            var strSql = "UPDATE WorkflowActuals SET "
                         + "ActualUser = " + actualUser + ", "
                         + "ActualDate = " + CslData.MakeDateTime(actualDate) + ", "
                         + "Action = " + action + ", "
                         + "Comments = " + CslData.MakeStr(comments) + " "
                         + "WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " "
                         + "AND ActualsKey = " + CslData.MakeStr(actualsKey);

            return cslWsHelper.ExecuteSqlStatement(strSql);
        }

        /// <summary>
        /// Definition of one phase for SaveWorkflowPhases. Each field is written to the
        /// WorkflowPhases column of the same name, strings quoted through MakeStr and numbers as
        /// literals.
        /// </summary>
        public struct Phase
        {
            public string Description;
            public string PeriodType;
            public int PeriodLength;
            public short DefaultUser;
            public byte ActionType;
            public short PhaseOnAccept;
            public short PhaseOnReject;
            public string EmailOnAccept;
            public string EmailOnReject;
            public string ActionOnAccept;
            public string ActionOnReject;
        }
    }
}
