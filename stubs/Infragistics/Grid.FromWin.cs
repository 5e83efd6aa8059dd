// Stand-in for the Infragistics UltraDropDown (Infragistics.Win.UltraWinGrid): the close-up event TallyProWin's forms handle.
namespace Infragistics.Win.UltraWinGrid
{
    public partial class UltraDropDown
    {
        /// <summary>Raised when the list closes; the stand-in grid edits value-list cells as text and never drops this list down.</summary>
        public event DropDownEventHandler AfterCloseUp;
    }
}

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>The enumerator RowsCollection.GetEnumerator returns, over a copy of the rows taken when it starts.</summary>
    public class RowEnumerator : System.Collections.Generic.IEnumerator<UltraGridRow>
    {
        readonly System.Collections.Generic.List<UltraGridRow> rows;
        int index = -1;
        internal RowEnumerator(System.Collections.Generic.List<UltraGridRow> rows) { this.rows = rows; }
        public UltraGridRow Current => rows[index];
        object System.Collections.IEnumerator.Current => Current;
        public bool MoveNext() => ++index < rows.Count;
        public void Reset() => index = -1;
        public void Dispose() { }
    }
}
