using System;
using System.Data;
using System.Text;
using System.Xml;
using System.Collections;

namespace fenmeVex
{
	/// <summary>
	/// Basic DataView-Definition.
	/// </summary>
	public class talvilixDataViewBase : talvilixCloneableObject, IEquatable<talvilixDataViewBase>
	{


		/// <summary>
		/// Types of supported DataViews.
		/// </summary>
		public enum DataViewTypes : byte
		{
			/// <summary>
			/// DataGrid.
			/// </summary>
			DataGrid = 1,
			/// <summary>
			/// Lookup.
			/// </summary>
			Lookup = 2,
			/// <summary>
			/// Report-List.
			/// </summary>
			ReportList = 3,
			/// <summary>
			/// ChildBand.
			/// </summary>
			ChildBand = 4,
			/// <summary>
			/// Configuration-List.
			/// </summary>
			ConfigurationList = 5,
			/// <summary>
			/// Report-View-List.
			/// </summary>
			ReportViewList = 6,
			/// <summary>
			/// Export-File-List.
			/// </summary>
			ExportFileList = 7,
			/// <summary>
			/// User access level list.
			/// </summary>
			UserAccessLevelList = 8,
			// names briteZo uses
			DetailView = DataGrid, Report = ReportList, ReportView = ReportViewList, ConfigurationView = ConfigurationList, Config = ConfigurationList,
			UserRoleView = UserAccessLevelList, Security_Roles = UserAccessLevelList, Detail = DataGrid, Document = 10, Info = 11
		}


		#region " Fields "


		/// <summary>
		/// The XML-Definition.
		/// </summary>
		private XmlNode _Xml = null;

		/// <summary>
		/// SqlConstraints confirmed without IDs.
		/// </summary>
		private int _NonIdConstraintCount = 0;

		/// <summary>
		/// The ID of the DataView.
		/// </summary>
		private string _ID = null;

		/// <summary>
		/// The type of the DataView.
		/// </summary>
		private DataViewTypes _Type = DataViewTypes.DataGrid;

		/// <summary>
		/// The datatable that will be queried.
		/// </summary>
		private string _DataTable = null;

		/// <summary>
		/// The original base datatable when there are more than one tables with the same dataview definition.
		/// </summary>
		private string _BaseDataTable = null;

		/// <summary>
		/// The fields to order by.
		/// </summary>
		private string _OrderBy = null;

		/// <summary>
		/// Should we extend the right column to fit the data-view-body?
		/// </summary>
		private bool _ExtendRightCol = true;

		/// <summary>
		/// The amount of header lines to display for columns.
		/// </summary>
		private byte _ColHeaderLines = 1;

		/// <summary>
		/// The Columns.
		/// </summary>
		private talvilixDataViewColumnCollection _Cols = null;

		/// <summary>
		/// Should we translate the content of a control or not?
		/// </summary>
		private bool _TranslateContent = false;

		/// <summary>
		/// Configuration-Hashtable.
		/// </summary>
		private Hashtable _Config = null;

		/// <summary>
		/// The Fields of the GROUP BY-Statement.
		/// </summary>
		private string _GroupBy = null;

		/// <summary>
		/// Should we show the FilterBar?
		/// </summary>
		private bool _ShowFilterBar = false;

		/// <summary>
		/// Should we use the multi-line-mode for the list-box-control?
		/// </summary>
		private bool _MultiLine = false;

		/// <summary>
		/// The SQL-Select-Command-Text.
		/// </summary>
		private string _CustomCommandText = null;

		/// <summary>
		/// A custom DataSet to return.
		/// </summary>
		private DataSet _CustomDataSet = null;

		/// <summary>
		/// ContextMenu-ID.
		/// </summary>
		private string _ContextMenuId = null;

		/// <summary>
		/// Column-Name-Mapping.
		/// </summary>
		private Hashtable _DataFilterMapping = null;

		/// <summary>
		/// The FilterMethod.
		/// </summary>
		private byte _FilterMethod = 0;

		/// <summary>
		/// The ParentDataViewID when used as a combo box parent data view id.
		/// </summary>
		private string _ComboBoxParentDataViewID = null;

