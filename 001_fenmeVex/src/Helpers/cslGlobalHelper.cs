/*
 * Creates an app user object of the requested type whose Number is the current user's UserNumber.
 * int.Parse throws when that value is not integer text.
 */
using fenmeVex.Abstractions;
using fenmeVex.Abstractions.App;

namespace fenmeVex.Helpers
{
    public static class cslGlobalHelper
    {
        public static T GetCurrentAppUser<T>() where T : ICslAppUser, new()
        {
            T account = new T
            {
                Number = int.Parse(cslAppVars.ThisApp.CurrentUser.UserNumber)
            };
            return account;
        }
    }
}
