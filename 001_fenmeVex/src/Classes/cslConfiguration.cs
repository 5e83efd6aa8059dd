/*
 * Plain pair of a configuration code and its data text.
 */
namespace fenmeVex.Classes
{
    public class cslConfiguration
    {
        public string Code { get; set; }
        public string Data { get; set; }
    }
}
