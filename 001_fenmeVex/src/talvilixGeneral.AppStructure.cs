// The app-structure error report with the choice of also writing it to the error log file.
namespace fenmeVex
{
    public partial class talvilixGeneral
    {
        public static void ShowAppStructureMissingObjectError(string objectType, string objectID, bool logError)
        {
            ShowAppStructureMissingObjectError(objectType, objectID);
            if (logError) talvilixLogger.talvilixFile.LogError("Unable to locate " + objectType + " with ID: '" + objectID + "'");
        }
    }
}
