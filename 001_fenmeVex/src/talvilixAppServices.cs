/*
 * A SOAP client protocol base whose web-response override hands each request straight to the base
 * implementation.
 */
using System.Web.Services;
using System.Web.Services.Protocols;
using System.Xml.Serialization;
using System.Web;
using System.Net;

namespace fenmeVex
{
    public class talvilixAppServices : SoapHttpClientProtocol
    {
        protected override WebResponse GetWebResponse(WebRequest request)
        {
            return base.GetWebResponse(request);
        }
    }
}
