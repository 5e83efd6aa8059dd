/*
 * Contract for a business object with a data context, a found flag and XML output.
 */
using fenmeVex.cslServer;
using Tools;
using Tools.DataIO;
using Tools.DataIO.Class;

namespace fenmeVex
{
    public interface ICslBoBase
    {
        cslData dc { get; set; }

        bool RecordFound { get; set; }

        string ToXml();
    }
}
