/*
 * Loads one report view's definition from the csl_ReportViews table by Id and runs its stored
 * command text. GetData reads a row for company 0 or the current user's company, fills the fields
 * and sets RecordFound. It returns false only when the query reports errors, and returns true with
 * RecordFound false when no row matches. GetDataSet needs CommandText, which GetData or a caller
 * sets, and substitutes company, user and caller parameters into it before sending it through
 * talvilixWsHelper.
 */
using System;
using System.Collections;
using System.Data;

namespace fenmeVex
{
  public class talvilixReportView
  {
    #region Constructor

    public talvilixReportView()
    { }

    public talvilixReportView(string Id)
    {
      this._Id = Id;
    }

    #endregion

    #region Properties

    private string _Id;
    public string Id
    {
      get { return _Id; }
      set { _Id = value; }
    }

    private string _Name;
    public string Name
    {
      get { return _Name; }
      set { _Name = value; }
    }

    private string _Description;
    public string Description
    {
      get { return _Description; }
      set { _Description = value; }
    }

    private bool _Landscape;
    public bool PrintLandscape
    {
      get { return _Landscape; }
      set { _Landscape = value; }
    }

    private string _CommandText;
    public string CommandText
    {
      get { return _CommandText; }
      set { _CommandText = value; }
    }

    private bool _RecordFound;
    public bool RecordFound
    {
      get { return _RecordFound; }
    }

    private string _ParamId;
    public string ParamDefinitionId
    {
      get { return _ParamId; }
      set { _ParamId = value; }
    }
    #endregion

    #region Public Methods

    public bool GetData()
    {
      bool errors = false;

      // Single quotes in the Id are doubled so the value fits inside the SQL string literal.
      // Company 0 rows are considered alongside the user's own company.
      System.Data.DataSet dstData = talvilixWsHelper.GetDataSet(
        "SELECT TOP 1 Name, Description, Landscape, CommandText, ParamDataFormID " +
        "FROM csl_ReportViews " +
        "WHERE csl_Company IN (0, " + talvilixAppVars.ThisApp.CurrentUser.CompanyNumber + ") " +
        "AND ID = '" + (this._Id ?? string.Empty).Replace("'", "''") + "'"
        , ref errors);

      if (errors) { return false; }

      if (dstData.Tables[0].Rows.Count > 0)
      {
        this._RecordFound = true;

        DataRow drData = dstData.Tables[0].Rows[0];

        string theValue = string.Empty;
        foreach (DataColumn col in dstData.Tables[0].Columns)
        {
          // Each column is handled by its name, and a column that the switch does not list is
          // ignored.
          theValue = System.Convert.ToString(talvilixGeneral.NotNull(drData[col.ColumnName]));

          switch (col.ColumnName)
          {
            case "Name":
              this._Name = talvilixAppVars.ThisApp.TranslateText(theValue);
              break;
            case "Description":
              this._Description = talvilixAppVars.ThisApp.TranslateText(theValue);
              break;
            case "Landscape":
              this._Landscape = talvilixGeneral.GetBoolean(theValue);
              break;
            case "CommandText":
              this._CommandText = theValue;
              break;
            case "ParamDataFormID":
              this._ParamId = theValue;
              break;
          }
        }

        return true;
      }
      else
      {
        this._RecordFound = false;
        return true;
      }
    }

    public DataSet GetDataSet(Hashtable parameters)
    {
      bool errors = false;
      return this.GetDataSet(parameters, ref errors);
    }

    public DataSet GetDataSet(Hashtable parameters, ref bool errors)
    {
      // @Company and @Userid are replaced before the caller's parameters, so a parameter named
      // Company finds no placeholder left to fill.
      string sqlText = this.CommandText.Replace("@Company", talvilixAppVars.ThisApp.CurrentUser.CompanyNumber).
        Replace("@Userid", talvilixAppVars.ThisApp.CurrentUser.UserNumber);

      if (parameters != null)
      {
        foreach (DictionaryEntry item in parameters)
        {
          // Each key K replaces every "@K" in the command with its value, quotes doubled. No
          // surrounding quotes are added, so the stored command text supplies them where a string
          // is needed.
          sqlText = sqlText.Replace("@" + item.Key.ToString(), item.Value.ToString().Replace("'", "''"));
        }
      }

      return talvilixWsHelper.GetDataSet(sqlText, ref errors);
    }

    #endregion
  }
}
