// The kinds of database the data layer can format SQL literals for.
namespace fenmeVex
{
    public class talvilixDataConnection
    {
        public enum ConnectionTypes : byte { MSSql = 0, SQLServer = MSSql }
    }
}
