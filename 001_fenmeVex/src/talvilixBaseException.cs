// An exception that carries a message meant for the user beside the technical one.
using System;

namespace fenmeVex
{
    public class talvilixBaseException : Exception
    {
        public talvilixBaseException(string message, string userMessage = null, Exception innerException = null)
            : base(message, innerException)
        {
            UserMessage = userMessage;
        }

        public string UserMessage { get; set; }
    }
}
