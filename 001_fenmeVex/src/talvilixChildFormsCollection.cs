/*
 * Reads child-form definitions from an XML node. The collection walks the node's children and
 * builds one talvilixChildForm for each child that talvilixUIGeneral.AllowNode accepts, and each
 * form fills itself from its own sub-elements. GetData must run before Items or the ID indexer are
 * used, because the array is only created there. A lookup by ID hands back a separate copy, so
 * changes to the result do not reach the stored item.
 */
using System.Xml;
using fenmeVex;
using Tools.General;

namespace fenmeVex
{
	public class talvilixChildFormCollection
	{
		#region Private
		private XmlNode _Xml;
		private talvilixChildForm[] _ChildForms;
		#endregion
		#region Properties
		public talvilixChildForm [] Items {get {return _ChildForms;}}
		/// <summary>
		/// IDs are compared with null treated as empty, so a null ID finds an item whose ID is null
		/// or empty; when IDs repeat, the first match wins.
		/// </summary>
		public talvilixChildForm this[string ID]
		{
			get
			{
				foreach (talvilixChildForm item in _ChildForms)
				{
					if ((item.ID??"") == (ID??""))
					{
						// The copy target is built with a null node because CopyObject fills its
						// fields from the found item. Calling GetData on such a copy throws inside
						// its try and returns false.
						object o1 = new talvilixChildForm(null);
						talvilixGeneral.CopyObject(item, ref o1);
						return (talvilixChildForm) o1;
					}
				}
				return null;
			}
		}
        #endregion
        #region Constructors
        public talvilixChildFormCollection (XmlNode Xml)
		{
			_Xml = Xml;
		}
        #endregion
        #region Functions
        public bool GetData ()
		{
			int i = 0; 
			try
			{
				// The array is sized for all child nodes, including ones AllowNode rejects,
				// then trimmed to the filled ones, so Items holds no null slots.
				_ChildForms = new talvilixChildForm[_Xml.ChildNodes.Count];
				foreach (XmlNode node in _Xml.ChildNodes)
				{
					if(talvilixUIGeneral.AllowNode(node))
					{
						_ChildForms[i] = new talvilixChildForm(node);
                        // One child form that fails to load makes the whole collection report
                        // failure at once, and the remaining nodes are not read.
                        if (!_ChildForms[i].GetData())
                            return false;
                        i += 1; 
					}
				}
				System.Array.Resize(ref _ChildForms, i);
			}
			catch(System.Exception err)
			{
				return false;
			}
			return true;
		}
        #endregion
    }
	public class talvilixChildForm
	{
        #region Private 
        private XmlNode _Xml; 
        private string _ID;
        private string _Title;
        private FormContentTypes _ContentType;
        private string _ContentId;
        private string _ContentParam;
        private string _HelpTopicId;
        /// <summary>
        /// Values count up from Grid = 1, so Data is 2, Custom 3, DetailView 4, Dashboard 5 and
        /// System 6. The aliases share those numbers, so Detail and Data are the same value.
        /// </summary>
        public enum FormContentTypes: byte {Grid = 1, Data, Custom, DetailView, Dashboard, System,
            // names briteZo uses: a tab or child form showing a data form is Detail
            GridForm = Grid, List = Grid, Detail = Data, CustomForm = Custom}

        #endregion
        #region Properties
        public string ID{get{return _ID;} set {_ID = value;}}
        public string Title{get{return _Title;} set {_Title = value;}}
        /// <summary>
        ///	1 = Grid, 2 = Data Edit, 3 - Custom
        /// </summary>
        public FormContentTypes ContentType{get{return _ContentType;} set{_ContentType = value;}}
        /// <summary>
        /// based on content type, the content id, needs to be set. id is a tablename, queryname etc.
        /// </summary>
        public string ContentId{get{return _ContentId;} set{_ContentId = value;}}
        public string ContentParameter {get => _ContentParam; set => _ContentParam = value; }
        public string HelpTopicId { get => _HelpTopicId; set => _HelpTopicId = value; }
        #endregion
        #region Constructors
        public talvilixChildForm(XmlNode Xml)
		{
			_Xml = Xml;
		}
        #endregion
        #region Functions
        public bool GetData ()
		{
			try
			{
				foreach (XmlNode childNode in _Xml.ChildNodes)
				{
					if (talvilixUIGeneral.AllowNode(childNode))
					{

						// Element names are matched case-sensitively. Unknown names are ignored,
						// and a name that appears twice keeps its last value.
						switch (childNode.Name)
						{
							case "ID":
								_ID = childNode.InnerText;
								break;
							case "Title":
								_Title = talvilixAppVars.ThisApp.TranslateText(childNode.InnerText);
								break;
							case "ContentType":
								// The text is read as a number and cast, so "2" gives Data;
								// non-numeric text throws and GetData returns false.
								_ContentType = (FormContentTypes) System.Convert.ToInt32(childNode.InnerText);
								break;
							case "ContentID":
								_ContentId = childNode.InnerText;
								break;
							case "ContentParameter":
								_ContentParam = childNode.InnerText;
								break;
							case "HelpTopicId":
								_HelpTopicId = childNode.InnerText;
								break;
						}
					}
				}
			}
			catch(System.Exception err)
			{
				return false ;
			}
			return true;
		}
		#endregion
	}
}
