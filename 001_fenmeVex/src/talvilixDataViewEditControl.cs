/*
 * Holds how a data-view column is edited: control type, input type, value or lookup sources,
 * filtering and the columns to fill from a lookup. GetData reads the XML node's children by name
 * and ignores unknown names. It hands a PopulateCols child to its own collection parser, and if
 * that parse fails, this one fails too.
 */
using System;
using System.Xml;

namespace fenmeVex
{
	public class talvilixDataViewEditControl : talvilixCloneableObject
	{
		public enum InputTypes : byte
		{
			Auto = 0,
			Currency = 1,
			DateOnly = 2,
			DateAndTime = 3,
			TimeOnly = 4,
			Url = 5,
			/// <summary>
			/// These aliases share values with the members above; for example, Lookup and Url are
			/// both 5, so they are the same value at run time.
			/// </summary>
			Default = Auto, masked = Currency, Lookup = Url, DateTime = DateAndTime
		}

		private XmlNode _Xml;
		private talvilixDataFormControl.ControlTypes _Type;
		private string _ValueList;
		private string _LookupID;
		private string _SearchID;
		private bool _UCase;
		private string _FilterSource;
		private string _FilterField;
		private InputTypes _InputType;
		/// <summary>
		/// AllowNull stays true unless an AllowNull element is present.
		/// </summary>
		private bool _AllowNull = true;
		private talvilixDataViewPopulateColsCollection _PopulateCols;
		private string _DisplaySeperator;

		public talvilixDataFormControl.ControlTypes ControlType { get { return _Type; } set { _Type = value; } }
		public string ValueList { get { return _ValueList; } set { _ValueList = value; } }
		public string DisplaySeperator { get { return _DisplaySeperator; }set { _DisplaySeperator = value; } }
		public string LookupId { get { return _LookupID; } set { _LookupID = value; } }
		public string SearchId { get { return _SearchID; } set { _SearchID = value; } }
		public bool UpperCase { get { return _UCase; } set { _UCase = value; } }
		public string FilterSource { get { return _FilterSource; } set { _FilterSource = value; } }
		public string FilterField { get { return _FilterField; } set { _FilterField = value; } }
		public InputTypes InputType { get { return _InputType; } set { _InputType = value; } }
		public bool AllowNull { get { return _AllowNull; } set { _AllowNull = value; } }
		public talvilixDataViewPopulateColsCollection PopulateColumns { get { return _PopulateCols; } set { _PopulateCols = value; } }

		public talvilixDataViewEditControl()
		{
		}

		internal talvilixDataViewEditControl(XmlNode Xml)
		{
			_Xml = Xml;
		}

		/// <summary>
		/// Returns false on any exception or a failed PopulateCols parse, and values read before
		/// the failure stay in place.
		/// </summary>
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
							case "ControlType":
								// Unlike the column parser, this one does not skip empty text:
								// Convert.ToInt32("") throws FormatException, and GetData returns
								// false. The number is cast without a range check.
								_Type = (talvilixDataFormControl.ControlTypes)Convert.ToInt32(node.InnerText);
								break;

							case "InputType":
								_InputType = (InputTypes)Convert.ToInt32(node.InnerText);
								break;

							case "ValueList":
								_ValueList = node.InnerText;
								break;

							case "DisplaySeperator":
								_DisplaySeperator = node.InnerText;
								break;

							case "LookupID":
								_LookupID = node.InnerText;
								break;

							case "SearchID":
								_SearchID = node.InnerText;
								break;

							case "UCase":
								_UCase = talvilixGeneral.GetBoolean(node.InnerText);
								break;

							case "AllowNull":
								_AllowNull = talvilixGeneral.GetBoolean(node.InnerText);
								break;

							case "FilterSource":
								_FilterSource = node.InnerText;
								break;

							case "FilterField":
								_FilterField = node.InnerText;
								break;

							case "PopulateCols":
								// A PopulateCols element without children leaves PopulateColumns
								// null.
								if (node.HasChildNodes)
								{
									_PopulateCols = new talvilixDataViewPopulateColsCollection(node);
									if (!_PopulateCols.GetData())
									{
										return false;
									}
								}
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
