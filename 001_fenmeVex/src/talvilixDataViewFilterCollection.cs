using System;
using System.Xml;

namespace fenmeVex
{
	/// <summary>
	/// Holds the filters read from one XML node; Items stays null when the node has no children.
	/// </summary>
	public class talvilixDataViewFilterCollection : talvilixCloneableObject
	{
		private XmlNode _Xml;
		private talvilixDataViewFilter[] _Filters;

		public talvilixDataViewFilter[] Items { get { return _Filters; } set { _Filters = value; } }

		/// <summary>
		/// Returns the first filter whose ID matches, treating a null ID and an empty ID as equal.
		/// Returns null when Items is null.
		/// </summary>
		public talvilixDataViewFilter this[string FilterID]
		{
			get
			{
				if (_Filters == null) { return null; }
				foreach (talvilixDataViewFilter Filter in _Filters)
				{
					if ((Filter.ID ?? "") == (FilterID ?? ""))
					{
						return Filter;
					}
				}
				return null;
			}
		}

		public talvilixDataViewFilterCollection()
		{
		}

		internal talvilixDataViewFilterCollection(XmlNode Xml)
		{
			_Xml = Xml;
		}

		public bool GetData()
		{
			try
			{
				if (_Xml.HasChildNodes)
				{
					int RefSubscript = 0;

					// The array is sized for every child and trimmed to the filters kept, so
					// skipped nodes leave no null entries.
					_Filters = new talvilixDataViewFilter[_Xml.ChildNodes.Count];
					foreach (XmlNode node in _Xml.ChildNodes)
					{
						if (talvilixUIGeneral.AllowNode(node))
						{
							_Filters[RefSubscript] = new talvilixDataViewFilter(node);
							if (!_Filters[RefSubscript].GetData())
							{
								return false;
							}
							RefSubscript++;
						}
					}
					Array.Resize(ref _Filters, RefSubscript);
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
