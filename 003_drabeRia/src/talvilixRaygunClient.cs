/*
 * Wraps one Raygun client built in the constructor with a fixed key, and forwards exceptions plus
 * a string list to it for reporting.
 */
using System;
using System.Collections.Generic;
using Mindscape.Raygun4Net;

namespace drabeRia
{
    public class talvilixRaygunClient
    {
        private const string _apiKey = "YOUR_RAYGUN_API_KEY";
        private readonly RaygunClient _rg;

        public talvilixRaygunClient()
        {
            _rg = new RaygunClient(_apiKey);
        }

        public void Send(Exception exception, IList<string> list)
        {
            // The list goes to Raygun as the report's tags.
            _rg?.Send(exception, list);
        }
    }
}
