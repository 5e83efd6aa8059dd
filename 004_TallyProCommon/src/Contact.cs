/*
 * Represents one client contact, identified by Number, and supplies it for document merging. Like
 * Client, each data method branches on cslAppVars.CalledFrom: WinApp goes through TpWs, while the
 * ExcAddIn branch queries ClientContacts through dc. GetData only confirms that the contact exists
 * and sets RecordFound. GetMergeData joins the contact to its client's SalesLedger row to fill the
 * Contacts merge fields that GetMergeFields lists.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using Tools.DataIO;
using fenmeVex;
using Tools;
using Tools.CslCore;

namespace TallyProCommon
{
    public class Contact : cslBoBase
    {
        #region Properties

        /// <summary>
        /// The key every lookup filters on, together with the company number from dc.
        /// </summary>
        public string Number { get; set; }

        #endregion

        #region Constructors

        public Contact()
        { }

        /// <summary>
        /// The ExcAddIn queries read dc, which this overload hands to the base class.
        /// </summary>
        public Contact(cslData dc) : base(dc)
        { }

        #endregion

        #region Contact Specific Methods

        /// <summary>
        /// Returns false on a service error, an empty reply or a "not found" object; in the
        /// ExcAddIn branch a missing row returns true with RecordFound untouched.
        /// </summary>
        public bool GetData()
        {
            bool errors = false;

            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.WinApp:
                    string resultXml = TpWs.GetContact(Number, ref errors);
                    if (errors) return false;
                    if (string.IsNullOrEmpty(resultXml)) return false;

                    Contact resultObject = Contact.FromXml(resultXml);
                    // Checking RecordFound first keeps a "not found" reply from overwriting this
                    // object.
                    if (!resultObject.RecordFound) return false;

                    object target = this;
                    // CopyObject takes its target by ref as object, hence the boxed local.
                    CslGeneral.CopyObject(resultObject, ref target);
                    break;

                case cslEnum.CallOriginEnum.ExcAddIn:
                    // Only Number is selected, so this query serves as an existence check and
                    // loads nothing that is not already known.
                    string selectStatement =
                        "SELECT TOP 1 " +
                            "Number " +
                        "FROM ClientContacts " +
                        "WHERE " +
                            "csl_Company = " + dc.CompanyNumber + " AND " +
                            "Number = " + CslData.MakeStr(Number);

                    Hashtable resultHash = dc.GetNameValueHashtable(selectStatement, ref errors);
                    if (errors) return false;

                    // No matching row: success is reported, so callers must check RecordFound.
                    if (resultHash == null) return true;

                    RecordFound = true;
                    Number = Convert.ToString(resultHash["Number"]);
                    break;
            }

            return true;
        }

        /// <summary>
        /// Lists merge fields for a contact letter: Company, Contacts and Static groups. The
        /// Contacts group includes the client's title and address, labelled "Client Title" for
        /// Title.
        /// </summary>
        public static List<cslDocument.MergeField> GetMergeFields()
        {
            List<cslDocument.MergeField> mergeFields = new List<cslDocument.MergeField>
            {
                new cslDocument.MergeField("Company", "Name", "Name"),
                new cslDocument.MergeField("Company", "Address1", "Address 1", true),
                new cslDocument.MergeField("Company", "Address2", "Address 2", true),
                new cslDocument.MergeField("Company", "Address3", "Address 3", true),
                new cslDocument.MergeField("Company", "PostTown", "Post Town", true),
                new cslDocument.MergeField("Company", "County", "County", true),
                new cslDocument.MergeField("Company", "PostCode", "Postcode", true),
                new cslDocument.MergeField("Company", "Country", "Country", true),
                new cslDocument.MergeField("Company", "Telephone", "Telephone"),
                new cslDocument.MergeField("Company", "Fax", "Fax"),
                new cslDocument.MergeField("Company", "Email", "Email"),
                new cslDocument.MergeField("Contacts", "FirstName", "FirstName"),
                new cslDocument.MergeField("Contacts", "LastName", "LastName"),
                new cslDocument.MergeField("Contacts", "Salutation", "Salutation"),
                new cslDocument.MergeField("Contacts", "Initials", "Initials"),
                new cslDocument.MergeField("Contacts", "Position", "Position"),
                new cslDocument.MergeField("Contacts", "Email", "Email"),
                new cslDocument.MergeField("Contacts", "Telephone", "Telephone"),
                new cslDocument.MergeField("Contacts", "Mobile", "Mobile"),
                new cslDocument.MergeField("Contacts", "Title", "Client Title"),
                new cslDocument.MergeField("Contacts", "Address1", "Address1", true),
                new cslDocument.MergeField("Contacts", "Address2", "Address2", true),
                new cslDocument.MergeField("Contacts", "Address3", "Address3", true),
                new cslDocument.MergeField("Contacts", "PostTown", "PostTown", true),
                new cslDocument.MergeField("Contacts", "County", "County", true),
                new cslDocument.MergeField("Contacts", "Postcode", "Postcode", true),
                new cslDocument.MergeField("Contacts", "Country", "Country", true),
                new cslDocument.MergeField("Static", "Today", "Today Date"),
                new cslDocument.MergeField("Static", "UserFirstName", "User First Name"),
                new cslDocument.MergeField("Static", "UserLastName", "User Last Name"),
                new cslDocument.MergeField("Static", "UserName", "User Full Name")
            };

            // Sorted by MergeField's own comparison before being returned.
            mergeFields.Sort();
            return mergeFields;
        }

        /// <summary>
        /// One-row DataSet of the contact with its client's title and address; other origins get
        /// null.
        /// </summary>
        public DataSet GetMergeData(ref bool errors)
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.WinApp:
                    return TpWs.GetContactMergeData(this.ToXml(), ref errors);

                case cslEnum.CallOriginEnum.ExcAddIn:
                    // The INNER JOIN means a contact whose SalesCode has no SalesLedger row in the
                    // same company returns no rows.
                    string selectStatement =
                        "SELECT TOP 1 " +
                            "c.FirstName, " +
                            "c.LastName, " +
                            "c.Salutation, " +
                            "c.Initials, " +
                            "c.Position, " +
                            "c.Email, " +
                            "c.Telephone, " +
                            "c.Mobile, " +
                            "s.Title, " +
                            "s.Address1, " +
                            "s.Address2, " +
                            "s.Address3, " +
                            "s.PostTown, " +
                            "s.County, " +
                            "s.Postcode, " +
                            "s.Country " +
                        "FROM ClientContacts c " +
                            "INNER JOIN SalesLedger s " +
                                "ON s.csl_Company = c.csl_Company AND " +
                                    "s.Code = c.SalesCode " +
                        "WHERE c.csl_Company = " + dc.CompanyNumber + " AND c.Number = " + CslData.MakeStr(Number);

                    return dc.GetDataSet(selectStatement, ref errors);

                default:
                    return null;
            }
        }

        #endregion

        #region Serialise/DeSerialise methods

        /// <summary>
        /// Used by GetData to rebuild the contact from service XML.
        /// </summary>
        public static Contact FromXml(string serialisedXml)
        {
            return (Contact)CslXml.DeSerialiseFromXml(serialisedXml, typeof(Contact));
        }

        #endregion
    }
}
