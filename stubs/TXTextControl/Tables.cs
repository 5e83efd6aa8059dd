// Stand-in for TX Text Control's tables: each row is one line of the part's text, cells split by tabs.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace TXTextControl
{
    public class Table
    {
        internal readonly TextPart Part;
        internal int Pos;
        internal int RowCount;

        internal Table(TextPart part, int pos, int rows) { Part = part; Pos = pos; RowCount = rows; }

        public Table() { }
        public int ID { get; set; }
        public TableRowCollection Rows => new TableRowCollection(this);
        public TableColumnCollection Columns => new TableColumnCollection(this);
        public TableCellCollection Cells => new TableCellCollection(this);
        public bool CanSplit => CurrentRow > 1;

        /// <summary>Start and end (before the line break) of row r, counted from 1.</summary>
        internal (int start, int end) RowSpan(int r)
        {
            string t = Part.Text;
            int s = Pos;
            for (int i = 1; i < r; i++)
            {
                int nl = t.IndexOf('\n', s);
                s = nl < 0 ? t.Length : nl + 1;
            }
            int e = t.IndexOf('\n', s);
            return (s, e < 0 ? t.Length : e);
        }

        internal int End => RowSpan(RowCount).end;
        internal bool Contains(int pos) => pos >= Pos && pos <= End;
        internal int ColumnCount => Part.Text.Substring(RowSpan(1).start, RowSpan(1).end - RowSpan(1).start).Split('\t').Length;

        internal int CurrentRow
        {
            get
            {
                int pos = Part.Box.SelectionStart;
                for (int r = 1; r <= RowCount; r++) if (pos <= RowSpan(r).end) return r;
                return RowCount;
            }
        }

        internal int CurrentColumn
        {
            get
            {
                var (s, _) = RowSpan(CurrentRow);
                int pos = Part.Box.SelectionStart;
                return Part.Text.Substring(s, Math.Max(0, pos - s)).Count(c => c == '\t') + 1;
            }
        }

        internal (int start, int end) CellSpan(int row, int col)
        {
            var (s, e) = RowSpan(row);
            string line = Part.Text.Substring(s, e - s);
            int cs = 0;
            for (int c = 1; c < col; c++)
            {
                int tab = line.IndexOf('\t', cs);
                if (tab < 0) return (e, e);
                cs = tab + 1;
            }
            int ce = line.IndexOf('\t', cs);
            return (s + cs, ce < 0 ? e : s + ce);
        }

        public void Select()
        {
            Part.Box.Select(Pos, End - Pos);
        }

        /// <summary>Splits the table before or after the current row by inserting an empty line.</summary>
        public bool Split(TableAddPosition position)
        {
            int r = CurrentRow;
            int firstRows = position == TableAddPosition.Before ? r - 1 : r;
            if (firstRows < 1 || firstRows >= RowCount) return false;
            int cut = RowSpan(firstRows).end;
            int rest = RowCount - firstRows;
            RowCount = firstRows;
            Part.Replace(cut, 0, "\n");
            Part.Tables.Add(new Table(Part, cut + 2, rest) { ID = Part.Tables.Max(t => t.ID) + 1 });
            return true;
        }
    }

    public class TableCollection : IEnumerable
    {
        private readonly TextPart _part;
        internal TableCollection(TextPart part) { _part = part; }
        public int Count => _part.Tables.Count;
        /// <summary>
        /// Only stored here, so the box shows no grid lines either way, unlike TX Text Control,
        /// where this property switches the display of cell grid lines.
        /// </summary>
        public bool GridLines { get; set; } = true;
        public bool CanAdd => _part.TableAt(_part.Box.SelectionStart) == null;

        /// <summary>Inserts an empty table at the input position.</summary>
        public bool Add(int rows, int columns, int id)
        {
            if (!CanAdd || rows < 1 || columns < 1) return false;
            int pos = _part.Box.SelectionStart;
            string row = new string('\t', columns - 1);
            string prefix = pos > 0 && _part.Text[pos - 1] != '\n' ? "\n" : "";
            _part.Replace(pos, 0, prefix + string.Join("\n", Enumerable.Repeat(row, rows)) + "\n");
            int start = pos + prefix.Length;
            _part.Tables.Add(new Table(_part, start, rows) { ID = id });
            _part.Box.Select(start, 0);
            return true;
        }

        /// <summary>The table at the input position, or Nothing.</summary>
        public Table GetItem() => _part.TableAt(_part.Box.SelectionStart);
        public Table GetItem(int id) => _part.Tables.FirstOrDefault(t => t.ID == id);

        /// <summary>Removes the table at the input position with its text.</summary>
        public bool Remove()
        {
            var t = GetItem();
            if (t == null) return false;
            int s = t.Pos, e = Math.Min(_part.Text.Length, t.End + 1);
            _part.Tables.Remove(t);
            _part.Replace(s, e - s, "");
            return true;
        }

        public IEnumerator GetEnumerator() => _part.Tables.OrderBy(t => t.Pos).ToList().GetEnumerator();
    }

    public class TableRow
    {
        private readonly Table _table;
        internal TableRow(Table table, int row) { _table = table; Row = row; }
        public int Row { get; }
        public void Select() { var (s, e) = _table.RowSpan(Row); _table.Part.Box.Select(s, e - s); }
    }

    public class TableRowCollection
    {
        private readonly Table _table;
        internal TableRowCollection(Table table) { _table = table; }
        public int Count => _table.RowCount;
        public bool CanAdd => true;
        public bool CanRemove => _table.RowCount > 1;

        /// <summary>Adds empty rows before or after the current row.</summary>
        public bool Add(TableAddPosition position, int numberOfRows)
        {
            if (numberOfRows < 1) return false;
            int r = _table.CurrentRow;
            string row = new string('\t', _table.ColumnCount - 1);
            string block = string.Concat(Enumerable.Repeat(row + "\n", numberOfRows));
            if (position == TableAddPosition.Before)
            {
                int s = _table.RowSpan(r).start;
                bool first = s == _table.Pos;
                _table.Part.Replace(s, 0, block);
                if (first) _table.Pos = s;
            }
            else
                _table.Part.Replace(_table.RowSpan(r).end, 0, "\n" + block.Substring(0, block.Length - 1));
            _table.RowCount += numberOfRows;
            return true;
        }

        public TableRow GetItem() => new TableRow(_table, _table.CurrentRow);
        public TableRow GetItem(int row) => row >= 1 && row <= _table.RowCount ? new TableRow(_table, row) : null;

        /// <summary>Removes the current row.</summary>
        public bool Remove()
        {
            int r = _table.CurrentRow;
            var (s, e) = _table.RowSpan(r);
            bool last = r == _table.RowCount;
            int from = last && r > 1 ? s - 1 : s, to = last && r > 1 ? e : Math.Min(_table.Part.Text.Length, e + 1);
            _table.RowCount--;
            if (_table.RowCount == 0) _table.Part.Tables.Remove(_table);
            _table.Part.Replace(from, to - from, "");
            if (r == 1 && _table.RowCount > 0) _table.Pos = from;
            return true;
        }
    }

    public class TableColumnCollection
    {
        private readonly Table _table;
        internal TableColumnCollection(Table table) { _table = table; }
        public int Count => _table.ColumnCount;
        public bool CanAdd => true;
        public bool CanRemove => _table.ColumnCount > 1;

        /// <summary>Adds an empty column before or after the current column in every row.</summary>
        public bool Add(TableAddPosition position)
        {
            int c = _table.CurrentColumn;
            for (int r = _table.RowCount; r >= 1; r--)
            {
                var (s, e) = _table.CellSpan(r, c);
                _table.Part.Replace(position == TableAddPosition.Before ? s : e, 0, "\t");
            }
            return true;
        }

        /// <summary>Removes the current column from every row.</summary>
        public bool Remove()
        {
            if (!CanRemove) return false;
            int c = _table.CurrentColumn;
            bool last = c == _table.ColumnCount;
            for (int r = _table.RowCount; r >= 1; r--)
            {
                var (s, e) = _table.CellSpan(r, c);
                if (last) _table.Part.Replace(s - 1, e - s + 1, "");
                else _table.Part.Replace(s, e - s + 1, "");
            }
            return true;
        }
    }

    public class TableCell
    {
        private readonly Table _table;
        internal TableCell(Table table, int row, int column) { _table = table; Row = row; Column = column; }
        public int Row { get; }
        public int Column { get; }
        /// <summary>First character position, counted from 1.</summary>
        public int Start => _table.CellSpan(Row, Column).start + 1;
        public string Text
        {
            get { var (s, e) = _table.CellSpan(Row, Column); return _table.Part.Text.Substring(s, e - s); }
            // Line breaks and tabs in the value become spaces, so a cell here holds a single line
            // of text, unlike TX Text Control, where a cell can hold several paragraphs.
            set { var (s, e) = _table.CellSpan(Row, Column); _table.Part.Replace(s, e - s, (value ?? "").Replace("\r\n", " ").Replace('\n', ' ').Replace('\t', ' ')); }
        }
        public void Select() { var (s, e) = _table.CellSpan(Row, Column); _table.Part.Box.Select(s, e - s); }
    }

    public class TableCellCollection : IEnumerable
    {
        private readonly Table _table;
        internal TableCellCollection(Table table) { _table = table; }
        public TableCell GetItem() => new TableCell(_table, _table.CurrentRow, _table.CurrentColumn);
        public TableCell GetItem(int row, int column) => new TableCell(_table, row, column);
        public IEnumerator GetEnumerator()
        {
            int cols = _table.ColumnCount;
            var list = new List<TableCell>();
            for (int r = 1; r <= _table.RowCount; r++)
                for (int c = 1; c <= cols; c++) list.Add(new TableCell(_table, r, c));
            return list.GetEnumerator();
        }
    }
}
