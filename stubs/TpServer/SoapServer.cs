// Stands in for the ASP.NET web-service host of the TallyPro application server: SOAP 1.1 document/literal over
// HttpListener on 127.0.0.1. Each operation's message shape is taken from the client proxy's own method by reflection
// (the same XmlReflectionImporter members mappings SoapHttpClientProtocol builds), so the wire matches by construction.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Web.Services;
using System.Web.Services.Protocols;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace TpServer
{
    /// <summary>Marks a handler that runs without a session token (the calls made before login).</summary>
    [AttributeUsage(AttributeTargets.Method)]
    public sealed class NoSessionAttribute : Attribute { }

    /// <summary>The fields of the SOAP header every proxy sends that the session check reads.</summary>
    public sealed class SoapHeaderValues
    {
        public string CompanyNumber, UserNumber, AuthenticationToken;

        /// <summary>
        /// Only the first element inside soap:Header is read, whatever its name or namespace, and
        /// three of its children are copied by local name. ASMX instead binds each header block, by
        /// its element name, to the SoapHeader member that the web method declares.
        /// </summary>
        internal static SoapHeaderValues Read(XmlElement header)
        {
            SoapHeaderValues values = new SoapHeaderValues();
            XmlElement block = header?.ChildNodes.OfType<XmlElement>().FirstOrDefault();
            if (block == null) return values;
            foreach (XmlElement field in block.ChildNodes.OfType<XmlElement>())
            {
                switch (field.LocalName)
                {
                    case "CompanyNumber": values.CompanyNumber = field.InnerText; break;
                    case "UserNumber": values.UserNumber = field.InnerText; break;
                    case "AuthenticationToken": values.AuthenticationToken = field.InnerText; break;
                }
            }
            return values;
        }
    }

    /// <summary>The call being served on this thread: its header and, once checked, its session.</summary>
    public sealed class SoapCallContext
    {
        [ThreadStatic] private static SoapCallContext _Current;
        public static SoapCallContext Current { get { return _Current; } internal set { _Current = value; } }

        public SoapHeaderValues Header { get; internal set; }
        public Session Session { get; internal set; }
    }

    internal sealed class SoapOperation
    {
        public string Name;
        public MethodInfo ProxyMethod;
        public MethodInfo Handler;
        public bool NeedsSession;
        public string RequestElement, RequestNamespace, ResponseElement, ResponseNamespace;
        public int[] RequestParameters;
        public int[] ResponseParameters;   // -1 stands for the return value
        public XmlSerializer RequestSerializer, ResponseSerializer;
    }

    /// <summary>One web service: the proxy type that defines the messages and the object whose same-named methods do the work.</summary>
    public sealed class SoapService
    {
        private readonly Dictionary<string, SoapOperation> _Operations = new Dictionary<string, SoapOperation>(StringComparer.Ordinal);
        private readonly XmlReflectionImporter _Importer;
        private readonly object _ImportLock = new object();

        public string PathSuffix { get; private set; }
        public object Implementation { get; private set; }

        public SoapService(string pathSuffix, Type proxyType, object implementation)
        {
            PathSuffix = pathSuffix;
            Implementation = implementation;
            WebServiceBindingAttribute binding = proxyType.GetCustomAttributes(typeof(WebServiceBindingAttribute), true).OfType<WebServiceBindingAttribute>().FirstOrDefault();
            string bindingNamespace = binding?.Namespace ?? "http://tempuri.org/";
            _Importer = new XmlReflectionImporter(bindingNamespace);
            _Importer.IncludeTypes(proxyType);

            foreach (MethodInfo method in proxyType.GetMethods(BindingFlags.Public | BindingFlags.Instance))
            {
                SoapDocumentMethodAttribute document = method.GetCustomAttribute<SoapDocumentMethodAttribute>();
                if (document == null) continue;
                WebMethodAttribute webMethod = method.GetCustomAttribute<WebMethodAttribute>();
                string name = webMethod != null && !string.IsNullOrEmpty(webMethod.MessageName) ? webMethod.MessageName : method.Name;
                ParameterInfo[] parameters = method.GetParameters();
                SoapOperation op = new SoapOperation
                {
                    Name = name,
                    ProxyMethod = method,
                    RequestElement = string.IsNullOrEmpty(document.RequestElementName) ? name : document.RequestElementName,
                    RequestNamespace = string.IsNullOrEmpty(document.RequestNamespace) ? bindingNamespace : document.RequestNamespace,
                    ResponseElement = string.IsNullOrEmpty(document.ResponseElementName) ? name + "Response" : document.ResponseElementName,
                    ResponseNamespace = string.IsNullOrEmpty(document.ResponseNamespace) ? bindingNamespace : document.ResponseNamespace,
                    RequestParameters = Enumerable.Range(0, parameters.Length).Where(i => !(parameters[i].IsOut && !parameters[i].IsIn)).ToArray(),
                    ResponseParameters = (method.ReturnType == typeof(void) ? new int[0] : new[] { -1 })
                        .Concat(Enumerable.Range(0, parameters.Length).Where(i => parameters[i].ParameterType.IsByRef)).ToArray(),
                };
                op.Handler = implementation.GetType().GetMethod(method.Name, BindingFlags.Public | BindingFlags.Instance, null,
                    parameters.Select(p => p.ParameterType).ToArray(), null);
                op.NeedsSession = op.Handler == null || op.Handler.GetCustomAttribute<NoSessionAttribute>() == null;
                _Operations[op.RequestNamespace + " " + op.RequestElement] = op;
            }
        }

        internal SoapOperation Find(string elementNamespace, string elementName)
        {
            SoapOperation op;
            return _Operations.TryGetValue(elementNamespace + " " + elementName, out op) ? op : null;
        }

        /// <summary>The members mappings, built on first use as the client builds its own.</summary>
        internal void Prepare(SoapOperation op)
        {
            if (op.ResponseSerializer != null) return;
            lock (_ImportLock)
            {
                if (op.ResponseSerializer != null) return;
                ParameterInfo[] parameters = op.ProxyMethod.GetParameters();
                XmlReflectionMember[] request = op.RequestParameters.Select(i => Member(parameters[i].Name, parameters[i].ParameterType, new XmlAttributes(parameters[i]))).ToArray();
                XmlReflectionMember[] response = op.ResponseParameters.Select(i => i < 0
                    ? Member(op.Name + "Result", op.ProxyMethod.ReturnType, new XmlAttributes(op.ProxyMethod.ReturnTypeCustomAttributes))
                    : Member(parameters[i].Name, parameters[i].ParameterType, new XmlAttributes(parameters[i]))).ToArray();
                XmlMembersMapping requestMapping = _Importer.ImportMembersMapping(op.RequestElement, op.RequestNamespace, request, true);
                XmlMembersMapping responseMapping = _Importer.ImportMembersMapping(op.ResponseElement, op.ResponseNamespace, response, true);
                op.RequestSerializer = XmlSerializer.FromMappings(new XmlMapping[] { requestMapping })[0];
                op.ResponseSerializer = XmlSerializer.FromMappings(new XmlMapping[] { responseMapping })[0];
            }
        }

        private static XmlReflectionMember Member(string name, Type type, XmlAttributes attributes)
        {
            return new XmlReflectionMember { MemberName = name, MemberType = type.IsByRef ? type.GetElementType() : type, XmlAttributes = attributes };
        }
    }

    /// <summary>The HTTP side: receives envelopes, finds the operation, checks the session, runs the handler, answers.</summary>
    public sealed class SoapServer : IDisposable
    {
        private const string SoapNamespace = "http://schemas.xmlsoap.org/soap/envelope/";
        private readonly HttpListener _Listener = new HttpListener();
        private readonly List<SoapService> _Services = new List<SoapService>();
        private Thread _Thread;
        private volatile bool _Stopped;

        public int Port { get; private set; }

        public SoapServer(int port)
        {
            Port = port;
            _Listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
        }

        public void Add(SoapService service) { _Services.Add(service); }

        public void Start()
        {
            _Listener.Start();
            _Thread = new Thread(Listen) { IsBackground = true, Name = "TpServer listener" };
            _Thread.Start();
        }

        public void Dispose()
        {
            _Stopped = true;
            try { _Listener.Stop(); _Listener.Close(); } catch (ObjectDisposedException) { }
        }

        private void Listen()
        {
            while (!_Stopped)
            {
                HttpListenerContext context;
                try { context = _Listener.GetContext(); }
                catch (Exception) { if (_Stopped || !_Listener.IsListening) return; continue; }
                ThreadPool.QueueUserWorkItem(_ => Serve(context));
            }
        }

        private void Serve(HttpListenerContext context)
        {
            try
            {
                // Every request that is not a POST gets a 200 plain-text list of the path
                // suffixes. An ASMX endpoint answers a plain GET with its HTML service help page
                // instead.
                if (context.Request.HttpMethod != "POST")
                {
                    Write(context.Response, 200, "text/plain; charset=utf-8", Encoding.UTF8.GetBytes("TpServer: " + string.Join(", ", _Services.Select(s => s.PathSuffix))));
                    return;
                }
                XmlDocument request = new XmlDocument { PreserveWhitespace = true, XmlResolver = null };
                request.Load(context.Request.InputStream);
                XmlElement envelope = request.DocumentElement;
                XmlElement body = Child(envelope, "Body");
                XmlElement call = body?.ChildNodes.OfType<XmlElement>().FirstOrDefault();
                if (call == null) { WriteFault(context.Response, 500, "soap:Client", "The request holds no SOAP body."); return; }

                string path = context.Request.Url.AbsolutePath;
                SoapService service = null;
                SoapOperation op = null;
                // The operation is chosen by the first body element's namespace and name. The
                // service whose path suffix ends the URL is tried first, then the others. ASMX by
                // default routes on the SOAPAction header and serves only the service at the
                // requested URL, so here that header appears only in the fault text.
                foreach (SoapService candidate in _Services.OrderBy(s => path.EndsWith(s.PathSuffix, StringComparison.OrdinalIgnoreCase) ? 0 : 1))
                {
                    op = candidate.Find(call.NamespaceURI, call.LocalName);
                    if (op != null) { service = candidate; break; }
                }
                if (op == null || op.Handler == null)
                {
                    WriteFault(context.Response, 500, "soap:Client", "Server did not recognize the value of HTTP Header SOAPAction: " + context.Request.Headers["SOAPAction"] + " (" + call.LocalName + ").");
                    return;
                }

                SoapCallContext callContext = new SoapCallContext { Header = SoapHeaderValues.Read(Child(envelope, "Header")) };
                SoapCallContext.Current = callContext;
                try
                {
                    if (op.NeedsSession)
                    {
                        callContext.Session = Sessions.Find(callContext.Header);
                        if (callContext.Session == null) { Write(context.Response, 401, "text/plain; charset=utf-8", Encoding.UTF8.GetBytes("The session is not valid or has expired.")); return; }
                    }
                    service.Prepare(op);
                    object[] requestValues = (object[])op.RequestSerializer.Deserialize(new XmlNodeReader(call));
                    object[] arguments = new object[op.ProxyMethod.GetParameters().Length];
                    for (int i = 0; i < op.RequestParameters.Length; i++) arguments[op.RequestParameters[i]] = requestValues[i];
                    object result = op.Handler.Invoke(service.Implementation, arguments);
                    object[] responseValues = op.ResponseParameters.Select(i => i < 0 ? result : arguments[i]).ToArray();
                    WriteResponse(context.Response, op, responseValues);
                }
                catch (TargetInvocationException ex)
                {
                    WriteFault(context.Response, 500, "soap:Server", "Server was unable to process request. ---> " + ex.InnerException?.Message);
                }
                finally
                {
                    SoapCallContext.Current = null;
                }
            }
            catch (Exception ex)
            {
                try { WriteFault(context.Response, 500, "soap:Server", "Server was unable to process request. ---> " + ex.Message); }
                catch (Exception) { }
            }
        }

        private static XmlElement Child(XmlElement parent, string localName)
        {
            return parent?.ChildNodes.OfType<XmlElement>().FirstOrDefault(e => e.LocalName == localName && e.NamespaceURI == SoapNamespace);
        }

        private static void WriteResponse(HttpListenerResponse response, SoapOperation op, object[] values)
        {
            Write(response, 200, "text/xml; charset=utf-8", Envelope(writer =>
            {
                if (values.Length == 0)
                {
                    writer.WriteStartElement(op.ResponseElement, op.ResponseNamespace);
                    writer.WriteEndElement();
                    return;
                }
                XmlSerializerNamespaces namespaces = new XmlSerializerNamespaces();
                namespaces.Add(string.Empty, op.ResponseNamespace);
                op.ResponseSerializer.Serialize(writer, values, namespaces);
            }));
        }

        private static void WriteFault(HttpListenerResponse response, int status, string code, string message)
        {
            Write(response, status, "text/xml; charset=utf-8", Envelope(writer =>
            {
                writer.WriteStartElement("soap", "Fault", SoapNamespace);
                writer.WriteElementString("faultcode", code);
                writer.WriteElementString("faultstring", message);
                writer.WriteElementString("detail", string.Empty);
                writer.WriteEndElement();
            }));
        }

        private static byte[] Envelope(Action<XmlWriter> writeBody)
        {
            using (MemoryStream stream = new MemoryStream())
            {
                using (XmlWriter writer = XmlWriter.Create(stream, new XmlWriterSettings { Encoding = new UTF8Encoding(false) }))
                {
                    writer.WriteStartDocument();
                    writer.WriteStartElement("soap", "Envelope", SoapNamespace);
                    writer.WriteAttributeString("xmlns", "xsi", null, XmlSchema.InstanceNamespace);
                    writer.WriteAttributeString("xmlns", "xsd", null, XmlSchema.Namespace);
                    writer.WriteStartElement("soap", "Body", SoapNamespace);
                    writeBody(writer);
                    writer.WriteEndElement();
                    writer.WriteEndElement();
                    writer.WriteEndDocument();
                }
                return stream.ToArray();
            }
        }

        private static void Write(HttpListenerResponse response, int status, string contentType, byte[] content)
        {
            response.StatusCode = status;
            response.ContentType = contentType;
            response.ContentLength64 = content.Length;
            response.OutputStream.Write(content, 0, content.Length);
            response.OutputStream.Close();
        }
    }
}
