/*
 * Holds a latitude, a longitude and a list of address strings as one result.
 */
using System;
using System.Collections.Generic;

namespace fenmeVex
{
    public class AddressResult
    {
        public double Latitude { get; set; }
        public double Longitude { get; set; }
        public List<String> Addresses { get; set; }
    }
}
