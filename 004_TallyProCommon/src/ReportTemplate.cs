/*
 * Plain data model describing a report's layout: header and footer, table footer, page numbering,
 * styling of the data area, alternating backgrounds and paper setup. It holds no behaviour, only
 * properties, nested enums and nested structs. Colours and text are held as strings and most sizes
 * as decimals. Font, Border and HorizontalAlignment are reused across the sections.
 */
namespace TallyProCommon
{
    public class ReportTemplate
    {
        public int Version { get; set; }
        public string Name { get; set; }
        /// <summary>
        /// HeaderFooter is a struct, so a field can't be assigned through the property. Copy the
        /// value, change it, then assign it back.
        /// </summary>
        public HeaderFooter Header { get; set; }
        public HeaderFooter Footer { get; set; }
        public TableFoot TableFooter { get; set; }
        public PageNumber PageNumbering { get; set; }
        public DataProperties DataAppearance { get; set; }
        /// <summary>
        /// BackType also appears as AlternateBack.Type inside DataAppearance, so alternation can be
        /// set in two places.
        /// </summary>
        public BackType AlternateType { get; set; }
        public PageSetupDetails PageSetup { get; set; }

        /// <summary>
        /// Each member has an explicit number, so stored or serialised values stay tied to these
        /// numbers if members are reordered.
        /// </summary>
        public enum HorizontalAlignment
        {
            Left = 0,
            Centre = 1,
            Right = 2
        }
        public enum PaperSizes
        {
            A3 = 0,
            A4 = 1,
            A5 = 2,
            Letter = 3,
            Ledger = 4,
            Tabloid = 5,
            Legal = 6
        }
        public enum PaperOrientations
        {
            Landscape = 0,
            Portrait = 1
        }
        public enum BackType
        {
            None = 0,
            Column = 1,
            Row = 2
        }

        /// <summary>
        /// As a struct's defaults, Alignment and ImageAlignment start at Left, and
        /// HeaderFooterLines starts as null until an array is assigned.
        /// </summary>
        public struct HeaderFooter
        {
            public string BackgroundColor;
            public HorizontalAlignment Alignment;
            /// <summary>
            /// This flag only records whether the section is meant for the top page alone. Nothing
            /// here applies it.
            /// </summary>
            public bool TopPageOnly;
            /// <summary>
            /// Each entry carries its own text, font and colour.
            /// </summary>
            public HeaderFooterLine[] HeaderFooterLines;
            public decimal Height;
            public string ImageId;
            public HorizontalAlignment ImageAlignment;
        }
        public struct HeaderFooterLine
        {
            public string Text;
            public Font FontDetails;
            public string TextColor;
        }

        public struct TableFoot
        {
            public string ImagePath;
            public decimal Gap;
            public HorizontalAlignment Alignment;
        }
        
        public struct DataProperties
        {
            public Font FontDetails;
            public string TextColor;
            public string Background;
            public AlternateBack AlternateBackground;
            public decimal RowHeight;
            public string RowBorderColor;
            public ColumnProperties Columns;
            public GroupHeaders GroupHeaders;
            public Totals SummaryTotals;
            public Totals GrandTotal;
        }
        public struct AlternateBack
        {
            public bool Activated;
            public BackType Type;
            public string Color1;
            public string Color2;
        }
        public struct ColumnProperties
        {
            public ColumnHeader ColumnHeader;
        }
        /// <summary>
        /// Height is a string here, unlike the decimal heights elsewhere in this template.
        /// </summary>
        public struct Totals
        {
            public Border TotalsBorder;
            public string Background;
            public string Height;
            public string BorderColor;
            public Font FontDetails;
            public string TextColor;
        }
        public struct GroupHeaders
        {
            public decimal Height;
            public Font FontDetails;
            public string TextColor;
        }
        public struct PageSetupDetails
        {
            public PaperSizes PaperSize;
            public PaperOrientations PaperOrientation;
        }
        public struct ColumnHeader
        {
            public Font FontDetails;
            public string TextColor;
            public HorizontalAlignment TextAlign;
            public string Background;
            public string BorderColor;
        }
        public struct PageNumber
        {
            public bool Activated;
            public HorizontalAlignment Alignment;
            public Font FontDetails;
            public string TextColor;
        }
        /// <summary>
        /// Four independent edge flags. All four are false by default.
        /// </summary>
        public struct Border
        {
            public bool Top;
            public bool Bottom;
            public bool Left;
            public bool Right;
        }
        /// <summary>
        /// This is the font description shared by every styled section in the template.
        /// </summary>
        public struct Font
        {
            public string Name;
            public decimal Size;
            public bool Bold;
            public bool Italic;
            public bool Strikeout;
            public bool Underline;
        }
    }
}
