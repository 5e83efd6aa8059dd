/*
 * Turns a web-service exception into the caller's next action, after queueing it to the offline
 * error log. A WebException with a protocol-error status lets an application hook choose the
 * action for 401 and 503 messages. Every other path, including SOAP faults and unmatched protocol
 * errors, returns NoRepeat.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Web.Services.Protocols;

namespace fenmeVex.Abstractions
{
    public abstract class WebServiceHelperBase
    {
        private object _service;
        public WebServiceHelperBase(object service)
        {
            _service = service;
        }

        protected talvilixApplication.WebServiceErrorNextAction HandleError(Exception ex)
        {
            // With queue true, talvilixDatabase writes only to the local offline file and attempts
            // no database insert.
            fenmeVex.talvilixLogger.talvilixDatabase.LogError(ex, "Web Service Failure", true);  // Queue

            if (ex is WebException)
            {
                WebException webEx = ex as WebException;
                if (webEx.Status == WebExceptionStatus.ProtocolError)
                {
                    // Matching is on the lowercased message text, not on the HTTP status code.
                    if (ex.Message.ToLower().Contains("401: unauthorized"))
                    {
                        return talvilixAppVars.ThisApp.Override.OnAuthenticationError();
                    }
                    else if (ex.Message.ToLower().Contains("503: service unavailable"))
                    {
                        return talvilixAppVars.ThisApp.Override.OnWebServiceUnavailable();
                    }
                }
                else
                {
                    return talvilixApplication.WebServiceErrorNextAction.NoRepeat;
                }
            }
            else if( ex is SoapException)
            {
                talvilixAppVars.ThisApp.Override.OnSoapException(ex);
            }
            return talvilixApplication.WebServiceErrorNextAction.NoRepeat;
        }
    }
}
