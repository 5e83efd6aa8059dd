/*
 * Wraps remote SOAP operations for stopwatch postings, weekly timesheets, employee status, last
 * timesheet dates, ad hoc postings and user lookup as methods on the
 * SoapHttpClientProtocol-derived proxy. Each operation sends its arguments as an object array in
 * parameter order. Blocking forms unpack the reply array, where slot 0 holds the return value and
 * later slots hold the ref or out arguments in declared order. Async forms lazily create one
 * SendOrPostCallback per operation and hand it to InvokeAsync; on completion a private handler
 * wraps the base InvokeCompletedEventArgs in a typed args object and raises the matching Completed
 * event. Operations with an _External suffix identify the employee by a short number instead of an
 * instance string.
 */
using System;
using System.ComponentModel;
using System.Web.Services;
using System.Web.Services.Protocols;
using System.Xml.Serialization;
using System.Data;

namespace TallyProCommon.TpServer
{
	public partial class cslAppServices : System.Web.Services.Protocols.SoapHttpClientProtocol
	{
		/// <summary>
		/// Starts PostStopwatchToTimesheet without blocking the caller. employeeInst is the only
		/// request argument. userState comes back untouched in the completed event args, so a
		/// caller with several calls in flight can match each reply to its request.
		/// </summary>
		public void PostStopwatchToTimesheetAsync(string employeeInst, object userState)
		{
			// The completion delegate is built on the first async call and stored in a field.
			// Later calls of this operation on the same proxy instance reuse it instead of
			// allocating a new one.
			if ((this.PostStopwatchToTimesheetOperationCompleted == null))
			{
				this.PostStopwatchToTimesheetOperationCompleted = new System.Threading.SendOrPostCallback(this.OnPostStopwatchToTimesheetOperationCompleted);
			}
			// The method name string must match a SOAP-attributed method on this class.
			// InvokeAsync takes the action, namespaces and header binding from that method's
			// attributes, so renaming one side without the other breaks the call at run time
			// rather than at build time.
			this.InvokeAsync("PostStopwatchToTimesheet", new object[] {
						employeeInst}, this.PostStopwatchToTimesheetOperationCompleted, userState);
		}

