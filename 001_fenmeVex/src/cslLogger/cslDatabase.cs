// The database error log under the name csl-era callers use (fenmeVex.cslLogger.cslDatabase).
namespace fenmeVex.cslLogger
{
    public class cslDatabase : talvilixLogger.talvilixDatabase
    {
    }
}
