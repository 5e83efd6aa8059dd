// Stand-in for the Tools library's SQL literal helper (Tools.TalvilixCore.Helpers.Data).
namespace Tools.TalvilixCore.Helpers
{
    public static partial class Data
    {
        /// <summary>A code as a quoted T-SQL string literal (quotes doubled); null gives NULL.</summary>
        public static string MakeTalvilixCode(string code)
        {
            return Tools.DataIO.CslData.MakeStr(code);
        }
    }
}
