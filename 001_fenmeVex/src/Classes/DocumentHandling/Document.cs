/*
 * Reads and writes stored document content for the current company through the data context dc.
 * GetDocument runs the GetDocumentContent procedure with the company number and file id, and
 * returns the bytes. SetDocumentContent builds an UPDATE on a named table and column, and binds
 * the content and an optional file name as parameters.
 */
using System;
using fenmeVex.Classes.UI;
using Tools.DataIO;

namespace fenmeVex.Classes.DocumentHandling
{
    public class Document : cslBoBase
    {
        public Document() { }

        public Document(cslData dc) : base(dc) { }

        public byte[] GetDocument(int fileID)
        {
            object dbValue = dc.GetScalarValue(string.Format("EXEC [dbo].[GetDocumentContent] {0}, {1}", dc.CompanyNumber, fileID));

            // A DBNull result gives null. Any other value must be a byte array, or the cast
            // throws.
            if (Convert.IsDBNull(dbValue))
            {
                return null;
            }
            return (byte[])dbValue;
        }

        public bool SetDocumentContent(int docId, string entity, byte[] content, string contentField, string fileName = null, string fileNameField = null)
        {
            try
            {
                var updateCmd = new System.Data.SqlClient.SqlCommand();
                updateCmd.CommandText = "UPDATE [dbo]." + "[" + entity.SQLSafe() + "]" + " SET [" + contentField.SQLSafe() + "] = @doc ";
                // The file name column is set only when both the name and the field are non-blank.
                // Each SET fragment ends with a space so the WHERE clause can be appended
                // directly, giving text such as SET [Body] = @doc , [FileName] = @name WHERE.
                if (!string.IsNullOrWhiteSpace(fileName) && !string.IsNullOrWhiteSpace(fileNameField))
                {
                    updateCmd.CommandText += ", [" + fileNameField.SQLSafe() + "] = @name ";
                    updateCmd.Parameters.Add("@name", System.Data.SqlDbType.NVarChar).Value = fileName;
                }
                updateCmd.CommandText += string.Format("WHERE [csl_Company] = {0} AND [ID] = {1}", dc.CompanyNumber, docId);
                updateCmd.Parameters.Add("@doc", System.Data.SqlDbType.Image).Value = content;
                // A ref argument must be a variable of exactly the DbCommand type, hence this
                // local.
                System.Data.Common.DbCommand cmd = updateCmd;
                var success = false;
                dc.ExecuteCommand(ref cmd, ref success);
                return !success;
            }
            catch (Exception ex)
            {
                // Any exception is logged and reported as false.
                dc.LogGeneralError(ex, "Error setting document content");
                return false;
            }
        }
    }
}
