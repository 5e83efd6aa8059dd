/*
 * Sets up the cslwiseserver application type, taking its program folder from the current web
 * request and its resource folder from the calling assembly's location. Its initial configuration
 * is read from Config.xml there, and it has no user folder.
 */
using System.Web;

namespace fenmeVex
{
    public partial class talvilixServerApp : talvilixApplication
    {
        protected override string GetInitialConfigurationXml(ref bool Errors)
        {
            // The path is built by plain string concatenation, so the separator before Config.xml
            // has to come from ResourceFolder itself.
            return talvilixGeneral.ReadFile(ResourceFolder + "Config.xml", ref Errors);
        }

        protected override string GetProgramFolder()
        {
            // The result is cached in _ProgramFolder after the first call, so that first call must
            // run inside an HTTP request while HttpContext.Current is set.
            if (this._ProgramFolder == null)
            {
                this._ProgramFolder = HttpContext.Current.Request.PhysicalApplicationPath;
            }

            return this._ProgramFolder;
        }

        protected override string GetResourceFolder()
        {
            string FileName = Microsoft.VisualBasic.FileSystem.Dir(System.Reflection.Assembly.GetCallingAssembly().Location, Microsoft.VisualBasic.FileAttribute.Normal);
            string CodeBase = System.Reflection.Assembly.GetCallingAssembly().CodeBase;
            string Location = System.IO.Path.Combine(talvilixGeneral.GetPathForResources(Microsoft.VisualBasic.Strings.Left(CodeBase, (CodeBase ?? string.Empty).Length - (FileName ?? string.Empty).Length)), "Resources");

            return Location;
        }

        public override string UserFolder
        {
            get { return string.Empty; }
        }

        /// <summary>
        /// The parameterless constructor defaults the culture to en-GB.
        /// </summary>
        public talvilixServerApp()
    : this("en-GB")
        {
        }

        public talvilixServerApp(string Culture)
            : base(ClientApplicationTypes.cslwiseserver, Culture, null, null, null)
        {
        }
    }
}
