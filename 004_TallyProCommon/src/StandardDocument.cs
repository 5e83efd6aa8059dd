/*
 * Loads, copies and saves standard document templates, branching on cslAppVars.CalledFrom. Client
 * calls go through the TpWs web service with this object's Id or its XML form, while server calls
 * run SQL on the StandardDocuments table through the inherited dc connection, each filtered by
 * dc.CompanyNumber. GetData fills AppObject, Name and RecordFound, and GetDocument and
 * SaveDocument read and write the DocumentContent column for the row named by Id. Copy asks the
 * service for a duplicate, and Copy_Server builds one in SQL under a new ID. Every Id goes through
 * TryParseId or a parameter before it reaches SQL text.
 */
using System;
using System.Collections;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using System.Globalization;
using System.Linq;
using fenmeVex;
using Tools;

namespace TallyProCommon
{
    public class StandardDocument : cslBoBase
    {

        #region Temp stuff

        /// <summary>
        /// Flags a document as being a letter or letter template
        /// </summary>
        public enum StandardDocumentTypes
        {
            General = 0,
            Letter = 1,
            Email = 2,
            Invoice = 3,
            Statement = 4,
            Remittance = 5,
        }
        #endregion



        #region Public members

        /// <summary>
        /// Instantiates a StandardDocument from an Xml string
        /// </summary>
        /// <param name="serialisedXml"></param>
        /// <returns></returns>
        public static StandardDocument FromXml(string serialisedXml)
        {
            return (StandardDocument)Tools.CslXml.DeSerialiseFromXml(serialisedXml, typeof(StandardDocument));
        }


        /// <summary>
        /// The Id of the standard document (template) to load
        /// </summary>
        public string Id { get; set; }

        public string AppObject { get; set; }

        public string Name { get; set; }

        /// <summary>
        /// Gets the data / header information for the document
        /// </summary>
        /// <returns></returns>
        public bool GetData()
        {
            bool errors = false;

            // If CalledFrom is neither Client nor Server, nothing is loaded and the method still
            // returns true.
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.Client:
                    string serialisedXml = TpWs.GetStandardDocument(this.Id, ref errors);
                    if (errors) return false;

                    // An empty reply means no record and returns false, unlike the server branch,
                    // which returns true when no row exists.
                    if (string.IsNullOrEmpty(serialisedXml)) { return false; /* no records */ }

                    StandardDocument data = FromXml(serialisedXml);
                    if (!data.RecordFound) return false;

                    // CopyObject takes its target as a ref object, and this cannot be passed by
                    // ref, so it goes through a local.
                    object dst = this;
                    Tools.CslGeneral.CopyObject(data, ref dst);

                    break;

                case cslEnum.CallOriginEnum.Server:

                    long id;
                    // A non-numeric Id such as "abc" returns false before any query runs, while
                    // "12" becomes the literal 12 in the SQL.
                    if (!TryParseId(this.Id, out id)) return false;

                    string sqlQuery = @"SELECT TOP 1 AppObject, Name, FileName "
                        + "FROM StandardDocuments "
                        + $"WHERE csl_Company = {this.dc.CompanyNumber} "
                        + "AND ID = " + id.ToString(CultureInfo.InvariantCulture);

                    Hashtable data2 = this.dc.GetNameValueHashtable(sqlQuery, ref errors);

                    if (errors) return false;

                    // A null hashtable means no matching row, so the method succeeds with
                    // RecordFound unchanged and callers must check RecordFound as well.
                    if (data2 == null) return true; // no error, but nothing either

                    RecordFound = true;

                    AppObject = Convert.ToString(data2["AppObject"]);
                    Name = Convert.ToString(data2["Name"]);

                    break;
            }
            return true;
        }

        /// <summary>
        /// Gets the binary object (Image field) from the DB that
        /// contains the actual template document
        /// </summary>
        /// <param name="errors">True is errors were found</param>
        /// <returns></returns>
        public byte[] GetDocument(ref bool errors)
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.Client:
                    // The whole object is serialised so the service gets the Id along with the
                    // other properties.
                    string serialisedXml = ToXml();
                    return TpWs.GetStandardDocumentContent(serialisedXml, ref errors);

