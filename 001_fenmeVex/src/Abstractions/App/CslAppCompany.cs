/*
 * Loads the current company on the client side. GetData asks the web service proxy for the company
 * as serialised XML, turns it into the requested type through FromXml and keeps it in Data. It
 * returns false on a service error flag, an empty reply or a null result, and in those cases Data
 * keeps its previous value. It throws when the call origin is the server.
 */
using fenmeVex.Helpers;
using Tools;
using Tools.CslCore.Abstractions.Interfaces;

namespace fenmeVex.Abstractions.App
{
    public abstract class CslAppCompany : ICslAppCompany
    {
        public ICslAppCompanyObject Data { get; protected set; }

        public bool GetData<T>() where T : ICslAppCompanyObject, new()
        {
            if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.FromServer)
            {
                throw new System.NotSupportedException();
            }
            bool error = false;
            string serialisedCompany = cslServiceProvider.GetWebServiceProxy().GetCompany(ref error);
            if (error)
            {
                return false;
            }
            if (string.IsNullOrEmpty(serialisedCompany))
            {
                return false;
            }
            Data = FromXml<T>(serialisedCompany);
            if (Data == null)
            {
                return false;
            }
            return true;
        }

        public T FromXml<T>(string serialisedXml) where T : ICslAppCompanyObject, new()
        {
            return (T)CslXml.DeSerialiseFromXml(serialisedXml, typeof(T));
        }
    }
}
