// The result and user-answer types that UI handlers pass around.
namespace fenmeVex
{
    public partial class talvilixUIGeneral
    {
        /// <summary>
        /// Carries an action's outcome together with what to show the user and whether the user
        /// must acknowledge it.
        /// </summary>
        public class UIActionResult
        {
            public string Header { get; set; }
            public string Message { get; set; }
            public bool Success { get; set; }
            public bool NotifyUser { get; set; }
            public bool RequireAcknowledge { get; set; }
        }

        /// <summary>
        /// NoResponse is 0, so an unset response reads as no answer.
        /// </summary>
        public enum UserInputResponses : byte { NoResponse, Yes, No, OK, Cancel }

        public enum UserInputResponseTypes : byte { OK, OKCancel, YesNo, YesNoCancel }
    }
}
