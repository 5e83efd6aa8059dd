/*
 * Builds an array of advanced-search columns from the child nodes of one XML element and looks
 * them up by display name or data field. GetData must run before Items, Count or the lookups
 * return anything; until then they give null, 0 or false. Each allowed child is parsed by its own
 * column object, and a column is appended only if it passes the role, access-level, config and
 * company tests.
 */
using System;
using System.Xml;

namespace fenmeVex
{
	public class talvilixDataViewAdvancedSearchColumnCollection:talvilixCloneableObject
	{
		private XmlNode _Xml;
		private talvilixDataViewAdvancedSearchColumn[] _Columns;

		public talvilixDataViewAdvancedSearchColumn[] Items { get { return this._Columns; } set { this._Columns = value; } }

		public talvilixDataViewAdvancedSearchColumn this[string DisplayName]
		{
			get
			{
				if (string.IsNullOrEmpty(DisplayName) || _Columns == null)
				{
					return null;
				}

				// Returns null above if _Columns is null, which happens when no search field passed the checks
				// in GetData.
				foreach (talvilixDataViewAdvancedSearchColumn Column in _Columns)
				{
					if ((Column.DisplayName ?? "") == (DisplayName ?? ""))
					{
						return Column;
					}
				}
				return null;
			}
		}

		public short Count
		{
			get
			{
				if(_Columns == null)
				{
					return 0;
				}
				return Convert.ToInt16(this._Columns.GetLength(0));
			}
		}

		public bool get_Contains(string DataField)
		{
			if (_Columns == null)
			{
				return false;
			}

			foreach (talvilixDataViewAdvancedSearchColumn Column in _Columns)
			{
				if ((Column.DataField ?? "") == (DataField ?? ""))
				{
					return true;
				}
			}
			return false;
		}

		public talvilixDataViewAdvancedSearchColumnCollection()
		{

		}

		internal talvilixDataViewAdvancedSearchColumnCollection(XmlNode Xml)
		{
            _Xml = Xml;
        }

		/// <summary>
		/// Returns false if a column fails to parse or anything throws, and columns already
		/// appended stay in Items. Calling it again appends to the existing array instead of
		/// replacing it. With the parameterless constructor _Xml is null, so the call ends in the
		/// catch and returns false.
		/// </summary>
		public bool GetData()
		{
			talvilixDataViewAdvancedSearchColumn Column=null;
			int ColumnCount = 0;

			try
			{
				if (_Xml.HasChildNodes)
				{
					foreach (XmlNode node in _Xml.ChildNodes)
					{
						if (talvilixUIGeneral.AllowNode(node))
						{
                            Column = new talvilixDataViewAdvancedSearchColumn(node);
							if (!Column.GetData())
							{
								return false;
							}
							if (talvilixUIGeneral.TestRolesAndAccessLevels(Column.Roles, Column.AccessLevel) && talvilixUIGeneral.TestConfig(Column.Config))
							{
								if (talvilixUIGeneral.TestCompanies(Column.Companies))
								{
									if (this._Columns == null)
									{
										this._Columns = new talvilixDataViewAdvancedSearchColumn[1];
									}
									else
									{
										// The array grows by one for each kept column. For
										// example, three kept nodes give lengths 1, 2 and 3, and
										// GetUpperBound(0) then names the new last slot.
										System.Array.Resize<talvilixDataViewAdvancedSearchColumn>(ref this._Columns, this._Columns.GetLength(0) + 1);
									}
									this._Columns[this._Columns.GetUpperBound(0)] = Column;
									ColumnCount++;
                                }
                            }
						}
					}
				}
			}
			catch(Exception)
			{
				return false;
			}
			return true;
		}
	}
}
