// The kinds of database the data layer can format SQL literals for.
namespace fenmeVex
{
    public class talvilixDataConnection
    {
        public enum ConnectionTypes : byte { MSSql = 0, SQLServer = MSSql }

        // The literal helpers as TallyProWin's import screens call them on the connection class.
        public static string MakeStr(object value) { return talvilixData.MakeStr(value); }
        public static string MakeDateTime(ConnectionTypes connectionType, object value) { return talvilixData.MakeDateTime(connectionType, value); }
    }
}
