/*
 * Represents a cost code that belongs to one MainCode, stored in CostSpecifics. When no such row
 * exists, loading it falls back to the company-wide CostDefaults entry. Each static CodeExists
 * overload forwards to TpWs, and each has a matching _Server method that answers from the database
 * through dc. The two apportionment helpers work through cslWsHelper and AppVars' current company
 * instead of dc. They check or copy every code under one main code onto another main code.
 */
using System;
using fenmeVex;
using Tools;
using Tools.DataIO;
using System.Data;
using TallyProCommon.Classes;

namespace TallyProCommon
{
	public class CostSpecific : CostCodeBase
	{

        /// <summary>
        /// Together with Code, this forms the lookup key for the specific row.
        /// </summary>
        public string MainCode
        {
            get;
            set;
        }

        protected override string GetDataRetrievalSql()
		{

            // IF EXISTS picks the source table. If this company has a CostSpecifics row for
            // MainCode plus Code, that row is read. Otherwise the CostDefaults row for Code alone
            // is read. Example: MainCode "A" with Code "X" and no specific row returns the default
            // settings for "X".
            return "IF EXISTS (SELECT TOP 1 ID FROM CostSpecifics WHERE " +
                        "csl_Company = " + dc.CompanyNumber + " AND " +
                        "MainCode = " + CslData.MakeStr(MainCode) + " AND " +
                        "Code = " + CslData.MakeStr(Code) + ") " +
                        "SELECT TOP 1 Description, Band, Chargeable, Restricted, " +
                        "Department " +
                        "FROM CostSpecifics WHERE " +
                        "csl_Company = " + dc.CompanyNumber + " AND " +
                        "MainCode = " + CslData.MakeStr(MainCode) + " AND " +
                        "Code = " + CslData.MakeStr(Code) + " " +
                        "ELSE " +
                        "SELECT TOP 1 Description, Band, Chargeable, Restricted, " +
                        "Department " +
                        "FROM CostDefaults WHERE " +
                        "csl_Company = " + dc.CompanyNumber + " AND " +
                        "Code = " + CslData.MakeStr(Code);

        }
        public static bool CodeExists(string mainCode, string costCode, ref bool errors)
        {
            return TpWs.CostSpecificCodeExists(mainCode, costCode, ref errors);
        }
        public bool CodeExists_Server(string mainCode, string costCode, ref bool errors)
        {
            // A fresh instance shares this dc and uses the given keys. A failed GetData sets
            // errors and returns false. Otherwise the answer is that instance's RecordFound.
            var cs = new CostSpecific(dc) {MainCode = mainCode, Code = costCode};

            if (cs.GetData() != true)
            {

                errors = true;
                return false;

            }
            else
            {
                return (cs.RecordFound);
            }
        }

       
        public static string CodeExists(string costCode, ref bool errors)
        {
            return TpWs.CostSpecificCodeExists_2(costCode, ref errors);
        }
        public string CodeExists_Server(string costCode, ref bool errors)
        {
            // Returns the MainCode of a CostSpecifics row carrying this Code, or "" when the
            // scalar is null. There is no ORDER BY, so when several main codes use the Code, which
            // one comes back is not fixed.
            var strSql = "SELECT TOP 1 [MainCode] " +
                         "FROM [dbo].[CostSpecifics] " +
                         "WHERE " +
                         "[csl_Company] = " + dc.CompanyNumber + " AND " +
                         "[Code] = " + CslData.MakeStr(costCode);


            var oRet = dc.GetScalarValue(strSql, ref errors);
            return oRet == null ? "" : oRet.ToString();

        }

