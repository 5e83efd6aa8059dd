/*
 * Holds the settings of one data-view column, read from the child elements of an XML node, and
 * compares columns by data field and config. GetData walks the children once and switches on the
 * element name. Unknown names are skipped, and a repeated name overwrites the earlier value. An
 * EditControl child is handed to its own parser, and if that parse fails the whole column fails.
 * Settings absent from the XML keep their field defaults, such as Visible and CanEdit true and
 * Type DefaultType.
 */
using System;
using System.Collections;
using System.Xml;
using static fenmeVex.cslEnum;

namespace fenmeVex
{
	public class talvilixDataViewColumn : talvilixCloneableObject, IEquatable<talvilixDataViewColumn>
	{
		protected XmlNode _Xml;
		private string _Header;
		private string _DataField;
		private short _Width;
		private bool _Visible = true;
		private Alignments _Align;
		private string _Format;
		private string _ModuleDependancy;
		private byte _AccessLevel;
		private string[] _Roles;
		private Hashtable _Config;
		private string _Companies;
		private bool _IsFarRight;
		private bool _Group;
		private bool _CanEdit = true;
		private talvilixDataViewEditControl _EditControl;
		private bool _Total;
		private string _NotesField;
		private string _Aggregate;
		private string _Formula;
		private bool _Merged;
		private ColumnTypes _Type = ColumnTypes.DefaultType;
		private string _LinkIdField;
		private string _LinkDetailView;
		private string _LinkTestField;
		private string _LinkTestDataColumn;

		/// <summary>
		/// Link is an alias of Hyperlink, and both are 8, so the two names are the same value and
		/// cannot both be switch cases.
		/// </summary>
		public enum ColumnTypes : byte
		{
			DefaultType = 1,
			Hyperlink = 8,
			Email = 9,
			Link = Hyperlink
		}

		public string Header { get { return _Header; } set { _Header = value; } }
		public string DataField { get { return _DataField; } set { _DataField = value; } }
		/// <summary>
		/// Header wins when it is non-empty; with Header "" and DataField "Qty" the result is
		/// "Qty".
		/// </summary>
		public string HeaderOrDataField { get { return (!string.IsNullOrEmpty(this.Header)) ? this.Header : this.DataField; } }
		public short Width { get { return _Width; } set { _Width = value; } }

		public bool Visible { get { return _Visible; } set { _Visible = value; } }

		public Alignments Align { get { return _Align; } set { _Align = value; } }
		public string Format { get { return _Format; } set { _Format = value; } }
		public string ModuleDependancy { get { return _ModuleDependancy; } set { _ModuleDependancy = value; } }
		public byte AccessLevel { get { return _AccessLevel; } set { _AccessLevel = value; } }
		public Hashtable Config { get { return _Config; } set { _Config = value; } }
		/// <summary>
		/// Companies has no setter, so it is filled only by a Companies element in GetData.
		/// </summary>
		public string Companies { get { return _Companies; } }
		public bool IsFarRight { get { return _IsFarRight; } set { _IsFarRight = value; } }
		public bool Group { get { return _Group; } set { _Group = value; } }
		public bool CanEdit { get { return _CanEdit; } set { _CanEdit = value; } }
		public talvilixDataViewEditControl EditControl { get { return _EditControl; } set { _EditControl = value; } }
		public bool Total { get { return _Total; } set { _Total = value; } }
		public string NotesField { get { return _NotesField; } set { _NotesField = value; } }
		public string Aggregate { get { return _Aggregate; } set { _Aggregate = value; } }
		public string Formula { get { return _Formula; } set { _Formula = value; } }
		public bool Merged { get { return _Merged; } set { _Merged = value; } }
		public ColumnTypes Type { get { return _Type; } set { _Type = value; } }
		public string LinkDetailView { get { return _LinkDetailView; } set { _LinkDetailView = value; } }
		public string LinkIdField { get { return _LinkIdField; } set { _LinkIdField = value; } }
		public string LinkTestField { get { return _LinkTestField; } set { _LinkTestField = value; } }
		public string LinkTestDataColumn { get { return _LinkTestDataColumn; } set { _LinkTestDataColumn = value; } }

		public string[] Roles { 
			get { return _Roles; } 
			set { _Roles = value; }
		}

		public talvilixDataViewColumn()
		{
		}

		public talvilixDataViewColumn(bool IsFarRight)
		{
			_IsFarRight = IsFarRight;
		}

