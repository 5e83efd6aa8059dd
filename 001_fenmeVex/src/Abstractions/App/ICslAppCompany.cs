/*
 * Contract for loading a company object from serialised XML and holding the result in Data.
 */
using Tools.CslCore.Abstractions.Interfaces;

namespace fenmeVex.Abstractions.App
{
    public interface ICslAppCompany
    {
        ICslAppCompanyObject Data { get; }
        
        T FromXml<T>(string serialisedXml) where T : ICslAppCompanyObject, new();
        
        bool GetData<T>() where T : ICslAppCompanyObject, new();

    }
}
