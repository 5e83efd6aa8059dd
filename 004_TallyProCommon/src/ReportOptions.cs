/*
 * Carries what Report.BuildReport needs to define an ad-hoc report, from the data source, columns,
 * filters and date window to calc output blocks, totals and page layout, with nested structs for
 * the repeated parts.
 */
namespace TallyProCommon
{
    public class ReportOptions
    {
        public struct Column
        {
            public string FieldName;
            /// <summary>
            /// Any value above zero marks the column as a group column in the built view.
            /// </summary>
            public byte Group;
            public string Header;
        }

        public struct Filter
        {
            /// <summary>
            /// FilterItems holds values separated by |; when FilterType contains date, two items
            /// form an inclusive date range.
            /// </summary>
            public string FieldName, FilterItems, FilterType;
        }

        public struct DataRow
        {
            public byte Key;
            public int BaselineKey;
            public string Name { get; set; }
        }

        public struct CalcOutput
        {
            /// <summary>
            /// Type 0, 1 and 2 step each period by a month, a quarter or a year; Number caps how
            /// many period columns the block gets.
            /// </summary>
            public byte Type;
            public byte Number;
            public bool TotalColumn;
        }

        public int Version { get; set; }
        public string Source { get; set; }

        public string DataSource { get; set; }

        public string DataSelection { get; set; }

        public bool IsSummary { get; set; }

        public Column[] Columns { get; set; }

        public Filter[] Filters { get; set; }

        public byte ValuesType { get; set; }

        public System.DateTime StartDate { get; set; }

        public System.DateTime EndDate { get; set; }

        public System.DateTime EffectiveDate { get; set; }

        public bool RestrictPositions { get; set; }

        public DataRow[] DataRows { get; set; }

        public int ReportingCurrency { get; set; }

        public int EscalationYear { get; set; }

        public CalcOutput[] CalcOutputs { get; set; }

        public bool FinalColumn { get; set; }

        public string PageHeader { get; set; }
        public string PageFooter { get; set; }
        public bool MergeCells { get; set; }

        public bool Rotate { get; set; }
        public int GraphType { get; set; }
        public string Format { get; set; }
        public string EndGraphic { get; set; }
        public PublishOptions PublishOptions { get; set; }
    }
}
