/*
 * Contract for a grid that loads data and reads the keys or column values of selected rows.
 */
namespace fenmeVex.Abstractions.UI
{
    public interface IDataGrid
    {
        string GetSelectedKey();

        string GetSelected(string column);

        string[] GetMultiSelectedKey();

        string[] GetMultiSelected(string column);

        void GetData();
    }
}