		/// <summary>
		/// Runs when the base class reports completion. The base class tracks each async call with
		/// an AsyncOperation, which posts this back to the synchronization context current when the
		/// call started, so a caller on a UI thread receives the event on that thread.
		/// </summary>
		private void OnPostStopwatchToTimesheetOperationCompleted(object arg)
		{
			// With no subscriber the reply is dropped, including any Error. Callers that need the
			// outcome must subscribe before starting the call.
			if ((this.PostStopwatchToTimesheetCompleted != null))
			{
				// The base class passes its InvokeCompletedEventArgs as a plain object, and the
				// cast recovers Results, Error, Cancelled and UserState.
				System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
				// Results is forwarded as the whole reply array, leaving the typed args class to
				// pick out the return slot.
				this.PostStopwatchToTimesheetCompleted(this, new PostStopwatchToTimesheetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		/// <summary>
		/// The header attribute serializes the value held by the cslSoapHeaderValue member at call
		/// time into the SOAP header, so that member must be set before calling. Document/literal
		/// wrapped style puts the arguments as child elements of one element named after the
		/// operation, in the order of the object array.
		/// </summary>
		[System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SetStopwatchToToday", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public bool SetStopwatchToToday(string employeeInst)
		{
			// Invoke blocks until the reply is parsed. A SOAP fault from the server surfaces as a
			// SoapException and a transport failure as a WebException; in either case the line
			// below never runs.
			object[] results = this.Invoke("SetStopwatchToToday", new object[] {
						employeeInst});
			// Slot 0 is the operation's return value. Unboxing it to bool throws if the reply
			// carried no value there.
			return ((bool)(results[0]));
		}

		/// <summary>
		/// Convenience overload that passes a null userState. With several calls of this operation
		/// running at once, the completed event then cannot say which call it answers.
		/// </summary>
		public void SetStopwatchToTodayAsync(string employeeInst)
		{
			this.SetStopwatchToTodayAsync(employeeInst, null);
		}

		public void SetStopwatchToTodayAsync(string employeeInst, object userState)
		{
			if ((this.SetStopwatchToTodayOperationCompleted == null))
			{
				this.SetStopwatchToTodayOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSetStopwatchToTodayOperationCompleted);
			}
			this.InvokeAsync("SetStopwatchToToday", new object[] {
						employeeInst}, this.SetStopwatchToTodayOperationCompleted, userState);
		}

		/// <summary>
		/// Mirrors the stopwatch handler. The typed args carry the server's bool from slot 0 of
		/// Results.
		/// </summary>
		private void OnSetStopwatchToTodayOperationCompleted(object arg)
		{
			if ((this.SetStopwatchToTodayCompleted != null))
			{
				System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
				this.SetStopwatchToTodayCompleted(this, new SetStopwatchToTodayCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		/// <summary>
		/// Sends five arguments. dataSource and numberOfWeeks are bytes, so the proxy cannot pass
		/// values outside 0 to 255. tpCompanyInst goes out last, matching its position in the
		/// parameter list.
		/// </summary>
		[System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/PopulateWeeklyTimesheet", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public bool PopulateWeeklyTimesheet(string employeeInst, byte dataSource, byte numberOfWeeks, bool includeMemos, string tpCompanyInst)
		{
			// The array order must match the service's parameter order, because wrapped literal
			// encoding writes the elements in exactly this sequence. Swapping two entries of the
			// same type, such as the two bytes, would still serialize but carry the wrong values.
			object[] results = this.Invoke("PopulateWeeklyTimesheet", new object[] {
						employeeInst,
						dataSource,
						numberOfWeeks,
						includeMemos,
						tpCompanyInst});
			// The bool in slot 0 is the whole reply; this operation has no ref arguments to copy
			// back.
			return ((bool)(results[0]));
		}

		public void PopulateWeeklyTimesheetAsync(string employeeInst, byte dataSource, byte numberOfWeeks, bool includeMemos, string tpCompanyInst)
		{
			this.PopulateWeeklyTimesheetAsync(employeeInst, dataSource, numberOfWeeks, includeMemos, tpCompanyInst, null);
		}

		/// <summary>
		/// Takes the same five arguments as the blocking form. The boxed bytes and bool go into the
		/// array unchanged, and the reply flag arrives later through
		/// PopulateWeeklyTimesheetCompletedEventArgs.
		/// </summary>
		public void PopulateWeeklyTimesheetAsync(string employeeInst, byte dataSource, byte numberOfWeeks, bool includeMemos, string tpCompanyInst, object userState)
		{
			if ((this.PopulateWeeklyTimesheetOperationCompleted == null))
			{
				this.PopulateWeeklyTimesheetOperationCompleted = new System.Threading.SendOrPostCallback(this.OnPopulateWeeklyTimesheetOperationCompleted);
			}
			this.InvokeAsync("PopulateWeeklyTimesheet", new object[] {
						employeeInst,
						dataSource,
						numberOfWeeks,
						includeMemos,
						tpCompanyInst}, this.PopulateWeeklyTimesheetOperationCompleted, userState);
		}

		private void OnPopulateWeeklyTimesheetOperationCompleted(object arg)
		{
			if ((this.PopulateWeeklyTimesheetCompleted != null))
			{
				System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
				this.PopulateWeeklyTimesheetCompleted(this, new PopulateWeeklyTimesheetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		/// <summary>
		/// Identifies the employee by a short number, range -32768 to 32767, instead of an instance
		/// string. It sends only the data source and week count, without the memo flag or company
		/// argument of the other form.
		/// </summary>
		[System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/PopulateWeeklyTimesheet_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public bool PopulateWeeklyTimesheet_External(short employeeNumber, byte dataSource, byte numberOfWeeks)
		{
			// The boxed short is serialized as an XML short element. The remaining arguments
			// follow in parameter order.
			object[] results = this.Invoke("PopulateWeeklyTimesheet_External", new object[] {
						employeeNumber,
						dataSource,
						numberOfWeeks});
			return ((bool)(results[0]));
		}

		public void PopulateWeeklyTimesheet_ExternalAsync(short employeeNumber, byte dataSource, byte numberOfWeeks)
		{
			this.PopulateWeeklyTimesheet_ExternalAsync(employeeNumber, dataSource, numberOfWeeks, null);
		}

		public void PopulateWeeklyTimesheet_ExternalAsync(short employeeNumber, byte dataSource, byte numberOfWeeks, object userState)
		{
			if ((this.PopulateWeeklyTimesheet_ExternalOperationCompleted == null))
			{
				this.PopulateWeeklyTimesheet_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnPopulateWeeklyTimesheet_ExternalOperationCompleted);
			}
			this.InvokeAsync("PopulateWeeklyTimesheet_External", new object[] {
						employeeNumber,
						dataSource,
						numberOfWeeks}, this.PopulateWeeklyTimesheet_ExternalOperationCompleted, userState);
		}

		private void OnPopulateWeeklyTimesheet_ExternalOperationCompleted(object arg)
		{
			if ((this.PopulateWeeklyTimesheet_ExternalCompleted != null))
			{
				System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
				this.PopulateWeeklyTimesheet_ExternalCompleted(this, new PopulateWeeklyTimesheet_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		/// <summary>
		/// newStatus travels as a single byte. The proxy does not check which values the server
		/// accepts; a rejected value shows up only in the returned flag or as a fault.
		/// </summary>
		[System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ChangeEmployeeStatus", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public bool ChangeEmployeeStatus(string employeeInst, byte newStatus)
		{
			// Arguments go out in parameter order, employeeInst first and newStatus second.
			object[] results = this.Invoke("ChangeEmployeeStatus", new object[] {
						employeeInst,
						newStatus});
			return ((bool)(results[0]));
		}

		public void ChangeEmployeeStatusAsync(string employeeInst, byte newStatus)
		{
			this.ChangeEmployeeStatusAsync(employeeInst, newStatus, null);
		}

		public void ChangeEmployeeStatusAsync(string employeeInst, byte newStatus, object userState)
		{
			if ((this.ChangeEmployeeStatusOperationCompleted == null))
			{
				this.ChangeEmployeeStatusOperationCompleted = new System.Threading.SendOrPostCallback(this.OnChangeEmployeeStatusOperationCompleted);
			}
			this.InvokeAsync("ChangeEmployeeStatus", new object[] {
						employeeInst,
						newStatus}, this.ChangeEmployeeStatusOperationCompleted, userState);
		}

		private void OnChangeEmployeeStatusOperationCompleted(object arg)
		{
			if ((this.ChangeEmployeeStatusCompleted != null))
			{
				System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
				this.ChangeEmployeeStatusCompleted(this, new ChangeEmployeeStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		/// <summary>
		/// XmlSerializer writes newLastTimesheetDate as an xs:dateTime. A value of Kind Local
		/// carries the client machine's UTC offset, Utc carries a Z, and Unspecified carries
		/// neither. The same clock time can therefore reach the server with different meanings
		/// depending on how the caller built it.
		/// </summary>
		[System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/UpdateLastTimesheetDate", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public bool UpdateLastTimesheetDate(string employeeInst, System.DateTime newLastTimesheetDate, bool copyExisting)
		{
			// copyExisting goes after the date, matching the declared parameter order.
			object[] results = this.Invoke("UpdateLastTimesheetDate", new object[] {
						employeeInst,
						newLastTimesheetDate,
						copyExisting});
			return ((bool)(results[0]));
		}

		public void UpdateLastTimesheetDateAsync(string employeeInst, System.DateTime newLastTimesheetDate, bool copyExisting)
		{
			this.UpdateLastTimesheetDateAsync(employeeInst, newLastTimesheetDate, copyExisting, null);
		}

		/// <summary>
		/// The DateTime is boxed into the array when the call starts, so changing the caller's
		/// variable afterwards does not alter what is sent.
		/// </summary>
		public void UpdateLastTimesheetDateAsync(string employeeInst, System.DateTime newLastTimesheetDate, bool copyExisting, object userState)
		{
			if ((this.UpdateLastTimesheetDateOperationCompleted == null))
			{
				this.UpdateLastTimesheetDateOperationCompleted = new System.Threading.SendOrPostCallback(this.OnUpdateLastTimesheetDateOperationCompleted);
			}
			this.InvokeAsync("UpdateLastTimesheetDate", new object[] {
						employeeInst,
						newLastTimesheetDate,
						copyExisting}, this.UpdateLastTimesheetDateOperationCompleted, userState);
		}

		private void OnUpdateLastTimesheetDateOperationCompleted(object arg)
		{
			if ((this.UpdateLastTimesheetDateCompleted != null))
			{
				System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
				this.UpdateLastTimesheetDateCompleted(this, new UpdateLastTimesheetDateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		/// <summary>
		/// Same date and copy flag as the instance-string form, but keyed by a short employee
		/// number.
		/// </summary>
		[System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/UpdateLastTimesheetDate_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public bool UpdateLastTimesheetDate_External(short employeeNumber, System.DateTime newLastTimesheetDate, bool copyExisting)
		{
			object[] results = this.Invoke("UpdateLastTimesheetDate_External", new object[] {
						employeeNumber,
						newLastTimesheetDate,
						copyExisting});
			return ((bool)(results[0]));
		}

		public void UpdateLastTimesheetDate_ExternalAsync(short employeeNumber, System.DateTime newLastTimesheetDate, bool copyExisting)
		{
			this.UpdateLastTimesheetDate_ExternalAsync(employeeNumber, newLastTimesheetDate, copyExisting, null);
		}

		public void UpdateLastTimesheetDate_ExternalAsync(short employeeNumber, System.DateTime newLastTimesheetDate, bool copyExisting, object userState)
		{
			if ((this.UpdateLastTimesheetDate_ExternalOperationCompleted == null))
			{
				this.UpdateLastTimesheetDate_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnUpdateLastTimesheetDate_ExternalOperationCompleted);
			}
			this.InvokeAsync("UpdateLastTimesheetDate_External", new object[] {
						employeeNumber,
						newLastTimesheetDate,
						copyExisting}, this.UpdateLastTimesheetDate_ExternalOperationCompleted, userState);
		}

		private void OnUpdateLastTimesheetDate_ExternalOperationCompleted(object arg)
		{
			if ((this.UpdateLastTimesheetDate_ExternalCompleted != null))
			{
				System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
				this.UpdateLastTimesheetDate_ExternalCompleted(this, new UpdateLastTimesheetDate_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		/// <summary>
		/// errors is a ref argument. The caller's current value is sent as input, and the server's
		/// value overwrites it on return.
		/// </summary>
		[System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetWeeklyTimesheet", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public System.Data.DataSet GetWeeklyTimesheet(string employeeInst, ref bool errors)
		{
			// errors appears in the request array because wrapped literal encoding sends ref
			// parameters in both directions.
			object[] results = this.Invoke("GetWeeklyTimesheet", new object[] {
						employeeInst,
						errors});
			// Slot 1 is the first ref argument in the reply. It is assigned before slot 0 is cast,
			// so if that cast throws, errors already holds the server's value.
			errors = ((bool)(results[1]));
			// The DataSet is rebuilt from the reply XML. A null element gives a null reference,
			// and the cast lets it through, so callers should check for null before reading
			// tables.
			return ((System.Data.DataSet)(results[0]));
		}

		/// <summary>
		/// The async form takes errors by value, so the caller's variable is never updated. The
		/// server's flag is available only through the completed event args.
		/// </summary>
		public void GetWeeklyTimesheetAsync(string employeeInst, bool errors)
		{
			this.GetWeeklyTimesheetAsync(employeeInst, errors, null);
		}

		public void GetWeeklyTimesheetAsync(string employeeInst, bool errors, object userState)
		{
			if ((this.GetWeeklyTimesheetOperationCompleted == null))
			{
				this.GetWeeklyTimesheetOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetWeeklyTimesheetOperationCompleted);
			}
			this.InvokeAsync("GetWeeklyTimesheet", new object[] {
						employeeInst,
						errors}, this.GetWeeklyTimesheetOperationCompleted, userState);
		}

		private void OnGetWeeklyTimesheetOperationCompleted(object arg)
		{
			if ((this.GetWeeklyTimesheetCompleted != null))
			{
				System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
				this.GetWeeklyTimesheetCompleted(this, new GetWeeklyTimesheetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		[System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetWeeklyTimesheet_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public System.Data.DataSet GetWeeklyTimesheet_External(short employeeNumber, ref bool errors)
		{
			// Same request shape as the instance-string form, with the short employee number in
			// first position.
			object[] results = this.Invoke("GetWeeklyTimesheet_External", new object[] {
						employeeNumber,
						errors});
			// Slot 1 again carries the returned errors flag, ahead of the DataSet in slot 0.
			errors = ((bool)(results[1]));
			return ((System.Data.DataSet)(results[0]));
		}

		public void GetWeeklyTimesheet_ExternalAsync(short employeeNumber, bool errors)
		{
			this.GetWeeklyTimesheet_ExternalAsync(employeeNumber, errors, null);
		}

		public void GetWeeklyTimesheet_ExternalAsync(short employeeNumber, bool errors, object userState)
		{
			if ((this.GetWeeklyTimesheet_ExternalOperationCompleted == null))
			{
				this.GetWeeklyTimesheet_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetWeeklyTimesheet_ExternalOperationCompleted);
			}
			this.InvokeAsync("GetWeeklyTimesheet_External", new object[] {
						employeeNumber,
						errors}, this.GetWeeklyTimesheet_ExternalOperationCompleted, userState);
		}

		private void OnGetWeeklyTimesheet_ExternalOperationCompleted(object arg)
		{
			if ((this.GetWeeklyTimesheet_ExternalCompleted != null))
			{
				System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
				this.GetWeeklyTimesheet_ExternalCompleted(this, new GetWeeklyTimesheet_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		/// <summary>
		/// source is a byte sent between the employee and the ref flag. The flag both goes out and
		/// comes back, as in GetWeeklyTimesheet.
		/// </summary>
		[System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetAdhocPostings", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public System.Data.DataSet GetAdhocPostings(string employeeInst, byte source, ref bool errors)
		{
			// The order is employeeInst, source, errors, matching the parameter list with the ref
			// argument in its declared place.
			object[] results = this.Invoke("GetAdhocPostings", new object[] {
						employeeInst,
						source,
						errors});
			// The reply layout matches the weekly timesheet call: slot 1 holds errors and slot 0
			// the DataSet.
			errors = ((bool)(results[1]));
			return ((System.Data.DataSet)(results[0]));
		}

		public void GetAdhocPostingsAsync(string employeeInst, byte source, bool errors)
		{
			this.GetAdhocPostingsAsync(employeeInst, source, errors, null);
		}

		public void GetAdhocPostingsAsync(string employeeInst, byte source, bool errors, object userState)
		{
			if ((this.GetAdhocPostingsOperationCompleted == null))
			{
				this.GetAdhocPostingsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetAdhocPostingsOperationCompleted);
			}
			this.InvokeAsync("GetAdhocPostings", new object[] {
						employeeInst,
						source,
						errors}, this.GetAdhocPostingsOperationCompleted, userState);
		}

		private void OnGetAdhocPostingsOperationCompleted(object arg)
		{
			if ((this.GetAdhocPostingsCompleted != null))
			{
				System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
				this.GetAdhocPostingsCompleted(this, new GetAdhocPostingsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		[System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetAdhocPostings_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public System.Data.DataSet GetAdhocPostings_External(short employeeNumber, byte source, ref bool errors)
		{
			// Request with the short employee number first, then source and the outgoing errors
			// value.
			object[] results = this.Invoke("GetAdhocPostings_External", new object[] {
						employeeNumber,
						source,
						errors});
			errors = ((bool)(results[1]));
			return ((System.Data.DataSet)(results[0]));
		}

		public void GetAdhocPostings_ExternalAsync(short employeeNumber, byte source, bool errors)
		{
			this.GetAdhocPostings_ExternalAsync(employeeNumber, source, errors, null);
		}

		public void GetAdhocPostings_ExternalAsync(short employeeNumber, byte source, bool errors, object userState)
		{
			if ((this.GetAdhocPostings_ExternalOperationCompleted == null))
			{
				this.GetAdhocPostings_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetAdhocPostings_ExternalOperationCompleted);
			}
			this.InvokeAsync("GetAdhocPostings_External", new object[] {
						employeeNumber,
						source,
						errors}, this.GetAdhocPostings_ExternalOperationCompleted, userState);
		}

		private void OnGetAdhocPostings_ExternalOperationCompleted(object arg)
		{
			if ((this.GetAdhocPostings_ExternalCompleted != null))
			{
				System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
				this.GetAdhocPostings_ExternalCompleted(this, new GetAdhocPostings_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		/// <summary>
		/// errors is an out parameter, so nothing is sent for it and the request has no arguments
		/// at all. The server's flag still comes back in slot 1.
		/// </summary>
		[System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetExpenseTypeRules_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public System.Data.DataTable GetExpenseTypeRules_External(out bool errors)
		{
			// An empty array makes the wrapper element in the request body empty.
			object[] results = this.Invoke("GetExpenseTypeRules_External", new object[0]);
			// An out parameter must be assigned before a normal return. That assignment comes from
			// the reply; if Invoke throws, the method exits without returning a value.
			errors = ((bool)(results[1]));
			// Unlike the other lookups, the reply is cast to a single DataTable rather than a
			// DataSet.
			return ((System.Data.DataTable)(results[0]));
		}

		/// <summary>
		/// No arguments to forward, so the only difference from the long overload is the null
		/// userState.
		/// </summary>
		public void GetExpenseTypeRules_ExternalAsync()
		{
			this.GetExpenseTypeRules_ExternalAsync(null);
		}

		public void GetExpenseTypeRules_ExternalAsync(object userState)
		{
			if ((this.GetExpenseTypeRules_ExternalOperationCompleted == null))
			{
				this.GetExpenseTypeRules_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetExpenseTypeRules_ExternalOperationCompleted);
			}
			// The empty array mirrors the blocking form, since out parameters are never part of
			// the request.
			this.InvokeAsync("GetExpenseTypeRules_External", new object[0], this.GetExpenseTypeRules_ExternalOperationCompleted, userState);
		}

		private void OnGetExpenseTypeRules_ExternalOperationCompleted(object arg)
		{
			if ((this.GetExpenseTypeRules_ExternalCompleted != null))
			{
				System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
				this.GetExpenseTypeRules_ExternalCompleted(this, new GetExpenseTypeRules_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		/// <summary>
		/// Looks a user up by two strings, a company code and a user code. The ref errors flag goes
		/// out as input and is overwritten from the reply.
		/// </summary>
		[System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/GetUserByCode_External", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public System.Data.DataSet GetUserByCode_External(string companyCode, string userCode, ref bool errors)
		{
			object[] results = this.Invoke("GetUserByCode_External", new object[] {
						companyCode,
						userCode,
						errors});
			// The returned flag is in slot 1, the first slot after the return value.
			errors = ((bool)(results[1]));
			return ((System.Data.DataSet)(results[0]));
		}

		public void GetUserByCode_ExternalAsync(string companyCode, string userCode, bool errors)
		{
			this.GetUserByCode_ExternalAsync(companyCode, userCode, errors, null);
		}

		/// <summary>
		/// companyCode and userCode are sent in declared order; swapping them would still serialize
		/// but query the wrong pair.
		/// </summary>
		public void GetUserByCode_ExternalAsync(string companyCode, string userCode, bool errors, object userState)
		{
			if ((this.GetUserByCode_ExternalOperationCompleted == null))
			{
				this.GetUserByCode_ExternalOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetUserByCode_ExternalOperationCompleted);
			}
			this.InvokeAsync("GetUserByCode_External", new object[] {
						companyCode,
						userCode,
						errors}, this.GetUserByCode_ExternalOperationCompleted, userState);
		}

		private void OnGetUserByCode_ExternalOperationCompleted(object arg)
		{
			if ((this.GetUserByCode_ExternalCompleted != null))
			{
				System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
				this.GetUserByCode_ExternalCompleted(this, new GetUserByCode_ExternalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		/// <summary>
		/// A DataSet argument is serialized with its schema and a diffgram, so row states such as
		/// added, modified and deleted reach the server along with the values.
		/// </summary>
		[System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SaveUserAdHocPostings", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public bool SaveUserAdHocPostings(string userInst, byte source, System.Data.DataSet postings)
		{
			// The DataSet reference goes into the array as-is; serialization happens inside
			// Invoke, after this line.
			object[] results = this.Invoke("SaveUserAdHocPostings", new object[] {
						userInst,
						source,
						postings});
			// Only a bool comes back; the postings DataSet is not returned or refreshed by this
			// call.
			return ((bool)(results[0]));
		}

		public void SaveUserAdHocPostingsAsync(string userInst, byte source, System.Data.DataSet postings)
		{
			this.SaveUserAdHocPostingsAsync(userInst, source, postings, null);
		}

		/// <summary>
		/// The DataSet reference is held in the request array until the base class serializes it.
		/// </summary>
		public void SaveUserAdHocPostingsAsync(string userInst, byte source, System.Data.DataSet postings, object userState)
		{
			if ((this.SaveUserAdHocPostingsOperationCompleted == null))
			{
				this.SaveUserAdHocPostingsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveUserAdHocPostingsOperationCompleted);
			}
			this.InvokeAsync("SaveUserAdHocPostings", new object[] {
						userInst,
						source,
						postings}, this.SaveUserAdHocPostingsOperationCompleted, userState);
		}

		private void OnSaveUserAdHocPostingsOperationCompleted(object arg)
		{
			if ((this.SaveUserAdHocPostingsCompleted != null))
			{
				System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
				this.SaveUserAdHocPostingsCompleted(this, new SaveUserAdHocPostingsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		/// <summary>
		/// Mixes directions. userInst, source and journal are inputs only, while validationErrors
		/// and errors go out and come back. Only ref arguments take reply slots, so journal has
		/// none.
		/// </summary>
		[System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/ValidateUserMoveToAdhocReview", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public bool ValidateUserMoveToAdhocReview(string userInst, byte source, ref string validationErrors, ref bool errors, bool journal)
		{
			// The ref values sit in their declared positions between source and journal, so the
			// request carries five elements in parameter order.
			object[] results = this.Invoke("ValidateUserMoveToAdhocReview", new object[] {
						userInst,
						source,
						validationErrors,
						errors,
						journal});
			// Slot 1 is the first ref parameter, validationErrors. It is a string, so a missing
			// value leaves null rather than throwing.
			validationErrors = ((string)(results[1]));
			// Slot 2 is the second ref parameter, errors. Journal, which comes after it in the
			// request, takes no slot in the reply.
			errors = ((bool)(results[2]));
			// The bool in slot 0 is read last, after both ref values are copied back. If this cast
			// throws, the caller still sees the updated strings and flag.
			return ((bool)(results[0]));
		}

		/// <summary>
		/// validationErrors and errors are taken by value here. The server's versions arrive only
		/// through ValidateUserMoveToAdhocReviewCompletedEventArgs.
		/// </summary>
		public void ValidateUserMoveToAdhocReviewAsync(string userInst, byte source, string validationErrors, bool errors, bool journal)
		{
			this.ValidateUserMoveToAdhocReviewAsync(userInst, source, validationErrors, errors, journal, null);
		}

		public void ValidateUserMoveToAdhocReviewAsync(string userInst, byte source, string validationErrors, bool errors, bool journal, object userState)
		{
			if ((this.ValidateUserMoveToAdhocReviewOperationCompleted == null))
			{
				this.ValidateUserMoveToAdhocReviewOperationCompleted = new System.Threading.SendOrPostCallback(this.OnValidateUserMoveToAdhocReviewOperationCompleted);
			}
			this.InvokeAsync("ValidateUserMoveToAdhocReview", new object[] {
						userInst,
						source,
						validationErrors,
						errors,
						journal}, this.ValidateUserMoveToAdhocReviewOperationCompleted, userState);
		}

		private void OnValidateUserMoveToAdhocReviewOperationCompleted(object arg)
		{
			if ((this.ValidateUserMoveToAdhocReviewCompleted != null))
			{
				System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
				this.ValidateUserMoveToAdhocReviewCompleted(this, new ValidateUserMoveToAdhocReviewCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}

		/// <summary>
		/// Two ref strings, validationErrors and postingErrors, are sent and returned. The reply
		/// fills slots 1 and 2 in that order, behind the bool in slot 0.
		/// </summary>
		[System.Web.Services.Protocols.SoapHeaderAttribute("cslSoapHeaderValue")]
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://cysarel.co.uk/SubmitUserAdhocPostings", RequestNamespace="http://cysarel.co.uk/", ResponseNamespace="http://cysarel.co.uk/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public bool SubmitUserAdhocPostings(string userInst, byte source, ref string validationErrors, ref string postingErrors)
		{
			// Request order is userInst, source, validationErrors, postingErrors, with the ref
			// strings sent using whatever the caller's variables hold.
			object[] results = this.Invoke("SubmitUserAdhocPostings", new object[] {
						userInst,
						source,
						validationErrors,
						postingErrors});
			// The slot numbers follow ref-parameter order: validationErrors is declared before
			// postingErrors, so it takes slot 1.
			validationErrors = ((string)(results[1]));
			// postingErrors takes slot 2; a null in the reply clears the caller's string rather
			// than keeping its old value.
			postingErrors = ((string)(results[2]));
			// The returned bool is read after both strings are written back to the caller.
			return ((bool)(results[0]));
		}

		/// <summary>
		/// The async form drops ref semantics, so the caller's strings stay as they were. The
		/// server's text is read from the completed event args.
		/// </summary>
		public void SubmitUserAdhocPostingsAsync(string userInst, byte source, string validationErrors, string postingErrors)
		{
			this.SubmitUserAdhocPostingsAsync(userInst, source, validationErrors, postingErrors, null);
		}

		public void SubmitUserAdhocPostingsAsync(string userInst, byte source, string validationErrors, string postingErrors, object userState)
		{
			if ((this.SubmitUserAdhocPostingsOperationCompleted == null))
			{
				this.SubmitUserAdhocPostingsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSubmitUserAdhocPostingsOperationCompleted);
			}
			this.InvokeAsync("SubmitUserAdhocPostings", new object[] {
						userInst,
						source,
						validationErrors,
						postingErrors}, this.SubmitUserAdhocPostingsOperationCompleted, userState);
		}

		/// <summary>
		/// The last completion handler follows the same rule as the others: nothing is raised and
		/// the reply is lost unless SubmitUserAdhocPostingsCompleted has a subscriber at completion
		/// time.
		/// </summary>
		private void OnSubmitUserAdhocPostingsOperationCompleted(object arg)
		{
			if ((this.SubmitUserAdhocPostingsCompleted != null))
			{
				System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
				this.SubmitUserAdhocPostingsCompleted(this, new SubmitUserAdhocPostingsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
			}
		}
	}
}
