/*
 * Represents one company's default settings for a cost code, keyed by Code. The class builds the
 * query that loads those settings and writes changes back to the CostDefaults table. Save and
 * ChangeStatus first check where the call came from. For a web service origin they send the
 * serialised object to TpWs, and for a server origin they run an UPDATE through dc. Any other
 * origin returns false.
 */
using fenmeVex;
using Tools.DataIO;
using Tools;

namespace TallyProCommon
{
	public class CostDefault : CostCodeBase
	{



		/// <summary>
		/// Override that returns the query reading Description, Band, Chargeable, Restricted and
		/// Department for the current company's Code. TOP 1 caps the result at one row.
		/// </summary>
		protected override string GetDataRetrievalSql()
		{
			return "SELECT TOP 1 Description, Band, Chargeable, Restricted, " +
					"Department " +
					"FROM CostDefaults WHERE " +
					"csl_Company = " + dc.CompanyNumber + " AND " +
					"Code = " + CslData.MakeStr(Code);

		}

        public  bool Save()
        {
            // A null or empty Code returns false before any call or statement runs, so no update
            // ever goes out without a key.
            if (string.IsNullOrEmpty(Code))
                return false;

            switch (cslAppVars.CalledFrom)
            {

                case cslEnum.CallOriginEnum.WebService:
					return TpWs.SaveCostDefault(ToXml());


                case cslEnum.CallOriginEnum.Server:
                    var errors = false;

                    // This is an update only. When no CostDefaults row matches this company and
                    // Code, no row changes and none is inserted.
                    var strSql = "UPDATE CostDefaults SET " +
                                    "Description = " + CslData.MakeStr(Description) + ", " +
                                    "Band = " + Band + ", " +
									"Restricted = " + CslData.MakeBool(Restricted) + " ," +
                                    "Department = " + CslData.MakeStr(Department) + " ," +
									"Chargeable = " + CslData.MakeBool(Chargeable) + " " +
                                    "WHERE csl_Company = " + dc.CompanyNumber + " AND Code = " + CslData.MakeStr(Code);

                    dc.ExecuteSQLStatement(strSql, ref errors);

                    // ExecuteSQLStatement reports failure through the errors flag, so the result
                    // is that flag inverted.
                    return !errors;


                default:
                    return false;
            }



        }

        /// <summary>
        /// The byte is written into the Status column unchanged, so any value from 0 to 255 is
        /// stored.
        /// </summary>
        public bool ChangeStatus(byte status)
        {
            if (string.IsNullOrEmpty(Code ))
                return false;

            switch (cslAppVars.CalledFrom)
            {

                case cslEnum.CallOriginEnum.WebService:
					return TpWs.ChangeCostDefaultStatus(ToXml(), status);


                case cslEnum.CallOriginEnum.Server:
                    var errors = false;

                    var strSql = "UPDATE  [dbo].[CostDefaults] " +
                                    "SET [Status] = " + status + " WHERE " +
                                    "[csl_Company] = " + dc.CompanyNumber + " AND " +
                                    "Code = " + CslData.MakeStr(Code);

                    dc.ExecuteSQLStatement(strSql, ref errors);

                    return !errors;


                default:
                    return false;
            }



        }

		public static CostDefault FromXml(string serialisedXml)
		{
			return (CostDefault)CslXml.DeSerialiseFromXml(serialisedXml, typeof(CostDefault));
		}

		public CostDefault()
		{
		}

		/// <summary>
		/// dc supplies the company number that every statement here filters on.
		/// </summary>
		public CostDefault(cslData dc) :
			base(dc)
		{
		}
	}
}
