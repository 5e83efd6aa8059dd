/*
 * Wraps a remote SOAP service as a client proxy, with one call per server operation: document
 * content upload, error logging, several authentication variants, a session check, a pre-login
 * configuration fetch and a set of operations named by single letters. Each synchronous method
 * packs its arguments into an object array in the server's parameter order and calls Invoke, which
 * blocks for the reply. It then unpacks the returned array: the return value is at index 0 and the
 * ref or out values follow in declaration order. Each Async method does the same through
 * InvokeAsync, and the reply comes back through a private completion method that raises the
 * matching Completed event. The only state shared across calls is the lazily created callback
 * delegate for each operation and the SOAP header member named on every synchronous method.
 */
using System.Web.Services;
using System.ComponentModel;
using System.Web.Services.Protocols;
using System.Xml.Serialization;


namespace TallyProCommon.TpServer
{
    public partial class cslAppServices : SoapHttpClientProtocol {
        
        /// <summary>
        /// Passes a null userState, so the completion event cannot tell this call apart from other
        /// outstanding calls of the same operation by its state object.
        /// </summary>
        public void SetDocumentContentAsync(int docId, string entity, byte[] content, string contentField, string fileName, string fileNameField) {
            this.SetDocumentContentAsync(docId, entity, content, contentField, fileName, fileNameField, null);
        }

        /// <summary>
        /// A non-null userState comes back unchanged in the event args, so the caller can match a
        /// reply to its request; the SOAP client requires it to be unique among calls still pending
        /// on this instance.
        /// </summary>
        public void SetDocumentContentAsync(int docId, string entity, byte[] content, string contentField, string fileName, string fileNameField, object userState) {
            // The delegate is built on the first asynchronous call only and reused on every later
            // call, so repeated uploads do not allocate a new callback each time.
            if ((this.SetDocumentContentOperationCompleted == null)) {
                this.SetDocumentContentOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSetDocumentContentOperationCompleted);
            }
            // The six values must stay in this order because InvokeAsync maps the array by
            // position onto the parameters of the operation named by the string. The reply is
            // delivered to the cached callback, not returned here.
            this.InvokeAsync("SetDocumentContent", new object[] {
                        docId,
                        entity,
                        content,
                        contentField,
                        fileName,
                        fileNameField}, this.SetDocumentContentOperationCompleted, userState);
        }
        
