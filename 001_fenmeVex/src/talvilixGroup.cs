/*
 * Plain data holder pairing a company number with a group's ID and name.
 */
namespace fenmeVex
{
    public class talvilixGroup
    {
        public int CompanyNumber { get; set; }

        public int ID { get; set; }

        public string Name { get; set; }
    }
}
