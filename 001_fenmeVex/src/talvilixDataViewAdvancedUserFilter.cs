/*
 * Holds the user-filter settings of an advanced search and supplies the list of users to filter
 * by. GetData reads the filter field and the user table from the XML node that the search passes
 * in. GetUserList then queries that table for the current company and adds a show-all entry at the
 * top.
 */
using System;
using System.Xml;
using System.Data;

namespace fenmeVex
{
    public class talvilixDataViewAdvancedUserFilter : talvilixCloneableObject
    {
        private XmlNode _Xml;
        private talvilixDataViewAdvancedSearch _AdvancedSearch;
        private string _FilterField;
        private string _UserDataTable;

        #region Properties
        public string FilterField
        {
            get
            {
                return _FilterField;
            }
            set
            {
                _FilterField = value;
            }
        }

        public string UserDataTable
        {
            get
            {
                // Null or empty falls back to csl_Users_V, so a missing UserDataTable element
                // still leaves a table to query.
                if (!string.IsNullOrEmpty(_UserDataTable))
                    return _UserDataTable;

                return "csl_Users_V";
            }
            set
            {
                _UserDataTable = value;
            }
        }
        #endregion

        #region " _Constructors "

        public talvilixDataViewAdvancedUserFilter()
        {
        }

        internal talvilixDataViewAdvancedUserFilter(XmlNode Xml, talvilixDataViewAdvancedSearch AdvancedSearchInst)
        {
            _Xml = Xml;
            _AdvancedSearch = AdvancedSearchInst;
        }

        #endregion

        #region " NewGetData "

        /// <summary>
        /// Reads only the children that AllowNode accepts and ignores unknown names; any exception
        /// makes it return false.
        /// </summary>
        public bool GetData()
        {
            try
            {
                foreach (XmlNode xmlNode in _Xml.ChildNodes)
                {
                    if (!talvilixUIGeneral.AllowNode(xmlNode))
                        continue;

                    XmlNode subNode = xmlNode;
                    switch (xmlNode.Name)
                    {
                        case "FilterField":
                            FilterField = subNode.InnerText;
                            break;

                        case "UserDataTable":
                            UserDataTable = subNode.InnerText;
                            break;
                    }
                }
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        #endregion

        #region " GetUserList "

        public DataTable GetUserList()
        {
            bool errs = false;
            return GetUserList(ref errs);
        }

        /// <summary>
        /// Returns Number and FullName for the current user's company, ordered by name. Returns
        /// null when errors is set or no table comes back.
        /// </summary>
        public DataTable GetUserList(ref bool errors)
        {
            DataTable dt = talvilixWsHelper.GetDataTable(string.Format("SELECT Number, FullName " + "FROM {0} " + "WHERE csl_Company = {1} " + "ORDER BY FullName", UserDataTable, talvilixAppVars.ThisApp.CurrentUser.CompanyNumber), ref errors);

            if (errors || dt == null)
                return null;

            // The extra row has Number 0 and the translated {ShowAll} label, and it is inserted at
            // index 0 so it comes first regardless of the ORDER BY.
            DataRow dr = dt.NewRow();
            dr["Number"] = 0;
            dr["FullName"] = talvilixAppVars.ThisApp.TranslateText("{ShowAll}");
            dt.Rows.InsertAt(dr, 0);

            return dt;
        }
        #endregion
    }
}
