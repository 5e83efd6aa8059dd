// Stand-in for the Infragistics UltraDropDown (Infragistics.Win.UltraWinGrid): the close-up event TallyProWin's forms handle.
namespace Infragistics.Win.UltraWinGrid
{
    public partial class UltraDropDown
    {
        /// <summary>Raised when the list closes; the stand-in grid edits value-list cells as text and never drops this list down.</summary>
        public event DropDownEventHandler AfterCloseUp;
    }
}
