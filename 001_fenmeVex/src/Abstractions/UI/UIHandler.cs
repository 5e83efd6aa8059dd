/*
 * Base for UI handlers. It builds standard error and success results, and declares overridable
 * hooks for logging, showing errors, processing results, preparing controls and asking the user.
 * Each hook does nothing by default.
 */
using fenmeVex.Rules;

namespace fenmeVex.Abstractions.UI
{
    public abstract class UIHandler
    {
        /// <summary>
        /// Errors default to notifying the user and requiring acknowledgement, and Success is fixed
        /// to false.
        /// </summary>
        protected cslUIGeneral.UIActionResult GetStandardErrorResult(string message, string header = "", bool notifyUser = true, bool requireAcknowledge = true)
        {
            cslUIGeneral.UIActionResult result = new cslUIGeneral.UIActionResult()
            {
                Header = header,
                Message = message,
                Success = false,
                NotifyUser = notifyUser,
                RequireAcknowledge = requireAcknowledge
            };
            return result;
        }

        /// <summary>
        /// Differs from the error result only in that Success is true and acknowledgement defaults
        /// to off.
        /// </summary>
        protected cslUIGeneral.UIActionResult GetStandardSuccessResult(string message, string header = "", bool notifyUser = true, bool requireAcknowledge = false)
        {
            cslUIGeneral.UIActionResult result = new cslUIGeneral.UIActionResult()
            {
                Header = header,
                Message = message,
                Success = true,
                NotifyUser = notifyUser,
                RequireAcknowledge = requireAcknowledge
            };
            return result;
        }

        protected virtual void LogExceptionAndShowSystemError(System.Exception e)
        {
        }

        protected virtual void ProcessUIActionResult(cslUIGeneral.UIActionResult result)
        {
        }

        protected virtual void ShowError(cslErrorCollection errorCollection = null)
        {
        }

        /// <summary>
        /// A call with no argument matches both ShowError overloads equally and does not compile,
        /// so callers must pass a typed value.
        /// </summary>
        protected virtual void ShowError(string errors = null)
        {
        }

        protected virtual void PrepControl(object control)
        {
        }

        protected virtual cslUIGeneral.UserInputResponses GetUserInput(string text, string title, cslUIGeneral.UserInputResponseTypes responseType)
        {
            // Without an override, every prompt yields NoResponse.
            return cslUIGeneral.UserInputResponses.NoResponse;
        }
    }
}
