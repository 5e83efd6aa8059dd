using System.CodeDom.Compiler;
using System.Xml.Serialization;

namespace fenmeVex.cslServer {
    [GeneratedCodeAttribute("System.Web.Services", "4.8.4161.0")]
    public delegate void SetDocumentContentCompletedEventHandler(object sender, SetDocumentContentCompletedEventArgs e);
    
    [GeneratedCodeAttribute("System.Web.Services", "4.8.4161.0")]
    public delegate void LogErrorCompletedEventHandler(object sender, LogErrorCompletedEventArgs e);
}