        /// <summary>
        /// Receives the completion object that InvokeAsync posts when the reply, a fault or a
        /// cancellation arrives. If nobody has subscribed to SetDocumentContentCompleted, the
        /// outcome is silently dropped.
        /// </summary>
        private void OnSetDocumentContentOperationCompleted(object arg) {
            if ((this.SetDocumentContentCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Forwards the raw result array together with Error, Cancelled and UserState. A
                // server fault therefore shows up in the event args instead of being thrown on
                // this thread.
                this.SetDocumentContentCompleted(this, new SetDocumentContentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// The header attribute makes the SOAP client serialize the member named cslSoapHeaderValue
        /// into the request header on each call. Every synchronous method in this class carries the
        /// same attribute, so that member must be set before calling any of them. The document
        /// attribute fixes the SOAPAction and wraps the literal parameters in an element named
        /// after the operation.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/a", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet a(string a1, ref bool a2) {
            // a2 is a ref parameter, so its current value is sent to the server and also read back
            // from the reply.
            object[] results = this.Invoke("a", new object[] {
                        a1,
                        a2});
            // Overwrites the caller's a2 with the value the server returned at index 1, which is
            // the position right after the return value. For example, if a caller passes true and
            // the server answers false, the caller's variable becomes false after this line.
            a2 = ((bool)(results[1]));
            // The reply's first element is deserialized as a DataSet and cast directly. If the
            // server sends back something else, the cast throws.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Shorthand for the overload below, with a null user state.
        /// </summary>
        public void aAsync(string a1, bool a2) {
            this.aAsync(a1, a2, null);
        }
        
        /// <summary>
        /// a2 is taken by value here, so the server's updated flag cannot be written back to the
        /// caller. It can only be read from the aCompleted event args.
        /// </summary>
        public void aAsync(string a1, bool a2, object userState) {
            if ((this.aOperationCompleted == null)) {
                this.aOperationCompleted = new System.Threading.SendOrPostCallback(this.OnaOperationCompleted);
            }
            // Same argument layout as the synchronous call, so the server sees the same request
            // shape whichever entry point is used.
            this.InvokeAsync("a", new object[] {
                        a1,
                        a2}, this.aOperationCompleted, userState);
        }
        
        /// <summary>
        /// Only runs the cast and raises the event when aCompleted has a subscriber. Otherwise the
        /// DataSet from the reply is discarded.
        /// </summary>
        private void OnaOperationCompleted(object arg) {
            if ((this.aCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.aCompleted(this, new aCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Same header and wrapped literal binding as the other operations. The only differences
        /// are the string array argument and its own SOAPAction.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/b", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet b(string[] b1, ref bool b2) {
            // The whole array b1 is serialized as one parameter element. The ref flag b2 travels
            // alongside it and is read back from the reply.
            object[] results = this.Invoke("b", new object[] {
                        b1,
                        b2});
            // results[1] holds the returned b2 because it is the first ref parameter after the
            // return value.
            b2 = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void bAsync(string[] b1, bool b2) {
            this.bAsync(b1, b2, null);
        }
        
        /// <summary>
        /// b2 is passed by value, so the server's updated flag reaches the caller only through
        /// bCompletedEventArgs.
        /// </summary>
        public void bAsync(string[] b1, bool b2, object userState) {
            if ((this.bOperationCompleted == null)) {
                this.bOperationCompleted = new System.Threading.SendOrPostCallback(this.OnbOperationCompleted);
            }
            // The array keeps the same order as the synchronous call so that the server binds b1
            // and b2 correctly.
            this.InvokeAsync("b", new object[] {
                        b1,
                        b2}, this.bOperationCompleted, userState);
        }
        
        /// <summary>
        /// Drops the reply when no handler is attached to bCompleted.
        /// </summary>
        private void OnbOperationCompleted(object arg) {
            if ((this.bCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.bCompleted(this, new bCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// A single string goes in and a single boolean comes back. There are no ref or out values,
        /// so the reply array is expected to hold just the return value.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/c", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool c(string c1) {
            // Invoke blocks the calling thread until the reply arrives or the request fails.
            object[] results = this.Invoke("c", new object[] {
                        c1});
            // Unboxes the first reply element straight to bool.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void cAsync(string c1) {
            this.cAsync(c1, null);
        }
        
        /// <summary>
        /// The delegate for c is created once and kept for the lifetime of this proxy instance.
        /// </summary>
        public void cAsync(string c1, object userState) {
            if ((this.cOperationCompleted == null)) {
                this.cOperationCompleted = new System.Threading.SendOrPostCallback(this.OncOperationCompleted);
            }
            // The single string is wrapped in a one-element array, matching the operation's single
            // parameter.
            this.InvokeAsync("c", new object[] {
                        c1}, this.cOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises cCompleted only when a subscriber exists, wrapping the raw result array so that
        /// the handler can read the boolean.
        /// </summary>
        private void OncOperationCompleted(object arg) {
            if ((this.cCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.cCompleted(this, new cCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends one error report as five plain strings. ErrorDate is a string, not a date type, so
        /// its format is whatever the caller produced and is not checked here.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/LogError", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool LogError(string ErrorDate, string CompanyCode, string UserCode, string ExceptionMsg, string AdditionalInfo) {
            // The order must stay ErrorDate, CompanyCode, UserCode, ExceptionMsg, AdditionalInfo,
            // because Invoke binds values to parameters by position.
            object[] results = this.Invoke("LogError", new object[] {
                        ErrorDate,
                        CompanyCode,
                        UserCode,
                        ExceptionMsg,
                        AdditionalInfo});
            // The boolean returned by the server is passed straight back to the caller.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void LogErrorAsync(string ErrorDate, string CompanyCode, string UserCode, string ExceptionMsg, string AdditionalInfo) {
            this.LogErrorAsync(ErrorDate, CompanyCode, UserCode, ExceptionMsg, AdditionalInfo, null);
        }
        
        /// <summary>
        /// A caller that fires error reports without waiting can use this overload and ignore
        /// LogErrorCompleted.
        /// </summary>
        public void LogErrorAsync(string ErrorDate, string CompanyCode, string UserCode, string ExceptionMsg, string AdditionalInfo, object userState) {
            if ((this.LogErrorOperationCompleted == null)) {
                this.LogErrorOperationCompleted = new System.Threading.SendOrPostCallback(this.OnLogErrorOperationCompleted);
            }
            // The array holds the same five values in the same order as the synchronous path.
            this.InvokeAsync("LogError", new object[] {
                        ErrorDate,
                        CompanyCode,
                        UserCode,
                        ExceptionMsg,
                        AdditionalInfo}, this.LogErrorOperationCompleted, userState);
        }
        
        /// <summary>
        /// When no handler is attached, the server's boolean answer is discarded, along with any
        /// fault.
        /// </summary>
        private void OnLogErrorOperationCompleted(object arg) {
            if ((this.LogErrorCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Any transport or SOAP fault is reported through the event args' Error instead of
                // being thrown.
                this.LogErrorCompleted(this, new LogErrorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Has two ref parameters, d4 and d5, which both travel to the server and come back in the
        /// reply.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/d", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool d(string d1, string d2, string d3, ref int d4, ref object d5) {
            // All five values are sent, including the current d4 and d5, because ref parameters
            // are part of the request.
            object[] results = this.Invoke("d", new object[] {
                        d1,
                        d2,
                        d3,
                        d4,
                        d5});
            // Ref values follow the return value in declaration order, so d4 is at index 1 and d5
            // at index 2. For example, a reply of {true, 7, x} sets d4 to 7 and d5 to x, and the
            // method returns true.
            d4 = ((int)(results[1]));
            // d5 is typed object, so it is assigned without a cast. Its runtime type depends on
            // how the serializer maps the returned XML.
            d5 = results[2];
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state. d4 and d5 are by value here, so their updates arrive
        /// only through dCompletedEventArgs.
        /// </summary>
        public void dAsync(string d1, string d2, string d3, int d4, object d5) {
            this.dAsync(d1, d2, d3, d4, d5, null);
        }
        
        /// <summary>
        /// Creates the delegate for d once, then queues the request.
        /// </summary>
        public void dAsync(string d1, string d2, string d3, int d4, object d5, object userState) {
            if ((this.dOperationCompleted == null)) {
                this.dOperationCompleted = new System.Threading.SendOrPostCallback(this.OndOperationCompleted);
            }
            // The same five-value layout as the synchronous call.
            this.InvokeAsync("d", new object[] {
                        d1,
                        d2,
                        d3,
                        d4,
                        d5}, this.dOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises dCompleted only when it has a subscriber.
        /// </summary>
        private void OndOperationCompleted(object arg) {
            if ((this.dCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.dCompleted(this, new dCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Returns an untyped object and updates a ref boolean.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/e", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public object e(string e1, ref bool e2) {
            // The current e2 is sent with the request and replaced from the reply.
            object[] results = this.Invoke("e", new object[] {
                        e1,
                        e2});
            // e2 sits at index 1, after the return value.
            e2 = ((bool)(results[1]));
            // The return value is passed back uncast, so the caller has to check its runtime type.
            return results[0];
        }
        
        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void eAsync(string e1, bool e2) {
            this.eAsync(e1, e2, null);
        }
        
        /// <summary>
        /// e2 is by value, so the server's updated flag is visible only in eCompletedEventArgs.
        /// </summary>
        public void eAsync(string e1, bool e2, object userState) {
            if ((this.eOperationCompleted == null)) {
                this.eOperationCompleted = new System.Threading.SendOrPostCallback(this.OneOperationCompleted);
            }
            // Same two-value layout as the synchronous call.
            this.InvokeAsync("e", new object[] {
                        e1,
                        e2}, this.eOperationCompleted, userState);
        }
        
        /// <summary>
        /// Discards the reply when eCompleted has no handler.
        /// </summary>
        private void OneOperationCompleted(object arg) {
            if ((this.eCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.eCompleted(this, new eCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Takes one string array and returns a boolean. It has no ref values.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/f", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool f(string[] f1) {
            // The array is sent as a single parameter element.
            object[] results = this.Invoke("f", new object[] {
                        f1});
            // Unboxes the first reply element to bool.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void fAsync(string[] f1) {
            this.fAsync(f1, null);
        }
        
        /// <summary>
        /// Builds the completion delegate once per proxy instance.
        /// </summary>
        public void fAsync(string[] f1, object userState) {
            if ((this.fOperationCompleted == null)) {
                this.fOperationCompleted = new System.Threading.SendOrPostCallback(this.OnfOperationCompleted);
            }
            // Wraps the string array in a one-element argument array, so the array itself is one
            // parameter.
            this.InvokeAsync("f", new object[] {
                        f1}, this.fOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises fCompleted only when a subscriber exists.
        /// </summary>
        private void OnfOperationCompleted(object arg) {
            if ((this.fCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.fCompleted(this, new fCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Returns a boolean and also updates a ref boolean, so the reply carries two booleans.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/g", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool g(string g1, ref bool g2) {
            // The current g2 is part of the request.
            object[] results = this.Invoke("g", new object[] {
                        g1,
                        g2});
            // results[1] is the returned g2 and results[0] is the method's own return value.
            // Swapping these indices would silently mix up the two flags.
            g2 = ((bool)(results[1]));
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void gAsync(string g1, bool g2) {
            this.gAsync(g1, g2, null);
        }
        
        /// <summary>
        /// g2 is by value here, so both booleans reach the caller through gCompletedEventArgs.
        /// </summary>
        public void gAsync(string g1, bool g2, object userState) {
            if ((this.gOperationCompleted == null)) {
                this.gOperationCompleted = new System.Threading.SendOrPostCallback(this.OngOperationCompleted);
            }
            // Same two-value layout as the synchronous call.
            this.InvokeAsync("g", new object[] {
                        g1,
                        g2}, this.gOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises gCompleted only when it has a subscriber.
        /// </summary>
        private void OngOperationCompleted(object arg) {
            if ((this.gCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.gCompleted(this, new gCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// h4 is an out parameter, so the server sends it back but the client does not send it.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/h", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool h(string h1, string h2, string h3, out bool h4) {
            // Only three values go into the request. Adding h4 here would change the request shape
            // the server expects.
            object[] results = this.Invoke("h", new object[] {
                        h1,
                        h2,
                        h3});
            // h4 comes from index 1 of the reply, right after the return value.
            h4 = ((bool)(results[1]));
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state. The async form has no h4 argument at all, and its value
        /// arrives in hCompletedEventArgs.
        /// </summary>
        public void hAsync(string h1, string h2, string h3) {
            this.hAsync(h1, h2, h3, null);
        }
        
        /// <summary>
        /// Creates the completion delegate for h once.
        /// </summary>
        public void hAsync(string h1, string h2, string h3, object userState) {
            if ((this.hOperationCompleted == null)) {
                this.hOperationCompleted = new System.Threading.SendOrPostCallback(this.OnhOperationCompleted);
            }
            // Three values are sent, the same as in the synchronous call.
            this.InvokeAsync("h", new object[] {
                        h1,
                        h2,
                        h3}, this.hOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises hCompleted only when a subscriber exists.
        /// </summary>
        private void OnhOperationCompleted(object arg) {
            if ((this.hCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.hCompleted(this, new hCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Both i4, an int array, and i5, an untyped object, are ref parameters, so both are sent
        /// and replaced from the reply.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/i", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool i(string[] i1, string i2, string i3, ref int[] i4, ref object i5) {
            // The current i4 array and i5 value are sent as they are.
            object[] results = this.Invoke("i", new object[] {
                        i1,
                        i2,
                        i3,
                        i4,
                        i5});
            // Replaces the caller's reference with the array from the reply. The caller's original
            // array object is no longer what i4 points to.
            i4 = ((int[])(results[1]));
            // i5 sits at index 2 and is assigned without a cast.
            i5 = results[2];
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state. i4 and i5 are by value, so their returned versions are
        /// read from iCompletedEventArgs.
        /// </summary>
        public void iAsync(string[] i1, string i2, string i3, int[] i4, object i5) {
            this.iAsync(i1, i2, i3, i4, i5, null);
        }
        
        /// <summary>
        /// Creates the delegate for i once, then queues the request.
        /// </summary>
        public void iAsync(string[] i1, string i2, string i3, int[] i4, object i5, object userState) {
            if ((this.iOperationCompleted == null)) {
                this.iOperationCompleted = new System.Threading.SendOrPostCallback(this.OniOperationCompleted);
            }
            // Same five-value layout as the synchronous call.
            this.InvokeAsync("i", new object[] {
                        i1,
                        i2,
                        i3,
                        i4,
                        i5}, this.iOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises iCompleted only when it has a subscriber.
        /// </summary>
        private void OniOperationCompleted(object arg) {
            if ((this.iCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.iCompleted(this, new iCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The basic login call: company, user, password, a multi-company flag and an integer login
        /// source go in, and a string comes back. How the string is interpreted is left to the
        /// caller.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/Authenticate", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string Authenticate(string CompanyCode, string UserCode, string Password, bool IsMultiCompany, int LoginSource) {
            // The password is sent as a plain string parameter inside the request body.
            object[] results = this.Invoke("Authenticate", new object[] {
                        CompanyCode,
                        UserCode,
                        Password,
                        IsMultiCompany,
                        LoginSource});
            // The first reply element is cast to string.
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void AuthenticateAsync(string CompanyCode, string UserCode, string Password, bool IsMultiCompany, int LoginSource) {
            this.AuthenticateAsync(CompanyCode, UserCode, Password, IsMultiCompany, LoginSource, null);
        }
        
        /// <summary>
        /// Builds the completion delegate once per proxy instance.
        /// </summary>
        public void AuthenticateAsync(string CompanyCode, string UserCode, string Password, bool IsMultiCompany, int LoginSource, object userState) {
            if ((this.AuthenticateOperationCompleted == null)) {
                this.AuthenticateOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAuthenticateOperationCompleted);
            }
            // Keeps the five login values in the order the server expects.
            this.InvokeAsync("Authenticate", new object[] {
                        CompanyCode,
                        UserCode,
                        Password,
                        IsMultiCompany,
                        LoginSource}, this.AuthenticateOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises AuthenticateCompleted only when a subscriber exists. Otherwise the returned
        /// string is lost.
        /// </summary>
        private void OnAuthenticateOperationCompleted(object arg) {
            if ((this.AuthenticateCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.AuthenticateCompleted(this, new AuthenticateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Extends the basic login with four descriptive client strings: platform, framework
        /// version, a client identifier and a user profile.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/AuthenticateWithLogging", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string AuthenticateWithLogging(string CompanyCode, string UserCode, string Password, bool IsMultiCompany, int LoginSource, string platform, string dotFrameworkVersion, string clientUniqueId, string clientUserProfile) {
            // The first five values match the basic login, and the four client strings follow in a
            // fixed order.
            object[] results = this.Invoke("AuthenticateWithLogging", new object[] {
                        CompanyCode,
                        UserCode,
                        Password,
                        IsMultiCompany,
                        LoginSource,
                        platform,
                        dotFrameworkVersion,
                        clientUniqueId,
                        clientUserProfile});
            // Returns the server's string unchanged.
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void AuthenticateWithLoggingAsync(string CompanyCode, string UserCode, string Password, bool IsMultiCompany, int LoginSource, string platform, string dotFrameworkVersion, string clientUniqueId, string clientUserProfile) {
            this.AuthenticateWithLoggingAsync(CompanyCode, UserCode, Password, IsMultiCompany, LoginSource, platform, dotFrameworkVersion, clientUniqueId, clientUserProfile, null);
        }
        
        /// <summary>
        /// Builds the completion delegate once per proxy instance.
        /// </summary>
        public void AuthenticateWithLoggingAsync(string CompanyCode, string UserCode, string Password, bool IsMultiCompany, int LoginSource, string platform, string dotFrameworkVersion, string clientUniqueId, string clientUserProfile, object userState) {
            if ((this.AuthenticateWithLoggingOperationCompleted == null)) {
                this.AuthenticateWithLoggingOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAuthenticateWithLoggingOperationCompleted);
            }
            // Sends the same nine values in the same order as the synchronous call.
            this.InvokeAsync("AuthenticateWithLogging", new object[] {
                        CompanyCode,
                        UserCode,
                        Password,
                        IsMultiCompany,
                        LoginSource,
                        platform,
                        dotFrameworkVersion,
                        clientUniqueId,
                        clientUserProfile}, this.AuthenticateWithLoggingOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises AuthenticateWithLoggingCompleted only when it has a subscriber.
        /// </summary>
        private void OnAuthenticateWithLoggingOperationCompleted(object arg) {
            if ((this.AuthenticateWithLoggingCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.AuthenticateWithLoggingCompleted(this, new AuthenticateWithLoggingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Identical to the logging login except for a trailing appVersion string, which is sent as
        /// a tenth parameter.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/AuthenticateWithLoggingIncludingAppVersion", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string AuthenticateWithLoggingIncludingAppVersion(string CompanyCode, string UserCode, string Password, bool IsMultiCompany, int LoginSource, string platform, string dotFrameworkVersion, string clientUniqueId, string clientUserProfile, string appVersion) {
            // appVersion is last, so the other nine positions line up with the logging login.
            object[] results = this.Invoke("AuthenticateWithLoggingIncludingAppVersion", new object[] {
                        CompanyCode,
                        UserCode,
                        Password,
                        IsMultiCompany,
                        LoginSource,
                        platform,
                        dotFrameworkVersion,
                        clientUniqueId,
                        clientUserProfile,
                        appVersion});
            // Returns the server's string unchanged.
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void AuthenticateWithLoggingIncludingAppVersionAsync(string CompanyCode, string UserCode, string Password, bool IsMultiCompany, int LoginSource, string platform, string dotFrameworkVersion, string clientUniqueId, string clientUserProfile, string appVersion) {
            this.AuthenticateWithLoggingIncludingAppVersionAsync(CompanyCode, UserCode, Password, IsMultiCompany, LoginSource, platform, dotFrameworkVersion, clientUniqueId, clientUserProfile, appVersion, null);
        }
        
        /// <summary>
        /// Builds the completion delegate once per proxy instance.
        /// </summary>
        public void AuthenticateWithLoggingIncludingAppVersionAsync(string CompanyCode, string UserCode, string Password, bool IsMultiCompany, int LoginSource, string platform, string dotFrameworkVersion, string clientUniqueId, string clientUserProfile, string appVersion, object userState) {
            if ((this.AuthenticateWithLoggingIncludingAppVersionOperationCompleted == null)) {
                this.AuthenticateWithLoggingIncludingAppVersionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAuthenticateWithLoggingIncludingAppVersionOperationCompleted);
            }
            // Sends the same ten values as the synchronous call.
            this.InvokeAsync("AuthenticateWithLoggingIncludingAppVersion", new object[] {
                        CompanyCode,
                        UserCode,
                        Password,
                        IsMultiCompany,
                        LoginSource,
                        platform,
                        dotFrameworkVersion,
                        clientUniqueId,
                        clientUserProfile,
                        appVersion}, this.AuthenticateWithLoggingIncludingAppVersionOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises AuthenticateWithLoggingIncludingAppVersionCompleted only when a subscriber
        /// exists.
        /// </summary>
        private void OnAuthenticateWithLoggingIncludingAppVersionOperationCompleted(object arg) {
            if ((this.AuthenticateWithLoggingIncludingAppVersionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.AuthenticateWithLoggingIncludingAppVersionCompleted(this, new AuthenticateWithLoggingIncludingAppVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Adds webServiceUrl and ignoreMultipleSessionCheck to the previous variant. With the
        /// wrapped literal style, parameter names become XML element names, so these lower-case
        /// names are what the server receives, and renaming them changes the request.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/AuthenticateWithLogging2", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string AuthenticateWithLogging2(string companyCode, string userCode, string password, bool isMultiCompany, int loginSource, string platform, string dotFrameworkVersion, string clientUniqueId, string clientUserProfile, string appVersion, string webServiceUrl, bool ignoreMultipleSessionCheck) {
            // Twelve values are sent. The boolean ignoreMultipleSessionCheck is last.
            object[] results = this.Invoke("AuthenticateWithLogging2", new object[] {
                        companyCode,
                        userCode,
                        password,
                        isMultiCompany,
                        loginSource,
                        platform,
                        dotFrameworkVersion,
                        clientUniqueId,
                        clientUserProfile,
                        appVersion,
                        webServiceUrl,
                        ignoreMultipleSessionCheck});
            // Returns the server's string unchanged.
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void AuthenticateWithLogging2Async(string companyCode, string userCode, string password, bool isMultiCompany, int loginSource, string platform, string dotFrameworkVersion, string clientUniqueId, string clientUserProfile, string appVersion, string webServiceUrl, bool ignoreMultipleSessionCheck) {
            this.AuthenticateWithLogging2Async(companyCode, userCode, password, isMultiCompany, loginSource, platform, dotFrameworkVersion, clientUniqueId, clientUserProfile, appVersion, webServiceUrl, ignoreMultipleSessionCheck, null);
        }
        
        /// <summary>
        /// Builds the completion delegate once per proxy instance.
        /// </summary>
        public void AuthenticateWithLogging2Async(string companyCode, string userCode, string password, bool isMultiCompany, int loginSource, string platform, string dotFrameworkVersion, string clientUniqueId, string clientUserProfile, string appVersion, string webServiceUrl, bool ignoreMultipleSessionCheck, object userState) {
            if ((this.AuthenticateWithLogging2OperationCompleted == null)) {
                this.AuthenticateWithLogging2OperationCompleted = new System.Threading.SendOrPostCallback(this.OnAuthenticateWithLogging2OperationCompleted);
            }
            // Sends the same twelve values in the same order as the synchronous call.
            this.InvokeAsync("AuthenticateWithLogging2", new object[] {
                        companyCode,
                        userCode,
                        password,
                        isMultiCompany,
                        loginSource,
                        platform,
                        dotFrameworkVersion,
                        clientUniqueId,
                        clientUserProfile,
                        appVersion,
                        webServiceUrl,
                        ignoreMultipleSessionCheck}, this.AuthenticateWithLogging2OperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises AuthenticateWithLogging2Completed only when it has a subscriber.
        /// </summary>
        private void OnAuthenticateWithLogging2OperationCompleted(object arg) {
            if ((this.AuthenticateWithLogging2Completed != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.AuthenticateWithLogging2Completed(this, new AuthenticateWithLogging2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends credentials plus a machine address string and a process count, and gets a boolean
        /// back.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/CheckForExistingSession", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool CheckForExistingSession(string CompanyCode, string UserCode, string Password, bool IsMultiCompany, string MachineMacAddress, int NoOfProcessRunning) {
            // NoOfProcessRunning is an int supplied by the caller. No range is checked before it
            // is sent.
            object[] results = this.Invoke("CheckForExistingSession", new object[] {
                        CompanyCode,
                        UserCode,
                        Password,
                        IsMultiCompany,
                        MachineMacAddress,
                        NoOfProcessRunning});
            // Unboxes the first reply element to bool.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void CheckForExistingSessionAsync(string CompanyCode, string UserCode, string Password, bool IsMultiCompany, string MachineMacAddress, int NoOfProcessRunning) {
            this.CheckForExistingSessionAsync(CompanyCode, UserCode, Password, IsMultiCompany, MachineMacAddress, NoOfProcessRunning, null);
        }
        
        /// <summary>
        /// Builds the completion delegate once per proxy instance.
        /// </summary>
        public void CheckForExistingSessionAsync(string CompanyCode, string UserCode, string Password, bool IsMultiCompany, string MachineMacAddress, int NoOfProcessRunning, object userState) {
            if ((this.CheckForExistingSessionOperationCompleted == null)) {
                this.CheckForExistingSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCheckForExistingSessionOperationCompleted);
            }
            // Sends the same six values as the synchronous call.
            this.InvokeAsync("CheckForExistingSession", new object[] {
                        CompanyCode,
                        UserCode,
                        Password,
                        IsMultiCompany,
                        MachineMacAddress,
                        NoOfProcessRunning}, this.CheckForExistingSessionOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises CheckForExistingSessionCompleted only when a subscriber exists.
        /// </summary>
        private void OnCheckForExistingSessionOperationCompleted(object arg) {
            if ((this.CheckForExistingSessionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.CheckForExistingSessionCompleted(this, new CheckForExistingSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Takes no arguments. The SOAP header is still attached, so cslSoapHeaderValue is sent
        /// even on this call.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/PreAuthenticateConfig", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string PreAuthenticateConfig()
        {
            // An empty array means the request's wrapper element carries no parameter elements.
            object[] results = this.Invoke("PreAuthenticateConfig", new object[0]);
            // The first reply element is cast to string.
            return ((string)(results[0]));
        }

        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void PreAuthenticateConfigAsync()
        {
            this.PreAuthenticateConfigAsync(null);
        }

        /// <summary>
        /// Builds the completion delegate once per proxy instance.
        /// </summary>
        public void PreAuthenticateConfigAsync(object userState)
        {
            if ((this.PreAuthenticateConfigOperationCompleted == null))
            {
                this.PreAuthenticateConfigOperationCompleted = new System.Threading.SendOrPostCallback(this.OnPreAuthenticateConfigOperationCompleted);
            }
            // Queues the parameterless request with the cached callback.
            this.InvokeAsync("PreAuthenticateConfig", new object[0], this.PreAuthenticateConfigOperationCompleted, userState);
        }

        /// <summary>
        /// Raises PreAuthenticateConfigCompleted only when it has a subscriber.
        /// </summary>
        private void OnPreAuthenticateConfigOperationCompleted(object arg)
        {
            if ((this.PreAuthenticateConfigCompleted != null))
            {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.PreAuthenticateConfigCompleted(this, new PreAuthenticateConfigCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Takes the same inputs as AuthenticateWithLoggingIncludingAppVersion plus WebServiceUrl,
        /// but the reply is deserialized into a cslLoginResponse object instead of a string.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/AuthenticateAsLoginResponseObject", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public cslLoginResponse AuthenticateAsLoginResponseObject(string CompanyCode, string UserCode, string Password, bool IsMultiCompany, int LoginSource, string Platform, string DotNetVersion, string ClientUniqueId, string ClientUserProfile, string AppVersion, string WebServiceUrl) {
            // Eleven values are sent. The parameter names here are PascalCase, unlike the
            // twelve-argument login above, and they become the request's element names.
            object[] results = this.Invoke("AuthenticateAsLoginResponseObject", new object[] {
                        CompanyCode,
                        UserCode,
                        Password,
                        IsMultiCompany,
                        LoginSource,
                        Platform,
                        DotNetVersion,
                        ClientUniqueId,
                        ClientUserProfile,
                        AppVersion,
                        WebServiceUrl});
            // The reply's first element is built by the XML serializer as cslLoginResponse and
            // cast directly.
            return ((cslLoginResponse)(results[0]));
        }
    }
}
