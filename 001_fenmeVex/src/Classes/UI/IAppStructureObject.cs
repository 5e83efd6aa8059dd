/*
 * Contract for an XML-backed app structure object that loads itself and can report that it should
 * be skipped.
 */
using System.Xml;

namespace fenmeVex.Classes.UI
{
    public interface IAppStructureObject
    {
        XmlNode XmlNode { get; set; }

        string Position { get; set; }

        bool GetData(out bool skip);
    }
}
