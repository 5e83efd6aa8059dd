/*
 * Configures the application for the cscs_sdk client type with no user, program or resource folder
 * and no initial configuration XML.
 */
namespace fenmeVex
{
    public class talvilixSdkApplication : talvilixApplication
    {
        public talvilixSdkApplication()
        : base(ClientApplicationTypes.cscs_sdk)
        { }

        public override string UserFolder
        {
            get { return string.Empty; }
        }

        /// <summary>
        /// Returns null without touching Errors, so the caller's flag keeps the value it passed in.
        /// </summary>
        protected override string GetInitialConfigurationXml(ref bool Errors)
        {
            return null;
        }

        protected override string GetProgramFolder()
        {
            return null;
        }

        protected override string GetResourceFolder()
        {
            return null;
        }
    }
}