		/// <summary>
		/// Used for columns built from XML; the chained constructor sets IsFarRight to false.
		/// </summary>
		internal talvilixDataViewColumn(XmlNode Xml)
			: this(Xml, false)
		{
		}

		public talvilixDataViewColumn(XmlNode Xml, bool IsFarRight)
		{
			_Xml = Xml;
			_IsFarRight = IsFarRight;
		}

		/// <summary>
		/// Two columns are equal when their DataField strings match and their Config tables produce
		/// the same string from GetStringFromHashtable with "|" and "=" as separators. No other
		/// setting takes part in the comparison.
		/// </summary>
		public bool Equals(talvilixDataViewColumn other)
		{
			return (this.DataField.Equals(other.DataField)
				&& talvilixGeneral.GetStringFromHashtable(this.Config, "|", "=").Equals(talvilixGeneral.GetStringFromHashtable(other.Config, "|", "="))
				);
		}

		/// <summary>
		/// Returns false on any exception or a failed EditControl parse, and fields set before the
		/// failure keep their new values.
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
							case "Header":
								// Header text is passed through the application's TranslateText,
								// while DataField and the other strings are stored as written.
								_Header = talvilixAppVars.ThisApp.TranslateText(node.InnerText);
								break;

							case "DataField":
								_DataField = node.InnerText;
								break;

							case "Width":
								// Empty text leaves the width unchanged. Non-numeric or
								// out-of-range text makes Int16.Parse throw, and GetData then
								// returns false through the catch.
								if (!string.IsNullOrEmpty(node.InnerText))
								{
									_Width = Int16.Parse(node.InnerText);
								}
								break;

							case "Visible":
								_Visible = talvilixGeneral.GetBoolean(node.InnerText);
								break;

							case "Align":
								if (!string.IsNullOrEmpty(node.InnerText))
								{
									// The integer is cast without a range check, so a number with
									// no matching Alignments member is stored as it is.
									_Align = (Alignments)Convert.ToInt32(node.InnerText);
								}
								break;

							case "Format":
								_Format = node.InnerText;
								break;

							case "Group":
								_Group = talvilixGeneral.GetBoolean(node.InnerText);
								break;

							case "Total":
								_Total = talvilixGeneral.GetBoolean(node.InnerText);
								break;

							case "Aggregate":
								_Aggregate = node.InnerText;
								break;

							case "Dependancy":
								_ModuleDependancy = node.InnerText;
								break;

							case "AccessLevel":
								if (!string.IsNullOrEmpty(node.InnerText))
								{
									// Byte.Parse accepts only 0 to 255; any other text throws, and
									// GetData returns false.
									_AccessLevel = Byte.Parse(node.InnerText);
								}
								break;

							case "Roles":
								if (!string.IsNullOrEmpty(node.InnerText))
								{
									// Spaces are stripped before splitting, so "Admin, Sales"
									// gives { "Admin", "Sales" }. An empty element leaves Roles
									// null.
									_Roles = node.InnerText.Replace(" ", "").Split(',');
								}
								break;

							case "Config":
								_Config = talvilixUIGeneral.GetConfig(node.InnerText);
								break;

							case "CanEdit":
								_CanEdit = talvilixGeneral.GetBoolean(node.InnerText);
								break;

							case "NotesField":
								_NotesField = node.InnerText;
								break;

							case "Formula":
								_Formula = node.InnerText;
								break;

							case "Merged":
								_Merged = talvilixGeneral.GetBoolean(node.InnerText);
								break;

							case "EditControl":
								// An EditControl element with no children leaves EditControl null.
								if (node.HasChildNodes)
								{
									_EditControl = new talvilixDataViewEditControl(node);
									if (!_EditControl.GetData())
									{
										return false;
									}
								}
								break;

							case "Companies":
								_Companies = node.InnerText;
								break;

							case "Type":
								if (!string.IsNullOrEmpty(node.InnerText))
								{
									_Type = (ColumnTypes)Convert.ToInt32(node.InnerText);
								}
								break;

							case "LinkDetailView":
								_LinkDetailView = node.InnerText;
								break;

							case "LinkIdField":
								_LinkIdField = node.InnerText;
								break;

							case "LinkTestField":
								_LinkTestField = node.InnerText;
								break;

							case "LinkTestDataColumn":
								_LinkTestDataColumn = node.InnerText;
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
