/*
 * Holds a latitude and longitude pair alongside a list of address strings.
 */
using System.Collections.Generic;

namespace fenmeVex.Classes.Models
{

    public class AddressResult
    {
        public double Latitude { get; set; }
        public double Longitude { get; set; }
        public List<string> Addresses { get; set; }
    }

}