                case cslEnum.CallOriginEnum.Server:
                    long id;
                    if (!TryParseId(this.Id, out id))
                    {
                        // An unparseable Id counts as an error here, whereas GetData only returns
                        // false.
                        errors = true;
                        return null;
                    }

                    string sqlQuery = "SELECT DocumentContent FROM StandardDocuments "
                        + $"WHERE csl_Company = {this.dc.CompanyNumber} "
                        + "AND ID = " + id.ToString(CultureInfo.InvariantCulture);

                    object obj = this.dc.GetScalarValue(sqlQuery, ref errors);

                    // A DBNull column gives null, and a null scalar also gives null through the
                    // cast to byte[].
                    if (!Convert.IsDBNull(obj)) return (byte[])obj;
                    break;
            }
            return null;
        }

        public bool SaveDocument(byte[] documentContent)
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.Client:
                    string serialisedXml = ToXml();
                    return TpWs.SaveStandardDocumentContent(serialisedXml, documentContent);

                case cslEnum.CallOriginEnum.Server:
                    bool errors = false;

                    // The company number is placed in the SQL text, while the content and Id are
                    // sent as parameters.
                    DbCommand command = new SqlCommand($"UPDATE StandardDocuments SET DocumentContent = @Doc WHERE csl_Company = {this.dc.CompanyNumber} AND ID = @Id");
                    command.Parameters.Add(new SqlParameter("@Doc", SqlDbType.Image));
                    command.Parameters["@Doc"].Value = documentContent;
                    // A null Id is sent as DBNull, and "ID = NULL" matches no row, so nothing is
                    // updated.
                    command.Parameters.Add(new SqlParameter("@Id", (object)this.Id ?? DBNull.Value));

                    this.dc.ExecuteCommand(ref command, ref errors);
                    return !errors;
            }
            // Unknown call origins report failure without saving.
            return false;
        }

        public static bool Copy(string sourceTemplateId)
        {
            // The copy runs through the service in every case, with the translated "{Copy}" text
            // as the name suffix.
            return TpWs.CopyStandardDocument(sourceTemplateId, cslAppVars.ThisApp.TranslateText("{Copy}"));
        }

        public bool Copy_Server(string sourceTemplateId, string copyText)
        {
            bool errors = false;

            long sourceId;
            if (!TryParseId(sourceTemplateId, out sourceId))
            {
                return false;
            }
            int newId = dc.GetNextNumber("StandardDocuments", "ID", 1, "", ref errors);

            if (errors)
            {
                return false;
            }

            // Single quotes are doubled so the text stays inside the SQL string literal, e.g.
            // "Don't" becomes "Don''t".
            string safeCopyText = (copyText ?? string.Empty).Replace("'", "''");

            string sqlQuery = "INSERT INTO StandardDocuments ("
                + "csl_Company, "
                + "[ID], "
                + "[Type], "
                + "[AppObject], "
                + "[Name], "
                + "DocumentContent) "
                + $"SELECT {dc.CompanyNumber}, "
                + $"{newId}, "
                + "Type, "
                + "AppObject, "
                + $"[Name] + ' - {safeCopyText}', "
                + "DocumentContent "
                + "FROM StandardDocuments "
                + $"WHERE csl_Company = {dc.CompanyNumber} "
                + "AND [ID] = " + sourceId.ToString(CultureInfo.InvariantCulture);

            // If the source ID has no row for this company, the INSERT...SELECT inserts nothing.
            dc.ExecuteSQLStatement(sqlQuery, ref errors);
            if (errors)
            {
                return false;
            }

            return true;
        }

        private static bool TryParseId(string value, out long id)
        {
            // NumberStyles.Integer allows surrounding whitespace and a leading sign, so " -5 "
            // parses to -5, and text past the range of long fails.
            return long.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out id);
        }

        #endregion // Public members

        #region Constructors

        public StandardDocument(): base() 
        {  
        }

        /// <summary>
        /// Server-side branches read this.dc, which is passed on to cslBoBase here.
        /// </summary>
        public StandardDocument(cslData dc)
            : base(dc) 
        {   
        }

        #endregion // Constructors
    }
}
