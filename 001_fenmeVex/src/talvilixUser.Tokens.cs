// The web API tokens of the signed-in user's session.
using Tools.CslCore.Models;
using Tools.CslCore.Models.Authentication;

namespace fenmeVex
{
    public partial class talvilixUser
    {
        public TokenStore TokenStore { get; set; }
    }
}
