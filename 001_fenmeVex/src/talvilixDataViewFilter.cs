/*
 * Holds one data-view filter's ID, field and title, which GetData reads from the named children of
 * an XML node. Unknown names are ignored, and any exception makes GetData return false.
 */
using System;
using System.Xml;

namespace fenmeVex
{
	public class talvilixDataViewFilter : talvilixCloneableObject
	{
		protected XmlNode _Xml;
		private string _Id;
		private string _Field;
		private string _Title;

		public string ID { get { return this._Id; } set { this._Id = value; } }
		public string Field { get { return this._Field; } set { this._Field = value; } }
		public string Title { get { return this._Title; } set { this._Title = value; } }

		public talvilixDataViewFilter()
		{
		}

		internal talvilixDataViewFilter(XmlNode Xml)
		{
			_Xml = Xml;
		}

		public bool GetData()
		{
			try
			{
				foreach (XmlNode node in _Xml.ChildNodes)
				{
					if (talvilixUIGeneral.AllowNode(node))
					{
						switch (node.Name)
						{
							case "ID":
								_Id = node.InnerText;
								break;

							case "Field":
								_Field = node.InnerText;
								break;

							case "Title":
								// Only the title goes through TranslateText; ID and Field are
								// stored exactly as written.
								_Title = talvilixAppVars.ThisApp.TranslateText(node.InnerText);
								break;
						}
					}
				}
			}
			catch (Exception)
			{
				return false;
			}
			return true;
		}
	}
}
