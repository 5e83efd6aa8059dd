/*
 * Describes a lookup search read from an XML node, and builds and runs its SQL. GetData fills the
 * table, key and display fields, search fields, prepopulate flag, data-filter mapping and named
 * constraints. Callers can then add, replace, remove or clear constraints at runtime. PeformSearch
 * combines the current company, every constraint, an optional search-field condition and the
 * user's data filters into one SELECT ordered by the display field. GetDisplayText looks up one
 * display value through talvilixUIGeneral using the table, key and display fields.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Text;
using System.Xml;


namespace fenmeVex
{
  public class talvilixSearch
  {

    #region Declarations

    private XmlNode _Xml;
    /// <summary>
    /// Gives unnamed constraints the keys NoID_0, NoID_1 and so on, and because it only grows,
    /// removing or clearing constraints never reuses a key.
    /// </summary>
    private int _NonIdConstraintCount;

    #endregion

    #region Constructor

    public talvilixSearch(XmlNode Xml)
    {
      this._Xml = Xml;
    }

    #endregion

    #region Properties

    private string _ID;
    public string ID
    {
      get { return this._ID; }
      set { this._ID = value; }
    }

    private string _Title;
    public string Title
    {
      get { return this._Title; }
      set { this._Title = value; }
    }

    private talvilixSearchFieldCollection _SearchFields;
    public talvilixSearchFieldCollection SearchFields
    {
      get { return _SearchFields; }
      set { _SearchFields = value; }
    }

    private string _DataTable;
    public string DataTable
    {
      get { return this._DataTable; }
      set { this._DataTable = value; }
    }

    private string _KeyField;
    public string KeyField
    {
      get { return this._KeyField; }
      set { this._KeyField = value; }
    }

    private string _DisplayField;
    public string DisplayField
    {
      get { return this._DisplayField; }
      set { this._DisplayField = value; }
    }

    /// <summary>
    /// The keys are constraint IDs and the values are SQL conditions, which PeformSearch joins with
    /// AND.
    /// </summary>
    private Hashtable _SqlConstraints;
    public Hashtable SqlConstraints
    {
      get { return _SqlConstraints; }
      set { _SqlConstraints = value; }
    }

    private bool _Prepopulate;
    public bool Prepopulate
    {
      get { return _Prepopulate; }
      set { _Prepopulate = value; }
    }


    /// <summary>
    /// Built by GetHashtableFromString from the DataFilterMapping element with '|' and ';' as
    /// separators. PeformSearch lower-cases each key to find the user's filter list and uses the
    /// value as the column name.
    /// </summary>
    private Hashtable _DataFilterMapping;
    public Hashtable DataFilterMapping
    {
      get { return this._DataFilterMapping; }
      set { this._DataFilterMapping = value; }
    }

    #endregion

    #region Public Methods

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
                this._ID = node.InnerText;
                break;
              case "Title":
                this._Title = talvilixAppVars.ThisApp.TranslateText(node.InnerText);
                break;
              case "DataTable":
                this._DataTable = node.InnerText;
                break;
              case "KeyField":
                this._KeyField = node.InnerText;
                break;
              case "DisplayField":
                this._DisplayField = node.InnerText;
                break;
              case "DataFilterMapping":
                this._DataFilterMapping = talvilixGeneral.GetHashtableFromString(node.InnerText, "|", ";");
                break;
              case "Prepopulate":
                this._Prepopulate = talvilixGeneral.GetBoolean(node.InnerText);
                break;
              // An empty Constraints element adds nothing, and each allowed child adds one entry
              // through SetDefinitionConstraints.
              case "Constraints":
                if (node.HasChildNodes)
                {
                  this.SetDefinitionConstraints(node);
                }
                break;
              case "SearchFields":
                // A search-field collection that fails stops GetData with false at once, so later
                // children are left unread.
                this._SearchFields = new talvilixSearchFieldCollection(node);
                if (!this._SearchFields.GetData())
                {
                  return false;
                }
                break;
            }
          }
        }
      }
      catch (Exception ex)
      {
        return false;
      }

      return true;
    }

    private void SetDefinitionConstraints(XmlNode Xml)
    {
      string id = "";
      string constraint = "";

      foreach (XmlNode node in Xml.ChildNodes)
      {
        if (talvilixUIGeneral.AllowNode(node))
        {
          // Resetting these for each constraint node keeps an ID or text from the previous node
          // from carrying over, and a node without an ID child gets a generated NoID key.
          id = "";
          constraint = "";

          foreach (XmlNode childNode in node.ChildNodes)
          {
            if (talvilixUIGeneral.AllowNode(childNode))
            {
              switch (childNode.Name)
              {
                case "ID":
                  id = childNode.InnerText;
                  break;
                case "Constraint":
                  constraint = childNode.InnerText;
                  break;
              }
            }
          }


          this.AddSqlConstraint(ref id, constraint);
        }
      }
    }

    public void AddSqlConstraint(string SqlConstraint)
    {
      string id = "";
      this.AddSqlConstraint(ref id, SqlConstraint);
    }

    /// <summary>
    /// ConstraintID is passed by ref so that a caller who supplied none gets back the generated
    /// key, for example NoID_0 for the first unnamed constraint, and can later pass it to
    /// RemoveSqlConstraint. An existing key has its condition replaced rather than added a second
    /// time.
    /// </summary>
    public void AddSqlConstraint(ref string ConstraintID, string SqlConstraint)
    {
      if (string.IsNullOrEmpty(ConstraintID))
      {
        ConstraintID = "NoID_" + this._NonIdConstraintCount;
        this._NonIdConstraintCount += 1;
      }

      if (this._SqlConstraints == null)
      {
        this._SqlConstraints = new Hashtable();
      }

      if (!this._SqlConstraints.Contains(ConstraintID))
      {
        this._SqlConstraints.Add(ConstraintID, SqlConstraint);
      }
      else
      {
        this._SqlConstraints[ConstraintID] = SqlConstraint;
      }
    }

    public void RemoveSqlConstraint(string ConstraintID)
    {
      if (this._SqlConstraints == null)
      {
        return;
      }

      this._SqlConstraints.Remove(ConstraintID);
    }

    public void ClearSqlContraints()
    {
      if (this._SqlConstraints == null)
      {
        return;
      }

      this._SqlConstraints.Clear();
    }

    public string GetDisplayText(string Value)
    {
      bool errors = false;
      return this.GetDisplayText(Value, ref errors);
    }

    public string GetDisplayText(string Value, ref bool Errors)
    {
      return talvilixUIGeneral.GetDisplayText(this._DataTable, this._KeyField, this._DisplayField, Value, ref Errors);
    }

    public System.Data.DataSet PeformSearch(string searchField, string searchText)
    {
      bool errors = false;
      return PeformSearch(searchField, searchText, ref errors);
    }

    /// <summary>
    /// For example, with KeyField Code, DisplayField Name, table Items, one constraint C and a
    /// Contains search for ab, the text is SELECT [Code], [Name] FROM Items WHERE csl_Company = n
    /// AND C AND Code LIKE '%ab%' ORDER BY Name.
    /// </summary>
    public System.Data.DataSet PeformSearch(string searchField, string searchText, ref bool errors)
    {
      // Build a Sql clause
      string sql = "SELECT [" + this._KeyField + "], [" + this._DisplayField + "] FROM " + this._DataTable + " " +
        "WHERE csl_Company = " + talvilixAppVars.ThisApp.CurrentUser.CompanyNumber + " ";

      if (this._SqlConstraints != null)
      {
        foreach (DictionaryEntry entry in this._SqlConstraints)
        {
          // Each constraint goes through GetResolvedSystemString before it is appended, and each
          // clause ends with a space so the next AND joins cleanly.
          sql += "AND " + talvilixApplication.GetResolvedSystemString(System.Convert.ToString(entry.Value)) + " ";
        }
      }

      if (!string.IsNullOrEmpty(searchText))
      {
        // searchField has to equal the Field of one of the search fields, because that field's
        // operator decides the form of the condition.
        sql += "AND " + this._SearchFields[searchField].GetSqlConstraint(searchText) + " ";
      }

      if (talvilixAppVars.ThisApp.CurrentUser.DataFilters != null && this._DataFilterMapping != null)
      {
        StringBuilder sb = null;
        foreach (DictionaryEntry entry in this._DataFilterMapping)
        {
          // Mapping keys are lower-cased for the lookup, so DataFilters has to be keyed in lower
          // case, and a key with no entry for the user adds nothing.
          if (talvilixAppVars.ThisApp.CurrentUser.DataFilters.ContainsKey(entry.Key.ToString().ToLower()))
          {
            if (sb == null) { sb = new StringBuilder(); }
            sb.Append("AND (");

            List<string> dataFilters = talvilixAppVars.ThisApp.CurrentUser.DataFilters[entry.Key.ToString().ToLower()];

            foreach (string dataFilter in dataFilters)
            {
              sb.AppendFormat("[{0}] = '{1}'", entry.Value, (dataFilter ?? string.Empty).Replace("'", "''"));
              // OR goes between the values, so the filters N and S on column Region give AND
              // ([Region] = 'N' OR [Region] = 'S').
              if (dataFilters.IndexOf(dataFilter) < (dataFilters.Count - 1))
              {
                sb.Append(" OR ");
              }
            }

            sb.Append(") ");
          }
        }

        if (sb != null)
        {
          sql += sb.ToString();
        }
      }

      sql += "ORDER BY " + this._DisplayField;

      return talvilixWsHelper.GetDataSet(sql, ref errors);
    }
    #endregion
  }
}
