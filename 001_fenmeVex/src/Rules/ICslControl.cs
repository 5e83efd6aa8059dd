/*
 * Contract for a control whose enabled state can be read and set.
 */
namespace fenmeVex.Rules
{
    public interface ICslControl
    {
        bool Enabled { get; set; }
    }
}
