/*
 * Contract for a client-side business object that reports whether a record was found.
 */
using fenmeVex.cslServer;
using Tools;

namespace fenmeVex.Classes
{
    public interface ICslBoClient
    {
        bool RecordFound { get; }
    }
}
