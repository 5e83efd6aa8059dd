/*
 * Loads data-view definitions from an XML node and keeps only the views whose Config and Companies
 * pass talvilixUIGeneral's tests. GetData grows the array by one slot for each accepted view, so
 * the array stays null when nothing passes. The indexer returns the stored view itself, while
 * GetItemCopy and get_ItemCopy return a Clone that can be changed without touching the collection.
 */
using System.Xml;
using System;

namespace fenmeVex
{
	public class talvilixDataViewCollection
		{
			#region Private
			private XmlNode _Xml;
			private talvilixDataView[] _DataViews;
			#endregion
			#region Properties
        public talvilixDataView[] Items {get { return _DataViews;} }

        public talvilixDataView this[string id]
			{
				get 
				{
					// Null when _DataViews is null, that is, before GetData or when every view was
					// filtered out. It returns the stored instance, not a copy.
					if (_DataViews == null) { return null; }
					foreach(talvilixDataView item in _DataViews)
					{
                    if ((item.ID??"") == (id??""))
                        return item;
					}
					return null;
				}	
        }
        #endregion
        #region Constructors
        public talvilixDataViewCollection(XmlNode Xml)
        {
            _Xml = Xml;
        }
        #endregion
        #region Functions
        public talvilixDataView GetItemCopy(string id) { return get_ItemCopy(id); }

        public talvilixDataView get_ItemCopy(string id)
        {
            if (_DataViews == null) { return null; }
            foreach (talvilixDataView item in _DataViews)
            {
                if ((item.ID??"") == (id??""))
                {
                        return (talvilixDataView) item.Clone();
                }
            }
            return null;
        }
        public bool GetData ()
			{
				talvilixDataView d1 = null;
				try
				{
					foreach(XmlNode node in _Xml.ChildNodes)
					{
						if(talvilixUIGeneral.AllowNode(node))
						{
                        d1 = new talvilixDataView(node);
							// A view that fails to load stops the scan and returns false, and the
							// views already accepted stay in the array.
							if (!d1.GetData())
							return false;
							if (talvilixUIGeneral.TestConfig(d1.Config) && talvilixUIGeneral.TestCompanies(d1.Companies))
							{
								if (_DataViews == null)
									_DataViews = new talvilixDataView[1];
								else
									Array.Resize(ref _DataViews, _DataViews.GetLength(0) + 1);
								// Calling GetData again appends to the existing array rather than
								// replacing it, so the indexer then finds the earlier copy of a
								// repeated ID first.
								_DataViews[_DataViews.GetUpperBound(0)] = d1;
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
        public void Sort ()
        {
            // Array.Sort orders the views by their own comparison and throws ArgumentNullException
            // if GetData stored no view.
            System.Array.Sort(_DataViews); 
        }
        #endregion
    }
}
