/*
 * Loads reports from the allowed children of an XML node and keeps only those that pass the role
 * and access-level test, the config test and the company test. Each accepted report has its
 * Category replaced by a numbered label from GetCategory, and the array grows by one element per
 * accepted report in XML order. The category table lives only for one GetData run and is set to
 * null when the loop completes.
 */
using System;
using System.Xml;
using System.Collections;

namespace fenmeVex
{
  public class talvilixReportCollection
  {
    private XmlNode _Xml;
    private talvilixReport[] _Reports;
    private Hashtable _Categories;

    public talvilixReportCollection(XmlNode Xml)
    {
      _Xml = Xml;
    }

    public talvilixReport[] Items
    {
      get { return _Reports; }
    }

    public talvilixReport this[string ID]
    {
      get
      {
        if (_Reports == null) { return null; }
        foreach (talvilixReport c in this._Reports)
          {
            if ((c.ID ?? string.Empty) == (ID ?? string.Empty)) { return c; }
          }

        return null;
      }
    }

    public short Count
    {
      get
      {
        if (_Reports == null) { return 0; }
        return Convert.ToInt16(_Reports.GetLength(0));
      }
    }

    public bool GetData()
    {
      talvilixReport report;

      try
      {
        foreach (XmlNode node in _Xml.ChildNodes)
        {
          if (talvilixUIGeneral.AllowNode(node))
          {
            report = new talvilixReport(node);
            if (!report.GetData()) { return false; }

            if (talvilixUIGeneral.TestRolesAndAccessLevels(report.Roles, report.AccessLevel) && talvilixUIGeneral.TestConfig(report.Config) && talvilixUIGeneral.TestCompanies(report.Companies))
            {
              if (_Reports == null)
              {
                _Reports = new talvilixReport[1];
              }
              else
              {
                Array.Resize(ref _Reports, _Reports.GetLength(0) + 1);
              }

              report.Category = GetCategory(report.Category);

              _Reports[_Reports.GetUpperBound(0)] = report;
            }
          }
        }

        // Clearing the table means a later GetData call numbers the categories from 1 again.
        _Categories = null;
      }
      catch (Exception ex)
      {
        return false;
      }

      return true;
    }

    private string GetCategory(string CategoryXmlText)
    {
      if (_Categories == null)
      {
        _Categories = new Hashtable();
      }

      if (!_Categories.ContainsKey(CategoryXmlText))
      {
        // Numbers follow the order of first appearance among accepted reports, so the categories
        // A, B, A give "1. A", "2. B" and "1. A".
        _Categories.Add(CategoryXmlText, (_Categories.Count + 1) + ". " + CategoryXmlText);
      }

      return _Categories[CategoryXmlText].ToString();
    }
  }
}
