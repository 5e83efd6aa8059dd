// Second names of one definition each, for the callers that write them fully qualified (fenmeVex.cslAppVars.ThisApp,
// fenmeVex.talvilixEnum.AllowDisallow, fenmeVex.cslDocument.MergeField, fenmeVex.cslMenuItemBase.ItemTypes ...), which no
// project alias reaches. They hold no state and add no members; nothing makes instances of them.
using System.Xml;

namespace fenmeVex
{
    public class cslAppVars : talvilixAppVars { private cslAppVars() { } }

    public class cslWsHelper : talvilixWsHelper { private cslWsHelper() { } }

    public class cslGeneral : talvilixGeneral { private cslGeneral() { } }

    public partial class talvilixGeneral { protected talvilixGeneral() { } }

    public class talvilixEnum : cslEnum { private talvilixEnum() { } }

    public class cslDocument : talvilixDocument { private cslDocument() { } }

    public class cslMenuItemBase : talvilixMenuItemBase { protected cslMenuItemBase(XmlNode Xml) : base(Xml) { } }
}
