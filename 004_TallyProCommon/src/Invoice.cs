/*
 * Loads, posts, exports, validates and deletes sales invoices and draft invoices for one company.
 * Nearly every operation branches on cslAppVars.CalledFrom: a client forwards the work to TpWs,
 * and direct mode runs SQL through the inherited dc connection. Posting writes the header,
 * numbered lines and allocation rows inside one cslDataTransaction, then posts ledger or live
 * transactions, write-offs and cost consolidation, rolling back on the first failure.
 * DeleteInvoice and TestForAllocation read InvoiceNumber and MainCode, so GetData must fill them
 * first. Drafts live in parallel _Draft tables with negative IDs and never reach the ledgers.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Text;

using fenmeVex;

using Tools;
using Tools.DataIO;

using TallyProCommon.Classes;

namespace TallyProCommon
{
    /// <summary>
    /// Business object for one invoice or draft invoice. The header properties are declared in the
    /// same order that GetData reads the columns and that the posting methods list their positional
    /// INSERT values. Keep the three in step when a column is added.
    /// </summary>
    public class Invoice : cslBoBase
    {
        #region Properties

        /// <summary>
        /// Header row ID within the company, used as [ID] by GetData, GetMergeData and the header
        /// delete. Live invoices get positive IDs counted upwards. Drafts get negative IDs counted
        /// downwards.
        /// </summary>
        public int Id { get; set; }
        
        /// <summary>
        /// Read from the Type column. GetMergeData labels type 2 as a credit note. The posting
        /// methods flip the sign of every ledger amount for any type above 1.
        /// </summary>
        public int InvoiceType { get; set; }
        /// <summary>
        /// Text number of the invoice. TransactionsLive rows belong to an invoice through the
        /// reference "INV~" plus this value, so TestForAllocation and DeleteInvoice only find the
        /// right rows once it is loaded.
        /// </summary>
        public string InvoiceNumber { get; set; }
        public DateTime InvoiceDate { get; set; }
        /// <summary>
        /// Filled from the SalesCode column and, under non-commercial costing, copied into
        /// MainCode.
        /// </summary>
        public string ClientCode { get; set; }
        /// <summary>
        /// Filled from the CostCode column and, under commercial costing, copied into MainCode.
        /// </summary>
        public string JobCode { get; set; }
        public string OrderReference { get; set; }
        public string PaymentTerms { get; set; }
        public string InvoiceMemo { get; set; }
        public int DocumentID { get; set; }
        /// <summary>
        /// Posting writes today's date into this column when the header is created.
        /// </summary>
        public DateTime? DateProduced { get; set; }
        /// <summary>
        /// Posting writes the posting user's number (dc.UserNumber) into this column.
        /// </summary>
        public int? ProducedBy { get; set; }
        public string InvoiceName { get; set; }
        public string InvoiceContact { get; set; }
        public string Address1 { get; set; }
        public string Address2 { get; set; }
        public string Address3 { get; set; }
        public string PostTown { get; set; }
        public string County { get; set; }
        public string Postcode { get; set; }
        public string Country { get; set; }
        /// <summary>
        /// Every posting method inserts an empty string here, so it is only non-empty if the row is
        /// changed elsewhere.
        /// </summary>
        public string TaxNumber { get; set; }
        /// <summary>
        /// Net total stored on the header. Posting takes it from the invoiceNet argument, not from
        /// summing the lines.
        /// </summary>
        public decimal NetValue { get; set; }
        public decimal Tax1 { get; set; }
        public decimal Tax2 { get; set; }
        /// <summary>
        /// Written-off amount. A non-zero value also makes posting create a separate negative
        /// write-off live transaction.
        /// </summary>
        public decimal WriteOff { get; set; }
        /// <summary>
        /// Posting stores the sales code here a second time, alongside the SalesCode column.
        /// </summary>
        public string Accounts_SalesCode { get; set; }
        /// <summary>
        /// Posting fills this from the defaultNominal argument.
        /// </summary>
        public string Accounts_Nominal { get; set; }
        /// <summary>
        /// Inserted as false. Export_Server sets it to true for every invoice it exports.
        /// </summary>
        public bool Exported { get; set; }
        /// <summary>
        /// Inserted as NULL. Export_Server stamps it with the current date and time when the
        /// invoice is exported.
        /// </summary>
        public DateTime? ExportedTimestamp { get; set; }
        public string TaxCode { get; set; }
        /// <summary>
        /// Chooses between the live tables and the _Draft tables. Set it before GetData or
        /// DeleteInvoice, because both branch on it.
        /// </summary>
        public bool Draft { get; set; }
        /// <summary>
        /// Read from the AllocationOption column. Only the draft header insert in
        /// PostInvoice3_Server writes that column, as its extra last value.
        /// </summary>
        public int DraftAllocationOption { get; set; }
        
        /// <summary>
        /// Filled by GetData. Its column aliases are Phase, Line, Name, Memo, Hours, Charge,
        /// TaxCode, TaxRate, Financial, TaxCharge and AllocationTransactionID. These are the same
        /// names the posting methods read from their invoiceLines table.
        /// </summary>
        public DataTable InvoiceLines { get; set; }

        /// <summary>
        /// Filled by GetData with every column of the allocation source for this invoice or draft.
        /// </summary>
        public DataTable InvoiceAllocations { get; set; }
        
        #endregion Properties

        #region Constructors

        /// <summary>
        /// Builds an instance without a connection argument. The static DeleteInvoice and
        /// ValidateDelete use this form.
        /// </summary>
        public Invoice() : base() { }

        /// <summary>
        /// Passes the cslData connection to the base class. Direct-mode code takes the company and
        /// user numbers from this.dc.
        /// </summary>
        public Invoice(cslData dc) : base(dc) { }

        #endregion Constructors

        #region Functions

        #region GetData
        
        /// <summary>
        /// Code whose SalesLedger balance DeleteInvoice reduces. GetData sets it to JobCode or
        /// ClientCode depending on the company costing type, so it is empty until GetData has run.
        /// </summary>
        public string MainCode { get; set; }
        
        /// <summary>
        /// Loads this invoice, or this draft, for the current Id and Draft. It returns false on any
        /// data error. In client mode it also returns false on an empty reply or an unfound record.
        /// In direct mode a missing row returns true with RecordFound left unchanged. An origin
        /// other than Client or Direct loads nothing and returns true.
        /// </summary>
        public bool GetData()
        {
            bool errors = false;

            switch (cslAppVars.CalledFrom)
            {
                #region Client

                case cslEnum.CallOriginEnum.Client:
                    // The web service picks the live or draft invoice from Draft and reports
                    // failure through the errors flag rather than an exception.
                    string serialisedInvoice = TpWs.GetInvoiceOrDraft(this.Id, this.Draft, ref errors);
                    if (errors)
                        return false;

                    if (string.IsNullOrEmpty(serialisedInvoice))
                        return false;

                    // The reply is deserialised into a separate object first, so this one is only
                    // overwritten once the record is known to exist.
                    Invoice invoice = Invoice.FromXml(serialisedInvoice);
                    if (!invoice.RecordFound)
                        return false;

                    // A class instance cannot pass this by ref, so it is boxed into a local object
                    // before CopyObject copies every value across from the deserialised copy.
                    object obj = this;
                    Tools.CslGeneral.CopyObject(invoice, ref obj);

                    break;

                #endregion Client
                #region Direct

                case cslEnum.CallOriginEnum.Direct:

                    // Live table names and the key column that links lines and allocations to
                    // their header.
                    string decodedInvoicesTable = "Invoices";
                    string decodedInvoiceLinesTable = "InvoiceLines";
                    string decodedInvoiceAllocationsTable = "InvoiceAllocations";
                    string decodedInvoiceIdentityField = "InvoiceID";

                    // Drafts keep their data in parallel tables. Allocations are read from a name
                    // ending in _V, while PostInvoice3_Server writes draft allocations to
                    // InvoiceAllocations_Draft.
                    if (Draft)
                    {
                        decodedInvoicesTable = "Invoices_Draft";
                        decodedInvoiceLinesTable = "InvoiceLines_Draft";
                        decodedInvoiceAllocationsTable = "InvoiceAllocations_Draft_V";
                        decodedInvoiceIdentityField = "InvoiceDraftID";
                    }

                    // The header is matched on company and numeric ID. TOP 1 keeps the result to a
                    // single row for the hashtable below.
                    StringBuilder sql = new StringBuilder(string.Format("SELECT TOP 1 * FROM {0} WHERE [csl_Company] = {1} AND [ID] = {2}",
                        decodedInvoicesTable,
                        this.dc.CompanyNumber.ToString(),
                        this.Id));

                    // Returns a column-name-to-value table for the row. A null result means no row
                    // matched, which the next check treats as success without marking RecordFound.
                    System.Collections.Hashtable records = this.dc.GetNameValueHashtable(sql.ToString(), ref errors);
                    if (errors)
                        return false;

                    if (records == null)
                        return true;

                    this.RecordFound = true;

                    // Several database columns map to differently named properties: Type becomes
                    // InvoiceType, SalesCode becomes ClientCode and CostCode becomes JobCode. The
                    // CNull conversions turn database nulls into the property types.
                    this.InvoiceType = records["Type"].CNullInt32();
                    this.InvoiceNumber = records["InvoiceNumber"].CNullString();
                    this.InvoiceDate = records["InvoiceDate"].CNullDate();
                    this.ClientCode = records["SalesCode"].CNullString();
                    this.JobCode = records["CostCode"].CNullString();
                    this.OrderReference = records["OrderReference"].CNullString();
                    this.PaymentTerms = records["PaymentTerms"].CNullString();
                    this.InvoiceMemo = records["InvoiceMemo"].CNullString();
                    this.DocumentID = records["DocumentID"].CNullInt32();
                    this.DateProduced = records["DateProduced"].CNullDate();
                    this.ProducedBy = records["ProducedBy"].CNullInt32();
                    this.InvoiceName = records["InvoiceName"].CNullString();
                    this.InvoiceContact = records["InvoiceContact"].CNullString();
                    this.Address1 = records["Address1"].CNullString();
                    this.Address2 = records["Address2"].CNullString();
                    this.Address3 = records["Address3"].CNullString();
                    this.PostTown = records["PostTown"].CNullString();
                    this.County = records["County"].CNullString();
                    this.Postcode = records["Postcode"].CNullString();
                    this.Country = records["Country"].CNullString();
                    this.TaxNumber = records["TaxNumber"].CNullString();
                    this.NetValue = records["NetValue"].CNullDecimal();
                    this.Tax1 = records["Tax1"].CNullDecimal();
                    this.Tax2 = records["Tax2"].CNullDecimal();
                    this.WriteOff = records["WriteOff"].CNullDecimal();
                    this.Accounts_SalesCode = records["Accounts_SalesCode"].CNullString();
                    this.Accounts_Nominal = records["Accounts_Nominal"].CNullString();
                    this.Exported = records["Exported"].CNullBool();
                    this.ExportedTimestamp = records["ExportedTimestamp"].CNullDate();
                    this.TaxCode = records["TaxCode"].CNullString();
                    this.DraftAllocationOption = records["AllocationOption"].CNullInt32();

                    //Need to know how we need to treat the code as either Job or Client code

                    TallyProCommon.TpCompany company = new TallyProCommon.TpCompany(this.dc) { Number = short.Parse(this.dc.CompanyNumber) };
                    // The company is loaded fresh on this connection to learn its costing type. If
                    // that load fails the method returns false, even though the header fields
                    // above are already filled in.
                    if (!company.GetData())
                        return false;

                    // Example: a commercial-costing company with CostCode J100 and SalesCode C01
                    // gives MainCode J100. Any other costing type gives C01.
                    if (company.CostingType == TpCompany.CostingTypes.Commercial)
                        this.MainCode = this.JobCode;
                    else
                        this.MainCode = this.ClientCode;

                    //Lines
                    StringBuilder sbLines = new StringBuilder();

                    // The two line queries differ only in the last column. Draft lines store an
                    // AllocationTransactionID per line, while live lines return NULL under the
                    // same name, so both produce a table of the same shape. TaxRate is always a
                    // zero decimal, and both Name and Financial come from Accounts_Nominal.
                    if (this.Draft)
                    {
                        sbLines.Append(string.Format("SELECT CAST([Phase] AS int) AS [Phase], CAST([LineOrder] AS int) AS [Line], [Accounts_Nominal] AS [Name], [Memo], [Hours], [NetValue] AS [Charge], [TaxCode], CAST(0 AS decimal(18,2)) AS [TaxRate], [Accounts_Nominal] AS [Financial], [Tax1] AS [TaxCharge], [AllocationTransactionID] FROM {0} WHERE [csl_Company] = {1} AND [{2}] = {3} ORDER BY [LineOrder]",
                            decodedInvoiceLinesTable,
                            this.dc.CompanyNumber,
                            decodedInvoiceIdentityField,
                            this.Id));
                    }
                    else
                    {
                        sbLines.Append(string.Format("SELECT CAST([Phase] AS int) AS [Phase], CAST([LineOrder] AS int) AS [Line], [Accounts_Nominal] AS [Name], [Memo], [Hours], [NetValue] AS [Charge], [TaxCode], CAST(0 AS decimal(18,2)) AS [TaxRate], [Accounts_Nominal] AS [Financial], [Tax1] AS [TaxCharge], NULL AS [AllocationTransactionID] FROM {0} WHERE [csl_Company] = {1} AND [{2}] = {3} ORDER BY [LineOrder]",
                        decodedInvoiceLinesTable,
                        this.dc.CompanyNumber,
                        decodedInvoiceIdentityField,
                        this.Id));
                    }

                    // The table name is set to the source table, InvoiceLines or
                    // InvoiceLines_Draft. On error the method returns before touching the table.
                    InvoiceLines = this.dc.GetDataTable(sbLines.ToString(), ref errors);
                    if (errors)
                        return false;
                    else
                        InvoiceLines.TableName = decodedInvoiceLinesTable;

                    //Allocations
                    StringBuilder sbAllocations = new StringBuilder(string.Format("SELECT * FROM {0} WHERE [csl_Company] = {1} AND [{2}] = {3}",
                        decodedInvoiceAllocationsTable,
                        this.dc.CompanyNumber,
                        decodedInvoiceIdentityField,
                        this.Id));
                    // Allocations are read with every column, from InvoiceAllocations or the draft
                    // allocation source chosen above.
                    InvoiceAllocations = this.dc.GetDataTable(sbAllocations.ToString(), ref errors);
                    if (errors)
                        return false;
                    else
                        InvoiceAllocations.TableName = decodedInvoiceAllocationsTable;

                    //End
                    break;

                #endregion Direct
                // Any other call origin falls through to return true without loading anything.
                default:
                    break;
            }

            return true;
        }

        #endregion GetData
        #region DeleteInvoice

        /// <summary>
        /// Loads then deletes the invoice with the given ID, using a fresh object so the caller's
        /// instances are untouched. It returns true only when both GetData and the instance
        /// DeleteInvoice succeed.
        /// </summary>
        public static bool DeleteInvoice(int id, bool draft)
        {
            //
            // Deletes the invoice for the given aregs
            //

            //Set up the business object within which to set about performing the deletion
            Invoice operation = new Invoice();
            // Draft must be set before GetData, because it picks both the tables read and the
            // delete path later taken.
            operation.Draft = draft;
            operation.Id = id;

            if (operation.GetData())
            {
                if (operation.DeleteInvoice())
                    return true;
            }
            return false;
        }

        #endregion DeleteInvoice
        #region ValidateDelete

        /// <summary>
        /// Adds user-facing reasons to validationErrors instead of returning a result, so the
        /// caller checks the collection's contents afterwards. Drafts return straight away with no
        /// messages. Live invoices are checked for the current year and the lockdown date (only
        /// when the company uses years and periods) and for allocated cash.
        /// </summary>
        public static void ValidateDelete(int id, bool draft, ref cslErrorCollection validationErrors)
        {
            if (draft)
                return;

            bool errors = false;

            // The GetData result is not checked. If loading fails, InvoiceNumber and InvoiceDate
            // keep their defaults for the tests below.
            Invoice operation = new Invoice() { Draft = draft, Id = id };
            operation.GetData();

            // This second object only exists to call GetInvoiceYear. It is passed the loaded
            // InvoiceNumber, not its own Id.
            Invoice invoice = new Invoice() { Id = id };
            if (AppVars.ThisTpApp.CurrentTpCompany.PeriodUsage == TpCompany.PeriodUsageEnum.UseYearsAndPeriods)
            {
                // GetInvoiceYear returns 0 when no matching sales transaction is found or the
                // query fails, so such an invoice also fails the comparison against the current
                // year.
                int invoiceYear = invoice.GetInvoiceYear(operation.InvoiceNumber, Convert.ToInt32(AppVars.ThisApp.CurrentUser.CompanyNumber), ref errors);
                if (invoiceYear != AppVars.ThisTpApp.CurrentTpCompany.YearNumber)
                {
                    // Returning here means a wrong-year invoice never reaches the lockdown or
                    // allocation checks, so only this one message is added.
                    validationErrors.Add("This invoice is not from current year, so cannot be deleted.");
                    return;
                }

                // The fallback date applies when the company's LockDownDate is not a valid date.
                // The comparison uses <=, so an invoice dated exactly on the lockdown date is also
                // refused.
                DateTime lockdownDate = new DateTime(2000, 1, 1);
                if (DateHelper.IsDate(AppVars.ThisTpApp.CurrentTpCompany.LockDownDate))
                    lockdownDate = Convert.ToDateTime(AppVars.ThisTpApp.CurrentTpCompany.LockDownDate);
                // This failure does not return, so the allocation check still runs and both
                // messages can end up in the collection.
                if (operation.InvoiceDate <= lockdownDate)
                    validationErrors.Add("This invoice is earlier than or equal to the latest locked period, so cannot be deleted.");
            }

            //If cash has already been allocated against the invoice it cannot be deleted.
            if (operation.TestForAllocation())
            {
                // This check runs for every non-draft invoice, whatever the company's period
                // usage. Its message is added after any lockdown message.
                validationErrors.Add("Cannot delete invoice - cash has been allocated");
                return;
            }

            return;
        }

        #endregion ValidateDelete
        #region GetMergeFields

        /// <summary>
        /// Builds the mail-merge field list offered for invoice documents. Each entry names a data
        /// group, a column, a caption and, for address fields, an extra true argument. The groups
        /// are Company, Invoice and InvoiceLines. The job fields appear only for commercial-costing
        /// companies.
        /// </summary>
        static public List<cslDocument.MergeField> GetMergeFields()
        {
            List<cslDocument.MergeField> fields = new List<cslDocument.MergeField>() { 
                new cslDocument.MergeField("Company", "Name", "Name" ), 
                new cslDocument.MergeField("Company", "Address1", "Address 1", true ), 
                new cslDocument.MergeField("Company", "Address2", "Address 2", true ), 
                new cslDocument.MergeField("Company", "Address3", "Address 3", true ), 
                new cslDocument.MergeField("Company", "PostTown", "Post Town", true ), 
                new cslDocument.MergeField("Company", "County", "County", true ), 
                new cslDocument.MergeField("Company", "PostCode", "Postcode", true ), 
                new cslDocument.MergeField("Company", "Country", "Country", true ), 
                new cslDocument.MergeField("Company", "Telephone", "Telephone" ), 
                new cslDocument.MergeField("Company", "Fax", "Fax" ), 
                new cslDocument.MergeField("Company", "Email", "Email" ), 
                new cslDocument.MergeField("Invoice", "InvoiceNumber", "Number" ), 
                new cslDocument.MergeField("Invoice", "InvoiceDate", "Date" ), 
                new cslDocument.MergeField("Invoice", "InvoiceType", "Type" ), 
                new cslDocument.MergeField("Invoice", "OrderReference", "Order Ref." ) };

            // Reads the application's current company rather than a connection, because this
            // static method has no instance or dc to query.
            if (TpCompany.CostingTypes.Commercial == AppVars.ThisTpApp.CurrentTpCompany.CostingType)
            {
                // Commercial costing adds the job code and job title before the client field.
                // Every other costing type offers only the client field.
                fields.Add(new cslDocument.MergeField("Invoice", "CostCode", "Job" ));
                fields.Add(new cslDocument.MergeField("Invoice", "SalesCode", "Client" ));
                fields.Add(new cslDocument.MergeField("Invoice", "CostTitle", "Job Title" ));
            }
            else
            {
                fields.Add(new cslDocument.MergeField("Invoice", "SalesCode", "Client" ));
            }

            // These Invoice-group names refer to columns of the header table returned by
            // GetMergeData. GrossValue, for example, is one of the columns that method formats,
            // and none of these names has to match an Invoice property.
            fields.Add(new cslDocument.MergeField("Invoice", "InvoiceContact", "Contact" ));
            fields.Add(new cslDocument.MergeField("Invoice", "InvoiceName", "Name" ));
            fields.Add(new cslDocument.MergeField("Invoice", "Address1", "Address 1", true ));
            fields.Add(new cslDocument.MergeField("Invoice", "Address2", "Address 2", true ));
            fields.Add(new cslDocument.MergeField("Invoice", "Address3", "Address 3", true ));
            fields.Add(new cslDocument.MergeField("Invoice", "PostTown", "PostTown", true ));
            fields.Add(new cslDocument.MergeField("Invoice", "County", "County", true ));
            fields.Add(new cslDocument.MergeField("Invoice", "PostCode", "Postcode", true ));
            fields.Add(new cslDocument.MergeField("Invoice", "Country", "Country", true ));
            fields.Add(new cslDocument.MergeField("Invoice", "VATNumber", "VAT Number" ));
            fields.Add(new cslDocument.MergeField("Invoice", "InvoiceMessage", "Message" ));
            fields.Add(new cslDocument.MergeField("Invoice", "NetValue", "Total Net" ));
            fields.Add(new cslDocument.MergeField("Invoice", "TaxCode", "TaxCode" ));
            fields.Add(new cslDocument.MergeField("Invoice", "Tax1", "VAT" ));
            fields.Add(new cslDocument.MergeField("Invoice", "Tax2", "Tax2" ));
            fields.Add(new cslDocument.MergeField("Invoice", "GrossValue", "Total Gross" ));
            fields.Add(new cslDocument.MergeField("Invoice", "Reference", "Client Ref." ));

            // Line fields refer to the second table of the merge data, the per-line rows.
            fields.Add(new cslDocument.MergeField("InvoiceLines", "Memo", "Memo" ));
            fields.Add(new cslDocument.MergeField("InvoiceLines", "Hours", "Hours" ));
            fields.Add(new cslDocument.MergeField("InvoiceLines", "NetValue", "Total Net" ));
            fields.Add(new cslDocument.MergeField("InvoiceLines", "TaxCode", "TaxCode" ));
            fields.Add(new cslDocument.MergeField("InvoiceLines", "Tax1", "VAT" ));
            fields.Add(new cslDocument.MergeField("InvoiceLines", "Tax2", "Tax2" ));
            fields.Add(new cslDocument.MergeField("InvoiceLines", "GrossValue", "Total Gross" ));

            // List.Sort uses MergeField's own comparison, so the returned order comes from that
            // comparison, not from the order of the Add calls above. It throws if MergeField
            // provides no default comparison.
            fields.Sort();
            return fields;
        }

        #endregion GetMergeFields
        #region GetMergeData

        /// <summary>
        /// Returns the data for merging an invoice document. Table 0 holds the single header row
        /// and table 1 holds the lines ordered by ID. A client sends this object's XML to the web
        /// service. Any origin other than Client or Direct returns null.
        /// </summary>
        public DataSet GetMergeData(ref bool errors)
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.Client:

                    return TpWs.GetInvoiceMergeData(this.ToXml(), ref errors);

                case cslEnum.CallOriginEnum.Direct:

                    string[] queries = new string[2];
                    // Adds a label column under the name InvoiceType: Type 2 gives CREDIT NOTE and
                    // every other type gives INVOICE.
                    queries[0] = "SELECT TOP 1 *, CASE WHEN Type = 2 THEN 'CREDIT NOTE' ELSE 'INVOICE' END AS [InvoiceType] FROM [Invoices_StandardDocument_V] WHERE csl_Company = " + this.dc.CompanyNumber + " AND ID = " + this.Id.ToString();
                    // Lines are ordered by their ID. Posting gives each line the next ID in turn,
                    // so this follows the order in which the lines were inserted.
                    queries[1] = "SELECT * FROM InvoiceLines_StandardDocument_V WHERE csl_Company = " + this.dc.CompanyNumber + " AND InvoiceID = " + this.Id.ToString() + " ORDER BY ID";

                    DataSet result = this.dc.GetMultiTableDataSet(queries, ref errors);

                    //Currency value formatting
                    TallyProCommon.TpCompany company = new TallyProCommon.TpCompany(this.dc) { Number = short.Parse(this.dc.CompanyNumber) };
                    // The company's document currency format decides whether the money columns are
                    // rewritten as text. If that format is empty, every value is returned
                    // unformatted.
                    company.GetData();
                    //Overwrite the existing columns with the formatted values
                    if (!string.IsNullOrEmpty(company.DocumentCurrencyFormat))
                    {
                        // The ReadOnly flags are cleared first so the formatted values can be
                        // assigned back into the rows.
                        result.Tables[0].Columns["NetValue"].ReadOnly = false;
                        result.Tables[0].Columns["Tax1"].ReadOnly = false;
                        result.Tables[0].Columns["Tax2"].ReadOnly = false;
                        result.Tables[0].Columns["GrossValue"].ReadOnly = false;

                        // A value is replaced only when its current text parses as a decimal.
                        // Example: with the format #,##0.00 under a culture that groups with
                        // commas, a NetValue of 1234.5 becomes the text 1,234.50.
                        foreach (DataRow dr in result.Tables[0].Rows)
                        {
                            decimal testResult = 0;
                            if (Decimal.TryParse(Convert.ToString(dr["NetValue"]), out testResult))
                                dr["NetValue"] = Microsoft.VisualBasic.Strings.Format(Convert.ToDecimal(dr["NetValue"]), company.DocumentCurrencyFormat);

                            if (Decimal.TryParse(Convert.ToString(dr["Tax1"]), out testResult))
                                dr["Tax1"] = Microsoft.VisualBasic.Strings.Format(Convert.ToDecimal(dr["Tax1"]), company.DocumentCurrencyFormat);
                            if (Decimal.TryParse(Convert.ToString(dr["Tax2"]), out testResult))
                                dr["Tax2"] = Microsoft.VisualBasic.Strings.Format(Convert.ToDecimal(dr["Tax2"]), company.DocumentCurrencyFormat);

                            if (Decimal.TryParse(Convert.ToString(dr["GrossValue"]), out testResult))
                                dr["GrossValue"] = Microsoft.VisualBasic.Strings.Format(Convert.ToDecimal(dr["GrossValue"]), company.DocumentCurrencyFormat);
                        }

                        result.Tables[1].Columns["NetValue"].ReadOnly = false;
                        result.Tables[1].Columns["Tax1"].ReadOnly = false;
                        result.Tables[1].Columns["Tax2"].ReadOnly = false;
                        result.Tables[1].Columns["GrossValue"].ReadOnly = false;

                        // Line rows get the same treatment, but a database null is also checked
                        // explicitly, so null money values on a line are left as they are.
                        foreach (DataRow dr in result.Tables[1].Rows)
                        {
                            decimal testResult = 0;
                            if (!Convert.IsDBNull(dr["NetValue"]) && Decimal.TryParse(Convert.ToString(dr["NetValue"]), out testResult))
                                dr["NetValue"] = Microsoft.VisualBasic.Strings.Format(Convert.ToDecimal(dr["NetValue"]), company.DocumentCurrencyFormat);

                            if (!Convert.IsDBNull(dr["Tax1"]) && Decimal.TryParse(Convert.ToString(dr["Tax1"]), out testResult))
                                dr["Tax1"] = Microsoft.VisualBasic.Strings.Format(Convert.ToDecimal(dr["Tax1"]), company.DocumentCurrencyFormat);
                            if (!Convert.IsDBNull(dr["Tax2"]) && Decimal.TryParse(Convert.ToString(dr["Tax2"]), out testResult))
                                dr["Tax2"] = Microsoft.VisualBasic.Strings.Format(Convert.ToDecimal(dr["Tax2"]), company.DocumentCurrencyFormat);

                            if (!Convert.IsDBNull(dr["GrossValue"]) && Decimal.TryParse(Convert.ToString(dr["GrossValue"]), out testResult))
                                dr["GrossValue"] = Microsoft.VisualBasic.Strings.Format(Convert.ToDecimal(dr["GrossValue"]), company.DocumentCurrencyFormat);
                        }
                    }

                    return result;

                default:
                    break;
            }

            return null;
        }

        #endregion GetMergeData
        #region IsExported
        
        /// <summary>
        /// Convenience overload that discards the error flag, so a failed lookup cannot be told
        /// apart from an invoice that is not exported.
        /// </summary>
        public bool IsExported(string invoiceId)
        {
            bool errors = false;
            return this.IsExported(invoiceId, ref errors);
        }

        /// <summary>
        /// Looks up the Exported flag for the given ID string rather than this object's Id. A null
        /// flag reads as 0, and a missing row gives a null scalar that Convert.ToBoolean turns into
        /// false. Any origin other than Client or Direct returns true.
        /// </summary>
        public bool IsExported(string invoiceId, ref bool errors)
        {

            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.Client:

                    return TpWs.IsExported(this.ToXml(), invoiceId, ref errors);

                case cslEnum.CallOriginEnum.Direct:

                    string sql = "SELECT TOP 1 ISNULL(Exported, 0) FROM Invoices WHERE csl_Company = " + this.dc.CompanyNumber + " AND ID = " + CslData.MakeNum(invoiceId);
                    return Convert.ToBoolean(this.dc.GetScalarValue(sql, ref errors));

                default:
                    break;
            }

            return true;
        }

        #endregion IsExported
        #region GetInvoiceYear

        /// <summary>
        /// Returns the accounting year (tYear) of the invoice's sales posting. It finds the first
        /// live transaction with reference INV~ plus invoiceId, source SI and ledger S. Example:
        /// invoiceId 1042 is looked up as INV~1042. A missing row, a null year, a query error or an
        /// unknown origin all give 0.
        /// </summary>
        public int GetInvoiceYear(string invoiceId, int companyNumber, ref bool errors)
        {

            switch (cslAppVars.CalledFrom)
            {
                #region Client

                case cslEnum.CallOriginEnum.Client:

                    return TpWs.GetInvoiceYear(this.ToXml(), invoiceId, companyNumber, ref errors);

                #endregion Client
                #region Direct

                case cslEnum.CallOriginEnum.Direct:

                    string sql = "SELECT TOP 1 ISNULL(tYear, 0) FROM TransactionsLive WHERE csl_Company = " + CslData.MakeNum(companyNumber) + " AND tReference = " + CslData.MakeStr("INV~" + invoiceId) + " AND tsource = 'SI' and tledger = 'S'";
                    // Convert.ToInt32 turns a null scalar from a missing row into 0. The errors
                    // check then makes sure a failed query also returns 0.
                    int result = Convert.ToInt32(this.dc.GetScalarValue(sql, ref errors));
                    if (errors)
                        return 0;
                    else
                        return result;

                #endregion Direct
                default:
                    break;
            }

            return 0;
        }

        #endregion GetInvoiceYear
        #region Invoices

        #region Post Invoice

        /// <summary>
        /// Posts a live invoice in direct mode. The name and address come from the Client record
        /// for salesCode, not from the arguments. The header, lines, allocations, ledger or live
        /// transactions, write-off and consolidation all share one transaction. batchNumber and
        /// invoiceNumber are in-and-out values: zero or empty asks the method to assign them.
        /// </summary>
        public bool PostInvoice_Server(
            byte invoiceType,
            byte periodNumber,
            DateTime invoiceDate,
            string salesCode,
            string costCode,
            string orderReference,
            string paymentTerms,
            string invoiceMemo,
            int documentId,
            string invoiceContact,
            decimal invoiceNet,
            string invoiceTaxCode,
            decimal invoiceTax1,
            decimal invoiceTax2,
            decimal writeOff,
            string defaultNominal,
            string invoicingMemo,
            string consolidatedCostMemo,
            string consolidatedBillingMemo,
            string consolidatedWriteOffMemo,
            DataTable invoiceLines,
            string allocatedItems,
            ref int batchNumber,
            ref string invoiceNumber)
        {
            // The four cost totals start at zero and are filled by GetBalances only when
            // allocations exist. They then feed the single consolidation entry.
            bool errors = false;

            decimal costHours = 0;
            decimal costCost = 0;
            decimal costBilling = 0;
            decimal costWriteOffs = 0;

            List<InvoiceConsolidation> consolidated = new List<InvoiceConsolidation>();

            LiveTransaction liveTran = new LiveTransaction(this.dc);

            // Every write after Start goes through this transaction. Each failure below rolls it
            // back before returning false, so a partial invoice is never committed.
            cslDataTransaction dt = new cslDataTransaction(this.dc);

            //Need company object and get the applicable types
            TpCompany company = new TpCompany(this.dc);
            company.Number = Int16.Parse(this.dc.CompanyNumber);
            // The company and client are read before the transaction starts. If either fails to
            // load, the method returns false having written nothing.
            if (!company.GetData())
                return false;

            //Billing name and address come from the client
            Client client = new Client(this.dc);
            client.Code = salesCode;
            if (!client.GetData())
                return false;

            //If batch number not already set, establish
            if (batchNumber == 0)
                batchNumber = new LiveTransaction(this.dc).GetNextBatchNumber(company, (byte)TpDefault.BatchUsageEnum.StandardTransactions, periodNumber, ref errors);
            // This check only matters when a new batch was requested. A batch number passed in by
            // the caller leaves errors false. The assigned number goes back through the ref
            // parameter.
            if (errors)
                return false;

            dt.Start(ref errors); //Do with until committed
            if (errors)
                return false;

            //Get Invoice number
            string sql = "SELECT TOP 1 ID FROM Invoices WHERE csl_Company = " + this.dc.CompanyNumber + " ORDER BY ID DESC";
            // The next header ID is the company's highest Invoices ID plus one, and 1 when the
            // table is empty. Example: highest ID 57 gives 58. The invoice number defaults to the
            // same text only when the caller supplied none.
            object id = this.dc.GetScalarValue(sql, ref errors);
            int invoiceSequenceNumber = (id == null ? 1 : Convert.ToInt32(NumericHelper.Val(id.ToString()) + 1));
            if (string.IsNullOrEmpty(invoiceNumber))
                invoiceNumber = invoiceSequenceNumber.ToString();

            //Allocation reference
            string allocationReferenceCode = "INV~" + invoiceNumber;

            //Create order header in Invoice
            sql = "INSERT INTO Invoices VALUES (" + this.dc.CompanyNumber + ", " + invoiceSequenceNumber.ToString() + ", " + invoiceType.ToString() + ", " + CslData.MakeStr(invoiceNumber) + ", " +
                Convert.ToString(CslData.MakeDateTime(invoiceDate)) + ", " + CslData.MakeStr(salesCode) + ", " + CslData.MakeStr(costCode) + ", " + CslData.MakeStr(orderReference) + ", " +
                CslData.MakeStr(paymentTerms) + ", " + CslData.MakeStr(invoiceMemo) + ", " + documentId.ToString() + ", " + Convert.ToString(CslData.MakeDateTime(DateTime.Today)) + ", " +
                this.dc.UserNumber + ", " + CslData.MakeStr(client.Title) + ", " + CslData.MakeStr(invoiceContact) + ", " + CslData.MakeStr(client.Address1) + ", " +
                CslData.MakeStr(client.Address2) + ", " + CslData.MakeStr(client.Address3) + ", " + CslData.MakeStr(client.PostTown) + ", " +
                CslData.MakeStr(client.County) + ", " + CslData.MakeStr(client.PostCode) + ", " + CslData.MakeStr(client.Country) + ", " + CslData.MakeStr("") + ", " +
                CslData.MakeNum(invoiceNet) + ", " + CslData.MakeNum(invoiceTax1) + ", " + CslData.MakeNum(invoiceTax2) + ", " + CslData.MakeNum(writeOff) + ", " +
                CslData.MakeStr(salesCode) + ", " + CslData.MakeStr(defaultNominal) + ", " + CslData.MakeBool("False") + ", NULL, " + CslData.MakeStr(invoiceTaxCode) + ")";
            // The VALUES list is positional, so its order must match the Invoices column order
            // that GetData reads. It stores the client's Title as the invoice name, an empty tax
            // number, Exported false and a NULL export timestamp.
            dt.ExecuteSQLStatement(sql, ref errors);
            if (errors)
            {
                dt.RollBack();
                return false;
            }

            //Create invoice lines
            int idInvoiceLine = 0;
            // Each line gets LineOrder 1, 2, 3 and so on in row order. Its own ID is computed
            // inside the SQL batch as the company's highest line ID plus one. Charge, TaxCharge
            // and Financial are stored as NetValue, Tax1 and Accounts_Nominal, the reverse of
            // GetData's aliases.
            foreach (DataRow dr in invoiceLines.Rows)
            {
                idInvoiceLine++;

                sql = "DECLARE @Id int; SET @Id = ISNULL((SELECT TOP 1 ID FROM InvoiceLines WHERE csl_Company = " + this.dc.CompanyNumber + " ORDER BY ID DESC), 0) + 1; " +
                    "INSERT INTO InvoiceLines VALUES (" + this.dc.CompanyNumber + ", @Id, " + invoiceSequenceNumber.ToString() + ", " + idInvoiceLine.ToString() + ", " +
                    CslData.MakeStr(dr["Memo"]) + ", " + CslData.MakeNum(dr["Hours"]) + ", " + CslData.MakeNum(dr["Charge"]) + ", " + CslData.MakeNum(dr["TaxCharge"]) + ", " +
                    CslData.MakeNum(0) + ", " + CslData.MakeNum(0) + ", " + CslData.MakeStr(dr["Financial"]) + ", " +
                    CslData.MakeNum(dr["Phase"]) + ", " + CslData.MakeStr(dr["TaxCode"]) + ")";
                dt.ExecuteSQLStatement(sql, ref errors);
                if (errors)
                {
                    dt.RollBack();
                    return false;
                }
            }

            //Record the allocated items
            double percentageAllocated = 1.0;
            List<string> affectedMainCodes = new List<string>();

            if (!string.IsNullOrEmpty(allocatedItems))
            {
                // Trailing commas are trimmed so the split does not produce an empty last item.
                allocatedItems = allocatedItems.TrimEnd(",".ToCharArray());
                string[] allocatedItemsArray = allocatedItems.Split(",".ToCharArray());
                for (int i = 0; i <= allocatedItemsArray.GetUpperBound(0); i++)
                {
                    string[] thisAllocatedItemArray = allocatedItemsArray[i].Split("|".ToCharArray());

                    string allocationId = "";

                    if (thisAllocatedItemArray.Length == 1)
                    {
                        allocationId = thisAllocatedItemArray[0];
                    }
                    else if (thisAllocatedItemArray.Length > 1)
                    {
                        // With more than two pipe parts, only the last two are used, as percentage
                        // and transaction ID.
                        percentageAllocated = NumericHelper.Val(thisAllocatedItemArray[thisAllocatedItemArray.Length - 2]);
                        allocationId = thisAllocatedItemArray[thisAllocatedItemArray.Length - 1];
                    }

                    // Only IDs that convert to a value above zero are written. Anything else is
                    // skipped without raising an error.
                    int allocationTransactionId = allocationId.CNullInt32();
                    if (allocationTransactionId > 0)
                    {
                        allocationId = allocationTransactionId.ToString();
                        // An allocation row holds the company, the invoice ID, the literal 1, the
                        // transaction ID and the percentage.
                        sql = "INSERT INTO InvoiceAllocations VALUES (" + this.dc.CompanyNumber + ", " + invoiceSequenceNumber.ToString() + ", 1, " + allocationId + ", " + percentageAllocated.ToString() + ")";
                        dt.ExecuteSQLStatement(sql, ref errors);

                        if (errors)
                        {
                            dt.RollBack();
                            return false;
                        }

                        // Despite its name, this list holds the allocated transaction IDs. Those
                        // IDs are passed to GetBalances and ConsolidateCosts_Server.
                        affectedMainCodes.Add(allocationId);
                    }
                }
            }

            // When anything was allocated, the balances of those transactions under costCode are
            // read and this invoice is added on top. Example: allocated billing 200 and invoiceNet
            // 300 give a billing total of 500. Write-offs grow by writeOff the same way.
            if (affectedMainCodes.Count > 0)
            {
                MainCodeBase mainCode1 = new MainCodeBase(this.dc);
                mainCode1.Code = costCode;
                if (!mainCode1.GetBalances(ref costHours, ref costCost, ref costBilling, ref costWriteOffs, default(DateTime), default(DateTime), affectedMainCodes.ToArray()))
                {
                    dt.RollBack();
                    return false;
                }

                costBilling = costBilling + invoiceNet;
                costWriteOffs = costWriteOffs + writeOff;

                consolidated.Add(new InvoiceConsolidation(invoiceNumber, invoiceDate, costHours, costCost, costBilling, costWriteOffs, affectedMainCodes.ToArray()));
            }

            // With linked accounting, two postings share one transaction number: line order 0
            // against the sales control nominal and line order 1 against the default nominal.
            // Example: net 100 and tax 20 post 120 (tax 20) and then -100. The second posting is
            // marked consolidated only when allocations exist.
            if (company.LinkAccounting)
            {

                //Create corresponding transaction for Debit sales control and Credit cost code
                TallyProCommon.Models.Accounting accounting = new TallyProCommon.Models.Accounting(this.dc);
                int transactionNo = accounting.GetNextPostNumber(company.Number, company.YearNumber, periodNumber, batchNumber);
                if (!accounting.PostTransaction(company.YearNumber, periodNumber, batchNumber, transactionNo, 0, 0, Int16.Parse(this.dc.UserNumber), invoiceDate, "SI",
                    company.SalesControl, "S", salesCode, "", allocationReferenceCode,
                    Microsoft.VisualBasic.Strings.Left("Inv " + invoiceNumber + " - " + invoiceMemo, 100), invoiceNet + invoiceTax1, invoiceTax1,
                    0, 0, 0, 0, "1", company.TaxControl, (byte)TpDefault.TransactionConsolidationStatusEnum.NotConsolidated, ref dt))
                {
                    dt.RollBack();
                    return false;
                }

                if (!accounting.PostTransaction(company.YearNumber, periodNumber, batchNumber, transactionNo, 1, 0, Int16.Parse(this.dc.UserNumber), invoiceDate, "SI",
                    defaultNominal, "C", costCode, "", allocationReferenceCode,
                    Microsoft.VisualBasic.Strings.Left("Inv " + invoiceNumber + " - " + invoiceMemo, 100), (invoiceNet * -1), 0,
                    0, 0, 0, 0, "", company.TaxControl, (affectedMainCodes.Count > 0 ? (byte)TpDefault.TransactionConsolidationStatusEnum.Consolidated : (byte)TpDefault.TransactionConsolidationStatusEnum.NotConsolidated), ref dt))
                {
                    dt.RollBack();
                    return false;
                }

            }
            else
            {

                // Without linked accounting, a single live transaction books the negative net
                // against costCode. It is posted through the liveTran instance created earlier.
                LiveTransaction invoiceTran = new LiveTransaction(this.dc);
                invoiceTran.Source = LiveTransaction.TransSourceEnum.Invoice;
                invoiceTran.TransactionDate = invoiceDate;
                invoiceTran.UserPosting = Int16.Parse(this.dc.UserNumber);
                invoiceTran.MainCode = costCode;
                invoiceTran.Reference = allocationReferenceCode;
                invoiceTran.Memo = Microsoft.VisualBasic.Strings.Left("Inv " + invoiceNumber + " - " + invoiceMemo, 100);
                invoiceTran.Charge = invoiceNet * -1;

                if (affectedMainCodes.Count > 0)
                    invoiceTran.ConsolidationIndicator = 9; //1001 set onto the cost and allocated transaction for that allocation

                if (!liveTran.PostLiveTransaction(company, invoiceTran, batchNumber, ref dt))
                {
                    dt.RollBack();
                    return false;
                }
            }

            //Handle the write off
            if (writeOff != 0)
            {
                LiveTransaction liveTranWriteOff = new LiveTransaction(this.dc);
                liveTranWriteOff.Source = LiveTransaction.TransSourceEnum.WriteOff;
                liveTranWriteOff.TransactionDate = invoiceDate;
                liveTranWriteOff.UserPosting = Int16.Parse(this.dc.UserNumber);
                liveTranWriteOff.MainCode = costCode;
                liveTranWriteOff.Reference = allocationReferenceCode;
                liveTranWriteOff.Memo = Microsoft.VisualBasic.Strings.Left("Inv " + invoiceNumber + " - " + invoiceMemo, 100);
                liveTranWriteOff.Charge = (writeOff * -1);
                liveTranWriteOff.ConsolidationIndicator = 9; //1001 set onto the cost and allocated transaction for that allocation

                if (!liveTran.PostLiveTransaction(company, liveTranWriteOff, batchNumber, ref dt))
                {
                    dt.RollBack();
                    return false;
                }
            }

            //Update consolidation cost
            if (consolidated.Count > 0)
            {
                foreach (InvoiceConsolidation thisInvoice in consolidated)
                {
                    MainCodeBase mainCode2 = new MainCodeBase(this.dc);
                    mainCode2.Code = costCode;
                    string invoicingMemoDash = " - " + invoicingMemo + " " + thisInvoice.InvoiceNumber;
                    if (!mainCode2.ConsolidateCosts_Server(thisInvoice.Hours, thisInvoice.Cost, thisInvoice.Billing, thisInvoice.WriteOffs, allocationReferenceCode,
                        consolidatedCostMemo + invoicingMemoDash, consolidatedBillingMemo + invoicingMemoDash, consolidatedWriteOffMemo + invoicingMemoDash,
                        default(DateTime), default(DateTime), thisInvoice.Transactions, 0, thisInvoice.TransactionDate, company, batchNumber, ref dt))
                    {
                        dt.RollBack();
                        return false;
                    }
                }
            }

            //commit here
            dt.Commit(ref errors);
            if (errors) { return false; }

            return true;

        }

        /// <summary>
        /// Immutable record of one consolidation: the totals, the allocated transaction IDs, and
        /// the invoice number and date to post under.
        /// </summary>
        private struct InvoiceConsolidation
        {
            public string InvoiceNumber { get; }
            public decimal Hours { get; }
            public decimal Cost { get; }
            public decimal Billing { get; }
            public decimal WriteOffs { get; }
            public string[] Transactions { get; }
            public DateTime TransactionDate { get; }

            public InvoiceConsolidation(string invoiceNumber, DateTime transactionDate, decimal hours, decimal cost, decimal billing, decimal writeOffs, string[] transactions)
            {
                // Assigning a default instance zeroes every field first, so the struct is fully
                // assigned before the properties are set.
                this = new InvoiceConsolidation();
                this.InvoiceNumber = invoiceNumber;
                this.TransactionDate = transactionDate;
                this.Hours = hours;
                this.Cost = cost;
                this.Billing = billing;
                this.WriteOffs = writeOffs;
                this.Transactions = transactions;
            }
        }
        
        /// <summary>
        /// Client-side entry point that forwards everything to TpWs.PostPreviewInvoice. It adds
        /// four fixed memo texts in the same positions as the invoicingMemo and consolidated memo
        /// parameters of the _Server posting methods.
        /// </summary>
        public static bool PostPreviewInvoice(
            bool vatOnly,
            bool proforma,
            byte invoiceType,
            byte periodNumber,
            DateTime invoiceDate,
            string salesCode,
            string salesName,
            string address1,
            string address2,
            string address3,
            string postTown,
            string county,
            string postcode,
            string country,
            string costCode,
            string orderReference,
            string paymentTerms,
            string invoiceMemo,
            int documentId,
            string invoiceContact,
            decimal invoiceNet,
            string invoiceTaxCode,
            decimal invoiceTax1,
            decimal invoiceTax2,
            decimal writeOff,
            string defaultNominal,
            DataTable invoiceLines,
            string allocatedItems,
            ref int batchNumber,
            ref string invoiceNumber
            )
        {
            return TpWs.PostPreviewInvoice(
                vatOnly,
                proforma,
                invoiceType,
                periodNumber,
                invoiceDate,
                salesCode,
                salesName,
                address1,
                address2,
                address3,
                postTown,
                county,
                postcode,
                country,
                costCode,
                orderReference,
                paymentTerms,
                invoiceMemo,
                documentId,
                invoiceContact,
                invoiceNet,
                invoiceTaxCode,
                invoiceTax1,
                invoiceTax2,
                writeOff,
                defaultNominal,
                "Invoice",
                "Consolidated Cost",
                "Consolidated Billing",
                "Consolidated Write Off",
                invoiceLines,
                allocatedItems,
                ref batchNumber,
                ref invoiceNumber
                );
        }

        /// <summary>
        /// Same forwarding pattern as PostPreviewInvoice with the same four fixed memo texts. The
        /// batch and invoice numbers come back through the ref parameters.
        /// </summary>
        public static bool PostInvoice2(
            bool vatOnly,
            bool proforma,
            byte invoiceType,
            byte periodNumber,
            DateTime invoiceDate,
            string salesCode,
            string salesName,
            string address1,
            string address2,
            string address3,
            string postTown,
            string county,
            string postcode,
            string country,
            string costCode,
            string orderReference,
            string paymentTerms,
            string invoiceMemo,
            int documentId,
            string invoiceContact,
            decimal invoiceNet,
            string invoiceTaxCode,
            decimal invoiceTax1,
            decimal invoiceTax2,
            decimal writeOff,
            string defaultNominal,
            DataTable invoiceLines,
            string allocatedItems,
            ref int batchNumber,
            ref string invoiceNumber)
        {
            return TpWs.PostInvoice2(
                vatOnly,
                proforma,
                invoiceType,
                periodNumber,
                invoiceDate,
                salesCode,
                salesName,
                address1,
                address2,
                address3,
                postTown,
                county,
                postcode,
                country,
                costCode,
                orderReference,
                paymentTerms,
                invoiceMemo,
                documentId,
                invoiceContact,
                invoiceNet,
                invoiceTaxCode,
                invoiceTax1,
                invoiceTax2,
                writeOff,
                defaultNominal,
                "Invoice",
                "Consolidated Cost",
                "Consolidated Billing",
                "Consolidated Write Off",
                invoiceLines,
                allocatedItems,
                ref batchNumber,
                ref invoiceNumber
                );
        }

        /// <summary>
        /// Forwards to TpWs.PostInvoice3 with the draft flag, the existing draft ID to replace and
        /// the allocation option. The batch and invoice numbers are out parameters, filled only by
        /// the service's reply.
        /// </summary>
        public static bool PostInvoice3(
            bool vatOnly,
            bool proforma,
            byte invoiceType,
            byte periodNumber,
            DateTime invoiceDate,
            string salesCode,
            string salesName,
            string address1,
            string address2,
            string address3,
            string postTown,
            string county,
            string postcode,
            string country,
            string costCode,
            string orderReference,
            string paymentTerms,
            string invoiceMemo,
            int documentId,
            string invoiceContact,
            decimal invoiceNet,
            string invoiceTaxCode,
            decimal invoiceTax1,
            decimal invoiceTax2,
            decimal writeOff,
            string defaultNominal,
            DataTable invoiceLines,
            string allocatedItems,
            bool draft,
            int existingDraftId,
            int allocationOption,
            out int batchNumber,
            out string invoiceNumber)
        {
            return TpWs.PostInvoice3(
                vatOnly,
                proforma,
                invoiceType,
                periodNumber,
                invoiceDate,
                salesCode,
                salesName,
                address1,
                address2,
                address3,
                postTown,
                county,
                postcode,
                country,
                costCode,
                orderReference,
                paymentTerms,
                invoiceMemo,
                documentId,
                invoiceContact,
                invoiceNet,
                invoiceTaxCode,
                invoiceTax1,
                invoiceTax2,
                writeOff,
                defaultNominal,
                "Invoice",
                "Consolidated Cost",
                "Consolidated Billing",
                "Consolidated Write Off",
                invoiceLines,
                allocatedItems,
                draft,
                existingDraftId,
                allocationOption,
                out batchNumber,
                out invoiceNumber
                );
        }

        /// <summary>
        /// Writes only an invoice header and its lines in one transaction. There are no
        /// allocations, ledger postings, write-off or consolidation. The name and address come from
        /// the arguments, and the numbering follows the same highest-ID-plus-one rule as the other
        /// posting methods.
        /// </summary>
        public bool PostPreviewInvoice_Server(
            bool vatOnly,
            byte invoiceType,
            byte periodNumber,
            DateTime invoiceDate,
            string salesCode,
            string salesName,
            string address1,
            string address2,
            string address3,
            string postTown,
            string county,
            string postcode,
            string country,
            string costCode,
            string orderReference,
            string paymentTerms,
            string invoiceMemo,
            int documentId,
            string invoiceContact,
            decimal invoiceNet,
            string invoiceTaxCode,
            decimal invoiceTax1,
            decimal invoiceTax2,
            decimal writeOff,
            string defaultNominal,
            DataTable invoiceLines,
            ref int batchNumber,
            ref string invoiceNumber)
        {
            bool errors = false;

            cslDataTransaction dt = new cslDataTransaction(this.dc);

            //Need company object and get the applicable types
            TpCompany company = new TpCompany(this.dc);
            company.Number = Int16.Parse(this.dc.CompanyNumber);
            if (!company.GetData())
                return false;

            //If batch number not already set, establish
            if (batchNumber == 0)
                batchNumber = new LiveTransaction(this.dc).GetNextBatchNumber(company, (byte)TpDefault.BatchUsageEnum.StandardTransactions, periodNumber, ref errors);
            if (errors)
                return false;

            dt.Start(ref errors); //Do with until committed
            if (errors)
                return false;

            //Get Invoice number
            string sql = "SELECT TOP 1 ID FROM Invoices WHERE csl_Company = " + this.dc.CompanyNumber + " ORDER BY ID DESC";
            object id = this.dc.GetScalarValue(sql, ref errors);
            int invoiceSequenceNumber = (id == null ? 1 : Convert.ToInt32(NumericHelper.Val(id.ToString()) + 1));
            if (string.IsNullOrEmpty(invoiceNumber))
                invoiceNumber = invoiceSequenceNumber.ToString();

            //Create order header in Invoice
            sql = "INSERT INTO Invoices VALUES (" + this.dc.CompanyNumber + ", " + invoiceSequenceNumber.ToString() + ", " + invoiceType.ToString() + ", " + CslData.MakeStr(invoiceNumber) + ", " +
                Convert.ToString(CslData.MakeDateTime(invoiceDate)) + ", " + CslData.MakeStr(salesCode) + ", " + CslData.MakeStr(costCode) + ", " + CslData.MakeStr(orderReference) + ", " +
                CslData.MakeStr(paymentTerms) + ", " + CslData.MakeStr(invoiceMemo) + ", " + documentId.ToString() + ", " + Convert.ToString(CslData.MakeDateTime(DateTime.Today)) + ", " +
                this.dc.UserNumber + ", " + CslData.MakeStr(salesName) + ", " + CslData.MakeStr(invoiceContact) + ", " + CslData.MakeStr(address1) + ", " +
                CslData.MakeStr(address2) + ", " + CslData.MakeStr(address3) + ", " + CslData.MakeStr(postTown) + ", " +
                CslData.MakeStr(county) + ", " + CslData.MakeStr(postcode) + ", " + CslData.MakeStr(country) + ", " + CslData.MakeStr("") + ", " +
                CslData.MakeNum(invoiceNet) + ", " + CslData.MakeNum(invoiceTax1) + ", " + CslData.MakeNum(invoiceTax2) + ", " + CslData.MakeNum(writeOff) + ", " +
                CslData.MakeStr(salesCode) + ", " + CslData.MakeStr(defaultNominal) + ", " + CslData.MakeBool("False") + ", NULL, " + CslData.MakeStr(invoiceTaxCode) + ")";
            dt.ExecuteSQLStatement(sql, ref errors);
            if (errors)
            {
                dt.RollBack();
                return false;
            }

            //Create invoice lines
            int idInvoiceLine = 0;
            foreach (DataRow dr in invoiceLines.Rows)
            {
                idInvoiceLine++;

                // vatOnly zeroes Charge in the caller's own DataTable before the insert, so the
                // caller sees zero charges after the call returns.
                if (vatOnly)
                    dr["Charge"] = 0;

                sql = "DECLARE @Id int; SET @Id = ISNULL((SELECT TOP 1 ID FROM InvoiceLines WHERE csl_Company = " + this.dc.CompanyNumber + " ORDER BY ID DESC), 0) + 1; " +
                    "INSERT INTO InvoiceLines VALUES (" + this.dc.CompanyNumber + ", @Id, " + invoiceSequenceNumber.ToString() + ", " + idInvoiceLine.ToString() + ", " +
                    CslData.MakeStr(dr["Memo"]) + ", " + CslData.MakeNum(dr["Hours"]) + ", " + CslData.MakeNum(dr["Charge"]) + ", " + CslData.MakeNum(dr["TaxCharge"]) + ", " +
                    CslData.MakeNum(0) + ", " + CslData.MakeNum(0) + ", " + CslData.MakeStr(dr["Financial"]) + ", " +
                    CslData.MakeNum(dr["Phase"]) + ", " + CslData.MakeStr(dr["TaxCode"]) + ")";
                dt.ExecuteSQLStatement(sql, ref errors);
                if (errors)
                {
                    dt.RollBack();
                    return false;
                }
            }

            dt.Commit(ref errors);
            if (errors) { return false; }

            return true;
        }

        //Posting function Client/Server Side
        public bool PostInvoice_Server2(
            bool vatOnly,
            bool proforma,
            byte invoiceType,
            byte periodNumber,
            DateTime invoiceDate,
            string salesCode,
            string salesName,
            string address1,
            string address2,
            string address3,
            string postTown,
            string county,
            string postcode,
            string country,
            string costCode,
            string orderReference,
            string paymentTerms,
            string invoiceMemo,
            int documentId,
            string invoiceContact,
            decimal invoiceNet,
            string invoiceTaxCode,
            decimal invoiceTax1,
            decimal invoiceTax2,
            decimal writeOff,
            string defaultNominal,
            string invoicingMemo,
            string consolidatedCostMemo,
            string consolidatedBillingMemo,
            string consolidatedWriteOffMemo,
            DataTable invoiceLines,
            string allocatedItems,
            ref int batchNumber,
            ref string invoiceNumber)
        {
            bool errors = false;

            decimal costHours = 0;
            decimal costCost = 0;
            decimal costBilling = 0;
            decimal costWriteOffs = 0;

            List<InvoiceConsolidation> consolidated = new List<InvoiceConsolidation>();

            LiveTransaction liveTran = new LiveTransaction(this.dc);

            cslDataTransaction dt = new cslDataTransaction(this.dc);

            // Multiplier applied to the accounting amounts: 1 for an ordinary invoice, and -1 once
            // the invoice type is above 1.
            int accountingLedgerMemberCode = 1;

            //Need company object and get the applicable types
            TpCompany company = new TpCompany(this.dc);
            company.Number = Int16.Parse(this.dc.CompanyNumber);
            if (!company.GetData())
                return false;

            //If batch number not already set, establish
            if (batchNumber == 0)
                batchNumber = new LiveTransaction(this.dc).GetNextBatchNumber(company, (byte)TpDefault.BatchUsageEnum.StandardTransactions, periodNumber, ref errors);
            if (errors)
                return false;

            dt.Start(ref errors); //Do with until committed
            if (errors)
                return false;

            //Get Invoice number
            string sql = "SELECT TOP 1 ID FROM Invoices WHERE csl_Company = " + this.dc.CompanyNumber + " ORDER BY ID DESC";
            object id = this.dc.GetScalarValue(sql, ref errors);
            int invoiceSequenceNumber = (id == null ? 1 : Convert.ToInt32(NumericHelper.Val(id.ToString()) + 1));
            if (string.IsNullOrEmpty(invoiceNumber))
                invoiceNumber = invoiceSequenceNumber.ToString();

            //Allocation reference
            string allocationReferenceCode = "INV~" + invoiceNumber;

            //Create order header in Invoice
            sql = "INSERT INTO Invoices VALUES (" + this.dc.CompanyNumber + ", " + invoiceSequenceNumber.ToString() + ", " + invoiceType.ToString() + ", " + CslData.MakeStr(invoiceNumber) + ", " +
                Convert.ToString(CslData.MakeDateTime(invoiceDate)) + ", " + CslData.MakeStr(salesCode) + ", " + CslData.MakeStr(costCode) + ", " + CslData.MakeStr(orderReference) + ", " +
                CslData.MakeStr(paymentTerms) + ", " + CslData.MakeStr(invoiceMemo) + ", " + documentId.ToString() + ", " + Convert.ToString(CslData.MakeDateTime(DateTime.Today)) + ", " +
                this.dc.UserNumber + ", " + CslData.MakeStr(salesName) + ", " + CslData.MakeStr(invoiceContact) + ", " + CslData.MakeStr(address1) + ", " +
                CslData.MakeStr(address2) + ", " + CslData.MakeStr(address3) + ", " + CslData.MakeStr(postTown) + ", " +
                CslData.MakeStr(county) + ", " + CslData.MakeStr(postcode) + ", " + CslData.MakeStr(country) + ", " + CslData.MakeStr("") + ", " +
                CslData.MakeNum(invoiceNet) + ", " + CslData.MakeNum(invoiceTax1) + ", " + CslData.MakeNum(invoiceTax2) + ", " + CslData.MakeNum(writeOff) + ", " +
                CslData.MakeStr(salesCode) + ", " + CslData.MakeStr(defaultNominal) + ", " + CslData.MakeBool("False") + ", NULL, " + CslData.MakeStr(invoiceTaxCode) + ")";
            dt.ExecuteSQLStatement(sql, ref errors);
            if (errors)
            {
                dt.RollBack();
                return false;
            }

            //Create invoice lines
            int idInvoiceLine = 0;
            foreach (DataRow dr in invoiceLines.Rows)
            {
                idInvoiceLine++;

                if (vatOnly)
                    dr["Charge"] = 0;

                sql = "DECLARE @Id int; SET @Id = ISNULL((SELECT TOP 1 ID FROM InvoiceLines WHERE csl_Company = " + this.dc.CompanyNumber + " ORDER BY ID DESC), 0) + 1; " +
                    "INSERT INTO InvoiceLines VALUES (" + this.dc.CompanyNumber + ", @Id, " + invoiceSequenceNumber.ToString() + ", " + idInvoiceLine.ToString() + ", " +
                    CslData.MakeStr(dr["Memo"]) + ", " + CslData.MakeNum(dr["Hours"]) + ", " + CslData.MakeNum(dr["Charge"]) + ", " + CslData.MakeNum(dr["TaxCharge"]) + ", " +
                    CslData.MakeNum(0) + ", " + CslData.MakeNum(0) + ", " + CslData.MakeStr(dr["Financial"]) + ", " +
                    CslData.MakeNum(dr["Phase"]) + ", " + CslData.MakeStr(dr["TaxCode"]) + ")";
                dt.ExecuteSQLStatement(sql, ref errors);
                if (errors)
                {
                    dt.RollBack();
                    return false;
                }
            }

            //Record the allocated items
            double percentageAllocated = 1.0;
            List<string> affectedMainCodes = new List<string>();

            if (!string.IsNullOrEmpty(allocatedItems))
            {
                allocatedItems = allocatedItems.TrimEnd(",".ToCharArray());
                string[] allocatedItemsArray = allocatedItems.Split(",".ToCharArray());
                for (int i = 0; i <= allocatedItemsArray.GetUpperBound(0); i++)
                {
                    string[] thisAllocatedItemArray = allocatedItemsArray[i].Split("|".ToCharArray());

                    string allocationId = "";

                    if (thisAllocatedItemArray.Length == 1)
                    {
                        allocationId = thisAllocatedItemArray[0];
                    }
                    else if (thisAllocatedItemArray.Length > 1)
                    {
                        percentageAllocated = NumericHelper.Val(thisAllocatedItemArray[thisAllocatedItemArray.Length - 2]);
                        allocationId = thisAllocatedItemArray[thisAllocatedItemArray.Length - 1];
                    }

                    int allocationTransactionId = allocationId.CNullInt32();
                    if (allocationTransactionId > 0)
                    {
                        allocationId = allocationTransactionId.ToString();
                        sql = "INSERT INTO InvoiceAllocations VALUES (" + this.dc.CompanyNumber + ", " + invoiceSequenceNumber.ToString() + ", 1, " + allocationId + ", " + percentageAllocated.ToString() + ")";
                        dt.ExecuteSQLStatement(sql, ref errors);

                        if (errors)
                        {
                            dt.RollBack();
                            return false;
                        }

                        affectedMainCodes.Add(allocationId);
                    }
                }
            }

            if (affectedMainCodes.Count > 0)
            {
                MainCodeBase mainCode1 = new MainCodeBase(this.dc);
                mainCode1.Code = costCode;
                if (!mainCode1.GetBalances(ref costHours, ref costCost, ref costBilling, ref costWriteOffs, default(DateTime), default(DateTime), affectedMainCodes.ToArray()))
                {
                    dt.RollBack();
                    return false;
                }

                costBilling = costBilling + invoiceNet;
                costWriteOffs = costWriteOffs + writeOff;

                consolidated.Add(new InvoiceConsolidation(invoiceNumber, invoiceDate, costHours, costCost, costBilling, costWriteOffs, affectedMainCodes.ToArray()));
            }

            if (company.LinkAccounting)
            {

                // A proforma invoice with linked accounting posts nothing to the accounts and no
                // live transaction either, because that posting lives in the else branch. The
                // write-off and consolidation below still run.
                if (!proforma)
                {
                    //Calculate the posting direction and ledger values
                    if (invoiceType > 1)
                        accountingLedgerMemberCode = -1;

                    //Create corresponding transaction for Debit sales control and Credit cost code
                    TallyProCommon.Models.Accounting accounting = new TallyProCommon.Models.Accounting(this.dc);
                    int transactionNo = accounting.GetNextPostNumber(company.Number, company.YearNumber, periodNumber, batchNumber);
                    int postLineOrder = 0;

                    // Sales control posting at line order 0. Example for type 1: net 100 and tax
                    // 20 give 120. For type 2 the same figures give -120 with tax -20.
                    if (!accounting.PostTransaction(company.YearNumber, periodNumber, batchNumber, transactionNo, postLineOrder, 0, Int16.Parse(this.dc.UserNumber), invoiceDate, "SI",
                        company.SalesControl, "S", salesCode, "", allocationReferenceCode,
                        Microsoft.VisualBasic.Strings.Left("Inv " + invoiceNumber + " - " + invoiceMemo, 100), (invoiceNet + invoiceTax1) * accountingLedgerMemberCode, invoiceTax1 * accountingLedgerMemberCode,
                        0, 0, 0, 0, "1", company.TaxControl, (byte)TpDefault.TransactionConsolidationStatusEnum.NotConsolidated, ref dt))
                    {
                        dt.RollBack();
                        return false;
                    }

                    //Post each invoice line against its financial code
                    byte lineConsstatus = (affectedMainCodes.Count > 0 ? (byte)TpDefault.TransactionConsolidationStatusEnum.Consolidated : (byte)TpDefault.TransactionConsolidationStatusEnum.NotConsolidated);
                    // Lines with zero value are skipped unless vatOnly is set. Under vatOnly every
                    // Charge was zeroed earlier, so every line posts a zero amount. postLineOrder
                    // numbers the postings from 1 upwards.
                    foreach (DataRow dr in invoiceLines.Rows)
                    {
                        decimal lineValue = dr["Charge"].CNullDecimal() * accountingLedgerMemberCode;
                        if (lineValue != 0 || vatOnly)
                        {
                            postLineOrder++;
                            // Without a cost code the line posts to ledger N with an empty main
                            // code. Otherwise it posts to ledger C against costCode. Both use the
                            // line's Financial nominal and the negated line value.
                            if (string.IsNullOrEmpty(costCode))
                            {
                                if (!accounting.PostTransaction(company.YearNumber, periodNumber, batchNumber, transactionNo, postLineOrder, 0, Int16.Parse(this.dc.UserNumber), invoiceDate, "SI",
                                        dr["Financial"].ToString(), "N", "", "", allocationReferenceCode,
                                        Microsoft.VisualBasic.Strings.Left("Inv " + invoiceNumber + " - " + invoiceMemo, 100), (lineValue * -1), 0,
                                        0, 0, 0, 0, "0", company.TaxControl, lineConsstatus, ref dt))
                                {
                                    dt.RollBack();
                                    return false;
                                }
                            }
                            else
                            {
                                if (!accounting.PostTransaction(company.YearNumber, periodNumber, batchNumber, transactionNo, postLineOrder, 0, Int16.Parse(this.dc.UserNumber), invoiceDate, "SI",
                                        dr["Financial"].ToString(), "C", costCode, "", allocationReferenceCode,
                                        Microsoft.VisualBasic.Strings.Left("Inv " + invoiceNumber + " - " + invoiceMemo, 100), (lineValue * -1), 0,
                                        0, 0, 0, 0, "0", company.TaxControl, lineConsstatus, ref dt))
                                {
                                    dt.RollBack();
                                    return false;
                                }
                            }
                        }
                    }

                    // Tax goes to the tax control nominal after the lines. Example for type 1: 120
                    // minus 100 in lines minus 20 tax balances to zero. Type 2 gives -120, +100
                    // and +20.
                    if (invoiceTax1 != 0)
                    {
                        postLineOrder++;
                        if (!accounting.PostTransaction(company.YearNumber, periodNumber, batchNumber, transactionNo, postLineOrder, 0, Int16.Parse(this.dc.UserNumber), invoiceDate, "SI",
                        company.TaxControl, "N", "", "", allocationReferenceCode,
                        Microsoft.VisualBasic.Strings.Left("Inv " + invoiceNumber + " - " + invoiceMemo, 100), (invoiceTax1 * -1) * accountingLedgerMemberCode, 0,
                        0, 0, 0, 0, "0", company.TaxControl, (byte)TpDefault.TransactionConsolidationStatusEnum.NotConsolidated, ref dt))
                        {
                            dt.RollBack();
                            return false;
                        }
                    }
                }
            }
            else
            {
                // This path fills and posts the liveTran instance itself, rather than a separate
                // transaction object as PostInvoice_Server does.
                liveTran.Source = LiveTransaction.TransSourceEnum.Invoice;
                liveTran.TransactionDate = invoiceDate;
                liveTran.UserPosting = Int16.Parse(this.dc.UserNumber);
                liveTran.MainCode = costCode;
                liveTran.Reference = allocationReferenceCode;
                liveTran.Memo = Microsoft.VisualBasic.Strings.Left("Inv " + invoiceNumber + " - " + invoiceMemo, 100);
                liveTran.Charge = invoiceNet * -1;

                if (affectedMainCodes.Count > 0)
                    liveTran.ConsolidationIndicator = 9; //1001 set onto the cost and allocated transaction for that allocation

                if (!liveTran.PostLiveTransaction(company, liveTran, batchNumber, ref dt))
                {
                    dt.RollBack();
                    return false;
                }
            }

            //Handle the write off
            if (writeOff != 0)
            {
                LiveTransaction liveTranWriteOff = new LiveTransaction(this.dc);
                liveTranWriteOff.Source = LiveTransaction.TransSourceEnum.WriteOff;
                liveTranWriteOff.TransactionDate = invoiceDate;
                liveTranWriteOff.UserPosting = Int16.Parse(this.dc.UserNumber);
                liveTranWriteOff.MainCode = costCode;
                liveTranWriteOff.Reference = allocationReferenceCode;
                liveTranWriteOff.Memo = Microsoft.VisualBasic.Strings.Left("Inv " + invoiceNumber + " - " + invoiceMemo, 100);
                liveTranWriteOff.Charge = (writeOff * -1);
                liveTranWriteOff.ConsolidationIndicator = 9; //1001 set onto the cost and allocated transaction for that allocation

                if (!liveTran.PostLiveTransaction(company, liveTranWriteOff, batchNumber, ref dt))
                {
                    dt.RollBack();
                    return false;
                }
            }

            //Update consolidation cost
            if (consolidated.Count > 0)
            {
                foreach (InvoiceConsolidation thisInvoice in consolidated)
                {
                    MainCodeBase mainCode2 = new MainCodeBase(this.dc);
                    mainCode2.Code = costCode;
                    string invoicingMemoDash = " - " + invoicingMemo + " " + thisInvoice.InvoiceNumber;
                    if (!mainCode2.ConsolidateCosts_Server(thisInvoice.Hours, thisInvoice.Cost, thisInvoice.Billing, thisInvoice.WriteOffs, allocationReferenceCode,
                        consolidatedCostMemo + invoicingMemoDash, consolidatedBillingMemo + invoicingMemoDash, consolidatedWriteOffMemo + invoicingMemoDash,
                        default(DateTime), default(DateTime), thisInvoice.Transactions, 0, thisInvoice.TransactionDate, company, batchNumber, ref dt))
                    {
                        dt.RollBack();
                        return false;
                    }
                }
            }

            //commit here
            dt.Commit(ref errors);
            if (errors) { return false; }

            return true;
        }

        /// <summary>
        /// Posts either a live invoice or a draft. For a live invoice a new batch is always
        /// allocated and the number is always generated. Any existing draft named by
        /// existingDraftId is deleted in the same transaction. A draft stops after its header,
        /// lines and allocations are written.
        /// </summary>
        public bool PostInvoice3_Server(
            bool vatOnly,
            bool proforma,
            byte invoiceType,
            byte periodNumber,
            DateTime invoiceDate,
            string salesCode,
            string salesName,
            string address1,
            string address2,
            string address3,
            string postTown,
            string county,
            string postcode,
            string country,
            string costCode,
            string orderReference,
            string paymentTerms,
            string invoiceMemo,
            int documentId,
            string invoiceContact,
            decimal invoiceNet,
            string invoiceTaxCode,
            decimal invoiceTax1,
            decimal invoiceTax2,
            decimal writeOff,
            string defaultNominal,
            string invoicingMemo,
            string consolidatedCostMemo,
            string consolidatedBillingMemo,
            string consolidatedWriteOffMemo,
            DataTable invoiceLines,
            string allocatedItems,
            bool draft,
            int existingDraftId,
            int allocationOption,
            out int batchNumber,
            out string invoiceNumber)
        {
            bool errors = false;

            decimal costHours = 0;
            decimal costCost = 0;
            decimal costBilling = 0;
            decimal costWriteOffs = 0;

            List<InvoiceConsolidation> consolidated = new List<InvoiceConsolidation>();

            LiveTransaction liveTran = new LiveTransaction(this.dc);

            cslDataTransaction dt = new cslDataTransaction(this.dc);

            // The out parameters start cleared, so the checks below always request a new batch for
            // live invoices and always generate the number. Drafts return with batch number 0.
            batchNumber = 0;
            invoiceNumber = string.Empty;

            string decodedInvoicesTable = (draft ? "Invoices_Draft" : "Invoices");
            string decodedInvoiceLinesTable = (draft ? "InvoiceLines_Draft" : "InvoiceLines");
            string decodedInvoiceAllocationTable = (draft ? "InvoiceAllocations_Draft" : "InvoiceAllocations");

            int accountingLedgerMemberCode = 1;

            //Need company object and get the applicable types
            TpCompany company = new TpCompany(this.dc);
            company.Number = Int16.Parse(this.dc.CompanyNumber);
            if (!company.GetData())
                return false;

            //If batch number not already set, establish
            if (batchNumber == 0 && !draft)
                batchNumber = new LiveTransaction(this.dc).GetNextBatchNumber(company, (byte)TpDefault.BatchUsageEnum.StandardTransactions, periodNumber, ref errors);
            if (errors)
                return false;

            dt.Start(ref errors); //Do with until committed
            if (errors)
                return false;

            //Get Invoice/Draft number.
            string desc = (draft) ? "ASC" : "DESC";
            // Drafts count downwards from the lowest ID. Example: lowest draft ID -2 gives -3 and
            // number D-3, and an empty table gives -1. Live invoices count upwards from the
            // highest ID.
            int mult = (draft) ? -1 : 1;
            string sql = "SELECT TOP 1 [ID] FROM " + decodedInvoicesTable + " WHERE csl_Company = " + CslData.MakeStr(this.dc.CompanyNumber) + " ORDER BY ID " + desc;
            object id = this.dc.GetScalarValue(sql, ref errors);
            int invoiceSequenceNumber = (id == null ? mult : Convert.ToInt32(NumericHelper.Val(id.ToString()) + mult));
            if (string.IsNullOrEmpty(invoiceNumber) && !draft)
                invoiceNumber = invoiceSequenceNumber.ToString();
            if (string.IsNullOrEmpty(invoiceNumber) && draft)
                invoiceNumber = "D" + invoiceSequenceNumber.ToString();

            //Allocation reference
            string allocationReferenceCode = "INV~" + invoiceNumber;

            //Delete the preexisting records for the previous draft that has been edited
            DeleteDraftInvoice(this.dc.CompanyNumber, existingDraftId, ref dt, ref errors);

            //Create order header in Invoices or Invoices_Draft
            if (draft)
            {
                // On failure the delete helper has already rolled back the transaction, so the
                // draft branch just returns false.
                if (errors)
                    return false;

                // The draft header has one extra trailing value, allocationOption, which GetData
                // later reads back as DraftAllocationOption.
                sql = "INSERT INTO [" + decodedInvoicesTable + "] VALUES (" + this.dc.CompanyNumber + ", " + invoiceSequenceNumber.ToString() + ", " + invoiceType.ToString() + ", " + CslData.MakeStr(invoiceNumber) + ", " +
             Convert.ToString(CslData.MakeDateTime(invoiceDate)) + ", " + CslData.MakeStr(salesCode) + ", " + CslData.MakeStr(costCode) + ", " + CslData.MakeStr(orderReference) + ", " +
             CslData.MakeStr(paymentTerms) + ", " + CslData.MakeStr(invoiceMemo) + ", " + documentId.ToString() + ", " + Convert.ToString(CslData.MakeDateTime(DateTime.Today)) + ", " +
             this.dc.UserNumber + ", " + CslData.MakeStr(salesName) + ", " + CslData.MakeStr(invoiceContact) + ", " + CslData.MakeStr(address1) + ", " +
             CslData.MakeStr(address2) + ", " + CslData.MakeStr(address3) + ", " + CslData.MakeStr(postTown) + ", " +
             CslData.MakeStr(county) + ", " + CslData.MakeStr(postcode) + ", " + CslData.MakeStr(country) + ", " + CslData.MakeStr("") + ", " +
             CslData.MakeNum(invoiceNet) + ", " + CslData.MakeNum(invoiceTax1) + ", " + CslData.MakeNum(invoiceTax2) + ", " + CslData.MakeNum(writeOff) + ", " +
             CslData.MakeStr(salesCode) + ", " + CslData.MakeStr(defaultNominal) + ", " + CslData.MakeBool("False") + ", NULL, " + CslData.MakeStr(invoiceTaxCode) + ", " + allocationOption.ToString() + ")";
                dt.ExecuteSQLStatement(sql, ref errors);
            }
            else
            {
                sql = "INSERT INTO [" + decodedInvoicesTable + "] VALUES (" + this.dc.CompanyNumber + ", " + invoiceSequenceNumber.ToString() + ", " + invoiceType.ToString() + ", " + CslData.MakeStr(invoiceNumber) + ", " +
                    Convert.ToString(CslData.MakeDateTime(invoiceDate)) + ", " + CslData.MakeStr(salesCode) + ", " + CslData.MakeStr(costCode) + ", " + CslData.MakeStr(orderReference) + ", " +
                    CslData.MakeStr(paymentTerms) + ", " + CslData.MakeStr(invoiceMemo) + ", " + documentId.ToString() + ", " + Convert.ToString(CslData.MakeDateTime(DateTime.Today)) + ", " +
                    this.dc.UserNumber + ", " + CslData.MakeStr(salesName) + ", " + CslData.MakeStr(invoiceContact) + ", " + CslData.MakeStr(address1) + ", " +
                    CslData.MakeStr(address2) + ", " + CslData.MakeStr(address3) + ", " + CslData.MakeStr(postTown) + ", " +
                    CslData.MakeStr(county) + ", " + CslData.MakeStr(postcode) + ", " + CslData.MakeStr(country) + ", " + CslData.MakeStr("") + ", " +
                    CslData.MakeNum(invoiceNet) + ", " + CslData.MakeNum(invoiceTax1) + ", " + CslData.MakeNum(invoiceTax2) + ", " + CslData.MakeNum(writeOff) + ", " +
                    CslData.MakeStr(salesCode) + ", " + CslData.MakeStr(defaultNominal) + ", " + CslData.MakeBool("False") + ", NULL, " + CslData.MakeStr(invoiceTaxCode) + ")";
                dt.ExecuteSQLStatement(sql, ref errors);
            }

            if (errors)
            {
                dt.RollBack();
                return false;
            }

            //Create invoice lines
            int idInvoiceLine = 0;
            foreach (DataRow dr in invoiceLines.Rows)
            {
                idInvoiceLine++;

                if (vatOnly)
                    dr["Charge"] = 0;

                if (draft)
                {
                    // Draft lines store an extra AllocationTransactionID column, so the caller's
                    // table must carry that column when draft is true. Live lines ignore it.
                    sql = "DECLARE @Id int; SET @Id = ISNULL((SELECT TOP 1 ID FROM " + decodedInvoiceLinesTable + " WHERE csl_Company = " + this.dc.CompanyNumber + " ORDER BY ID DESC), 0) + 1; " +
                    "INSERT INTO " + decodedInvoiceLinesTable + " VALUES (" + this.dc.CompanyNumber + ", @Id, " + invoiceSequenceNumber.ToString() + ", " + idInvoiceLine.ToString() + ", " +
                    CslData.MakeStr(dr["Memo"]) + ", " + CslData.MakeNum(dr["Hours"]) + ", " + CslData.MakeNum(dr["Charge"]) + ", " + CslData.MakeNum(dr["TaxCharge"]) + ", " +
                    CslData.MakeNum(0) + ", " + CslData.MakeNum(0) + ", " + CslData.MakeStr(dr["Financial"]) + ", " +
                    CslData.MakeNum(dr["Phase"]) + ", " + CslData.MakeStr(dr["TaxCode"]) + ", " + CslData.MakeNum(dr["AllocationTransactionID"]) + ")";
                }
                else
                {
                    sql = "DECLARE @Id int; SET @Id = ISNULL((SELECT TOP 1 ID FROM " + decodedInvoiceLinesTable + " WHERE csl_Company = " + this.dc.CompanyNumber + " ORDER BY ID DESC), 0) + 1; " +
                    "INSERT INTO " + decodedInvoiceLinesTable + " VALUES (" + this.dc.CompanyNumber + ", @Id, " + invoiceSequenceNumber.ToString() + ", " + idInvoiceLine.ToString() + ", " +
                    CslData.MakeStr(dr["Memo"]) + ", " + CslData.MakeNum(dr["Hours"]) + ", " + CslData.MakeNum(dr["Charge"]) + ", " + CslData.MakeNum(dr["TaxCharge"]) + ", " +
                    CslData.MakeNum(0) + ", " + CslData.MakeNum(0) + ", " + CslData.MakeStr(dr["Financial"]) + ", " +
                    CslData.MakeNum(dr["Phase"]) + ", " + CslData.MakeStr(dr["TaxCode"]) + ")";
                }
                dt.ExecuteSQLStatement(sql, ref errors);
                if (errors)
                {
                    dt.RollBack();
                    return false;
                }
            }

            //Record the allocated items
            double percentageAllocated = 1.0;
            List<string> affectedMainCodes = new List<string>();

            if (!string.IsNullOrEmpty(allocatedItems))
            {
                allocatedItems = allocatedItems.TrimEnd(",".ToCharArray());
                string[] allocatedItemsArray = allocatedItems.Split(",".ToCharArray());
                for (int i = 0; i <= allocatedItemsArray.GetUpperBound(0); i++)
                {
                    string[] thisAllocatedItemArray = allocatedItemsArray[i].Split("|".ToCharArray());

                    string allocationId = "";

                    if (thisAllocatedItemArray.Length == 1)
                    {
                        allocationId = thisAllocatedItemArray[0];
                    }
                    else if (thisAllocatedItemArray.Length > 1)
                    {
                        percentageAllocated = NumericHelper.Val(thisAllocatedItemArray[thisAllocatedItemArray.Length - 2]);
                        allocationId = thisAllocatedItemArray[thisAllocatedItemArray.Length - 1];
                    }

                    int allocationTransactionId = allocationId.CNullInt32();
                    if (allocationTransactionId > 0)
                    {
                        allocationId = allocationTransactionId.ToString();
                        // Draft allocation rows have one column fewer than live ones, leaving out
                        // the literal 1 that the live insert stores.
                        if (draft)
                            sql = String.Format("INSERT INTO {0} VALUES ({1}, {2}, {3}, {4})", decodedInvoiceAllocationTable, this.dc.CompanyNumber, invoiceSequenceNumber, allocationId, percentageAllocated.ToString());
                        else
                            sql = String.Format("INSERT INTO {0} VALUES ({1}, {2}, 1, {3}, {4})", decodedInvoiceAllocationTable, this.dc.CompanyNumber, invoiceSequenceNumber, allocationId, percentageAllocated.ToString());

                        dt.ExecuteSQLStatement(sql, ref errors);

                        if (errors)
                        {
                            dt.RollBack();
                            return false;
                        }

                        affectedMainCodes.Add(allocationId);
                    }
                }
            }

            // A draft is committed here with no ledger postings, write-off or consolidation. It
            // returns a D-prefixed number and a batch number of 0.
            if (draft)
            {//A draft will not generate the transactions, consolidate costs or generate under an invoice number

                dt.Commit(ref errors);
                if (errors) { return false; }

                return true;
            }

            if (affectedMainCodes.Count > 0)
            {
                MainCodeBase mainCode1 = new MainCodeBase(this.dc);
                mainCode1.Code = costCode;
                if (!mainCode1.GetBalances(ref costHours, ref costCost, ref costBilling, ref costWriteOffs, default(DateTime), default(DateTime), affectedMainCodes.ToArray()))
                {
                    dt.RollBack();
                    return false;
                }

                costBilling = costBilling + invoiceNet;
                costWriteOffs = costWriteOffs + writeOff;

                consolidated.Add(new InvoiceConsolidation(invoiceNumber, invoiceDate, costHours, costCost, costBilling, costWriteOffs, affectedMainCodes.ToArray()));
            }

            if (company.LinkAccounting)
            {
                if (!proforma)
                {

                    //Calculate the posting direction and ledger values
                    if (invoiceType > 1)
                        accountingLedgerMemberCode = -1;

                    //Create corresponding transaction for Debit sales control and Credit cost code
                    TallyProCommon.Models.Accounting accounting = new TallyProCommon.Models.Accounting(this.dc);
                    // The live posting from here on follows PostInvoice_Server2 step for step,
                    // using the batch allocated at the start.
                    int transactionNo = accounting.GetNextPostNumber(company.Number, company.YearNumber, periodNumber, batchNumber);
                    int postLineOrder = 0;

                    if (!accounting.PostTransaction(company.YearNumber, periodNumber, batchNumber, transactionNo, postLineOrder, 0, Int16.Parse(this.dc.UserNumber), invoiceDate, "SI",
                        company.SalesControl, "S", salesCode, "", allocationReferenceCode,
                        Microsoft.VisualBasic.Strings.Left("Inv " + invoiceNumber + " - " + invoiceMemo, 100), (invoiceNet + invoiceTax1) * accountingLedgerMemberCode, invoiceTax1 * accountingLedgerMemberCode,
                        0, 0, 0, 0, "1", company.TaxControl, (byte)TpDefault.TransactionConsolidationStatusEnum.NotConsolidated, ref dt))
                    {
                        dt.RollBack();
                        return false;
                    }

                    //Post each invoice line against its financial code
                    byte lineConsstatus = (affectedMainCodes.Count > 0 ? (byte)TpDefault.TransactionConsolidationStatusEnum.Consolidated : (byte)TpDefault.TransactionConsolidationStatusEnum.NotConsolidated);
                    foreach (DataRow dr in invoiceLines.Rows)
                    {
                        decimal lineValue = dr["Charge"].CNullDecimal() * accountingLedgerMemberCode;
                        if (lineValue != 0 || vatOnly)
                        {
                            postLineOrder++;
                            if (string.IsNullOrEmpty(costCode))
                            {
                                if (!accounting.PostTransaction(company.YearNumber, periodNumber, batchNumber, transactionNo, postLineOrder, 0, Int16.Parse(this.dc.UserNumber), invoiceDate, "SI",
                                        dr["Financial"].ToString(), "N", "", "", allocationReferenceCode,
                                        Microsoft.VisualBasic.Strings.Left("Inv " + invoiceNumber + " - " + invoiceMemo, 100), (lineValue * -1), 0,
                                        0, 0, 0, 0, "0", company.TaxControl, lineConsstatus, ref dt))
                                {
                                    dt.RollBack();
                                    return false;
                                }
                            }
                            else
                            {
                                if (!accounting.PostTransaction(company.YearNumber, periodNumber, batchNumber, transactionNo, postLineOrder, 0, Int16.Parse(this.dc.UserNumber), invoiceDate, "SI",
                                        dr["Financial"].ToString(), "C", costCode, "", allocationReferenceCode,
                                        Microsoft.VisualBasic.Strings.Left("Inv " + invoiceNumber + " - " + invoiceMemo, 100), (lineValue * -1), 0,
                                        0, 0, 0, 0, "0", company.TaxControl, lineConsstatus, ref dt))
                                {
                                    dt.RollBack();
                                    return false;
                                }
                            }
                        }
                    }

                    if (invoiceTax1 != 0)
                    {
                        postLineOrder++;
                        if (!accounting.PostTransaction(company.YearNumber, periodNumber, batchNumber, transactionNo, postLineOrder, 0, Int16.Parse(this.dc.UserNumber), invoiceDate, "SI",
                        company.TaxControl, "N", "", "", allocationReferenceCode,
                        Microsoft.VisualBasic.Strings.Left("Inv " + invoiceNumber + " - " + invoiceMemo, 100), (invoiceTax1 * -1) * accountingLedgerMemberCode, 0,
                        0, 0, 0, 0, "0", company.TaxControl, (byte)TpDefault.TransactionConsolidationStatusEnum.NotConsolidated, ref dt))
                        {
                            dt.RollBack();
                            return false;
                        }
                    }
                }
            }
            else
            {
                liveTran.Source = LiveTransaction.TransSourceEnum.Invoice;
                liveTran.TransactionDate = invoiceDate;
                liveTran.UserPosting = Int16.Parse(this.dc.UserNumber);
                liveTran.MainCode = costCode;
                liveTran.Reference = allocationReferenceCode;
                liveTran.Memo = Microsoft.VisualBasic.Strings.Left("Inv " + invoiceNumber + " - " + invoiceMemo, 100);
                liveTran.Charge = invoiceNet * -1;

                if (affectedMainCodes.Count > 0)
                    liveTran.ConsolidationIndicator = 9; //1001 set onto the cost and allocated transaction for that allocation

                if (!liveTran.PostLiveTransaction(company, liveTran, batchNumber, ref dt))
                {
                    dt.RollBack();
                    return false;
                }
            }

            //Handle the write off
            if (writeOff != 0)
            {
                LiveTransaction liveTranWriteOff = new LiveTransaction(this.dc);
                liveTranWriteOff.Source = LiveTransaction.TransSourceEnum.WriteOff;
                liveTranWriteOff.TransactionDate = invoiceDate;
                liveTranWriteOff.UserPosting = Int16.Parse(this.dc.UserNumber);
                liveTranWriteOff.MainCode = costCode;
                liveTranWriteOff.Reference = allocationReferenceCode;
                liveTranWriteOff.Memo = Microsoft.VisualBasic.Strings.Left("Inv " + invoiceNumber + " - " + invoiceMemo, 100);
                liveTranWriteOff.Charge = (writeOff * -1);
                liveTranWriteOff.ConsolidationIndicator = 9; //1001 set onto the cost and allocated transaction for that allocation

                if (!liveTran.PostLiveTransaction(company, liveTranWriteOff, batchNumber, ref dt))
                {
                    dt.RollBack();
                    return false;
                }
            }

            //Update consolidation cost
            if (consolidated.Count > 0)
            {
                foreach (InvoiceConsolidation thisInvoice in consolidated)
                {
                    MainCodeBase mainCode2 = new MainCodeBase(this.dc);
                    mainCode2.Code = costCode;
                    string invoicingMemoDash = " - " + invoicingMemo + " " + thisInvoice.InvoiceNumber;
                    if (!mainCode2.ConsolidateCosts_Server(thisInvoice.Hours, thisInvoice.Cost, thisInvoice.Billing, thisInvoice.WriteOffs, allocationReferenceCode,
                        consolidatedCostMemo + invoicingMemoDash, consolidatedBillingMemo + invoicingMemoDash, consolidatedWriteOffMemo + invoicingMemoDash,
                        default(DateTime), default(DateTime), thisInvoice.Transactions, 0, thisInvoice.TransactionDate, company, batchNumber, ref dt))
                    {
                        dt.RollBack();
                        return false;
                    }
                }
            }

            //commit here
            dt.Commit(ref errors);
            if (errors) { return false; }

            return true;
        }

        #endregion Post Invoice

        #region Export
        /// <summary>
        /// Client entry point. The enum values are cast to bytes for the web service, which returns
        /// the export file contents, or reports failure through errors.
        /// </summary>
        public static byte[] Export(string[] invoiceNumbers, ExportFormats exportFormat, ExportTypes exportType, ref bool errors)
        {
            return TpWs.ExportInvoices(invoiceNumbers, (byte)exportFormat, (byte)exportType, ref errors);
        }

        /// <summary>
        /// Builds a comma-delimited export of the given invoice numbers, encodes it as bytes, then
        /// marks those invoices exported. Each format picks its own column list and source view,
        /// and the single-line and multi-line export types choose different views. It returns null
        /// on any query error or a missing bespoke configuration.
        /// </summary>
        public byte[] Export_Server(string[] invoiceNumbers, ExportFormats exportFormat, ExportTypes exportType, ref bool errors)
        {
            StringBuilder sbDetails = new StringBuilder("SELECT ");
            switch (exportFormat)
            {
                case ExportFormats.Generic:
                    // Generic format: header columns in a fixed order. Column 2 (InvoiceDate) and
                    // column 7 (DateProduced) are reformatted as dates further down.
                    sbDetails.Append("InvoiceType, InvoiceNumber, InvoiceDate, SalesCode, CostCode, OrderReference, PaymentTerms, DateProduced, ProducedBy, InvoiceName, InvoiceContact, Address1, Address2, Address3, PostTown, County, Postcode, Country, TaxNumber, TaxCode, Tax1, Tax2, NetValue, Accounts_SalesCode, Accounts_Nominal FROM " + ((exportType == ExportTypes.SingleLine) ? "Invoices_V2 " : "Invoices_L_V "));
                    break;
                case ExportFormats.SageLine50:
                    // ExportFormats value 1 writes SC for type 2 and SI for any other type, the
                    // combined Tax1 plus Tax2, and fixed literal columns. Column 4, InvoiceDate,
                    // is the only one reformatted as a date.
                    sbDetails.Append("CASE WHEN Type = 2 THEN 'SC' ELSE 'SI' END, Accounts_SalesCode, Accounts_Nominal, Department, InvoiceDate, InvoiceNumber, InvoiceMemo, NetValue, TaxCode, Tax1 + Tax2, 1, CostCode, 'Tally' FROM " + ((exportType == ExportTypes.SingleLine) ? "Invoices_V " : "Invoices_L_V "));
                    break;
                case ExportFormats.KashFlow:
                    // ExportFormats value 2 reads line-level columns. Column 2 (InvoiceDate) and
                    // column 15 (ExportedTimeStamp) are the ones reformatted as dates, and a fixed
                    // header row is written for it below.
                    sbDetails.Append("InvoiceNumber, InvoiceType, InvoiceDate, SalesCode, SalesTitle, InvoiceMemo, NetValue, LineRate, LineQuantity, LineVatAmount, GrossValue, Accounts_Nominal, TaxCode, OrderReference, Exported, ExportedTimeStamp FROM " + ((exportType == ExportTypes.SingleLine) ? "Invoices_Export_KashFlow_SL_V " : "Invoices_Export_KashFlow_ML_V "));
                    break;
                // The Data value of the matching csl_Config row replaces the whole statement. It
                // must therefore be a SELECT ... FROM text that still accepts the WHERE clause
                // appended below.
                case ExportFormats.Bespoke:
                    sbDetails.Clear();
                    sbDetails.Append("SELECT Data FROM csl_Config WHERE Code = 'BIES' and csl_Company = " + dc.CompanyNumber);
                    string viewOrTableToUse = dc.GetStringScalarValue(sbDetails.ToString(), ref errors);
                    if (errors || string.IsNullOrEmpty(viewOrTableToUse))
                        return null;
                    sbDetails.Clear();
                    sbDetails.Append(viewOrTableToUse);
                    break;
            }

            //Where part
            StringBuilder sbWhere = new StringBuilder("InvoiceNumber IN (");
            // The selected numbers are passed through CslData.MakeNum and joined with commas into
            // an IN list. Example: 58 and 59 become InvoiceNumber IN (58,59). The same clause is
            // reused for the exported-flag update, so exactly these invoices get flagged.
            for (int i = 0; i <= invoiceNumbers.GetUpperBound(0); i++)
            {
                sbWhere.Append(CslData.MakeNum(invoiceNumbers[i]));
                if (i < invoiceNumbers.GetUpperBound(0))
                {
                    sbWhere.Append(",");
                }
            }
            sbWhere.Append(")");
            sbDetails.Append(" WHERE csl_Company = " + this.dc.CompanyNumber + " And " + sbWhere);

            //Get the staging data set as a 2D string array
            //Headers
            string[,] details = dc.GetStringArrayOfData(sbDetails.ToString(), ref errors);
            if (errors)
                return null;

            sbDetails = new StringBuilder();

            //Add in required headers
            if (exportFormat != ExportFormats.KashFlow)
            {
                // Only the bespoke format looks up a header line in configuration, and it writes
                // none if the lookup fails or is empty. The generic format and format 1 get no
                // header row.
                if (exportFormat == ExportFormats.Bespoke)
                {
                    sbDetails.Append("SELECT Data FROM csl_Config WHERE Code = 'BIEH' and csl_Company = " + dc.CompanyNumber);
                    string requiredHeaders = dc.GetStringScalarValue(sbDetails.ToString(), ref errors);
                    sbDetails.Clear();
                    if (!errors && !string.IsNullOrEmpty(requiredHeaders))
                        sbDetails.AppendLine(requiredHeaders.Trim());
                }
            }
            else
            {
                sbDetails.AppendLine("Invoice Number,Invoice Type,Invoice Date,Customer Code,Customer Name,Line-Description,Net Value,Line-Rate, Line Quantity, Line-Vat Amount,Gross Value,Accounts Nominal,Line-Vat Rate,Order Reference,Exported,Exported TimeStamp ");
            }

            //Convert the string array into delimited data
            //lines
            for (int i = 0; i <= details.GetUpperBound(1); i++)
            {
                StringBuilder sbDelimitedString = new StringBuilder();
                for (int j = 0; j <= details.GetUpperBound(0); j++)
                {
                    // && binds tighter than ||, so each format's column test pairs correctly, and
                    // the bespoke format checks every column. Values that are numeric are left
                    // alone so that numbers are not read as dates. Date values are rewritten as
                    // dd/MM/yyyy.
                    if ((j == 2 || j == 7) && exportFormat == ExportFormats.Generic || (j == 2 || j == 15) && exportFormat == ExportFormats.KashFlow || exportFormat == ExportFormats.Bespoke || (j == 4 && exportFormat == ExportFormats.SageLine50))
                    {
                        if (DateHelper.IsDate(details[j, i]) && !NumericHelper.IsNumeric(details[j, i]))
                            details[j, i] = DateTime.Parse(details[j, i]).ToString("dd/MM/yyyy");
                    }

                    // Values containing a comma, a full stop or a newline are wrapped in double
                    // quotes. Example: 120.50 is written as "120.50".
                    if (details[j, i].Contains(",") || details[j, i].Contains(".") || (details[j, i].Contains("\n")))
                        details[j, i] = "\"" + details[j, i] + "\"";

                    sbDelimitedString.Append(details[j, i]);

                    if (j < details.GetUpperBound(0))
                        sbDelimitedString.Append(",");
                }
                // Each row except the last ends with a line break, so the output has no trailing
                // newline.
                if (i < details.GetUpperBound(1))
                    sbDetails.AppendLine(sbDelimitedString.ToString());
                else
                    sbDetails.Append(sbDelimitedString);
            }

            // Encoding.Default makes the byte content depend on the platform's default encoding.
            byte[] result = Encoding.Default.GetBytes(sbDetails.ToString());

            //Update the exported flag
            sbDetails = new StringBuilder();
            // The flag and timestamp are written to the Invoices table outside any transaction,
            // after the bytes are built. If this update fails, null is returned and the built data
            // is discarded.
            sbDetails.Append("UPDATE Invoices SET Exported = " + CslData.MakeBool(true) + ", ExportedTimeStamp = " + Convert.ToString(CslData.MakeDateTime(DateTime.Now, CslData.DateTimeConversions.IncludeTime)) + " WHERE csl_Company = " + dc.CompanyNumber + " AND " + sbWhere);
            dc.ExecuteSQLStatement(sbDetails.ToString(), ref errors);
            if (errors)
                return null;

            return result;
        }

        #endregion Export
        #region Test For Allocation

        /// <summary>
        /// Convenience overload that discards the error flag, so a failed query reads the same as
        /// no allocation.
        /// </summary>
        public bool TestForAllocation()
        {

            bool errors = false;
            return this.TestForAllocation(ref errors);

        }

        /// <summary>
        /// Returns true when cash has been allocated against this invoice, judged from the tValue3
        /// of its first S-ledger live transaction. Unlike most methods here, every origin other
        /// than Client runs the direct query. A missing row or a query error returns false.
        /// </summary>
        public bool TestForAllocation(ref bool errors)
        {

            //
            // Determine if any cash has been allocated against this invoice - if it has it cannot be deleted.
            //

            switch (cslAppVars.CalledFrom)
            {
                #region Client

                case cslEnum.CallOriginEnum.Client:

                    return TpWs.TestForAllocation(this.ToXml(), ref errors);

                #endregion Client
                #region Direct

                default:

                    string sql = "SELECT TOP 1 ISNULL(tValue3, 0) FROM TransactionsLive WHERE csl_Company = " + this.dc.CompanyNumber + " AND tLedger = 'S' AND tReference = " + CslData.MakeStr("INV~" + this.InvoiceNumber);

                    object result = this.dc.GetScalarValue(sql, ref errors);
                    if (errors || result == null)
                        return false;
                    else
                    {
                        // Any non-zero tValue3, positive or negative, counts as allocated.
                        if (result.CNullDecimal() != 0)
                            return true;
                        else
                            return false;
                    }

                #endregion Direct
            }
        }

        #endregion Test For Allocation
        #region Delete Preview Invoice

        /// <summary>
        /// Removes an invoice by its number through cslWsHelper, using the current user's company
        /// rather than a connection. The lines are matched on InvoiceID and the header on
        /// InvoiceNumber, which select the same invoice only while the number equals the generated
        /// ID. If the line delete fails, the header delete is not attempted.
        /// </summary>
        public static bool DeletePreviewInvoice(string invoice)
        {
            //Delete invoice lines
            if (!cslWsHelper.ExecuteSqlStatement("DELETE FROM InvoiceLines WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " AND InvoiceID = " + CslData.MakeNum(invoice)))
                return false;

            //Delete invoice
            return cslWsHelper.ExecuteSqlStatement("DELETE FROM Invoices WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber.ToString() + " AND InvoiceNumber = " + CslData.MakeNum(invoice));
        }

        #endregion Delete Preview Invoice
        #region DeleteInvoice

        /// <summary>
        /// Convenience overload that discards the error flag. GetData must have run first so that
        /// InvoiceNumber and MainCode are filled.
        /// </summary>
        public bool DeleteInvoice()
        {
            bool errors = false;
            return this.DeleteInvoice(ref errors);
        }

        /// <summary>
        /// Client mode sends this object to the web service. Drafts are deleted through their own
        /// tables. Live invoices have their ledger and period balances reversed, then their lines,
        /// allocations, live transactions and header removed and the sales ledger balance reduced,
        /// all in one transaction.
        /// </summary>
        public bool DeleteInvoice(ref bool errors)
        {
            switch (cslAppVars.CalledFrom)
            {
                #region Client

                case cslEnum.CallOriginEnum.Client:

                    return TpWs.DeleteInvoice(this.ToXml(), ref errors);

                #endregion Client
                #region Direct

                default:

                    //Delete drafts separately
                    if (this.Draft)
                        return DeleteDraftInvoice(this.dc.CompanyNumber, this.Id, ref errors);

                    //Reverse out the accounting for the invoice
                    string sql = "SELECT TOP 1 ISNULL(tValue1, 0) FROM TransactionsLive WHERE csl_Company = " + this.dc.CompanyNumber + " AND tLedger = 'S' AND tReference = " + CslData.MakeStr("INV~" + this.InvoiceNumber);
                    // The first S-ledger tValue1 under the invoice reference. It is subtracted
                    // from the SalesLedger balance of MainCode near the end.
                    decimal totalNetValue = (this.dc.GetScalarValue(sql, ref errors)).CNullDecimal();

                    //When deleting prepayment invoices, as the last record has a tValue1 that remains the positive of the invoice net value (and not the credit i.e.)
                    //We override the record "ToBeDeleted" totalNetValue with a tvalue1 based in a more controlled manner.
                    //Applies to revert
                    decimal toDeleteNetValue = totalNetValue; //Initial assumption

                    cslDataTransaction dt = new cslDataTransaction(this.dc);
                    dt.Start(ref errors);
                    if (errors)
                        return false;

                    //Get the abs from all the records in TransactionsLive item
                    sql = "SELECT ISNULL(tNomCode, '') as tNomCode, ISNULL(tValue1, 0) as tValue1, ISNULL(tYear, 0) as tYear, ISNULL(tPeriod, 0) as tPeriod, tLedger, tMainCode FROM TransactionsLive WHERE csl_Company = " + this.dc.CompanyNumber + " AND tReference = " + CslData.MakeStr("INV~" + this.InvoiceNumber) + " ORDER BY tLedger asc"; //Main code last

                    System.Data.DataSet ds = this.dc.GetDataSet(sql, ref errors);

                    if (ds != null)
                    {
                        //Grouping was causing issues in the DataTable sum
                        //Therefore a line independent approach applied
                        int transCount = ds.Tables[0].Rows.Count;
                        for (int i = 0; i < transCount; ++i)
                        {
                            string nominal = ds.Tables[0].Rows[i]["tNomCode"].CNullString();
                            decimal transVal = ds.Tables[0].Rows[i]["tValue1"].CNullDecimal();
                            int transYear = ds.Tables[0].Rows[i]["tYear"].CNullInt32();
                            int transPeriod = ds.Tables[0].Rows[i]["tPeriod"].CNullInt32();

                            //Reverse the set totalnetvalue if a credit
                            if (Convert.ToString(ds.Tables[0].Rows[i][4]).Equals("N", StringComparison.OrdinalIgnoreCase))
                                toDeleteNetValue = totalNetValue + transVal;

                            // Rows without a nominal code or with a zero value change no balances.
                            if (!string.IsNullOrEmpty(nominal) & transVal != 0)
                            {
                                //Deduct the tValue1's from the NL table
                                //Prepayment invoices do not have a nominal
                                sql = "IF EXISTS (SELECT TOP 1 * FROM NominalLedger WHERE csl_Company = " + this.dc.CompanyNumber + " AND Code = " + CslData.MakeStr(nominal) + ") BEGIN " +
                                    "UPDATE NominalLedger SET Balance = Balance - " + transVal.ToString("0.00") + " WHERE csl_Company = " + this.dc.CompanyNumber + " AND Code = " + CslData.MakeStr(nominal) + " " +
                                    "END";
                                dt.ExecuteSQLStatement(sql, ref errors);
                                if (errors)
                                {
                                    dt.RollBack();
                                    return false;
                                }

                                //And the corresponding sales ledger PV value (as the main code info is not in the NL pv entry)
                                sql = "UPDATE PeriodValues SET Value2 = Value2 - " + transVal.ToString("0.00") + " WHERE csl_Company = " + this.dc.CompanyNumber + " AND Code = " + CslData.MakeStr(nominal) + " AND pYear = " + transYear.ToString() + " AND Period = " + transPeriod.ToString();
                                dt.ExecuteSQLStatement(sql, ref errors);
                                if (errors)
                                {
                                    dt.RollBack();
                                    return false;
                                }

                                //Main code variants
                                //Including the Pre Payment Code
                                if (Convert.ToString(ds.Tables[0].Rows[i][4]).Equals("S", StringComparison.OrdinalIgnoreCase))
                                {
                                    if (!string.IsNullOrEmpty(Convert.ToString(ds.Tables[0].Rows[i][5])))
                                    {
                                        sql = "UPDATE PeriodValues SET Value2 = Value2 - " + transVal.ToString("0.00") + ", Value1 = Value1 - " + toDeleteNetValue.ToString("0.00") + "WHERE csl_Company = " + this.dc.CompanyNumber + " AND Code = " + CslData.MakeStr(Convert.ToString(ds.Tables[0].Rows[i][5])) + " AND pYear = " + transYear.ToString() + " AND Period = " + transPeriod.ToString();
                                        dt.ExecuteSQLStatement(sql, ref errors);
                                        if (errors)
                                        {
                                            dt.RollBack();
                                            return false;
                                        }
                                    }
                                }
                            }
                        }
                    }

                    //Delete the 3 sets of data that make up the invoice
                    sql = "DELETE FROM InvoiceLines WHERE csl_Company = " + this.dc.CompanyNumber + " AND InvoiceID = " + this.Id.ToString();
                    dt.ExecuteSQLStatement(sql, ref errors);
                    if (errors)
                    {
                        dt.RollBack();
                        return false;
                    }

                    //Turn off all the consolidations of the transactions linked to that allocation
                    sql = "UPDATE TransactionsLive SET tConsolidation = 0 WHERE csl_Company = " + this.dc.CompanyNumber + " AND tID IN (SELECT TransactionID FROM InvoiceAllocations WHERE csl_Company = " + this.dc.CompanyNumber + " AND InvoiceID = " + this.Id.ToString() + ")";
                    dt.ExecuteSQLStatement(sql, ref errors);
                    if (errors)
                    {
                        dt.RollBack();
                        return false;
                    }

                    sql = "DELETE FROM InvoiceAllocations WHERE csl_Company = " + this.dc.CompanyNumber + " AND InvoiceID = " + this.Id.ToString();
                    dt.ExecuteSQLStatement(sql, ref errors);
                    if (errors)
                    {
                        dt.RollBack();
                        return false;
                    }

                    //Delete the entries in the Transactions Live Table
                    sql = "DELETE FROM TransactionsLive WHERE csl_Company = " + this.dc.CompanyNumber + " AND tReference = " + CslData.MakeStr("INV~" + this.InvoiceNumber);
                    dt.ExecuteSQLStatement(sql, ref errors);
                    if (errors)
                    {
                        dt.RollBack();
                        return false;
                    }

                    //Update Sales Ledger Balance
                    sql = "UPDATE SalesLedger SET Balance = Balance - " + totalNetValue.ToString("0.00") + " WHERE csl_Company = " + this.dc.CompanyNumber + " AND Code = " + CslData.MakeStr(this.MainCode);
                    dt.ExecuteSQLStatement(sql, ref errors);
                    if (errors)
                    {
                        dt.RollBack();
                        return false;
                    }

                    //Remove the header
                    sql = String.Format("DELETE FROM [Invoices] WHERE [csl_Company] = {0} AND [ID] = {1}", dc.CompanyNumber, Id);
                    dt.ExecuteSQLStatement(sql, ref errors);
                    if (errors)
                    {
                        dt.RollBack();
                        return false;
                    }

                    dt.Commit(ref errors);
                    if (errors)
                        return false;

                    break;

                #endregion Direct
            }

            return true;
        }

        #endregion DeleteInvoice
        #region DeleteDraftInvoice (overload)

        /// <summary>
        /// Deletes a draft's lines, allocations and header, in that order, within the caller's
        /// transaction. On failure it rolls that transaction back itself before returning false. On
        /// success it leaves the commit to the caller.
        /// </summary>
        private bool DeleteDraftInvoice(string companyNumber, int invoiceDraftId, ref cslDataTransaction trans, ref bool errors)
        {
            // Delete from original three draft tables
            string sql = String.Format
            (
                "DELETE FROM [InvoiceLines_Draft] WHERE [csl_Company] = {0} AND [InvoiceDraftID] = {1}",
                companyNumber,
                invoiceDraftId
            );

            trans.ExecuteSQLStatement(sql, ref errors);
            if (errors)
            {
                trans.RollBack();
                return false;
            }

            sql = String.Format
            (
                "DELETE FROM [InvoiceAllocations_Draft] WHERE [csl_Company] = {0} AND [InvoiceDraftID] = {1}",
                companyNumber,
                invoiceDraftId
            );

            trans.ExecuteSQLStatement(sql, ref errors);
            if (errors)
            {
                trans.RollBack();
                return false;
            }

            sql = String.Format
            (
                "DELETE FROM [Invoices_Draft] WHERE [csl_Company] = {0} AND [ID] = {1}",
                companyNumber,
                invoiceDraftId
            );

            trans.ExecuteSQLStatement(sql, ref errors);
            if (errors)
            {
                trans.RollBack();
                return false;
            }

            return true;
        }

        #endregion DeleteDraftInvoice (overload)
        #region DeleteDraftInvoice (overload)

        /// <summary>
        /// Standalone form of the delete above that runs in its own transaction and commits it.
        /// DeleteInvoice uses it for drafts.
        /// </summary>
        private bool DeleteDraftInvoice(string companyNumber, int invoiceDraftId, ref bool errors)
        {
            // Delete draft from original three draft tables
            cslDataTransaction trans = new cslDataTransaction(this.dc);

            trans.Start(ref errors);
            if (errors) 
                return false;

            if (!DeleteDraftInvoice(companyNumber, invoiceDraftId, ref trans, ref errors))
                return false;

            trans.Commit(ref errors);
            if (errors)
                return false;

            return true;
        }

        #endregion DeleteDraftInvoice (overload)
        #endregion Invoices
        #region Serialisation

        /// <summary>
        /// Rebuilds an Invoice from XML produced by the web service. The cast throws if the XML
        /// deserialises to another type.
        /// </summary>
        public static Invoice FromXml(string serialisedXml)
        {
            return (TallyProCommon.Invoice)Tools.CslXml.DeSerialiseFromXml(serialisedXml, typeof(TallyProCommon.Invoice));
        }

        #endregion Serialisation
        #endregion Functions

        #region Structures
        #region ExportType

        /// <summary>
        /// These byte values are sent to the web service by Export and branched on by
        /// Export_Server, so renumbering them changes the format the server produces.
        /// </summary>
        public enum ExportFormats : byte
        {
            Generic = 0,
            SageLine50 = 1,
            KashFlow = 2,
            Bespoke = 3
        }

        /// <summary>
        /// Chooses between the single-line and the multi-line source views in each fixed export
        /// format. The bespoke format does not use it.
        /// </summary>
        public enum ExportTypes : byte
        {
            SingleLine = 0,
            MultiLine = 1
        }

        #endregion ExportType
        #endregion Structures
    }
}
