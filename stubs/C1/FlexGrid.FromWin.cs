// Stand-in for ComponentOne C1FlexGrid (C1.Win.C1FlexGrid): the cursor-cell and cell-button events TallyProWin's forms handle.
using System;

namespace C1.Win.C1FlexGrid
{
    public partial class C1FlexGrid
    {
        EventHandler _rowColChange;
        RowColEventHandler _cellButtonClick;

        /// <summary>Raised when the cursor cell moves.</summary>
        public event EventHandler RowColChange
        {
            add { if (_rowColChange == null) _view.CurrentCellChanged += (s, e) => _rowColChange?.Invoke(this, e); _rowColChange += value; }
            remove { _rowColChange -= value; }
        }

        /// <summary>Raised when a cell of a column whose ComboList is "..." is clicked.</summary>
        public event RowColEventHandler CellButtonClick
        {
            add
            {
                if (_cellButtonClick == null)
                    _view.CellClick += (s, e) =>
                    {
                        if (e.RowIndex < 0 || e.ColumnIndex < 0 || ColList[e.ColumnIndex + FixedCols].ComboList != "...") return;
                        _cellButtonClick?.Invoke(this, new RowColEventArgs(e.RowIndex + FixedRows, e.ColumnIndex + FixedCols));
                    };
                _cellButtonClick += value;
            }
            remove { _cellButtonClick -= value; }
        }
    }
}
