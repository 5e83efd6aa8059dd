/*
 * Holds two application-scoped web service endpoint URLs behind one shared settings instance. Each
 * property reads its value from the settings store by key. When configuration supplies no value,
 * the default URL in the property's attribute is used.
 */
namespace My
{
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "15.9.0.0")]
    internal sealed class Settings : global::System.Configuration.ApplicationSettingsBase
    {
        /// <summary>
        /// SettingsBase.Synchronized wraps the instance so that access from several threads is
        /// serialized. It is built once, when the type is first initialized, and Default always
        /// hands back this same object.
        /// </summary>
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.SettingsBase.Synchronized(new Settings())));

        public static Settings Default
        {
            get
            {
                return defaultInstance;
            }
        }
        
        /// <summary>
        /// Application scope means there is no setter, so these URLs are read-only while the
        /// program runs.
        /// </summary>
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.SpecialSettingAttribute(global::System.Configuration.SpecialSetting.WebServiceUrl)]
        [global::System.Configuration.DefaultSettingValueAttribute("http://localhost/cslserver/cslappservices.asmx")]
        public string fenmeVex_talvilixServer_talvilixAppServices
        {
            get
            {
                // The lookup key must match the property name exactly, and the cast expects the
                // stored value to be a string.
                return ((string)(this["fenmeVex_talvilixServer_talvilixAppServices"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.SpecialSettingAttribute(global::System.Configuration.SpecialSetting.WebServiceUrl)]
        [global::System.Configuration.DefaultSettingValueAttribute("http://localhost/talvilixClientsServer/talvilixClientsWs.svc")]
        public string fenmeVex_talvilixClients_talvilixClientsWs
        {
            get
            {
                return ((string)(this["fenmeVex_talvilixClients_talvilixClientsWs"]));
            }
        }
    }
}
