/*
 * Builds an ad-hoc report from a ReportOptions value, returning a copy of the DTV_AdHocReports
 * data view with a title, display columns and a custom SQL command. BuildReport writes one SELECT
 * per entry of DataRows, or one when DataRows is null, and joins them with UNION. On the first
 * pass it also records the grouping list and adds spacer, period and total columns for each calc
 * output block, plus an optional grand total. Each SELECT is limited to the user's company, to
 * date-overlap rules picked by DataSelection and to the user's filters, and the whole union is
 * ordered by the selected columns.
 */
using fenmeVex;
using System;
using static fenmeVex.talvilixBoBase;

namespace TallyProCommon
{
    public static class Report
    {
        #region Private Variables

        /// <summary>
        /// Set at the start of each BuildReport call and read throughout it; being static, it still
        /// holds the last options after the call returns.
        /// </summary>
        private static ReportOptions _ro;

        #endregion

        /// <summary>
        /// Doubles each closing bracket so a name stays within one bracketed identifier, and turns
        /// null into an empty name; a]b is written as [a]]b].
        /// </summary>
        private static string EscapeName(string name)
        {
            return (name ?? "").Replace("]", "]]");
        }

        public static cslDataView BuildReport(ReportOptions options)
        {
            string totalCalc = "";
            _ro = options;
            cslDataView dvTemp = cslAppVars.ThisApp.DataViews.GetItemCopy("DTV_AdHocReports");
            dvTemp.Title = _ro.PageHeader;

            string sql = "";
            string sqlGroup = "";
            int i;
            // GetUpperBound(0) is the last index, so three data rows give i = 0, 1, 2 and three
            // SELECTs; a null DataRows falls back to 0 and runs once, while an empty array runs no
            // pass.
            for (i = 0; i <= (_ro.DataRows?.GetUpperBound(0) ?? 0); i++)
            {
                // Period numbering and the period date restart on each pass, so every SELECT walks
                // the same period sequence from StartDate.
                int periodCount = 0;
                DateTime periodDate = _ro.StartDate;
                if (i > 0) sql = sql + " UNION ";
                sql = sql + "SELECT ";
                int col;
                for (col = 0; col <= _ro.Columns.GetUpperBound(0); col++)
                {
                    sql = sql + "[" + EscapeName(_ro.Columns[col].FieldName) + "], ";

                    var con = new cslDataViewColumn
                    {
                        DataField = _ro.Columns[col].FieldName,
                        Header = _ro.Columns[col].Header,
                        Group = Convert.ToBoolean(_ro.Columns[col].Group > 0),
                        Merged = _ro.MergeCells
                    };
                    dvTemp.Columns.Add(con);

                    // Built only on the first pass, so each column appears once, for example
                    // [Dept], [Office].
                    if (i == 0)
                        sqlGroup = sqlGroup + Convert.ToString(String.IsNullOrEmpty(sqlGroup) ? "" : ", ") + "[" + EscapeName(con.DataField) + "]";
                }

                sql = sql.Substring(0, sql.Length - 2);

                byte calcs = 0;
                // Calc blocks need both arrays; with DataRows null, no spacer, period or block
                // total columns are added.
                if (_ro.CalcOutputs != null && _ro.DataRows != null)
                {
                    foreach (var co in _ro.CalcOutputs)
                    {
                        // calcs numbers the blocks from 1 and names their spacer and total
                        // columns, so the second block's spacer is Space2.
                        calcs++;
                        if (i == 0)
                        {
                            cslDataViewColumn wid = new cslDataViewColumn
                            {
                                DataField = ("Space" + calcs),
                                Header = "",
                                Width = 25
                            };
                            dvTemp.Columns.Add(wid);
                        }

                        int calc;
                        // Period numbers continue across blocks, so a block after six periods
                        // starts at Prd7. The EndDate check follows the step, so the column whose
                        // step passes EndDate is still made: starting on the 1st of a month,
                        // ending mid-way through the third month, stepping monthly with Number 12,
                        // the loop stops with calc = 3 and three columns.
                        for (calc = 1; calc <= co.Number; calc++)
                        {
                            periodCount++;
                            if (i == 0)
                            {
                                // Period columns are totalled when there is at most one data row
                                // or the report is a summary.
                                cslDataViewColumn ess = new cslDataViewColumn
                                {
                                    DataField = ("Prd" + periodCount),
                                    Header = "",
                                    Width = 75,
                                    Align = cslEnum.Alignments.Right,
                                    Format = "",
                                    Formula = "",
                                    Total = Convert.ToBoolean((_ro.DataRows.GetUpperBound(0) <= 0 || _ro.IsSummary))
                                };
                                dvTemp.Columns.Add(ess);
                            }

                            switch (co.Type)
                            {
                                case 0:
                                    periodDate = periodDate.AddMonths(1);
                                    break;
                                case 1:
                                    periodDate = Microsoft.VisualBasic.DateAndTime.DateAdd(Microsoft.VisualBasic.DateInterval.Quarter, 1, periodDate);
                                    break;
                                case 2:
                                    periodDate = periodDate.AddYears(1);
                                    break;
                            }

                            if (periodDate > _ro.EndDate)
                                break;
                        }

                        // A block total column is added once, on the first pass, only for blocks
                        // with TotalColumn set.
                        if (co.TotalColumn && i == 0)
                        {
                            string columnCalc = "";
                            // Sums the period columns this block created: calc is their count when the
                            // loop above stopped early, else Number. For example, with periodCount=6
                            // and three created the formula is "[Prd4] + [Prd5] + [Prd6]".
                            for (col = Math.Min(calc, co.Number) - 1; col >= 0; col--)
                                columnCalc = columnCalc + Convert.ToString(col == Math.Min(calc, co.Number) - 1 ? "" : " + ") + "[Prd" + (periodCount - col) + "]";

                            // The name joins calcs and Number as text, not as a sum: block 2 with
                            // Number 12 gives Total212.
                            cslDataViewColumn ess = new cslDataViewColumn
                            {
                                DataField = ("Total" + calcs + co.Number.ToString()),
                                Header = "Total",
                                Width = 75,
                                Align = cslEnum.Alignments.Right,
                                Format = "",
                                Formula = columnCalc,
                                Total = Convert.ToBoolean((_ro.DataRows.GetUpperBound(0) <= 0))
                            };

                            dvTemp.Columns.Add(ess);

                            totalCalc = totalCalc + Convert.ToString(String.IsNullOrEmpty(totalCalc) ? "" : " + ") + "[Total" + calcs + co.Number + "]";
                        }
                    }
                }

                // Adds a spacer and a GTotal column whose formula is totalCalc, which is empty
                // when no block has TotalColumn set; calcs keeps growing on later passes, but the
                // columns are added only on the first.
                if (_ro.FinalColumn)
                {
                    calcs++;
                    if (i == 0)
                    {
                        cslDataViewColumn wid = new cslDataViewColumn
                        {
                            DataField = ("Space" + calcs),
                            Header = "",
                            Width = 25
                        };
                        dvTemp.Columns.Add(wid);
                    }

                    if (i == 0)
                    {
                        cslDataViewColumn ess = new cslDataViewColumn
                        {
                            DataField = "GTotal",
                            Header = "Total",
                            Width = 75,
                            Align = cslEnum.Alignments.Right,
                            Format = "",
                            Formula = totalCalc,
                            Total = Convert.ToBoolean((_ro.DataRows.GetUpperBound(0) <= 0))
                        };
                        dvTemp.Columns.Add(ess);
                    }
                }

                sql = sql + " FROM [" + EscapeName(_ro.DataSource) + "] WHERE _csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber;
                // Each limit is an overlap test: a record is kept when it starts on or before
                // EndDate and ends on or after StartDate, with both dates written as dd MMM yyyy
                // text. DataSelection L, in any case, skips all of them.
                if (_ro.RestrictPositions && (!_ro.DataSelection.Equals("L", StringComparison.OrdinalIgnoreCase)))
                {
                    sql = sql + " AND (PosStartDate <= '" + _ro.EndDate.ToString("dd MMM yyyy") + "' AND PosEndDate >= '" + _ro.StartDate.ToString("dd MMM yyyy") + "')";
                    if (_ro.DataSelection.Equals("A", StringComparison.OrdinalIgnoreCase))
                        sql = sql + " AND (AssStartDate <= '" + _ro.EndDate.ToString("dd MMM yyyy") + "' AND AssEndDate >= '" + _ro.StartDate.ToString("dd MMM yyyy") + "')";
                    else if (_ro.DataSelection.Equals("W", StringComparison.OrdinalIgnoreCase) || _ro.DataSelection.Equals("X", StringComparison.OrdinalIgnoreCase))
                    {
                        // W and X need an overlapping allocation and keep only the highest
                        // AllocationKey among overlapping allocations for the same company,
                        // position, WBS and baseline.
                        sql = sql + " AND (_AllStartDate <= '" + _ro.EndDate.ToString("dd MMM yyyy") + "' AND _AllEndDate >= '" + _ro.StartDate.ToString("dd MMM yyyy") + "')";
                        sql = sql + " AND _AllocationKey IN (SELECT MAX(w1.AllocationKey) FROM WBSAllocations w1 WHERE w1.csl_Company = _csl_Company AND w1.Position = _PositionKey AND w1.WBS = _WBSKey AND w1.Baseline = _Baseline AND (w1.StartDate <= '" + _ro.EndDate.ToString("dd MMM yyyy") + "' AND w1.EndDate >= '" + _ro.StartDate.ToString("dd MMM yyyy") + "'))";
                    }

                    // X also keeps rows with no assignment key, or whose assignment in the same
                    // company, baseline and position overlaps the window.
                    if (_ro.DataSelection.Equals("X", StringComparison.OrdinalIgnoreCase))
                        sql = sql + "AND (_AssignmentKey IS NULL OR _AssignmentKey IN (SELECT AssignmentKey FROM Assignments a WHERE a.csl_Company = _csl_Company AND a.Baseline = _Baseline AND a.Position = _PositionKey AND (a.StartDate <= '" + _ro.EndDate.ToString("dd MMM yyyy") + "' AND a.EndDate >= '" + _ro.StartDate.ToString("dd MMM yyyy") + "')))";
                }

                if (_ro.Filters != null)
                {
                    foreach (var choice in _ro.Filters)
                    {
                        // Items are separated by |; quotes and closing brackets in the field name
                        // are doubled before it is bracketed.
                        var opts = choice.FilterItems.Split("|".ToCharArray());
                        var field = choice.FieldName.Replace("'", "''").Replace("]", "]]");
                        // A FilterType containing date, in any case, needs exactly two valid
                        // dates, or the filter adds nothing; the upper bound is the day after the
                        // second date, compared with <, so all of that day is included.
                        if (choice.FilterType.ToLower().Contains("date"))
                        {
                            if (opts.Length == 2 && DateHelper.IsDate(opts[0]) && DateHelper.IsDate(opts[1]))
                                sql = sql + " AND ([" + field + "] >= " + Tools.DataIO.CslData.MakeDateTime(opts[0]) + " AND [" + field + "] < " + Tools.DataIO.CslData.MakeDateTime(DateTime.Parse(opts[1]).AddDays(1)) + ")";
                        }
                        else
                        {
                            // Other filters become an IN list of every item passed through
                            // MakeStr, with the trailing comma trimmed.
                            sql = sql + " AND [" + field + "] IN (";
                            for (int j = 0; j <= opts.GetUpperBound(0); j++)
                            {
                                sql = sql + Tools.DataIO.CslData.MakeStr(opts[j]) + ",";
                            }
                            sql = sql.TrimEnd(",".ToCharArray()) + ")";
                        }
                    }
                }

                if (_ro.IsSummary)
                    sql = sql + " GROUP BY " + sqlGroup;
            }

            // For X, ordering places _AssignmentKey before the bracketed Assignee column.
            if (_ro.DataSelection.Equals("X", StringComparison.OrdinalIgnoreCase))
                sqlGroup = sqlGroup.Replace("[Assignee]", "[_AssignmentKey], [Assignee]");

            // Placed after the last SELECT, so it orders the whole UNION.
            sql = sql + " ORDER BY " + sqlGroup;

            dvTemp.CustomCommandText = sql;

            return dvTemp;
        }
    }
}
