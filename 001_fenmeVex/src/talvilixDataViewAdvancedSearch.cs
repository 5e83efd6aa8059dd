/*
 * Loads the advanced-search settings for one data view from an XML node and uses them to read from
 * and write to the database. GetData walks the node's children and builds the user filter and the
 * column collection, each of which parses its own sub-node. SetFieldDataTypes needs those columns
 * and DataViewTable before it can ask the database for each field's type. The layout and tagging
 * methods write rows keyed by the current user's company number, user number and DataViewId, and
 * send their statements as transaction batches. MatchTypes pairs each comparison with a translated
 * label, and GetMatchType maps a label back to its value.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Xml;
using System.Data;

namespace fenmeVex
{
    public class talvilixDataViewAdvancedSearch : talvilixCloneableObject
    {
        /// <summary>
        /// Node that GetData reads; only the internal constructor sets it, so an instance made with
        /// the parameterless constructor has none, and GetData then returns false because the null
        /// dereference is caught.
        /// </summary>
        private XmlNode _Xml;
        private string _DataViewId;						//	for save / restore state
        private string _DataViewTable;					//	for obtaining field data types
        /// <summary>
        /// Filled from the ViewMode element as a number, for example "2" gives
        /// KeyWordAndDocumentSearch.
        /// </summary>
        private ViewModes _ViewMode;
        private bool _AllowTagging;
        /// <summary>
        /// Stays null unless the XML has a UserFilter element, and CanFilterByUser reports exactly
        /// that.
        /// </summary>
        private talvilixDataViewAdvancedUserFilter _UserFilter;
        private talvilixDataViewAdvancedSearchColumnCollection _Cols;

        #region " Public Properties "

        public string DataViewId
        {
            get
            {
                return _DataViewId;
            }
            set
            {
                _DataViewId = value;
            }
        }

        public string DataViewTable
        {
            get
            {
                return _DataViewTable;
            }
            set
            {
                _DataViewTable = value;
            }
        }

        public bool CanFilterByUser
        {
            get
            {
                // The null test picks 0 or 1, which is then turned into false or true.
                return Convert.ToBoolean(_UserFilter == null ? 0 : 1);
            }
        }

        public talvilixDataViewAdvancedUserFilter UserFilter
        {
            get
            {
                return _UserFilter;
            }
            set
            {
                _UserFilter = value;
            }
        }

        public bool AllowTagging
        {
            get
            {
                return _AllowTagging;
            }
            set
            {
                _AllowTagging = value;
            }
        }

        public talvilixDataViewAdvancedSearchColumnCollection Columns
        {
            get
            {
                return _Cols;
            }
            set
            {
                _Cols = value;
            }
        }

        public ViewModes ViewMode
        {
            get
            {
                return _ViewMode;
            }
            set
            {
                _ViewMode = value;
            }
        }

        #endregion

        #region " Public Enumerations "

        /// <summary>
        /// The second group of names are aliases that share values with the first six, so Like_Any
        /// equals Contains and both map to the same key in GetMatchTypes.
        /// </summary>
        public enum MatchTypes : byte
        {
            ExactMatch,
            Contains,
            StartsWith,
            GreaterThan,
            LessThan,
            NotEqualTo,
            // names briteZo uses
            Exact = ExactMatch, Like_Any = Contains, Like_Beginning = StartsWith, GTET = GreaterThan, LTET = LessThan, NotEqual = NotEqualTo
        }

        public enum ViewModes : byte
        {
            JustKeyWordSearch,
            JustDocumentSearch,
            KeyWordAndDocumentSearch,
            /// <summary>
            /// These aliases share values with the three modes above, so KeyWordSearch and
            /// JustKeyWordSearch are the same value.
            /// </summary>
            KeyWordSearch = JustKeyWordSearch, DocumentSearch = JustDocumentSearch, Both = KeyWordAndDocumentSearch
        }

        #endregion

        #region " _Constructors "

        public talvilixDataViewAdvancedSearch()
        {

        }

        /// <summary>
        /// Only this constructor sets the XML node; DataViewId and DataViewTable are set through
        /// their properties.
        /// </summary>
        internal talvilixDataViewAdvancedSearch(XmlNode Xml, string dataViewId, string dataViewTable)
        {
            _Xml = Xml;
            this.DataViewId = dataViewId;
            this.DataViewTable = dataViewTable;
        }

        #endregion

        #region " NewGetData "

        /// <summary>
        /// Reads child elements in document order, ignores names it does not match and lets a
        /// repeated element overwrite the earlier one. It returns false on any exception or as soon
        /// as a nested GetData fails, and keeps whatever it already set.
        /// </summary>
        public bool GetData()
        {
            try
            {
                foreach (XmlNode xmlNode in _Xml.ChildNodes)
                {
                    // Nodes that AllowNode rejects are skipped before their name is looked at.
                    if (!talvilixUIGeneral.AllowNode(xmlNode))
                        continue;

                    XmlNode subNode = xmlNode;
                    switch (xmlNode.Name)
                    {
                        case "ViewMode":
                            // A non-numeric value throws, and the catch below turns that into
                            // false.
                            _ViewMode = (ViewModes)Convert.ToInt32(subNode.InnerText);
                            break;

                        case "AllowTagging":
                            this.AllowTagging = talvilixGeneral.GetBoolean(subNode.InnerText);
                            break;

                        case "UserFilter":
                            // The search passes itself to the filter it owns.
                            _UserFilter = new talvilixDataViewAdvancedUserFilter(subNode, this);
                            if (!_UserFilter.GetData())
                                return false;
                            break;

                        case "Columns":
                            _Cols = new talvilixDataViewAdvancedSearchColumnCollection(subNode);
                            if (!_Cols.GetData())
                                return false;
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

        #region " GetMatchTypes "

        /// <summary>
        /// Builds a new dictionary on each call by looping over the byte values 0 to NotEqualTo
        /// (5), which gives six entries. The aliases add no entries because they share these
        /// values. Each label goes through TranslateText, so the text depends on the running app's
        /// translation.
        /// </summary>
        public static Dictionary<MatchTypes, string> GetMatchTypes()
        {
            MatchTypes mt = MatchTypes.ExactMatch;
            string s = string.Empty;

            Dictionary<MatchTypes, string> collection = new Dictionary<MatchTypes, string>((int)MatchTypes.NotEqualTo);

            for (byte i = 0; i <= (int)MatchTypes.NotEqualTo; i++)
            {
                mt = (MatchTypes)i;

                switch (mt)
                {
                    case MatchTypes.ExactMatch:
                        s = " =   ({Equals})";
                        break;

                    case MatchTypes.Contains:
                        s = " *   ({Contains})";
                        break;

                    case MatchTypes.StartsWith:
                        s = " *-   ({StartsWith})";
                        break;

                    case MatchTypes.GreaterThan:
                        s = " >   ({GreaterThan})";
                        break;

                    case MatchTypes.LessThan:
                        s = " <   ({LessThan})";
                        break;

                    case MatchTypes.NotEqualTo:
                        s = " !=   ({NotEqualTo})";
                        break;
                }

                collection.Add(mt, talvilixAppVars.ThisApp.TranslateText(s));
            }

            return collection;
        }

        #endregion

        #region " GetMatchType "

        /// <summary>
        /// Searches a freshly built GetMatchTypes result by its translated labels and treats null
        /// as an empty string. A description with no match falls back to ExactMatch instead of
        /// failing.
        /// </summary>
        public MatchTypes GetMatchType(string Description)
        {
            foreach (KeyValuePair<MatchTypes, string> pair in GetMatchTypes())
            {
                if ((pair.Value ?? string.Empty) == (Description ?? string.Empty))
                    return pair.Key;
            }

            return MatchTypes.ExactMatch;
        }

        #endregion

        #region " SetFieldDataTypes "

        public void SetFieldDataTypes()
        {
            bool err = false;
            SetFieldDataTypes(ref err);
        }

        /// <summary>
        /// Builds a zero-row query so that only the schema comes back; for columns Name and Age on
        /// table People it gives "SELECT TOP 0 [Name], [Age] FROM People". Each column's DataType
        /// is then set to the .NET type name of the returned column, such as "String" or "Int32".
        /// Columns and DataViewTable must be set first, and when the query reports errors the
        /// columns are left unchanged.
        /// </summary>
        public void SetFieldDataTypes(ref bool Errors)
        {
            StringBuilder sbSel = new StringBuilder("SELECT TOP 0 ");

            for (int i = 0; i < this.Columns.Count; i++)
            {
                sbSel.AppendFormat("[{0}]", this.Columns.Items[i].DataField);
                // A comma goes between fields and a single space follows the last one, so FROM
                // comes right after it.
                sbSel.Append(i < this.Columns.Count - 1 ? ", " : " ");
            }

            sbSel.AppendFormat("FROM {0}", this.DataViewTable);

            DataTable dt = talvilixWsHelper.GetDataTable(sbSel.ToString(), ref Errors);

            if (Errors)
                return;

            foreach (talvilixDataViewAdvancedSearchColumn c in this.Columns.Items)
                c.DataType = dt.Columns[c.DataField].DataType.Name;
        }

        #endregion

        #region " GetLayout / SaveLayout "

        public string GetLayout()
        {
            bool err = false;
            return GetLayout(ref err);
        }

        /// <summary>
        /// Returns the stored grid definition for the current user's company, user number and
        /// DataViewId. NotNull is applied to the scalar result before it is converted to a string.
        /// </summary>
        public string GetLayout(ref bool Errors)
        {
            return Convert.ToString(talvilixGeneral.NotNull(talvilixWsHelper.GetScalarValue(string.Format("SELECT TOP 1 GridDefinition " + "FROM csl_AdvancedSearch " + "WHERE csl_Company = {0} AND UserNumber = {1} AND DataViewID = '{2}'", talvilixAppVars.ThisApp.CurrentUser.CompanyNumber, talvilixAppVars.ThisApp.CurrentUser.UserNumber, SqlEscape(DataViewId)), ref Errors)));
        }

        /// <summary>
        /// Deletes and then inserts in one transaction batch, so any earlier definition for the
        /// same company, user and view is replaced rather than duplicated. Returns the batch
        /// result.
        /// </summary>
        public bool SaveLayout(string GridDefinition)
        {
            string[] SQL = { string.Format("DELETE FROM csl_AdvancedSearch " + "WHERE csl_Company = {0} " + "AND UserNumber = {1} " + "AND DataViewID = '{2}'", talvilixAppVars.ThisApp.CurrentUser.CompanyNumber, talvilixAppVars.ThisApp.CurrentUser.UserNumber, SqlEscape(DataViewId)), string.Format("INSERT INTO csl_AdvancedSearch (" + "csl_Company, UserNumber, DataViewID, GridDefinition) VALUES (" + "{0}, {1}, '{2}', {3})", talvilixAppVars.ThisApp.CurrentUser.CompanyNumber, talvilixAppVars.ThisApp.CurrentUser.UserNumber, SqlEscape(DataViewId), talvilixData.MakeStr(GridDefinition)) };

            return talvilixWsHelper.ExecuteTransactionBatch(SQL);
        }

        #endregion


        #region " TagItems "

        /// <summary>
        /// Toggles each item: if a tag row exists it is deleted, otherwise one is inserted, so
        /// tagging the same id again in a later call removes it. All the statements go in one
        /// transaction batch.
        /// </summary>
        public bool TagItems(string[] ItemIds)
        {
            string[] SQL = new string[ItemIds.Length];
            foreach (string id in ItemIds)
            {
                SQL[Array.IndexOf(ItemIds, id)] = string.Format( "IF EXISTS (" + "SELECT TOP 1 * FROM csl_Tagged " + "WHERE csl_Company = {0} AND UserNumber = {1} "  + "AND DataViewID = '{2}' AND ItemID = '{3}') "  + "DELETE FROM csl_Tagged " + "WHERE csl_Company = {0} AND UserNumber = {1} "  + "AND DataViewID = '{2}' AND ItemID = '{3}' " + "ELSE " + "INSERT INTO csl_Tagged " + "(csl_Company, UserNumber, DataViewID, ItemID) " + "VALUES ({0}, {1}, '{2}', '{3}')", talvilixAppVars.ThisApp.CurrentUser.CompanyNumber, talvilixAppVars.ThisApp.CurrentUser.UserNumber, SqlEscape(_DataViewId), SqlEscape(id));
            }

            return talvilixWsHelper.ExecuteTransactionBatch(SQL);
        }

        #endregion

        /// <summary>
        /// Doubles single quotes so the value can sit inside a quoted SQL literal, for example
        /// O'Neil becomes O''Neil; null stays null.
        /// </summary>
        private static string SqlEscape(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }
    }
}
