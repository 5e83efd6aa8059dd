/*
 * Contract for an app structure object that also carries a string ID.
 */
namespace fenmeVex.Classes.UI
{
    public interface IAppStructureIdentObject : IAppStructureObject
    {
        string ID { get; set; }
    }
}
