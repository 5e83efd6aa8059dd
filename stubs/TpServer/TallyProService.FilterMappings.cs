// Stands in for the sub-code / work-type filter mapping operations of the application server that the client calls
// (TpWs.ChangeSubCodeWorkTypeMappingFilterStatus, from TallyProWin's mapping view) and no server code of the project
// holds: as the department mappings' server code does, enabling adds each (sub code, work type) pair once and disabling
// removes it. Values go as parameters. The one-sub-code form (_BySubCode) has no caller and stays unserved.
using System;
using O = fenmeVex.cslEnum.CallOriginEnum;

namespace TpServer
{
    public partial class TallyProService
    {
        public bool ChangeSubCodeWorkTypeFilterMapping(string[] subCode, string[] workType, bool enable, ref bool errors)
        {
            using (var s = As(O.Server))
            {
                try
                {
                    for (int i = 0; i < subCode.Length; i++)
                        ServerDatabase.Execute(enable
                            ? "INSERT INTO SubCodeWorkTypeFilterMappings (csl_Company, SubCode, WorkType) SELECT @company, @subCode, @workType WHERE NOT EXISTS (SELECT 1 FROM SubCodeWorkTypeFilterMappings WHERE csl_Company = @company AND SubCode = @subCode AND WorkType = @workType)"
                            : "DELETE FROM SubCodeWorkTypeFilterMappings WHERE csl_Company = @company AND SubCode = @subCode AND WorkType = @workType",
                            "@company", s.Session.CompanyNumber, "@subCode", subCode[i], "@workType", workType[i]);
                }
                catch (Exception ex) { s.Dc.LogDbError(ex, string.Join(",", subCode), "ChangeSubCodeWorkTypeFilterMapping"); errors = true; }
                return !errors;
            }
        }
    }
}
