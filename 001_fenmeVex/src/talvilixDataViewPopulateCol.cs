/*
 * Holds one source-to-destination column pair, which GetData reads from the Source and Destination
 * children of an XML node. Other children are ignored, a repeated name keeps the last value, and
 * any exception returns false.
 */
using System;
using System.Xml;

namespace fenmeVex
{
	public class talvilixDataViewPopulateCol : talvilixCloneableObject
	{
		protected XmlNode _Xml;
		private string _Source;
		private string _Dest;

		public string Source { get { return _Source; } set { _Source = value; } }
		public string Destination { get { return _Dest; } set { _Dest = value; } }

		public talvilixDataViewPopulateCol()
		{
		}

		internal talvilixDataViewPopulateCol(XmlNode Xml)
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
							case "Source":
								_Source = node.InnerText;
								break;

							case "Destination":
								_Dest = node.InnerText;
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
