/*
 * Parses the children of a PopulateCols element into an array of source-to-destination pairs, with
 * one object for each allowed node. The whole parse fails if any pair fails.
 */
using System;
using System.Xml;

namespace fenmeVex
{
	public class talvilixDataViewPopulateColsCollection : talvilixCloneableObject
	{
		private XmlNode _Xml;
		private talvilixDataViewPopulateCol[] _PopulateCols;

		public talvilixDataViewPopulateCol[] Items { get { return _PopulateCols; } set { _PopulateCols = value; } }

		public talvilixDataViewPopulateColsCollection()
		{
		}

		internal talvilixDataViewPopulateColsCollection(XmlNode Xml)
		{
			_Xml = Xml;
		}

		public bool GetData()
		{
			try
			{
				// With no child nodes, Items is left as it was, which is null for a new instance,
				// and the call still returns true.
				if (_Xml.HasChildNodes)
				{
					int RefSubscript = 0;

					// Sized to the full child count, then trimmed to the columns kept, so skipped
					// nodes leave no null entries in Items.
					_PopulateCols = new talvilixDataViewPopulateCol[_Xml.ChildNodes.Count];
					foreach (XmlNode node in _Xml.ChildNodes)
					{
						if (talvilixUIGeneral.AllowNode(node))
						{
							_PopulateCols[RefSubscript] = new talvilixDataViewPopulateCol(node);
							if (!_PopulateCols[RefSubscript].GetData())
							{
								// This return skips the trim below, so Items keeps its full
								// child-count length.
								return false;
							}
							RefSubscript++;
						}
					}
					Array.Resize(ref _PopulateCols, RefSubscript);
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
