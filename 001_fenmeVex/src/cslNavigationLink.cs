using System.Xml;

namespace fenmeVex
{
    /// <summary>
    /// Do not modify this file.  Changes should be made only if the corresponding code in the CSL is also changed, ideally at the point where the file gets copied to the CSL.
    /// </summary>
    public class talvilixNavigationLink : cslMenuItemBase
    {
        #region Constructor

        /// <summary>
        /// All parsing and filtering data comes from the base class. This type adds no members of
        /// its own.
        /// </summary>
        public talvilixNavigationLink(XmlNode Xml)
            : base(Xml)
        {

        }

        #endregion
    }

}
