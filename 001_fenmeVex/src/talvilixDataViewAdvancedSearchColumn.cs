/*
 * Holds the settings of one search column, parsed from that column's own XML node. GetData reads
 * the child elements into the properties: it translates the display name, parses the access level
 * as a byte, passes the Config text to GetConfig and splits the roles list. DataType is not read
 * here; the search class fills it from the database through SetFieldDataTypes.
 */
using System;
using System.Collections;
using System.Xml;

namespace fenmeVex
{
    /// <summary>
    /// Defines a single column within the AdvancedSearch class.
    /// </summary>
    public class talvilixDataViewAdvancedSearchColumn : talvilixCloneableObject
    {
        protected XmlNode _Xml;
        private string _DataField;
        private string _DisplayName;
        private byte _AccessLevel;
        private Hashtable _Config;
        /// <summary>
        /// Set only from the Companies element, because the property has no setter.
        /// </summary>
        private string _Companies;
        /// <summary>
        /// Not read from XML; holds a .NET type name such as "Int32".
        /// </summary>
        private string _DataType;
        private string[] _Roles;

        #region Properties
        public string DataField
        {
            get
            {
                return _DataField;
            }
            set
            {
                _DataField = value;
            }
        }

        public string DisplayName
        {
            get
            {
                return _DisplayName;
            }
            set
            {
                _DisplayName = value;
            }
        }

        public byte AccessLevel
        {
            get
            {
                return _AccessLevel;
            }
            set
            {
                _AccessLevel = value;
            }
        }

        public Hashtable Config
        {
            get
            {
                return _Config;
            }
            set
            {
                _Config = value;
            }
        }

        public string Companies
        {
            get { return _Companies; }
        }

        public string DataType
        {
            get
            {
                return _DataType;
            }
            set
            {
                _DataType = value;
            }
        }

        public string[] Roles
        {
            get
            {
                return _Roles;
            }
            set
            {
                _Roles = value;
            }
        }
        #endregion

        #region " _Constructors "

        public talvilixDataViewAdvancedSearchColumn()
        {

        }

        /// <summary>
        /// The only way to give the column a node to parse; without one, GetData hits a null node
        /// and returns false.
        /// </summary>
        internal talvilixDataViewAdvancedSearchColumn(XmlNode Xml)
        {
            _Xml = Xml;
        }

        #endregion

        #region " NewGetData "

        /// <summary>
        /// Reads each allowed child element, ignores unknown names and lets later duplicates
        /// overwrite earlier ones. Any exception, such as a bad access level, makes it return false
        /// and keeps the values already set.
        /// </summary>
        public bool GetData()
        {
            try
            {
                foreach (XmlNode xmlNode in _Xml.ChildNodes)
                {
                    if (!talvilixUIGeneral.AllowNode(xmlNode))
                        continue;

                    XmlNode subNode = xmlNode;
                    switch (xmlNode.Name)
                    {
                        case "DisplayName":
                            DisplayName = talvilixAppVars.ThisApp.TranslateText(subNode.InnerText);
                            break;

                        case "DataField":
                            DataField = subNode.InnerText;
                            break;

                        case "AccessLevel":
                            // An empty value leaves AccessLevel at its previous value, which is 0
                            // by default.
                            if (string.IsNullOrEmpty(subNode.InnerText))
                                break;
                            // byte.Parse throws on text such as "abc" or "300" (above 255), and
                            // the catch turns that into false.
                            AccessLevel = byte.Parse(subNode.InnerText);
                            break;

                        case "Config":
                            _Config = talvilixUIGeneral.GetConfig(subNode.InnerText);
                            break;

                        case "Companies":
                            _Companies = subNode.InnerText;
                            break;

                        case "Roles":
                            // Spaces are removed before splitting, so "Admin, Sales" gives Admin
                            // and Sales; an empty element leaves Roles as it was.
                            if (!string.IsNullOrEmpty(subNode.InnerText))
                                _Roles = subNode.InnerText.Replace(" ", "").Split(new char[] { ',' });
                            break;
                    }
                }
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        #endregion
    }
}
