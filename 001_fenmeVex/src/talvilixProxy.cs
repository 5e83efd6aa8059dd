using System.Net;
using System.Xml.Serialization;
using System.Xml;

namespace fenmeVex
{
    /// <summary>
    /// <para>A class used to store the proxy settings of the current setting.</para>
    /// </summary>
    public class talvilixProxy
    {

        /// <summary>
        /// <para>True to use proxy information when connecting to the internet.</para>
        /// </summary>
        public bool UseProxy
        {
            get { return _UseProxy; }
            set { _UseProxy = value; }
        }
        private bool _UseProxy;

        /// <summary>
        /// <para>True to bypass the proxy when accessing a local ip address.</para>
        /// </summary>
        public bool BypassLocal
        {
            get { return _BypassLocal; }
            set { _BypassLocal = value; }
        }
        private bool _BypassLocal;

        /// <summary>
        /// <para>True to use predefined Windows credentials when authenticating with the proxy server.</para>
        /// </summary>
        public bool UseCredentials
        {
            get { return _UseCredentials; }
            set { _UseCredentials = value; }
        }
        private bool _UseCredentials;

        /// <summary>
        /// <para>True to use the default proxy rather than a specified proxy address.</para>
        /// </summary>
        public bool UseDefaultProxy { get; set; }

        /// <summary>
        /// <para>True to pass the current user's NetworkCredentials to authenticate with the Proxy server.</para>
        /// </summary>
        public bool UseDefaultCredentials { get; set; }

        /// <summary>
        /// <para>True to save credentials for return usage.</para>
        /// </summary>
        public bool SaveCredentials
        {
            get { return _SaveCredentials; }
            set { _SaveCredentials = value; }
        }
        private bool _SaveCredentials;

        /// <summary>
        /// <para>A string containing the address of the proxy server.</para>
        /// </summary>
        public string ProxyAddress
        {
            get { return _ProxyAddress; }
            set { _ProxyAddress = value; }
        }
        private string _ProxyAddress;

        /// <summary>
        /// <para>A string containing the port number of the proxy server.</para>
        /// </summary>
        public string ProxyPort
        {
            get { return _Port; }
            set { _Port = value; }
        }
        private string _Port;

        /// <summary>
        /// <para>A string containing the UserName of the predefined Windows credentials to be used to access the proxy server.</para>
        /// </summary>
        public string UserName
        {
            get { return _UserName; }
            set { _UserName = value; }
        }
        private string _UserName;

        /// <summary>
        /// <para>A string containing the Password of the predefined Windows credentials to be used to access the proxy server.</para>
        /// </summary>
        public string Password
        {
            get { return _Password; }
            set { _Password = value; }
        }
        private string _Password;

        /// <summary>
        /// <para>A string containing the Domain of the predefined Windows credentials to be used to access the proxy server.</para>
        /// </summary>
        public string Domain
        {
            get { return _Domain; }
            set { _Domain = value; }
        }
        private string _Domain;

        /// <summary>
        /// <para>Generates the required proxy to be passed to a web service.</para>
        /// <para>Returns NULL if no proxy is required or the user is using the default proxy credentials.</para>
        /// </summary>
        public IWebProxy GetProxy()
        {
            if (!_UseProxy) return null; //no proxy required
            if (UseDefaultProxy && UseDefaultCredentials) return null;
            
            if (UseDefaultProxy)
            {
                IWebProxy SystemProxy = WebRequest.GetSystemWebProxy(); //use the system default proxy
                if (_UseCredentials)
                    SystemProxy.Credentials = new NetworkCredential(_UserName, _Password, _Domain); //use predefined credentials
                return SystemProxy;
            }

            WebProxy Proxy = new WebProxy();
            if (!UseDefaultProxy && !string.IsNullOrWhiteSpace(_ProxyAddress))
            {
                Proxy = new WebProxy(_ProxyAddress, _BypassLocal); //set up proxy
            }

            if (UseDefaultCredentials)
            {
                Proxy.UseDefaultCredentials = true; //with default credentials
                Proxy.Credentials = CredentialCache.DefaultNetworkCredentials; //pass the user's NetworkCredentials
            }
            else if (_UseCredentials)
            {
                Proxy.Credentials = new NetworkCredential(_UserName, _Password, _Domain); //use predefined credentials
            }

            return Proxy;
        }

        /// <summary>
        /// <para>Generates a new instance of the talvilixProxy class from an XmlNode of settings.</para>
        /// </summary>
        public static talvilixProxy FromXml(XmlNode Xml)
        {
            if (Xml == null) return null;
            if (!Xml.HasChildNodes) return null;

            talvilixProxy NewOne = new talvilixProxy();
            NewOne.UseProxy = bool.Parse(Xml.SelectSingleNode("Use").InnerText);
            NewOne.ProxyAddress = Xml.SelectSingleNode("Address").InnerText;
            NewOne.BypassLocal = talvilixGeneral.GetBoolean(Xml.SelectSingleNode("BypassLocal").InnerText);

            if (Xml.SelectSingleNode("UseDefaultProxy") != null)
                NewOne.UseDefaultProxy = talvilixGeneral.GetBoolean(Xml.SelectSingleNode("UseDefaultProxy").InnerText);

            if (Xml.SelectSingleNode("UseDefaultCredentials") != null)
                NewOne.UseDefaultCredentials = talvilixGeneral.GetBoolean(Xml.SelectSingleNode("UseDefaultCredentials").InnerText);

            NewOne.UseCredentials = talvilixGeneral.GetBoolean(Xml.SelectSingleNode("UseCredentials").InnerText);
            NewOne.UserName = Xml.SelectSingleNode("UserName").InnerText;
            NewOne.Password = Xml.SelectSingleNode("Password").InnerText;
            NewOne.Domain = Xml.SelectSingleNode("Domain").InnerText;
            NewOne.SaveCredentials = talvilixGeneral.GetBoolean(Xml.SelectSingleNode("SaveCredentials").InnerText);
            return NewOne;
        }

        /// <summary>
        /// <para>Generates a dictionary of user settings to be stored locally.</para>
        /// <para>Should login credentials not be saved, the these fields will be empty strings.</para>
        /// </summary>
        public System.Collections.Hashtable GetUserSettings()
        {
            System.Collections.Hashtable Settings = new System.Collections.Hashtable(5);
            Settings.Add("Use", _UseProxy.ToString());
            Settings.Add("Address", _ProxyAddress);
            Settings.Add("BypassLocal", _BypassLocal.ToString());
            Settings.Add("UseDefaultProxy", UseDefaultProxy.ToString());
            Settings.Add("UseDefaultCredentials", UseDefaultCredentials.ToString());
            Settings.Add("UseCredentials", _UseCredentials.ToString());
            if (_SaveCredentials)
            {
                Settings.Add("UserName", _UserName);
                Settings.Add("Password", _Password);
                Settings.Add("Domain", _Domain);
            }
            else
            {
                Settings.Add("UserName", "");
                Settings.Add("Password", "");
                Settings.Add("Domain", "");
            }
            Settings.Add("SaveCredentials", _SaveCredentials);
            return Settings;
        }
    }
}
