// Own helper (missing from the tree): date tests and differences in Visual Basic's sense, done by the VB runtime.
using System;
using Microsoft.VisualBasic;

namespace TallyProCommon
{
    public static class DateHelper
    {
        /// <summary>
        /// Each member maps to the VB interval of the same name. Year is handled by the default
        /// branch.
        /// </summary>
        public enum DateInterval { Minute, Month, Quarter, Year }

        public static bool IsDate(object value)
        {
            // Returns true for a DateTime or for a value the VB runtime can convert to a date.
            return Information.IsDate(value);
        }

        /// <summary>
        /// VB DateDiff counts the boundaries crossed rather than whole intervals, so 31 December to
        /// 1 January gives 1 for both Year and Month.
        /// </summary>
        public static long DateDiff(DateInterval interval, DateTime date1, DateTime date2)
        {
            switch (interval)
            {
                case DateInterval.Minute: return DateAndTime.DateDiff(Microsoft.VisualBasic.DateInterval.Minute, date1, date2);
                case DateInterval.Month: return DateAndTime.DateDiff(Microsoft.VisualBasic.DateInterval.Month, date1, date2);
                case DateInterval.Quarter: return DateAndTime.DateDiff(Microsoft.VisualBasic.DateInterval.Quarter, date1, date2);
                default: return DateAndTime.DateDiff(Microsoft.VisualBasic.DateInterval.Year, date1, date2);
            }
        }
    }
}
