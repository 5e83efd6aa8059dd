// One table or view the user may export (csl_DataExportDefinitions row).
namespace fenmeVex
{
    public class talvilixDataExportDefinition
    {
        public string Id { get; set; }
        public string Name { get; set; }
        public string View { get; set; }
        public string AccessLevel { get; set; }
    }
}