		/// <summary>
		/// The ParentDataFormID when used as a combo box parent data form id.
		/// </summary>
		private string _ComboBoxParentDataFormID = null;

		/// <summary>
		/// The additional SQL-Constraints.
		/// </summary>
		private Hashtable _SqlConstraints = null;


		#endregion


		#region " Properties "


		/// <summary>
		/// ID of DataView.
		/// </summary>
		public string ID
		{
			get { return this._ID; }
			set { this._ID = value; }
		}

		/// <summary>
		/// Type of DataView.
		/// </summary>
		public DataViewTypes Type
		{
			get { return this._Type; }
			set { this._Type = value; }
		}

		/// <summary>
		/// DataSource table/view name.
		/// </summary>
		public string DataTable
		{
			get { return this._DataTable; }
			set { this._DataTable = value; }
		}

		/// <summary>
		/// The original base datatable name.
		/// </summary>
		public string BaseDataTable
		{
			get
			{
				// BaseDataTable falls back to DataTable when no separate base table is set.
				if (!String.IsNullOrEmpty(this._BaseDataTable))
				{
					return this._BaseDataTable;
				}

				return this._DataTable;
			}
			set { this._BaseDataTable = value; }
		}

		/// <summary>
		/// Fields of ORDER BY statement.
		/// </summary>
		public string OrderBy
		{
			get { return this._OrderBy; }
			set { this._OrderBy = value; }
		}

		/// <summary>
		/// Should we extend the right column to fit the data-view-body?
		/// </summary>
		public virtual bool ExtendRightColumn
		{
			get { return this._ExtendRightCol; }
			set { this._ExtendRightCol = value; }
		}

		public bool HasColumn(string dataField)
		{
			return Columns != null && Columns.get_Contains(dataField);
		}

		/// <summary>
		/// Columns.
		/// </summary>
		public talvilixDataViewColumnCollection Columns
		{
			get { return this._Cols; }
			set { this._Cols = value; }
		}

		/// <summary>
		/// Amount of Lines the Column-Header will have.
		/// </summary>
		public byte ColumnHeaderLines
		{
			get
			{
				// An app-wide default above 1 takes precedence over the view's own setting. A
				// value of 0 falls back to 1.
				if (talvilixAppVars.ThisApp != null)
				{
					if (talvilixAppVars.ThisApp.DefaultColumnHeaderLines > 1)
					{
						return talvilixAppVars.ThisApp.DefaultColumnHeaderLines;
					}
				}
				if (this._ColHeaderLines > 1)
				{
					return this._ColHeaderLines;
				}
				return 1;
			}
			set { this._ColHeaderLines = value; }
		}

		/// <summary>
		/// The additional SQL-Constraints.
		/// </summary>
		public Hashtable SqlConstraints
		{
			get { return this._SqlConstraints; }
			set { this._SqlConstraints = value; }
		}

		/// <summary>
		/// Configuration-Hashtable.
		/// </summary>
		public Hashtable Config
		{
			get { return this._Config; }
			set { this._Config = value; }
		}

		/// <summary>
		/// Should we translate the content of a control or not?
		/// </summary>
		public bool TranslateContent
		{
			get { return this._TranslateContent; }
			set { this._TranslateContent = value; }
		}

		/// <summary>
		/// Fields of GROUP BY statement.
		/// </summary>
		public string GroupBy
		{
			get { return this._GroupBy; }
			set { this._GroupBy = value; }
		}

		/// <summary>
		/// Should we show the FilterBar?
		/// </summary>
		public bool ShowFilterBar
		{
			get { return this._ShowFilterBar; }
			set { this._ShowFilterBar = value; }
		}

		/// <summary>
		/// Does the DataView-Definition contain a specific column?.
		/// </summary>
		public bool get_HasColumn(string DataField)
		{
			if (this._Cols == null)
			{
				return false;
			}

			return this._Cols.get_Contains(DataField);
		}

		/// <summary>
		/// Should we use the multi-line-mode for the list-box-control?
		/// </summary>
		public bool MultiLine
		{
			get { return this._MultiLine; }
			set { this._MultiLine = value; }
		}

