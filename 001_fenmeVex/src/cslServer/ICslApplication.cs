using System.CodeDom.Compiler;
using System.Xml.Serialization;

namespace fenmeVex.cslServer {
    [GeneratedCodeAttribute("System.Web.Services", "4.8.4161.0")]
    public delegate void hCompletedEventHandler(object sender, hCompletedEventArgs e);
    
    [GeneratedCodeAttribute("System.Web.Services", "4.8.4161.0")]
    public delegate void iCompletedEventHandler(object sender, iCompletedEventArgs e);

}
