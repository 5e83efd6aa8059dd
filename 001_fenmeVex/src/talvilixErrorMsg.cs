// The standard wording of validation and system messages; labels may hold {key} texts, which are translated.
namespace fenmeVex
{
    /// <summary>
    /// Builds message sentences from a label; each static helper returns a plain string, so callers
    /// can add it straight to a talvilixErrorCollection.
    /// </summary>
    public class talvilixErrorMsg
    {
        /// <summary>The message's text, as the collection's ErrorMsgs hand it out.</summary>
        public string Text { get; protected set; }

        public override string ToString() { return Text; }

        /// <summary>
        /// Without a running app (ThisApp null) the label is used as given, so the helpers also
        /// work before the app is set up.
        /// </summary>
        private static string Label(string label)
        {
            return talvilixAppVars.ThisApp == null ? label : talvilixAppVars.ThisApp.TranslateText(label);
        }

        /// <summary>
        /// For example, NotEntered("Code") gives "Code must be entered.", with "Code" first
        /// translated when an app is running.
        /// </summary>
        public static string NotEntered(string label) { return Label(label) + " must be entered."; }

        public static string Invalid(string label) { return Label(label) + " is not valid."; }

        /// <summary>
        /// The label and the reason both go through Label, and a full stop is added after the
        /// reason, so pass it without one.
        /// </summary>
        public static string Invalid(string label, string reason) { return Label(label) + " is not valid: " + Label(reason) + "."; }

        public static string OutOfRange(string label) { return Label(label) + " is out of range."; }

        /// <summary>
        /// Only the label is translated; the mask is inserted exactly as passed.
        /// </summary>
        public static string NotInputMask(string label, string mask) { return Label(label) + " must be in the format " + mask + "."; }

        public static string CodeExists(string label) { return Label(label) + " already exists."; }

        public static string NotFound(string label) { return Label(label) + " was not found."; }

        /// <summary>
        /// A null or empty source drops the " in ..." part; GeneralSystem("Import") gives "A system
        /// error occurred in Import. Please check the error log for details."
        /// </summary>
        public static string GeneralSystem(string source)
        {
            return "A system error occurred" + (string.IsNullOrEmpty(source) ? "" : " in " + source) + ". Please check the error log for details.";
        }

        public static string SyncConnection(string source)
        {
            return "The connection to the server failed" + (string.IsNullOrEmpty(source) ? "" : " in " + source) + ". Please check your connection and try again.";
        }
    }
}
