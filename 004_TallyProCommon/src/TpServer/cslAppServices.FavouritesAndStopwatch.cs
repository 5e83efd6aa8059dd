/*
 * Wraps one server's SOAP web methods for an employee's favourites, weekly hour totals and the
 * stopwatch cycle of validating, starting, stopping, saving and posting to the timesheet. Each
 * operation has a blocking method that passes its arguments to Invoke in declared order and
 * unboxes the returned object array. Each also has an event-based pair: a short overload that
 * forwards a null userState, and a full overload that lazily caches a SendOrPostCallback and
 * starts InvokeAsync. The cached callback later runs an On...OperationCompleted handler, which
 * re-raises the outcome as a typed Completed event. Methods with a ref bool errors parameter get
 * two values back from the server: the return value first and the flag second.
 */
namespace TallyProCommon.TpServer {
    using System;
    
    
    public partial class cslAppServices : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <remarks/>
        public void AddFavouriteAsync(string employeeInst, string mainCode, object userState) {
            // The delegate is built on the first async call and kept in this field, so repeated
            // calls reuse one callback instead of allocating a new one each time. The callback
            // always points at OnAddFavouriteOperationCompleted.
            if ((this.AddFavouriteOperationCompleted == null)) {
                this.AddFavouriteOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAddFavouriteOperationCompleted);
            }
            // InvokeAsync returns at once, and the response arrives later through the cached
            // callback. The argument order, employeeInst then mainCode, must follow the parameters
            // of the web method named "AddFavourite". userState comes back unchanged in the event
            // args, which lets a caller tell overlapping requests apart.
            this.InvokeAsync("AddFavourite", new object[] {
                        employeeInst,
                        mainCode}, this.AddFavouriteOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs when an AddFavourite request finishes, succeeds, fails or is cancelled. Under the
        /// event-based async pattern it runs on the synchronization context captured when the call
        /// started, such as a UI thread. If nothing is subscribed to AddFavouriteCompleted, the
        /// outcome is discarded, including any error.
        /// </summary>
        private void OnAddFavouriteOperationCompleted(object arg) {
            if ((this.AddFavouriteCompleted != null)) {
                // arg is the InvokeCompletedEventArgs that InvokeAsync hands to the callback.
                // Results holds the decoded return values, and Error carries the exception when
                // the call failed.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The four pieces of state are copied into the typed args class, which exposes the
                // result to subscribers. Reading that result when Error is set or Cancelled is
                // true should be avoided.
                this.AddFavouriteCompleted(this, new AddFavouriteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/AddFavouriteByAppObject", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool AddFavouriteByAppObject(string employeeInst, string code, string appObject) {
            // Invoke blocks until the response arrives. The string must equal this method's name,
            // because the protocol looks up the SOAP metadata, including the header from the
            // cslSoapHeaderValue member, by that name. A SOAP fault from the server is thrown here
            // as a SoapException.
            object[] results = this.Invoke("AddFavouriteByAppObject", new object[] {
                        employeeInst,
                        code,
                        appObject});
            // results[0] is the unwrapped return element. The cast unboxes it, so a value of any
            // other type would throw InvalidCastException.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void AddFavouriteByAppObjectAsync(string employeeInst, string code, string appObject) {
            // Passing a null userState means every call made through this overload carries the
            // same token. A handler therefore cannot tell two concurrent requests started this way
            // apart.
            this.AddFavouriteByAppObjectAsync(employeeInst, code, appObject, null);
        }
        
        /// <remarks/>
        public void AddFavouriteByAppObjectAsync(string employeeInst, string code, string appObject, object userState) {
            // This uses the same lazy caching as the other operations, but with its own field, so
            // each operation's callback is independent of the others.
            if ((this.AddFavouriteByAppObjectOperationCompleted == null)) {
                this.AddFavouriteByAppObjectOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAddFavouriteByAppObjectOperationCompleted);
            }
            // The three values go in as employeeInst, code, appObject, matching the web method's
            // parameters. The synchronous AddFavouriteByAppObject sends them in the same order.
            this.InvokeAsync("AddFavouriteByAppObject", new object[] {
                        employeeInst,
                        code,
                        appObject}, this.AddFavouriteByAppObjectOperationCompleted, userState);
        }
        
        /// <summary>
        /// This is the completion point for AddFavouriteByAppObject requests. It is skipped
        /// silently when AddFavouriteByAppObjectCompleted has no handlers.
        /// </summary>
        private void OnAddFavouriteByAppObjectOperationCompleted(object arg) {
            if ((this.AddFavouriteByAppObjectCompleted != null)) {
                // The cast relies on InvokeAsync always passing InvokeCompletedEventArgs to the
                // callback it was given.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results, Error, Cancelled and UserState are forwarded in the order the typed
                // args constructor takes them.
                this.AddFavouriteByAppObjectCompleted(this, new AddFavouriteByAppObjectCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/AddFavouriteByAppObject_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool AddFavouriteByAppObject_External(short employeeNumber, string code, string appObject) {
            // The _External variants identify the employee by a short employeeNumber, which ranges
            // from -32768 to 32767, instead of the string employeeInst. Otherwise the payload
            // matches AddFavouriteByAppObject.
            object[] results = this.Invoke("AddFavouriteByAppObject_External", new object[] {
                        employeeNumber,
                        code,
                        appObject});
            // The bool reply is unboxed from the first slot. The method has no ref parameters, so
            // there is no second slot to read.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void AddFavouriteByAppObject_ExternalAsync(short employeeNumber, string code, string appObject) {
            // This overload forwards with a null userState, so the completion handler receives a
            // null token.
            this.AddFavouriteByAppObject_ExternalAsync(employeeNumber, code, appObject, null);
        }
        
        /// <remarks/>
        public void AddFavouriteByAppObject_ExternalAsync(short employeeNumber, string code, string appObject, object userState) {
            // The callback field is set only while it is still null. From then on every
            // AddFavouriteByAppObject_External async call shares this delegate.
            if ((this.AddFavouriteByAppObject_ExternalOperationCompleted == null)) {
                this.AddFavouriteByAppObject_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAddFavouriteByAppObject_ExternalOperationCompleted);
            }
            // The short employeeNumber is boxed into the object array and serialized as the first
            // parameter of "AddFavouriteByAppObject_External".
            this.InvokeAsync("AddFavouriteByAppObject_External", new object[] {
                        employeeNumber,
                        code,
                        appObject}, this.AddFavouriteByAppObject_ExternalOperationCompleted, userState);
        }
        
        /// <summary>
        /// This handler raises AddFavouriteByAppObject_ExternalCompleted with the decoded bool. It
        /// does nothing when there are no subscribers.
        /// </summary>
        private void OnAddFavouriteByAppObject_ExternalOperationCompleted(object arg) {
            if ((this.AddFavouriteByAppObject_ExternalCompleted != null)) {
                // Error and Cancelled come from the async invocation. They are passed through as
                // they are, not thrown here.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.AddFavouriteByAppObject_ExternalCompleted(this, new AddFavouriteByAppObject_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/RemoveFavourite_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool RemoveFavourite_External(short employeeNumber, string mainCode) {
            // Removal by employee number takes only a mainCode, without the app object argument. A
            // server fault surfaces as a SoapException from Invoke.
            object[] results = this.Invoke("RemoveFavourite_External", new object[] {
                        employeeNumber,
                        mainCode});
            // The first slot holds the bool the server returned for the removal.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void RemoveFavourite_ExternalAsync(short employeeNumber, string mainCode) {
            // This is the short form that supplies a null userState to the full overload.
            this.RemoveFavourite_ExternalAsync(employeeNumber, mainCode, null);
        }
        
        /// <remarks/>
        public void RemoveFavourite_ExternalAsync(short employeeNumber, string mainCode, object userState) {
            // The delegate is created once and reused, and its target is
            // OnRemoveFavourite_ExternalOperationCompleted.
            if ((this.RemoveFavourite_ExternalOperationCompleted == null)) {
                this.RemoveFavourite_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnRemoveFavourite_ExternalOperationCompleted);
            }
            // The arguments are employeeNumber and then mainCode, matching the synchronous
            // RemoveFavourite_External.
            this.InvokeAsync("RemoveFavourite_External", new object[] {
                        employeeNumber,
                        mainCode}, this.RemoveFavourite_ExternalOperationCompleted, userState);
        }
        
        /// <summary>
        /// This turns the raw completion into RemoveFavourite_ExternalCompleted, and it is skipped
        /// when no handler is attached.
        /// </summary>
        private void OnRemoveFavourite_ExternalOperationCompleted(object arg) {
            if ((this.RemoveFavourite_ExternalCompleted != null)) {
                // invokeArgs.Results is the same array that the synchronous form reads slot 0 of.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.RemoveFavourite_ExternalCompleted(this, new RemoveFavourite_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/RemoveFavouriteByAppObject_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool RemoveFavouriteByAppObject_External(short employeeNumber, string code, string appObject) {
            // Removal by app object sends the number, code and appObject as three parameters. The
            // call blocks until the server replies or throws.
            object[] results = this.Invoke("RemoveFavouriteByAppObject_External", new object[] {
                        employeeNumber,
                        code,
                        appObject});
            // The cast unboxes the reply, so a missing or non-bool element would throw instead of
            // returning false.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void RemoveFavouriteByAppObject_ExternalAsync(short employeeNumber, string code, string appObject) {
            // userState is null here, so callers cannot correlate results from this overload.
            this.RemoveFavouriteByAppObject_ExternalAsync(employeeNumber, code, appObject, null);
        }
        
        /// <remarks/>
        public void RemoveFavouriteByAppObject_ExternalAsync(short employeeNumber, string code, string appObject, object userState) {
            // This callback field belongs only to RemoveFavouriteByAppObject_External and is
            // filled on first use.
            if ((this.RemoveFavouriteByAppObject_ExternalOperationCompleted == null)) {
                this.RemoveFavouriteByAppObject_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnRemoveFavouriteByAppObject_ExternalOperationCompleted);
            }
            // The array order, employeeNumber, code, appObject, must stay in step with the
            // parameters of the named web method.
            this.InvokeAsync("RemoveFavouriteByAppObject_External", new object[] {
                        employeeNumber,
                        code,
                        appObject}, this.RemoveFavouriteByAppObject_ExternalOperationCompleted, userState);
        }
        
        /// <summary>
        /// This raises RemoveFavouriteByAppObject_ExternalCompleted once the response is in, as
        /// long as a handler is subscribed.
        /// </summary>
        private void OnRemoveFavouriteByAppObject_ExternalOperationCompleted(object arg) {
            if ((this.RemoveFavouriteByAppObject_ExternalCompleted != null)) {
                // The InvokeCompletedEventArgs comes from the callback registered in
                // RemoveFavouriteByAppObject_ExternalAsync.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.RemoveFavouriteByAppObject_ExternalCompleted(this, new RemoveFavouriteByAppObject_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/RemoveFavourite", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool RemoveFavourite(string employeeInst, string mainCode) {
            // This is the string-keyed counterpart of RemoveFavourite_External. It identifies the
            // employee by employeeInst instead of a number.
            object[] results = this.Invoke("RemoveFavourite", new object[] {
                        employeeInst,
                        mainCode});
            // The server's bool reply is returned unchanged.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void RemoveFavouriteAsync(string employeeInst, string mainCode) {
            // This overload delegates with a null userState.
            this.RemoveFavouriteAsync(employeeInst, mainCode, null);
        }
        
        /// <remarks/>
        public void RemoveFavouriteAsync(string employeeInst, string mainCode, object userState) {
            // The delegate is cached on first use, so later RemoveFavourite async calls skip
            // creating it.
            if ((this.RemoveFavouriteOperationCompleted == null)) {
                this.RemoveFavouriteOperationCompleted = new System.Threading.SendOrPostCallback(this.OnRemoveFavouriteOperationCompleted);
            }
            // employeeInst and mainCode are sent in that order, and InvokeAsync reports back
            // through RemoveFavouriteOperationCompleted.
            this.InvokeAsync("RemoveFavourite", new object[] {
                        employeeInst,
                        mainCode}, this.RemoveFavouriteOperationCompleted, userState);
        }
        
        /// <summary>
        /// If RemoveFavouriteCompleted has no subscribers, the finished call, including any Error,
        /// is discarded.
        /// </summary>
        private void OnRemoveFavouriteOperationCompleted(object arg) {
            if ((this.RemoveFavouriteCompleted != null)) {
                // The arg is cast before it is wrapped, so its Results, Error, Cancelled and
                // UserState can be read.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.RemoveFavouriteCompleted(this, new RemoveFavouriteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/RemoveFavouriteByAppObject", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool RemoveFavouriteByAppObject(string employeeInst, string code, string appObject) {
            // Removal keyed by employeeInst, code and appObject. The call blocks and throws
            // SoapException on a server fault.
            object[] results = this.Invoke("RemoveFavouriteByAppObject", new object[] {
                        employeeInst,
                        code,
                        appObject});
            // The result is unboxed from the first slot of the response.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void RemoveFavouriteByAppObjectAsync(string employeeInst, string code, string appObject) {
            // userState defaults to null through this overload.
            this.RemoveFavouriteByAppObjectAsync(employeeInst, code, appObject, null);
        }
        
        /// <remarks/>
        public void RemoveFavouriteByAppObjectAsync(string employeeInst, string code, string appObject, object userState) {
            // This cached callback serves every RemoveFavouriteByAppObject async call made on this
            // client instance.
            if ((this.RemoveFavouriteByAppObjectOperationCompleted == null)) {
                this.RemoveFavouriteByAppObjectOperationCompleted = new System.Threading.SendOrPostCallback(this.OnRemoveFavouriteByAppObjectOperationCompleted);
            }
            // The three string arguments are serialized in declared order as the wrapped request
            // element's children.
            this.InvokeAsync("RemoveFavouriteByAppObject", new object[] {
                        employeeInst,
                        code,
                        appObject}, this.RemoveFavouriteByAppObjectOperationCompleted, userState);
        }
        
        /// <summary>
        /// This is the completion handler for RemoveFavouriteByAppObject. It raises the typed event
        /// only when a handler exists.
        /// </summary>
        private void OnRemoveFavouriteByAppObjectOperationCompleted(object arg) {
            if ((this.RemoveFavouriteByAppObjectCompleted != null)) {
                // The cast is safe in practice only because this handler is reached solely through
                // the callback passed to InvokeAsync.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.RemoveFavouriteByAppObjectCompleted(this, new RemoveFavouriteByAppObjectCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/RemoveAllFavourites", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool RemoveAllFavourites(string employeeInst) {
            // Only employeeInst is sent, so the request carries no code to narrow it to a single
            // favourite.
            object[] results = this.Invoke("RemoveAllFavourites", new object[] {
                        employeeInst});
            // The bool reply is taken from the single-element result.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void RemoveAllFavouritesAsync(string employeeInst) {
            // This form forwards to the full overload with a null userState.
            this.RemoveAllFavouritesAsync(employeeInst, null);
        }
        
        /// <remarks/>
        public void RemoveAllFavouritesAsync(string employeeInst, object userState) {
            // The callback is created once per client instance and then reused for
            // RemoveAllFavourites.
            if ((this.RemoveAllFavouritesOperationCompleted == null)) {
                this.RemoveAllFavouritesOperationCompleted = new System.Threading.SendOrPostCallback(this.OnRemoveAllFavouritesOperationCompleted);
            }
            // The object array holds a single element, the employeeInst.
            this.InvokeAsync("RemoveAllFavourites", new object[] {
                        employeeInst}, this.RemoveAllFavouritesOperationCompleted, userState);
        }
        
        /// <summary>
        /// This raises RemoveAllFavouritesCompleted when a subscriber exists, and otherwise drops
        /// the outcome.
        /// </summary>
        private void OnRemoveAllFavouritesOperationCompleted(object arg) {
            if ((this.RemoveAllFavouritesCompleted != null)) {
                // Error is set when the request failed. Cancelled reflects a cancellation of the
                // pending async call.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.RemoveAllFavouritesCompleted(this, new RemoveAllFavouritesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetHoursForWeek", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public decimal GetHoursForWeek(string employeeInst, System.DateTime weekStarting, byte postingsType, ref bool errors) {
            // errors is sent as an input parameter, and its value is then replaced by the one the
            // server returns. weekStarting goes out as a DateTime, and postingsType as a byte in
            // the range 0 to 255.
            object[] results = this.Invoke("GetHoursForWeek", new object[] {
                        employeeInst,
                        weekStarting,
                        postingsType,
                        errors});
            // For a ref parameter, the server's value comes back after the return value. For
            // example, if the results are {37.5m, true}, errors becomes true and the method
            // returns 37.5.
            errors = ((bool)(results[1]));
            // The total hours are unboxed as a decimal from the first slot. That keeps fractional
            // hours such as 7.25 exact instead of rounding them through a double.
            return ((decimal)(results[0]));
        }
        
        /// <remarks/>
        public void GetHoursForWeekAsync(string employeeInst, System.DateTime weekStarting, byte postingsType, bool errors) {
            // The async forms take errors by value. The flag the server sends back is therefore
            // only reachable through the completed event's args, not through this argument.
            this.GetHoursForWeekAsync(employeeInst, weekStarting, postingsType, errors, null);
        }
        
        /// <remarks/>
        public void GetHoursForWeekAsync(string employeeInst, System.DateTime weekStarting, byte postingsType, bool errors, object userState) {
            // The delegate for GetHoursForWeek is lazily created and cached in its own field.
            if ((this.GetHoursForWeekOperationCompleted == null)) {
                this.GetHoursForWeekOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetHoursForWeekOperationCompleted);
            }
            // All four values go in the parameter order of the web method, including the current
            // errors value the caller supplied.
            this.InvokeAsync("GetHoursForWeek", new object[] {
                        employeeInst,
                        weekStarting,
                        postingsType,
                        errors}, this.GetHoursForWeekOperationCompleted, userState);
        }
        
        /// <summary>
        /// This raises GetHoursForWeekCompleted once the reply arrives. Its Results array holds the
        /// hours in slot 0 and the errors flag in slot 1.
        /// </summary>
        private void OnGetHoursForWeekOperationCompleted(object arg) {
            if ((this.GetHoursForWeekCompleted != null)) {
                // The cast exposes the Results array that the typed args expose to subscribers.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetHoursForWeekCompleted(this, new GetHoursForWeekCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetHoursForWeek_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public decimal GetHoursForWeek_External(short employeeNumber, System.DateTime weekStarting, byte postingsType, ref bool errors) {
            // This is the employee-number form of GetHoursForWeek. It has the same ref errors
            // round trip and the same weekStarting and postingsType parameters.
            object[] results = this.Invoke("GetHoursForWeek_External", new object[] {
                        employeeNumber,
                        weekStarting,
                        postingsType,
                        errors});
            // The returned errors flag is written back to the caller's variable before the hours
            // are returned.
            errors = ((bool)(results[1]));
            // The hours are unboxed as a decimal from the first slot.
            return ((decimal)(results[0]));
        }
        
        /// <remarks/>
        public void GetHoursForWeek_ExternalAsync(short employeeNumber, System.DateTime weekStarting, byte postingsType, bool errors) {
            // This overload passes errors by value with a null userState. The updated flag arrives
            // only in the event args.
            this.GetHoursForWeek_ExternalAsync(employeeNumber, weekStarting, postingsType, errors, null);
        }
        
        /// <remarks/>
        public void GetHoursForWeek_ExternalAsync(short employeeNumber, System.DateTime weekStarting, byte postingsType, bool errors, object userState) {
            // This is a separate cached callback for the _External hours query.
            if ((this.GetHoursForWeek_ExternalOperationCompleted == null)) {
                this.GetHoursForWeek_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetHoursForWeek_ExternalOperationCompleted);
            }
            // employeeNumber, weekStarting, postingsType and errors are sent in declared order.
            this.InvokeAsync("GetHoursForWeek_External", new object[] {
                        employeeNumber,
                        weekStarting,
                        postingsType,
                        errors}, this.GetHoursForWeek_ExternalOperationCompleted, userState);
        }
        
        /// <summary>
        /// This raises GetHoursForWeek_ExternalCompleted with both the decoded hours and the errors
        /// flag, as long as someone is subscribed.
        /// </summary>
        private void OnGetHoursForWeek_ExternalOperationCompleted(object arg) {
            if ((this.GetHoursForWeek_ExternalCompleted != null)) {
                // The raw completion args are cast so they can be re-packaged into the typed
                // class.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetHoursForWeek_ExternalCompleted(this, new GetHoursForWeek_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/CheckStopwatchDate", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool CheckStopwatchDate(string employeeInst) {
            // The check sends only employeeInst and returns a bool, so any detail the server has
            // behind a false result is not passed back.
            object[] results = this.Invoke("CheckStopwatchDate", new object[] {
                        employeeInst});
            // The single bool is unboxed from the first slot.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void CheckStopwatchDateAsync(string employeeInst) {
            // userState is null for calls made through this overload.
            this.CheckStopwatchDateAsync(employeeInst, null);
        }
        
        /// <remarks/>
        public void CheckStopwatchDateAsync(string employeeInst, object userState) {
            // The callback for CheckStopwatchDate is created once and then reused.
            if ((this.CheckStopwatchDateOperationCompleted == null)) {
                this.CheckStopwatchDateOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCheckStopwatchDateOperationCompleted);
            }
            // This sends the employeeInst and returns immediately, and the reply comes back
            // through the completion callback.
            this.InvokeAsync("CheckStopwatchDate", new object[] {
                        employeeInst}, this.CheckStopwatchDateOperationCompleted, userState);
        }
        
        /// <summary>
        /// This raises CheckStopwatchDateCompleted when there is a handler, and otherwise does
        /// nothing.
        /// </summary>
        private void OnCheckStopwatchDateOperationCompleted(object arg) {
            if ((this.CheckStopwatchDateCompleted != null)) {
                // Results holds the bool in slot 0 for subscribers to read.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.CheckStopwatchDateCompleted(this, new CheckStopwatchDateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ValidateStopwatchStart", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string ValidateStopwatchStart(string employeeInst, ref bool errors) {
            // This returns a string along with the errors flag. The caller reads errors to decide
            // how to treat the returned text.
            object[] results = this.Invoke("ValidateStopwatchStart", new object[] {
                        employeeInst,
                        errors});
            // The flag comes from the second slot, so the caller's errors value reflects the
            // server's answer, not the value that was sent.
            errors = ((bool)(results[1]));
            // The text is cast from the first slot. A null element yields a null string instead of
            // throwing.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void ValidateStopwatchStartAsync(string employeeInst, bool errors) {
            // Here errors is an ordinary input value, and the server's updated flag is delivered
            // only through ValidateStopwatchStartCompleted.
            this.ValidateStopwatchStartAsync(employeeInst, errors, null);
        }
        
        /// <remarks/>
        public void ValidateStopwatchStartAsync(string employeeInst, bool errors, object userState) {
            // This is the cached delegate for ValidateStopwatchStart async calls.
            if ((this.ValidateStopwatchStartOperationCompleted == null)) {
                this.ValidateStopwatchStartOperationCompleted = new System.Threading.SendOrPostCallback(this.OnValidateStopwatchStartOperationCompleted);
            }
            // employeeInst and errors are sent in the order the web method declares them.
            this.InvokeAsync("ValidateStopwatchStart", new object[] {
                        employeeInst,
                        errors}, this.ValidateStopwatchStartOperationCompleted, userState);
        }
        
        /// <summary>
        /// This re-raises the completion as ValidateStopwatchStartCompleted, whose Results carry
        /// the string and then the flag.
        /// </summary>
        private void OnValidateStopwatchStartOperationCompleted(object arg) {
            if ((this.ValidateStopwatchStartCompleted != null)) {
                // The cast is needed to reach the Results, Error, Cancelled and UserState
                // properties.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ValidateStopwatchStartCompleted(this, new ValidateStopwatchStartCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/StartNewStopwatch", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool StartNewStopwatch(string employeeInst) {
            // This starts a stopwatch for employeeInst and returns the server's bool. The call has
            // no errors flag, unlike the validation call.
            object[] results = this.Invoke("StartNewStopwatch", new object[] {
                        employeeInst});
            // The bool result is unboxed from slot 0.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void StartNewStopwatchAsync(string employeeInst) {
            // This forwards to the full overload with a null userState.
            this.StartNewStopwatchAsync(employeeInst, null);
        }
        
        /// <remarks/>
        public void StartNewStopwatchAsync(string employeeInst, object userState) {
            // The StartNewStopwatch callback is created on first use.
            if ((this.StartNewStopwatchOperationCompleted == null)) {
                this.StartNewStopwatchOperationCompleted = new System.Threading.SendOrPostCallback(this.OnStartNewStopwatchOperationCompleted);
            }
            // A single-argument request, dispatched without blocking.
            this.InvokeAsync("StartNewStopwatch", new object[] {
                        employeeInst}, this.StartNewStopwatchOperationCompleted, userState);
        }
        
        /// <summary>
        /// This raises StartNewStopwatchCompleted if subscribed, and otherwise drops the result.
        /// </summary>
        private void OnStartNewStopwatchOperationCompleted(object arg) {
            if ((this.StartNewStopwatchCompleted != null)) {
                // The completion args are cast and then passed on field by field.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.StartNewStopwatchCompleted(this, new StartNewStopwatchCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ValidateStopwatchStop", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string ValidateStopwatchStop(string employeeInst, ref bool errors) {
            // This has the same shape as ValidateStopwatchStart: a string return plus a ref errors
            // flag that the server overwrites.
            object[] results = this.Invoke("ValidateStopwatchStop", new object[] {
                        employeeInst,
                        errors});
            // errors is replaced with the value from the second slot of the response.
            errors = ((bool)(results[1]));
            // The string reply is cast from the first slot, and null passes through unchanged.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void ValidateStopwatchStopAsync(string employeeInst, bool errors) {
            // errors is passed by value here, so the caller's variable is never updated by the
            // async path.
            this.ValidateStopwatchStopAsync(employeeInst, errors, null);
        }
        
        /// <remarks/>
        public void ValidateStopwatchStopAsync(string employeeInst, bool errors, object userState) {
            // This is the lazily cached callback for ValidateStopwatchStop.
            if ((this.ValidateStopwatchStopOperationCompleted == null)) {
                this.ValidateStopwatchStopOperationCompleted = new System.Threading.SendOrPostCallback(this.OnValidateStopwatchStopOperationCompleted);
            }
            // The request carries employeeInst and the caller's errors value in that order.
            this.InvokeAsync("ValidateStopwatchStop", new object[] {
                        employeeInst,
                        errors}, this.ValidateStopwatchStopOperationCompleted, userState);
        }
        
        /// <summary>
        /// This raises ValidateStopwatchStopCompleted with the string in slot 0 and the flag in
        /// slot 1, when a handler exists.
        /// </summary>
        private void OnValidateStopwatchStopOperationCompleted(object arg) {
            if ((this.ValidateStopwatchStopCompleted != null)) {
                // The argument arrives as object and is cast before its contents are forwarded.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ValidateStopwatchStopCompleted(this, new ValidateStopwatchStopCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/StopStopwatch", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool StopStopwatch(string employeeInst) {
            // This stops the employee's stopwatch and returns the server's bool reply.
            object[] results = this.Invoke("StopStopwatch", new object[] {
                        employeeInst});
            // The bool is unboxed from the single result slot.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void StopStopwatchAsync(string employeeInst) {
            // This is the null-userState form of StopStopwatchAsync.
            this.StopStopwatchAsync(employeeInst, null);
        }
        
        /// <remarks/>
        public void StopStopwatchAsync(string employeeInst, object userState) {
            // The callback is created once and reused for every StopStopwatch async call.
            if ((this.StopStopwatchOperationCompleted == null)) {
                this.StopStopwatchOperationCompleted = new System.Threading.SendOrPostCallback(this.OnStopStopwatchOperationCompleted);
            }
            // employeeInst is the only argument sent.
            this.InvokeAsync("StopStopwatch", new object[] {
                        employeeInst}, this.StopStopwatchOperationCompleted, userState);
        }
        
        /// <summary>
        /// This raises StopStopwatchCompleted once the stop request has finished, if anyone is
        /// listening.
        /// </summary>
        private void OnStopStopwatchOperationCompleted(object arg) {
            if ((this.StopStopwatchCompleted != null)) {
                // The cast gives access to the completion details for the typed event args.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.StopStopwatchCompleted(this, new StopStopwatchCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SaveStopwatch", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SaveStopwatch(string employeeInst, System.Data.DataSet entries) {
            // The whole DataSet is serialized into the request with employeeInst. Large entry sets
            // make the call correspondingly slower, since it blocks until the server has read
            // them.
            object[] results = this.Invoke("SaveStopwatch", new object[] {
                        employeeInst,
                        entries});
            // The server's bool reply to the save is returned.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void SaveStopwatchAsync(string employeeInst, System.Data.DataSet entries) {
            // This forwards the DataSet with a null userState.
            this.SaveStopwatchAsync(employeeInst, entries, null);
        }
        
        /// <remarks/>
        public void SaveStopwatchAsync(string employeeInst, System.Data.DataSet entries, object userState) {
            // The SaveStopwatch callback is cached on first use.
            if ((this.SaveStopwatchOperationCompleted == null)) {
                this.SaveStopwatchOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveStopwatchOperationCompleted);
            }
            // The DataSet is serialized at the point the call is made, so later edits to it do not
            // change what the server receives.
            this.InvokeAsync("SaveStopwatch", new object[] {
                        employeeInst,
                        entries}, this.SaveStopwatchOperationCompleted, userState);
        }
        
        /// <summary>
        /// This raises SaveStopwatchCompleted when the save finishes, provided a handler is
        /// attached.
        /// </summary>
        private void OnSaveStopwatchOperationCompleted(object arg) {
            if ((this.SaveStopwatchCompleted != null)) {
                // Error on these args carries any exception raised while sending the DataSet or
                // reading the reply.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SaveStopwatchCompleted(this, new SaveStopwatchCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ValidatePostStopwatchToTimesheet", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string ValidatePostStopwatchToTimesheet(string employeeInst, ref bool errors) {
            // This has the same validation shape as the stopwatch start and stop checks: a string
            // result plus a ref errors flag taken from the reply.
            object[] results = this.Invoke("ValidatePostStopwatchToTimesheet", new object[] {
                        employeeInst,
                        errors});
            // The caller's errors is overwritten with the server's flag from slot 1.
            errors = ((bool)(results[1]));
            // The message string is cast from slot 0.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void ValidatePostStopwatchToTimesheetAsync(string employeeInst, bool errors) {
            // Because errors is passed by value, the server's flag is read from
            // ValidatePostStopwatchToTimesheetCompleted instead.
            this.ValidatePostStopwatchToTimesheetAsync(employeeInst, errors, null);
        }
        
        /// <remarks/>
        public void ValidatePostStopwatchToTimesheetAsync(string employeeInst, bool errors, object userState) {
            // This is the cached callback for ValidatePostStopwatchToTimesheet, created once.
            if ((this.ValidatePostStopwatchToTimesheetOperationCompleted == null)) {
                this.ValidatePostStopwatchToTimesheetOperationCompleted = new System.Threading.SendOrPostCallback(this.OnValidatePostStopwatchToTimesheetOperationCompleted);
            }
            // employeeInst and errors are sent in declared order.
            this.InvokeAsync("ValidatePostStopwatchToTimesheet", new object[] {
                        employeeInst,
                        errors}, this.ValidatePostStopwatchToTimesheetOperationCompleted, userState);
        }
        
        /// <summary>
        /// This raises ValidatePostStopwatchToTimesheetCompleted with the string and the flag when
        /// a handler is subscribed.
        /// </summary>
        private void OnValidatePostStopwatchToTimesheetOperationCompleted(object arg) {
            if ((this.ValidatePostStopwatchToTimesheetCompleted != null)) {
                // The completion args are cast so their Results array can be handed on.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ValidatePostStopwatchToTimesheetCompleted(this, new ValidatePostStopwatchToTimesheetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/PostStopwatchToTimesheet", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool PostStopwatchToTimesheet(string employeeInst) {
            // This posts the employee's stopwatch data to the timesheet in one blocking request
            // and returns the server's bool.
            object[] results = this.Invoke("PostStopwatchToTimesheet", new object[] {
                        employeeInst});
            // The bool outcome is unboxed from the first slot.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void PostStopwatchToTimesheetAsync(string employeeInst) {
            // This forwards to the userState overload with null, so the completion cannot be
            // matched to a particular caller token.
            this.PostStopwatchToTimesheetAsync(employeeInst, null);
        }
    }
}
