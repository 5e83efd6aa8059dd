using fenmeVex.Classes;
using Tools.CslCore.Abstractions.DataObjects;

namespace fenmeVex.Classes
{
    public class cslBoClient : CslBaseObject, ICslBoClient
    {
        /// <summary>
        ///     When Company number is > 0, it means that the record was found in DB
        /// </summary>
        /// <returns>True -> if record found</returns>
        public bool RecordFound
        {
            get
            {
                // A CompanyNumber of 0 or less means no record was found.
                return (this.CompanyNumber > 0);
            }
        }
    }
}
