/*
 * Computes the last day of the month, quarter or year that contains a date, by counting whole
 * periods from the start of 1900.
 */
using System;
using Microsoft.VisualBasic;

namespace TallyProCommon.Services
{
    public static class AppGlobalHelper
    {

        public static DateTime GetPeriodEnd(DateTime oDate, byte oPeriodType)
        {
            DateTime zDate = new DateTime(1900, 1, 1);
            DateTime retDate;

            // Counts whole periods from zDate to oDate, adds one to reach the start of the next
            // period, then steps back a day. For example, a mid-March date reaches the first of
            // April, and one day less is the last day of March.
            switch (oPeriodType)
            {
                case 0: // Monthly
                    retDate = zDate.AddMonths((int) DateHelper.DateDiff(DateHelper.DateInterval.Month, zDate, oDate) + 1);
                    return retDate.AddDays(-1);
                case 1: // Quarterly
                    retDate = DateAndTime.DateAdd(DateInterval.Quarter,
                        DateHelper.DateDiff(DateHelper.DateInterval.Quarter, zDate, oDate) + 1, zDate);
                    return retDate.AddDays(-1);
                case 2: // Yearly
                    retDate = zDate.AddYears((int) DateHelper.DateDiff(DateHelper.DateInterval.Year, zDate, oDate) + 1);
                    return retDate.AddDays(-1);
                default:
                    // Any period type above 2 returns DateTime.MinValue.
                    return default(DateTime);
            }
        }
    }
}
