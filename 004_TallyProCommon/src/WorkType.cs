/*
 * Business object for one work type, keyed by Code within the data context's company. GetData
 * loads its fields from the WorkTypes_V view through dc. Save and ChangeStatus write to the
 * WorkTypes table on the server or forward the serialised object to the web service on the client;
 * any other origin returns false. Both refuse an empty Code.
 */
using System;
using Tools;
using Tools.DataIO;

namespace TallyProCommon
{
    public class WorkType : cslBoBase
    {
        /// <summary>
        /// Reads the work type for Code through dc, with no client or server branch. A missing row
        /// still returns true and leaves RecordFound and the fields untouched, so callers tell
        /// found from not found by RecordFound, and false means only a query failure.
        /// </summary>
        public bool GetData()
        {
            var errors = false;

            var strSql = "SELECT TOP 1 Code, Description, Band, Chargeable, Department, DepartmentCode, Restricted, TreatAsChargeable, Status FROM WorkTypes_V "
                         + "WHERE csl_Company = " + dc.CompanyNumber + " "
                         + "AND Code = " + CslData.MakeStr(Code);

            var hmFields = dc.GetNameValueHashtable(strSql, ref errors);
            if (errors) return false;

            if (hmFields == null) return true;

            RecordFound = true;
            Description = Convert.ToString(hmFields["Description"]);
            Department = Convert.ToString(hmFields["Department"]);
            DepartmentCode = Convert.ToString(hmFields["DepartmentCode"]);

            Restricted = CslGeneral.GetBoolean(hmFields["Restricted"]);
            // A NULL or non-numeric Band becomes 0.
            Band = NumericHelper.IsNumeric(hmFields["Band"]) ? Convert.ToByte(hmFields["Band"]) : (byte)0;
            Chargeable = CslGeneral.GetBoolean(hmFields["Chargeable"]);
            TreatAsChargeable = CslGeneral.GetBoolean(hmFields["TreatAsChargeable"]);
            CslGeneral.GetByte(hmFields["Status"]);
            return true;
        }

        /// <summary>
        /// Writes Description, Band, Department, Restricted and Chargeable only; DepartmentCode,
        /// TreatAsChargeable and the status are not written here, and an empty Code returns false
        /// before any call.
        /// </summary>
        public bool Save()
        {
            if (String.IsNullOrEmpty(Code)) return false;

            switch (cslAppVars.CalledFrom)
            {
                case fenmeVex.cslEnum.CallOriginEnum.Client:
                    {
                        return TpWs.SaveWorkType(ToXml());
                    }

                case fenmeVex.cslEnum.CallOriginEnum.Server:
                    {
                        var errors = false;

                        var strSql = "UPDATE WorkTypes SET "
                                     + "Description = " + CslData.MakeStr(Description) + ", "
                                     + "Band = " + Band + ", "
                                     + "Department = " + CslData.MakeStr(Department) + ", "
                                     + "Restricted = " + CslData.MakeBool(Restricted) + ", "
                                     + "Chargeable = " + CslData.MakeBool(Chargeable) + " "
                                     + "WHERE csl_Company = " + dc.CompanyNumber + " "
                                     + "AND Code = " + CslData.MakeStr(Code);

                        dc.ExecuteSQLStatement(strSql, ref errors);

                        return errors == false;
                    }
                default:
                    {
                        return false;
                    }
            }
        }

        /// <summary>
        /// Sets only the Status column of this work type to the given byte; an empty Code returns
        /// false before any call.
        /// </summary>
        public bool ChangeStatus(byte status)
        {
            if (String.IsNullOrEmpty(Code)) return false;
            switch (cslAppVars.CalledFrom)
            {
                case fenmeVex.cslEnum.CallOriginEnum.Client:
                    {
                        return TpWs.ChangeWorkTypeStatus(ToXml(), status);
                    }

                case fenmeVex.cslEnum.CallOriginEnum.Server:
                    {
                        var errors = false;

                        var strSql = "UPDATE  [dbo].[WorkTypes] SET [Status] = " + status + " WHERE [csl_Company] = " + dc.CompanyNumber + " AND Code = " + CslData.MakeStr(Code);

                        dc.ExecuteSQLStatement(strSql, ref errors);

                        return errors == false;
                    }
                default:
                    {
                        return false;
                    }
            }
        }

        /// <summary>
        /// Deserialises a WorkType from XML through CslXml; an object of another type makes the
        /// cast throw InvalidCastException.
        /// </summary>
        public static WorkType FromXml(string serialisedXml)
        {
            return (WorkType)Tools.CslXml.DeSerialiseFromXml(serialisedXml, typeof(WorkType));
        }

        #region Properties

        public string Code { get; set; }

        public string Description { get; set; }

        public byte Band { get; set; }

        public bool Chargeable { get; set; }

        public string Department { get; set; }

        /// <summary>
        /// Filled by GetData from the view; Save does not write it back.
        /// </summary>
        public string DepartmentCode { get; set; }

        public bool Restricted { get; set; }

        /// <summary>
        /// Filled by GetData from the view; Save does not write it back.
        /// </summary>
        public bool TreatAsChargeable { get; set; }

        #endregion

        public WorkType()
        {
        }

        public WorkType(cslData dc)
            : base(dc)
        {
        }
    }
}