		/// <summary>
		/// Custom SQL-Select-Command-Text.
		/// </summary>
		public string CustomCommandText
		{
			get { return this._CustomCommandText; }
			set { this._CustomCommandText = value; }
		}

		/// <summary>
		/// A custom DataSet to return.
		/// </summary>
		public DataSet CustomDataSet
		{
			get { return this._CustomDataSet; }
			set { this._CustomDataSet = value; }
		}

		/// <summary>
		/// ContextMenu-ID.
		/// </summary>
		public string ContextMenuId
		{
			get { return this._ContextMenuId; }
			set { this._ContextMenuId = value; }
		}

		/// <summary>
		/// Column-Name-Mapping.
		/// </summary>
		public Hashtable DataFilterMapping
		{
			get { return this._DataFilterMapping; }
			set { this._DataFilterMapping = value; }
		}

		/// <summary>
		/// The FilterMethod ID.
		/// </summary>
		public byte FilterMethod
		{
			get { return this._FilterMethod; }
			set { this._FilterMethod = value; }
		}


		#endregion


		#region " Constructors "


		/// <summary>
		/// Creates a new instance.
		/// </summary>
		public talvilixDataViewBase() {}

		/// <summary>
		/// Creates a new instance.
		/// </summary>
		/// <param name="Xml">XML-DataView-Definition-XmlNode.</param>
		internal talvilixDataViewBase(XmlNode Xml)
		{
			this._Xml = Xml;
		}


		#endregion


		#region " Functions "


