/*
 * Describes one changed data field: its label plus the previous and new values, each with a
 * display form.
 */
namespace fenmeVex.Classes
{
    public class talvilixChangeLogDetail
    {
        public string DataField { get; set; }
        public string DataFieldLabel { get; set; }
        public string PreviousValue { get; set; }
        public string PreviousDisplay { get; set; }
        public string NewValue { get; set; }
        public string NewDisplay { get; set; }
    }
}
