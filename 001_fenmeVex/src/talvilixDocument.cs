/*
 * Defines merge-field descriptors and content-type codes for documents. A MergeField round-trips
 * through a pipe-separated tag: ToString writes data table, display table, field name, display
 * text and address flag, and the string constructor reads that order back. Fields sort by display
 * table, then display text.
 */
using System;
using System.Data;

using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace fenmeVex
{
    public class talvilixDocument
    {
        public struct MergeField : IComparable
        {
            private string _FieldName;
            private string _DisplayText;
            private string _DisplayTable;
            private string _DataTable;
            private bool _IsAddressField;

            public string FieldName
            {
                get { return _FieldName; }
            }
            public string DisplayText
            {
                get { return _DisplayText; }
            }
            public string FullDisplayText
            {
                get { return this.DisplayTable + ": " + this.DisplayText; }
            }
            public string DisplayTable
            {
                get { return _DisplayTable; }
            }
            public string DataTable
            {
                get { return _DataTable; }
            }

            public bool IsAddressField
            {
                get { return _IsAddressField; }
            }

            /// <summary>
            /// The shorter constructors use one table name as both the data and the display table.
            /// </summary>
            public MergeField(string Table, string FieldName, string DisplayText)
                : this(Table, Table, FieldName, DisplayText, false)
            {
            }

            public MergeField(string Table, string FieldName, string DisplayText, bool IsAddressField)
                : this(Table, Table, FieldName, DisplayText, IsAddressField)
            {
            }

            public MergeField(string DataTable, string DisplayTable, string FieldName, string DisplayText)
                : this(DataTable, DisplayTable, FieldName, DisplayText, false)
            {
            }

            public MergeField(string DataTable, string DisplayTable, string FieldName, string DisplayText, bool IsAddressField)
            {
                // Resetting this first gives every field a value before assignment, as a struct
                // constructor requires.
                this = new MergeField();

                _DataTable = DataTable;
                _DisplayTable = DisplayTable;
                _FieldName = FieldName;
                _DisplayText = DisplayText;
                _IsAddressField = IsAddressField;
            }

            public MergeField(string Tag)
            {
                this = new MergeField();
                string[] ParsedTag = Tag.Split('|');
                // Fewer than four parts leaves every field at its default; a fifth part goes
                // through bool.Parse, which accepts True or False in any case and throws
                // FormatException on other text. "Orders|Order|Total|Amount|True" sets the flag to
                // true.
                if (ParsedTag.GetUpperBound(0) > 2)
                {

                    _DataTable = ParsedTag[0];
                    _DisplayTable = ParsedTag[1];
                    _FieldName = ParsedTag[2];
                    _DisplayText = ParsedTag[3];
                    if (ParsedTag.GetUpperBound(0) >= 4)
                    {
                        _IsAddressField = bool.Parse(ParsedTag[4]);
                    }
                }
            }

            public int CompareTo(object obj)
            {
                // The cast throws for anything but a MergeField; display tables compare
                // culture-sensitively, and display text breaks ties.
                MergeField ComparedTo = (MergeField)obj;
                if (this.DisplayTable.CompareTo(ComparedTo.DisplayTable) > 0)
                {
                    return 1;
                }
                else if (this.DisplayTable.CompareTo(ComparedTo.DisplayTable) < 0)
                {
                    return -1;
                }
                return string.Compare(this.DisplayText, ComparedTo.DisplayText);
            }

            public override string ToString()
            {
                // Writes the order the tag constructor reads, and the flag prints as True or
                // False, which bool.Parse accepts.
                return string.Format("{0}|{1}|{2}|{3}|{4}", this.DataTable, this.DisplayTable, this.FieldName, this.DisplayText, this.IsAddressField);
            }
        }

        public enum ContentTypes : byte
        {
            FromData = 0,
            FromPhysicalFile = 1,
            FromTemplate = 2,
            /// <summary>
            /// The aliases share the values 0, 1 and 2 with the From names.
            /// </summary>
            Data = FromData, Physical = FromPhysicalFile, MailMerge = FromTemplate
        }
    }
}
