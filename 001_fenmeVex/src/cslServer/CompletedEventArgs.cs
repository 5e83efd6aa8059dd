// Results of the asynchronous h, i, SetDocumentContent and LogError calls for the delegates declared beside this file.
using System;
using System.ComponentModel;

namespace fenmeVex.cslServer
{
    /// <summary>
    /// Event argument classes that carry the results of asynchronous service calls. Each one wraps
    /// the object array passed to it and exposes the slots of that array as typed properties. Every
    /// getter calls RaiseExceptionIfNecessary first, so reading a result throws the call's own
    /// error, or reports cancellation, instead of casting a missing value. Slot 0 holds the bool
    /// result, and the h and i calls add further values in the slots after it.
    /// </summary>
    public class hCompletedEventArgs : AsyncCompletedEventArgs
    {
        private readonly object[] results;
        public hCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// The cast unboxes slot 0, so the array must hold a bool there.
        /// </summary>
        public bool Result { get { RaiseExceptionIfNecessary(); return (bool)results[0]; } }
        /// <summary>
        /// Second value of the h call, read from slot 1.
        /// </summary>
        public bool h4 { get { RaiseExceptionIfNecessary(); return (bool)results[1]; } }
    }

    public class iCompletedEventArgs : AsyncCompletedEventArgs
    {
        private readonly object[] results;
        public iCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        public bool Result { get { RaiseExceptionIfNecessary(); return (bool)results[0]; } }
        /// <summary>
        /// The i call's further results: an int array in slot 1 and an untyped object in slot 2.
        /// </summary>
        public int[] i4 { get { RaiseExceptionIfNecessary(); return (int[])results[1]; } }
        public object i5 { get { RaiseExceptionIfNecessary(); return results[2]; } }
    }

    public class SetDocumentContentCompletedEventArgs : AsyncCompletedEventArgs
    {
        private readonly object[] results;
        public SetDocumentContentCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Only a result is carried, with no further values.
        /// </summary>
        public bool Result { get { RaiseExceptionIfNecessary(); return (bool)results[0]; } }
    }

    public class LogErrorCompletedEventArgs : AsyncCompletedEventArgs
    {
        private readonly object[] results;
        public LogErrorCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) { this.results = results; }
        /// <summary>
        /// Slot 0 is the whole result of the LogError call.
        /// </summary>
        public bool Result { get { RaiseExceptionIfNecessary(); return (bool)results[0]; } }
    }
}