        public static bool CostSpecificForApportionmentLinksExists(string mainCode, string apportionmentLink, ref bool errors)
        {
            var dt = cslWsHelper.GetDataTable("SELECT * " + " FROM CostSpecifics " +
                " WHERE csl_Company = " + AppVars.ThisTpApp.CurrentTpCompany.Number + " And MainCode = " + CslData.MakeStr(mainCode) + " ", ref errors);

            // A main code with no specific rows, or a null table, counts as satisfied and returns
            // true.
            if (dt == null || dt.Rows.Count <= 0) return true;

            // Returns false at the first code under mainCode that has no row under
            // apportionmentLink, so true means every code is present there.
            for (var i = 0; i < dt.Rows.Count; i++)
            {
                // check if cost/time code already exists for 
                if (!cslWsHelper.GetExists(
                    "SELECT TOP 1 * FROM CostSpecifics WHERE csl_Company = " + AppVars.ThisTpApp.CurrentTpCompany.Number + " AND MainCode = " + CslData.MakeStr(apportionmentLink) + " AND Code = " + CslData.MakeStr(dt.Rows[i]["Code"]) + " ", ref errors))
                    return false;
            }

            return true;
        }

        public static bool InsertCostSpecificForApportionmentLinks(string mainCode, string apportionmentLink, ref bool errors)
        {
            var dt = cslWsHelper.GetDataTable("SELECT * " + " FROM CostSpecifics " +
                " WHERE csl_Company = " + AppVars.ThisTpApp.CurrentTpCompany.Number + " And MainCode = " + CslData.MakeStr(mainCode) + " ", ref errors);

            // When there is nothing to copy, the method returns true without running anything.
            if (dt == null || dt.Rows.Count <= 0) return true;

            var strings = new string[dt.Rows.Count];
            for (var i = 0; i < dt.Rows.Count; i++)
            {
                // One statement is built per source row. It sets the new ID to the company's
                // highest CostSpecifics ID plus one, or 1 when there are none, so after ID 41 the
                // next is 42. It inserts only if apportionmentLink lacks that Code. The copy takes
                // the source row's values but resets Status to 0.
                strings[i] = "DECLARE @Id int; " +
                             "SET @Id = ISNULL((SELECT TOP 1 ID FROM CostSpecifics WHERE csl_Company = " + AppVars.ThisTpApp.CurrentTpCompany.Number + " ORDER BY ID DESC), 0) + 1; " +
                             "IF NOT EXISTS (SELECT TOP 1 * FROM CostSpecifics WHERE csl_Company = " + AppVars.ThisTpApp.CurrentTpCompany.Number + " AND MainCode = " + CslData.MakeStr(apportionmentLink) + " AND Code = " + CslData.MakeStr(dt.Rows[i]["Code"]) + ")" +
                             "INSERT INTO CostSpecifics (csl_Company, ID, MainCode, Code, Description, WorkType, Status, Notes, Department, Restricted, Band, Chargeable) VALUES (" +
                             AppVars.ThisTpApp.CurrentTpCompany.Number +  ", " +
                             "@Id, " +
                             CslData.MakeStr(apportionmentLink) + ", " +
                             CslData.MakeStr(dt.Rows[i]["Code"]) + ", " +
                             CslData.MakeStr(Convert.ToString(dt.Rows[i]["Description"])) + ", " +
                             CslData.MakeStr(Convert.ToString(dt.Rows[i]["WorkType"])) + ", " +
                             0 + ", " +
                             CslData.MakeStr(dt.Rows[i]["Notes"]) + ", " +
                             CslData.MakeStr(Convert.ToString(dt.Rows[i]["Department"])) + ", " +
                             CslData.MakeStr(dt.Rows[i]["Restricted"]) + ", " +
                             CslData.MakeStr(dt.Rows[i]["Band"]) + ", " +
                             CslData.MakeStr(dt.Rows[i]["Chargeable"]) + ") ";
            }
            // All the statements go together to ExecuteTransactionBatch, and its result is
            // returned.
            return cslWsHelper.ExecuteTransactionBatch(strings);
        }


        public static CostSpecific FromXml(string serialisedXml)
        {
            return (CostSpecific)CslXml.DeSerialiseFromXml(serialisedXml, typeof(CostSpecific));
        }

		public CostSpecific ()
		{
		}
			
		public CostSpecific (cslData dc)
			: base(dc)
		{
		}

	}
}
