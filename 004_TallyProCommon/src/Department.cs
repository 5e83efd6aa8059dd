/*
 * Reads and changes the status of one department, identified by DepCode set beforehand, taking
 * either a web-service route or a direct SQL route according to cslAppVars.CalledFrom. GetData
 * fills this instance, ChangeStatus writes a new status, and both return false for any other call
 * origin. FromXml rebuilds an instance from the XML the web service returns.
 */
using System;
using fenmeVex;
using fenmeVex.Classes.UI;
using Tools.DataIO;

namespace TallyProCommon
{
    public class Department : cslBoBase
    {
        /// <summary>Retreives the data for the department</summary>
        public bool GetData()
        {
            // Reset first so an error value left by an earlier call does not remain.
            MemVars.LastBoError = Constants.cnNoBoError;

            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.WebClient:
                    bool wsError = false;
                    // A service error, an empty reply or a reply whose RecordFound is false all
                    // return false and leave this instance as it was.
                    var xmlDep = TpWs.GetDepartmentData(DepCode, ref wsError);
                    if (wsError) return false;
                    if (String.IsNullOrEmpty(xmlDep)) return false;
                    var x = FromXml(xmlDep);
                    if (!x.RecordFound) return false;
                    Object c = this;
                    Tools.CslGeneral.CopyObject(x, ref c);
                    return true;

                case cslEnum.CallOriginEnum.Server:
                    bool desktopError = false;
                    // Quotes in DepCode are doubled to keep it inside the string literal; a null
                    // code searches for an empty one.
                    var sql = $"SELECT TOP 1 Code, Name, Partner, Manager, DepStatus FROM Departments_V WHERE csl_Company = {dc.CompanyNumber} AND Code = '{(DepCode ?? "").Replace("'", "''")}'";
                    var ds = dc.GetNameValueHashtable(sql, ref desktopError);
                    if (desktopError) return false;
                    // A null result still returns true with RecordFound unchanged, so callers test
                    // RecordFound to tell found from absent.
                    if (ds == null) return true;
                    RecordFound = true;
                    DepStatus = Tools.CslGeneral.GetByte(ds["DepStatus"]);
                    return true;

                default:
                    return false;
            }
        }

        public bool ChangeStatus(byte status)
        {
            // Checked first so the server branch can call Replace on DepCode.
            if (String.IsNullOrEmpty(DepCode)) return false;

            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.WebClient:
                    return TpWs.ChangeDepartmentStatus(ToXml(), status);

                case cslEnum.CallOriginEnum.Server:
                    bool desktopError = false;
                    string desktopSql = $"UPDATE  [dbo].[Departments] SET [DepStatus] = {status} WHERE [csl_Company] = {dc.CompanyNumber} AND Code = '{DepCode.Replace("'", "''")}'";
                    dc.ExecuteSQLStatement(desktopSql, ref desktopError);
                    return !desktopError;

                default:
                    return false;
            }
        }

        public static Department FromXml(String serialisedXml)
        {
            return (Department) Tools.CslXml.DeSerialiseFromXml(serialisedXml, typeof(Department));
        }

        public String DepCode { get; set; }


        public byte DepStatus { get; set; }

        public Department() { }
        public Department(cslData dc) : base(dc) { }
    }
}
