// Switches sub-code / work-type filter mappings on or off, as TallyProWin's mapping view calls it.
namespace TallyProCommon
{
    public static class SubCodeWorkTypeFilterMapping
    {
        public static bool ChangeFilterStatus(string[] subCode, string[] workType, bool enable, ref bool errors)
        {
            return TpWs.ChangeSubCodeWorkTypeMappingFilterStatus(subCode, workType, enable, ref errors);
        }
    }
}
