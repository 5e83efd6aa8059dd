/*
 * Contract for a holder of a cslDataView that can reload its data.
 */
namespace fenmeVex.Abstractions.UI
{
    public interface IDataViewContainer
    {
        cslDataView DataViewInst { get; }

        bool RefreshData(string formParentInfo = "");
    }
}
