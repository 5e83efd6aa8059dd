/*
 * Supplies merge data for a client statement: GetMergeFields lists the fields a template may use,
 * and GetMergeData returns a DataSet holding a header row and the statement lines for Code between
 * FromInvoiceDate and ToInvoiceDate. Web clients get that set from TpWs by sending this instance
 * as XML. On the server the two queries run directly, and when the company has a document currency
 * format, the money columns are rewritten as formatted text. FromXml rebuilds an instance from
 * XML.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Xml.Serialization;
using fenmeVex;
using fenmeVex.Classes.UI;
using static fenmeVex.talvilixDocument;
using Tools.CslCore;
using Tools.DataIO;

namespace TallyProCommon
{
    public class Statement : cslBoBase 
    {
        /// <summary>
        /// Lists company details, client and ageing values, statement line columns (the
        /// four-argument entries, grouped under Statement Lines) and static values such as today's
        /// date and the user's name.
        /// </summary>
        public static List<MergeField> GetMergeFields()
        {
            var l = new List<MergeField>
                        {
                            new MergeField("Company", "Name", "Name"),
                            new MergeField("Company", "Address1", "Address 1", true),
                            new MergeField("Company", "Address2", "Address 2", true),
                            new MergeField("Company", "Address3", "Address 3", true),
                            new MergeField("Company", "PostTown", "Post Town", true),
                            new MergeField("Company", "County", "County", true),
                            new MergeField("Company", "PostCode", "Postcode", true),
                            new MergeField("Company", "Country", "Country", true),
                            new MergeField("Company", "Telephone", "Telephone"),
                            new MergeField("Company", "Fax", "Fax"),
                            new MergeField("Company", "Email", "Email"),
                            new MergeField("Statement", "Code", "Client Code"),
                            new MergeField("Statement", "Title", "Client Name"),
                            new MergeField("Statement", "Address1", "Address 1", true),
                            new MergeField("Statement", "Address2", "Address 2", true),
                            new MergeField("Statement", "Address3", "Address 3", true),
                            new MergeField("Statement", "PostTown", "PostTown", true),
                            new MergeField("Statement", "County", "County", true),
                            new MergeField("Statement", "PostCode", "Postcode", true),
                            new MergeField("Statement", "Country", "Country", true),
                            new MergeField("Statement", "Balance", "Balance Due"),
                            new MergeField("Statement", "30Days", "Age 30Days"),
                            new MergeField("Statement", "60Days", "Age 60Days"),
                            new MergeField("Statement", "90Days", "Age 90Days"),
                            new MergeField("Statement", "+90Days", "Age +90Days"),
                            new MergeField("Statement", "ContactFirstName", "Contact First Name"),
                            new MergeField("Statement", "ContactLastName", "Contact Last Name"),
                            new MergeField("Statement", "ContactSalutation", "Contact Salutation"),
                            new MergeField("Statement", "ContactInitials", "Contact Initials"),
                            new MergeField("Statement", "ContactPosition", "Contact Position"),
                            new MergeField("Statement", "Reference", "Client Ref."),
                            new MergeField("Statement", "StatementDate", "Statement Date"),

                            new MergeField("InvoiceLines", "Statement Lines", "tDate", "Date"),
                            new MergeField("InvoiceLines", "Statement Lines", "tSource", "Srce"),
                            new MergeField("InvoiceLines", "Statement Lines", "tReference", "Ref"),
                            new MergeField("InvoiceLines", "Statement Lines", "tMemo", "Memo"),
                            new MergeField("InvoiceLines", "Statement Lines", "ValueNet", "Net"),
                            new MergeField("InvoiceLines", "Statement Lines", "ValueTax", "Vat"),
                            new MergeField("InvoiceLines", "Statement Lines", "ValueGross", "Gross"),
                            new MergeField("InvoiceLines", "Statement Lines", "ValueReceipts", "Receipts"),
                            new MergeField("InvoiceLines", "Statement Lines", "ValueBalance", "Balance"),

                            new MergeField("Static", "Today", "Today Date"),
                            new MergeField("Static", "UserFirstName", "User First Name"),
                            new MergeField("Static", "UserLastName", "User Last Name"),
                            new MergeField("Static", "UserName", "User Full Name")
                        };
            // Sort uses MergeField's own comparison, so the returned order is not the order
            // written above.
            l.Sort();
            return l;
        }

        /// <summary>
        /// errors is passed by ref to whichever path runs; a call origin other than WebClient or
        /// Server returns null and leaves errors as it was.
        /// </summary>
        public DataSet GetMergeData(ref bool errors)
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.WebClient:
                    // The service receives this instance serialised as XML, so Code and the three
                    // dates travel with it.
                    return TpWs.GetStatementMergeData(ToXml(), ref errors);

                case cslEnum.CallOriginEnum.Server:

                    // A null Code becomes empty and its quotes are doubled; the result is used in
                    // both queries below, which run together as the two entries of sqls.
                    var safeCode = (Code ?? "").Replace("'", "''");
                    // The first query returns at most one row: the client's ledger fields, the
                    // contact flagged Bool2 = 'True' (nulls when none, via the left join),
                    // StatementDate as text, and the aggregate row A. A sums tValue1 minus
                    // tValue3, with null as 0, over SI, IJ, BR and BP sales transactions in the
                    // invoice date range that have a non-zero outstanding value. It splits that
                    // sum by days from tDate to the server's current date: up to 30, 31 to 60, 61
                    // to 90 and over 90. A 45-day-old line of 100 with 40 in tValue3 adds 60 to
                    // Balance and to 60Days.
                    string[] sqls = { "SELECT TOP 1 s.Code, s.Title, s.Address1, s.Address2, s.Address3, s.PostTown, s.County, s.PostCode, s.Country, s.Reference, c.FirstName AS [ContactFirstName], c.LastName AS [ContactLastName], c.Salutation AS [ContactSalutation], c.Initials AS [ContactInitials], c.Position AS [ContactPosition], '" + StatementDate.ToString("dd MMM yyyy") + "' AS [StatementDate], A.* "
                                        + "FROM SalesLedger s "
                                        + "LEFT OUTER JOIN ClientContacts c ON c.csl_Company = s.csl_Company AND c.SalesCode = s.Code AND c.Bool2 = 'True' "
                                        + ", (SELECT CONVERT(nvarchar, SUM(tValue1 - ISNULL(tValue3, 0))) AS [Balance], "
                                            + "CONVERT(nvarchar, SUM(CASE WHEN DATEDIFF(day, tDate, GETDATE()) <= 30 THEN tValue1 - ISNULL(tValue3, 0) ELSE 0 END)) AS [30Days], "
                                            + "CONVERT(nvarchar, SUM(CASE WHEN DATEDIFF(day, tDate, GETDATE()) > 30 AND DATEDIFF(day, tDate, GETDATE()) <= 60 THEN tValue1 - ISNULL(tValue3, 0) ELSE 0 END)) AS [60Days], "
                                            + "CONVERT(nvarchar, SUM(CASE WHEN DATEDIFF(day, tDate, GETDATE()) > 60 AND DATEDIFF(day, tDate, GETDATE()) <= 90 THEN tValue1 - ISNULL(tValue3, 0) ELSE 0 END)) AS [90Days], "
                                            + "CONVERT(nvarchar, SUM(CASE WHEN DATEDIFF(day, tDate, GETDATE()) > 90 THEN tValue1 - ISNULL(tValue3, 0) ELSE 0 END)) AS [+90Days] "
                                            + "FROM TransactionsLive t WHERE t.csl_Company = " + dc.CompanyNumber + " AND tLedger = 'S' AND tMainCode = '" + safeCode + "' "
                                            + "AND tSource IN ('SI','IJ','BR','BP') "
                                            + "AND tDate >= '" + FromInvoiceDate.ToString("dd MMM yyyy") + "' AND tDate <= '" + ToInvoiceDate.ToString("dd MMM yyyy") + "' "
                                            + "AND tValue1 - ISNULL(tValue3, 0) <> 0) A "
                                        + "WHERE s.csl_Company = " + dc.CompanyNumber + " "
                                        + "AND s.Code = '" + safeCode + "'", 
                                        "SELECT * FROM [TransSales_StandardDocument_V] WHERE csl_Company = " + dc.CompanyNumber + " AND tLedger = 'S' AND tMainCode = '" + safeCode + "' AND ValueBalance <> '0.00' "
                                            + "AND tDate >= '" + FromInvoiceDate.ToString("dd MMM yyyy") + "' AND tDate <= '" + ToInvoiceDate.ToString("dd MMM yyyy") + "' ORDER BY tDate" };

                    // Table 0 holds the header row; table 1 holds the lines from the second query,
                    // which keeps rows whose ValueBalance is not the text 0.00 and orders them by
                    // tDate.
                    var msDs = dc.GetMultiTableDataSet(sqls, ref errors);

                    // The company is loaded to read its document currency format; short.Parse
                    // throws if the company number is not a valid Int16.
                    var o = new TpCompany(dc) { Number = short.Parse(dc.CompanyNumber)};
                    o.GetData();

                    // With no format set, the values stay as the queries returned them; the ageing
                    // columns are text because of the CONVERT calls.
                    if (!String.IsNullOrEmpty(o.DocumentCurrencyFormat))
                    {
                        // ReadOnly is cleared so the formatted strings can be written back, since
                        // assigning to a read-only column throws.
                        msDs.Tables[0].Columns["Balance"].ReadOnly = false;
                        msDs.Tables[0].Columns["30Days"].ReadOnly = false;
                        msDs.Tables[0].Columns["60Days"].ReadOnly = false;
                        msDs.Tables[0].Columns["90Days"].ReadOnly = false;
                        msDs.Tables[0].Columns["+90Days"].ReadOnly = false;
                        // dTemp only shows whether TryParse succeeds; the stored value is
                        // converted again before formatting.
                        decimal dTemp;
                        foreach (var dr in msDs.Tables[0].Rows.Cast<DataRow>())
                        {
                            // DBNull and text that does not parse as a decimal are left untouched;
                            // other values become Strings.Format text, so with #,##0.00 under a
                            // culture using comma grouping, 1234.5 becomes 1,234.50.
                            if (!Convert.IsDBNull(dr["Balance"]) && Decimal.TryParse(Convert.ToString(dr["Balance"]), out dTemp))
                                dr["Balance"] = Microsoft.VisualBasic.Strings.Format((Convert.ToDecimal(dr["Balance"])), o.DocumentCurrencyFormat);

                            if (!Convert.IsDBNull(dr["30Days"]) && Decimal.TryParse(Convert.ToString(dr["30Days"]), out dTemp))
                                dr["30Days"] = Microsoft.VisualBasic.Strings.Format((Convert.ToDecimal(dr["30Days"])), o.DocumentCurrencyFormat);

                            if (!Convert.IsDBNull(dr["60Days"]) && Decimal.TryParse(Convert.ToString(dr["60Days"]), out dTemp))
                                dr["60Days"] = Microsoft.VisualBasic.Strings.Format((Convert.ToDecimal(dr["60Days"])), o.DocumentCurrencyFormat);

                            if (!Convert.IsDBNull(dr["90Days"]) && Decimal.TryParse(Convert.ToString(dr["90Days"]), out dTemp))
                                dr["90Days"] = Microsoft.VisualBasic.Strings.Format((Convert.ToDecimal(dr["90Days"])), o.DocumentCurrencyFormat);

                            if (!Convert.IsDBNull(dr["+90Days"]) && Decimal.TryParse(Convert.ToString(dr["+90Days"]), out dTemp))
                                dr["+90Days"] = Microsoft.VisualBasic.Strings.Format((Convert.ToDecimal(dr["+90Days"])), o.DocumentCurrencyFormat);
                        }

                        // The line table gets the same treatment for its six money columns, each
                        // of which must be present in the view's result.
                        msDs.Tables[1].Columns["ValueNet"].ReadOnly = false;
                        msDs.Tables[1].Columns["ValueTax"].ReadOnly = false;
                        msDs.Tables[1].Columns["ValueGross"].ReadOnly = false;
                        msDs.Tables[1].Columns["ValueReceipts"].ReadOnly = false;
                        msDs.Tables[1].Columns["ValueAllocated"].ReadOnly = false;
                        msDs.Tables[1].Columns["ValueBalance"].ReadOnly = false;
                        foreach (var dr in msDs.Tables[1].Rows.Cast<DataRow>())
                        {
                            if (!Convert.IsDBNull(dr["ValueNet"]) && Decimal.TryParse(Convert.ToString(dr["ValueNet"]), out dTemp))
                                dr["ValueNet"] = Microsoft.VisualBasic.Strings.Format((Convert.ToDecimal(dr["ValueNet"])), o.DocumentCurrencyFormat);

                            if (!Convert.IsDBNull(dr["ValueTax"]) && Decimal.TryParse(Convert.ToString(dr["ValueTax"]), out dTemp))
                                dr["ValueTax"] = Microsoft.VisualBasic.Strings.Format((Convert.ToDecimal(dr["ValueTax"])), o.DocumentCurrencyFormat);

                            if (!Convert.IsDBNull(dr["ValueGross"]) && Decimal.TryParse(Convert.ToString(dr["ValueGross"]), out dTemp))
                                dr["ValueGross"] = Microsoft.VisualBasic.Strings.Format((Convert.ToDecimal(dr["ValueGross"])), o.DocumentCurrencyFormat);

                            if (!Convert.IsDBNull(dr["ValueReceipts"]) && Decimal.TryParse(Convert.ToString(dr["ValueReceipts"]), out dTemp))
                                dr["ValueReceipts"] = Microsoft.VisualBasic.Strings.Format((Convert.ToDecimal(dr["ValueReceipts"])), o.DocumentCurrencyFormat);

                            if (!Convert.IsDBNull(dr["ValueAllocated"]) && Decimal.TryParse(Convert.ToString(dr["ValueAllocated"]), out dTemp))
                                dr["ValueAllocated"] = Microsoft.VisualBasic.Strings.Format((Convert.ToDecimal(dr["ValueAllocated"])), o.DocumentCurrencyFormat);

                            if (!Convert.IsDBNull(dr["ValueBalance"]) && Decimal.TryParse(Convert.ToString(dr["ValueBalance"]), out dTemp))
                                dr["ValueBalance"] = Microsoft.VisualBasic.Strings.Format((Convert.ToDecimal(dr["ValueBalance"])), o.DocumentCurrencyFormat);
                        }

                    }

                    return msDs;

                default:
                    return null;
            }


        }

        /// <summary>
        /// The cast throws if the deserialised object is not a Statement.
        /// </summary>
        public static Statement FromXml(String serialisedXml)
        {
            return (Statement) Tools.CslXml.DeSerialiseFromXml(serialisedXml, typeof(Statement));
        }

        /// <summary>
        /// Client code matched against SalesLedger.Code and tMainCode in both queries.
        /// </summary>
        public string Code { get; set; }

        /// <summary>
        /// Written into the header row as text; it does not affect which transactions are picked or
        /// how they are aged.
        /// </summary>
        public DateTime StatementDate { get; set; }
        /// <summary>
        /// Both bounds are inclusive on tDate in both queries and are sent as dd MMM yyyy text, so
        /// any time part is dropped.
        /// </summary>
        public DateTime FromInvoiceDate { get; set; }
        public DateTime ToInvoiceDate { get; set; }
    }
}
