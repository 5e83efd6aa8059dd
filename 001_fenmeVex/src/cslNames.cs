// Second names of one definition each, for the callers that write them fully qualified (fenmeVex.cslAppVars.ThisApp,
// fenmeVex.talvilixEnum.AllowDisallow, fenmeVex.cslDocument.MergeField, fenmeVex.cslMenuItemBase.ItemTypes ...), which no
// project alias reaches. They hold no state and add no members; nothing makes instances of them but cslErrorMsg, the
// items of talvilixErrorCollection.ErrorMsgs, and cslUser, which TallyProWin makes as talvilixUser's client constructor.
using System.Xml;

namespace fenmeVex
{
    public class cslAppVars : talvilixAppVars { private cslAppVars() { } }

    public class cslWsHelper : talvilixWsHelper { private cslWsHelper() { } }

    public class cslDataConnection : talvilixDataConnection { private cslDataConnection() { } }

    public class cslGeneral : talvilixGeneral { private cslGeneral() { } }

    public partial class talvilixGeneral { protected talvilixGeneral() { } }

    public class talvilixEnum : cslEnum { private talvilixEnum() { } }

    public class cslDocument : talvilixDocument { private cslDocument() { } }

    public class cslUser : talvilixUser { public cslUser(string coCode, string logCode) : base(coCode, logCode) { } }

    public class cslErrorMsg : talvilixErrorMsg { internal cslErrorMsg(string text) { Text = text; } }

    public class cslMenuItemBase : talvilixMenuItemBase { protected cslMenuItemBase(XmlNode Xml) : base(Xml) { } }
}