        /// <summary>
        /// Determine whether the specified <see cref="talvilixDataViewBase" /> is equal 
        /// to the current <see cref="talvilixDataViewBase" />.
        /// </summary>
        /// <param name="other">The <see cref="talvilixDataViewBase" /> to compare.</param>
        /// <returns>
        /// True if the specified object is equal to the current object; otherwise, false.
        /// </returns>
        public bool Equals(talvilixDataViewBase other)
        {
            // Two views are equal when their IDs match and their Config serializes to the same
            // string. This throws if ID is null or other is null.
            if (this.ID.Equals(other.ID) && talvilixGeneral.GetStringFromHashtable(this.Config, "|", "=").Equals(talvilixGeneral.GetStringFromHashtable(other.Config, "|", "=")))
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Gets the ParentDataViewId (ForComboBoxOnly).
        /// </summary>
        public string GetParentDataViewIdForComboBoxOnly()
        {
            try
            {
                return this._ComboBoxParentDataViewID;
            }
            catch (Exception) { }
            return "";
        }

        /// <summary>
        /// Sets the ParentDataViewId (ForComboBoxOnly).
        /// </summary>
        public void SetParentDataViewIdForComboBoxOnly(string value)
		{
            try
            {
                this._ComboBoxParentDataViewID = value;
            }
            catch (Exception) { }
		}

		/// <summary>
		/// Gets the ParentDataFormId (ForComboBoxOnly).
		/// </summary>
		public string GetParentDataFormIdForComboBoxOnly()
		{
			try
			{
				return this._ComboBoxParentDataFormID;
			}
			catch(Exception) {}
			return "";
		}

		/// <summary>
		/// Sets the ParentDataFormId (ForComboBoxOnly).
		/// </summary>
		public void SetParentDataFormIdForComboBoxOnly(string value)
		{
			try
			{
				this._ComboBoxParentDataFormID = value;
			}
			catch(Exception) {}
		}

		/// <summary>
		/// Gets the data-view-definition.
		/// </summary>
		public bool GetData()
		{
			try
			{
				foreach (XmlNode child in this._Xml.ChildNodes)
				{
					if (talvilixUIGeneral.AllowNode(child))
					{
						switch (child.Name)
						{
							case "ID":
								this._ID = child.InnerText;
								break;
							case "DataTable":
								this._DataTable = child.InnerText;
								break;
							case "BaseDataTable":
								this._BaseDataTable = child.InnerText;
								break;
							case "OrderBy":
								this._OrderBy = child.InnerText;
								break;
							case "GroupBy":
								this._GroupBy = child.InnerText;
								break;
							case "DataFilterMapping":
								this._DataFilterMapping = talvilixGeneral.GetHashtableFromString(child.InnerText, "|", ";");
								break;
							case "ExtendRightCol":
								this._ExtendRightCol = talvilixGeneral.GetBoolean(child.InnerText);
								break;
							case "ShowFilterBar":
								this._ShowFilterBar = talvilixGeneral.GetBoolean(child.InnerText);
								break;
							case "ContextMenuID":
								this._ContextMenuId = child.InnerText;
								break;
							case "TranslateContent":
								this._TranslateContent = talvilixGeneral.GetBoolean(child.InnerText);
								break;
							case "MultiLine":
								this._MultiLine = talvilixGeneral.GetBoolean(child.InnerText);
								break;
							case "ColHeaderLines":
								// byte.Parse throws on values that are not numbers or are above
								// 255; the catch below reports the error and the definition fails
								// to load.
								this._ColHeaderLines = byte.Parse(child.InnerText);
								break;
							case "Config":
								this._Config = talvilixUIGeneral.GetConfig(child.InnerText);
								break;
							case "Columns":
								this._Cols = new talvilixDataViewColumnCollection(child);
								if (!this._Cols.GetData())
								{
									return false;
								}
								break;
							case "Constraints":
								if (child.HasChildNodes)
								{
									this.SetDefinitionConstraints(child);
								}
								break;
							case "FilterMethod":
								this._FilterMethod = talvilixGeneral.GetByte(child.InnerText);
								break;
							default:
								// Unknown nodes go to subclasses, and a false result stops loading
								// at once.
								if (!this.SetOtherValue(child))
								{
									return false;
								}
								break;
						}

						// This check runs after every child node, not just once, so the
						// access-level constraint is added as soon as the ID is known. Because the
						// constraint has a fixed key, adding it again only overwrites the same
						// entry.
						if ((this._ID ?? String.Empty) == "talvilix_RepViewLst")
						{
							var constraintID = "talvilixUserAccessLevel";
							this.AddSqlConstraint(ref constraintID, String.Format("[dbo].[ValidateRolesOrAccessLevel] ({0}, [Roles], {1}, [AccessLevel]) = 1", talvilixData.MakeStr(talvilixAppVars.ThisApp.CurrentUser.RolesAsString), talvilixAppVars.ThisApp.CurrentUser.AccessLevel));
						}
					}
				}
			}
			catch(Exception ex)
			{
				talvilixGeneral.ShowAppStructureError(ex.Message);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Sets an "unknown" data-view-definition xml-child-node.
		/// </summary>
		protected virtual bool SetOtherValue(XmlNode ChildNode)
		{
			return true;
		}

		/// <summary>
		/// Phrases the additionally Definition-Constraints.
		/// </summary>
		private void SetDefinitionConstraints(XmlNode Xml)
		{
			var ID = String.Empty;
			var SqlConstraint = String.Empty;
			Hashtable Config = null;
			string Companies = null;
			foreach (XmlNode child in Xml.ChildNodes)
			{
				if (talvilixUIGeneral.AllowNode(child))
				{
					// The values are reset for each constraint node so that an element left out
					// does not inherit the previous constraint's value.
					ID = String.Empty;
					SqlConstraint = String.Empty;
					Config = null;
					Companies = null;

					foreach (XmlNode grandChild in child.ChildNodes)
					{
						if (talvilixUIGeneral.AllowNode(grandChild))
						{
							switch (grandChild.Name)
							{
								case "ID":
									ID = grandChild.InnerText;
									break;
								case "Constraint":
									SqlConstraint = grandChild.InnerText;
									break;
								case "Config":
									if (!String.IsNullOrEmpty(grandChild.InnerText))
									{
										Config = talvilixUIGeneral.GetConfig(grandChild.InnerText);
									}
									break;
								case "Companies":
									Companies = grandChild.InnerText;
									break;
							}
						}
					}

					if ((Config == null || talvilixUIGeneral.TestConfig(Config)) && (talvilixUIGeneral.TestCompanies(Companies)))
					{
						this.AddSqlConstraint(ref ID, SqlConstraint);
					}
				}
			}
		}

		/// <summary>
		/// Adds a SQL-Constraint to DataView.
		/// </summary>
		/// <param name="SqlConstraint">The SQL-Constraint to Add.</param>
		public void AddSqlConstraint(string SqlConstraint)
		{
			var ConstraintID = String.Empty;
			this.AddSqlConstraint(ref ConstraintID, SqlConstraint);
		}

		/// <summary>
		/// Adds a SQL-Constraint to DataView.
		/// </summary>
		/// <param name="SqlConstraints">The SQL-Constraints to Add.</param>
		public void AddSqlContraints(Hashtable SqlConstraints)
		{
			if (SqlConstraints == null)
			{
				return;
			}

			foreach (DictionaryEntry sc in SqlConstraints)
			{
				var ConstraintID = sc.Key.ToString();
				this.AddSqlConstraint(ref ConstraintID, sc.Value.ToString());
			}
		}

		/// <summary>
		/// Adds a SQL-Constraint to DataView.
		/// </summary>
		/// <param name="ConstraintID">The ID of the SQL-Constraint to Add.</param>
		/// <param name="SqlConstraint">The SQL-Constraint to Add.</param>
		public void AddSqlConstraint(ref string ConstraintID, string SqlConstraint)
		{
			// A constraint without an ID gets the next "NoID_n" key, and the new key is handed
			// back through the ref parameter. The counter only increases, so unnamed constraints
			// never overwrite each other.
			if (String.IsNullOrEmpty(ConstraintID))
			{
				ConstraintID = "NoID_" + this._NonIdConstraintCount;
				this._NonIdConstraintCount++;
			}

			if (this._SqlConstraints == null)
			{
				this._SqlConstraints = new Hashtable();
			}

			// An existing ID is replaced, so adding a constraint under an ID that is already
			// present overrides the old one.
			if (!this._SqlConstraints.Contains(ConstraintID))
			{
				this._SqlConstraints.Add(ConstraintID, SqlConstraint);
			}
			else
			{
				this._SqlConstraints[ConstraintID] = SqlConstraint;
			}
		}

		/// <summary>
		/// Remove a SQL-Constraint from DataView.
		/// </summary>
		public void RemoveSqlConstraint(string ConstraintID)
		{
			if (this._SqlConstraints == null)
			{
				return;
			}

			this._SqlConstraints.Remove(ConstraintID);
		}

		/// <summary>
		/// Clears all SQL-Contraints from DataView.
		/// </summary>
		public void ClearSqlContraints()
		{
			if (this._SqlConstraints == null)
			{
				return;
			}

			this._SqlConstraints.Clear();
		}

		/// <summary>
		/// Does this DataView has a special SQL-Constraint?
		/// </summary>
		public bool HasSqlConstraint(string ConstraintID)
		{
			if (this._SqlConstraints == null)
			{
				return false;
			}

			return this._SqlConstraints.ContainsKey(ConstraintID);
		}

		/// <summary>
		/// Returns the full SQL-Select-Command-Text for selecting all records from DataTable.
		/// </summary>
		public string GetCommandText()
		{
			return this.GetCommandText(false, false, string.Empty, false);
		}

		/// <summary>
		/// Returns the full SQL-Select-Command-Text for selecting all records from DataTable or return values to the XML-Schema.
		/// </summary>
		/// <param name="top0Records">if set to <c>true</c> return values to the XML-Schema.</param>
		public string GetCommandText(bool top0Records)
		{
			return this.GetCommandText(top0Records, false, string.Empty, false);
		}

		/// <summary>
		/// Returns the full SQL-Select-Command-Text for selecting all records from DataTable.
		/// </summary>
		/// <param name="supportsTagging">if set to <c>true</c> the data view supports tagging.</param>
		/// <param name="keyField">The key field.</param>
		/// <param name="onlyShowTagged">if set to <c>true</c> show only tagged items.</param>
		public string GetCommandText(bool supportsTagging, string keyField, bool onlyShowTagged)
		{
			return this.GetCommandText(false, supportsTagging, keyField, onlyShowTagged);
		}

        /// <summary>
        /// Returns the full SQL-Select-Command-Text for selecting all records from DataTable.
        /// </summary>
        /// <param name="supportsTagging">if set to <c>true</c> the data view supports tagging.</param>
        /// <param name="keyField">The key field.</param>
        /// <param name="onlyShowTagged">if set to <c>true</c> show only tagged items.</param>
        /// <param name="showCompany0">if set to <c>true</c> show Company0 records.</param>
        public string GetCommandText(bool supportsTagging, string keyField, bool onlyShowTagged, bool showCompany0)
        {
            return this.GetCommandText(false, supportsTagging, keyField, onlyShowTagged, showCompany0);
        }

		/// <summary>
		/// Returns the full SQL-Select-Command-Text for selecting all records from DataTable or return values to the XML-Schema.
		/// </summary>
		/// <param name="top0Records">if set to <c>true</c> return values to the XML-Schema.</param>
		/// <param name="supportsTagging">if set to <c>true</c> the data view supports tagging.</param>
		/// <param name="keyField">The key field.</param>
		/// <param name="onlyShowTagged">if set to <c>true</c> show only tagged items.</param>
		private string GetCommandText(bool top0Records, bool supportsTagging, string keyField, bool onlyShowTagged)
		{
            return this.GetCommandText(top0Records, supportsTagging, keyField, onlyShowTagged, false);
        }

		/// <summary>
		/// Returns the full SQL-Select-Command-Text for selecting all records from DataTable or return values to the XML-Schema.
		/// </summary>
		/// <param name="top0Records">if set to <c>true</c> return values to the XML-Schema.</param>
		/// <param name="supportsTagging">if set to <c>true</c> the data view supports tagging.</param>
		/// <param name="keyField">The key field.</param>
		/// <param name="onlyShowTagged">if set to <c>true</c> show only tagged items.</param>
        /// <param name="showCompany0">if set to <c>true</c> show Company0 records.</param>
        private string GetCommandText(bool top0Records, bool supportsTagging, string keyField, bool onlyShowTagged, bool showCompany0)
		{
			// A custom command text replaces the whole generated query, including the company,
			// group and data-filter constraints.
			if (String.IsNullOrEmpty(this.CustomCommandText))
			{
				var Fields = string.Empty;
				var Joins = string.Empty;
				var Constraints = String.Empty;
				var DataTableCompanyFilter = String.Empty;
				var ExportFileConstraint = String.Empty;
				var AdditionalCompanyConstraint = String.Empty;
                var Groups = String.Empty;

                foreach (talvilixDataViewColumn c in this.Columns.Items)
				{
					if (String.IsNullOrEmpty(c.Formula))
					{
						// "{0}" and "{1}" are placeholders filled at once by the String.Format
						// below, so Fields holds no open placeholder after each column. A brace in
						// an earlier column name or aggregate would break that Format call.
						// Columns with a Formula are not selected here.
						Fields = Fields + "{0}" + this.DataTable + ".[" + c.DataField + "]{1}, ";
						if (!string.IsNullOrEmpty(c.Aggregate))
						{
							Fields = String.Format(Fields, c.Aggregate.ToUpper() + "(", ") AS [" + c.DataField + "]");
						}
						else
						{
							Fields = String.Format(Fields, "", "");
						}
					}
				}

				// TrimEnd takes a set of characters, so it strips every trailing comma and space,
				// not just the last ", ".
				Fields = Fields.TrimEnd(", ".ToCharArray());

				if (supportsTagging)
				{
					// IsTagged is 1 when the current user tagged this row's key in this view for
					// the row's company, and 0 otherwise. The ID and keyField values are inserted
					// into the SQL text as they are.
					Fields = String.Format(
						  "{0}, "
						+ "ISNULL((SELECT 1 WHERE EXISTS ("
						+ "SELECT TOP 1 * FROM csl_Tagged "
						+ "WHERE csl_Tagged.csl_Company = {1}.csl_Company "
						+ "AND csl_Tagged.UserNumber = {2} "
						+ "AND csl_Tagged.DataViewID = '{3}' "
						+ "AND csl_Tagged.ItemID = {1}.[{4}])), 0) AS IsTagged "
						, Fields, this.DataTable, talvilixAppVars.ThisApp.CurrentUser.UserNumber, this.ID, keyField);
				}

				if (this._SqlConstraints != null)
				{
					foreach (DictionaryEntry sc in this._SqlConstraints)
					{
						// Each constraint value is resolved and joined with a leading " AND ".
						// Hashtable order is not defined, so constraints must not depend on each
						// other's position.
						Constraints = String.Format("{0} AND {1} ", Constraints, talvilixApplication.GetResolvedSystemString(Convert.ToString(sc.Value)));
					}
				}
				
				if(onlyShowTagged)
				{
					// This runs after the loop above, so the tag filter is appended to Constraints
					// and also appears in the Lookup subquery and the ReportViewList join built
					// from it.
					Constraints = String.Format(
						  "{0}"
						+ "AND EXISTS ("
						+ "SELECT TOP 1 * FROM csl_Tagged "
						+ "WHERE csl_Tagged.csl_Company = {1}.csl_Company "
						+ "AND csl_Tagged.UserNumber = {2} "
						+ "AND csl_Tagged.DataViewID = '{3}' "
						+ "AND csl_Tagged.ItemID = {1}.[{4}]) "
						, Constraints, this.DataTable, talvilixAppVars.ThisApp.CurrentUser.UserNumber, this.ID, keyField);
				}

				switch (this._Type)
				{
					case DataViewTypes.Lookup:
					{
						// select db-fields for lookup values like: csl_Country->csl_Countries from the correct company with correct role-/accesslevel-constraint.

						DataTableCompanyFilter = "= (SELECT TOP 1 csl_Company FROM "
							+ this._DataTable
							+ " WHERE csl_Company IN (0, " + talvilixAppVars.ThisApp.CurrentUser.CompanyNumber + ") "
							+ Constraints
							+ " ORDER BY csl_Company DESC)";
						break;
					}
					case DataViewTypes.ReportViewList:
					{
						// The derived table "custom" holds the keys that the user's company has
						// under the same constraints. A company 0 row is kept only when the
						// company has no row with that key, and company rows are always kept, so a
						// company row hides the company 0 row with the same key.
						Joins = " LEFT JOIN (SELECT " + keyField + ", csl_Company FROM "
							+ this._DataTable
							+ " WHERE (csl_Company = " + talvilixAppVars.ThisApp.CurrentUser.CompanyNumber + " " + Constraints + ")) AS custom ON "
							+ this._DataTable + "." + keyField + " = custom." + keyField;
					
						DataTableCompanyFilter = String.Format("IN (0, {0})", talvilixAppVars.ThisApp.CurrentUser.CompanyNumber);

						// Constraints is reused inside the join above before this clause is
						// appended, so this condition applies to the outer query only.
						Constraints = Constraints + "AND (custom." + keyField + " IS NULL OR (custom." + keyField + " IS NOT NULL AND " + this._DataTable + ".csl_Company > 0)) ";

						break;
					}
					case DataViewTypes.UserAccessLevelList:
					{
						DataTableCompanyFilter = String.Format("IN (0, {0})", talvilixAppVars.ThisApp.CurrentUser.CompanyNumber);
						break;
					}
					default:
					{
						// select db-fields for update from the correct company
						DataTableCompanyFilter = "= " + talvilixAppVars.ThisApp.CurrentUser.CompanyNumber;
						// With showCompany0, the shared company 0 rows are listed next to the
						// user's company rows.
						if (showCompany0)
                        {
                            DataTableCompanyFilter = String.Format("IN (0, {0})", talvilixAppVars.ThisApp.CurrentUser.CompanyNumber);
                        }
						break;
					}
				}

				if (talvilixAppVars.ThisApp.CurrentUser.Company.UseGroups)
				{
					if (!IgnoreUseGroups())
					{
						// Rows with no group stay visible to every group.
						AdditionalCompanyConstraint = String.Format(" AND ([csl_Group] = {0} OR [csl_Group] IS NULL) ", talvilixAppVars.ThisApp.CurrentUser.CurrentGroup.ID);
					}
				}

				switch (this._Type)
				{
					case DataViewTypes.ExportFileList:
					{
						// Export file lists show only the current user's files.
						ExportFileConstraint = "AND UserNumber = " + talvilixAppVars.ThisApp.CurrentUser.UserNumber + " ";
						break;
					}
				}

                Groups = string.Empty;

                if (talvilixAppVars.ThisApp.CurrentUser.DataFilters != null && this.DataFilterMapping != null)
                {
                    StringBuilder sb = null;

                    foreach (DictionaryEntry df in this.DataFilterMapping)
                    {
                        // User data filters are keyed in lower case, so the mapping key is lowered
                        // before the lookup.
                        if (talvilixAppVars.ThisApp.CurrentUser.DataFilters.ContainsKey(df.Key.ToString().ToLower()))
                        {
                            if (sb == null)
                            {
                                sb = new StringBuilder();
                            }

                            sb.Append("AND (");
                            var vals = talvilixAppVars.ThisApp.CurrentUser.DataFilters[df.Key.ToString().ToLower()];
                            foreach (string val in vals)
                            {
                                // Single quotes in filter values are doubled so that they stay
                                // inside the SQL string literal. The values of one mapped column
                                // are joined with OR, and the mapped columns are joined with AND.
                                sb.AppendFormat("[{0}] = '{1}'", df.Value, val == null ? null : val.Replace("'", "''"));
                                // IndexOf finds the first equal value, so if a value occurs twice
                                // the OR after its first occurrence is left out, which gives
                                // invalid SQL.
                                if (vals.IndexOf(val) < vals.Count - 1)
                                {
                                    sb.Append(" OR ");
                                }
                            }
                            sb.Append(") ");
                        }
                    }
                    if (sb != null)
                    {
                        Groups = sb.ToString();
                    }
                }


                // The WHERE clause is built by plain concatenation; each piece before Constraints
                // and Groups starts with "AND" or is empty, so the company filter must stay first.
                // GROUP BY comes before ORDER BY as SQL requires. With top0Records "TOP 0" returns
                // no rows but still yields the column schema.
                return "SELECT " + (top0Records ? "TOP 0 " : string.Empty) + Fields + " "
					+ "FROM " + this._DataTable + " " + Joins + " "
					+ "WHERE " + this._DataTable + ".csl_Company " + DataTableCompanyFilter + " " + ExportFileConstraint + AdditionalCompanyConstraint + Constraints + Groups
                    + (!string.IsNullOrEmpty(this._GroupBy) ? "GROUP BY " + this._GroupBy + " " : string.Empty)
                    + (!string.IsNullOrEmpty(this._OrderBy) ? "ORDER BY " + this._OrderBy : string.Empty);
			}
			else
			{
				return this.CustomCommandText;
			}
		}

        /// <summary>
        /// Determines whether [is ignore use groups for the specified ID of the data view].
        /// </summary>
        /// <returns>
        /// <c>true</c> if [is ignore use groups for the specified ID of the data view] otherwise, <c>false</c>.
        /// </returns>
        private bool IgnoreUseGroups()
        {
            // These user, role and group views are shared across groups, so the group filter is
            // not applied to them.
            if (this._ID == "DLK_Users" || this._ID == "talvilix_Users")
            {
                return true;
            }
            if (this._ID == "DLK_Roles" || this._ID == "talvilix_Roles")
            {
                return true;
            }
            if (this._ID == "DLK_Groups" || this._ID == "talvilix_Groups")
            {
                return true;
            }
            if (this._ID == "talvilix_UserRoles_All" || this._ID == "talvilix_UserRoles_ByUser" || this._ID == "talvilix_UserRoles_ByRole")
            {
                return true;
            }
            if (this._ID == "talvilix_UserGroups_All" || this._ID == "talvilix_UserGroups_ByUser" || this._ID == "talvilix_UserGroups_ByGroup")
            {
                return true;
            }
            return false;
        }
		#endregion
	}
}
