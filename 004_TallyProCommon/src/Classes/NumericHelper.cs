// Own helper (missing from the tree): numeric tests and leading-number parsing in Visual Basic's sense, done by the VB runtime.
using Microsoft.VisualBasic;

namespace TallyProCommon
{
    public static class NumericHelper
    {
        public static bool IsNumeric(object value)
        {
            return Information.IsNumeric(value);
        }

        public static double Val(string value)
        {
            return Conversion.Val(value);
        }

        public static double Val(object value)
        {
            return Conversion.Val(value);
        }
    }
}
