/*
 * Keeps a view's columns in an array that grows by one for each added column. GetData builds the
 * array from XML, dropping columns that fail role, config or company tests. Lookups by DataField
 * treat null and empty as equal and return the first match.
 */
using System;
using System.Xml;

namespace fenmeVex
{
    public class talvilixDataViewColumnCollection : talvilixCloneableObject
    {
        #region Private Properties
        private XmlNode _Xml;
        private talvilixDataViewColumn[] _Columns;
        #endregion

        #region public Properties
        public talvilixDataViewColumn[] Items
        {
            set { _Columns = value; }
            get { return _Columns; }
        }

        /// <summary>
        /// Returns the first column whose DataField matches, or null. A null argument matches
        /// columns whose DataField is null or "".
        /// </summary>
        public talvilixDataViewColumn this[string DataField]
        {
            get
            {
                if (_Columns != null)
                    foreach (talvilixDataViewColumn C in _Columns)
                        if ((C.DataField ?? string.Empty) == (DataField ?? string.Empty)) return C;
                return null;
            }
        }

        /// <summary>
        /// Returns null when no columns are loaded. An index outside the array throws
        /// IndexOutOfRangeException.
        /// </summary>
        public talvilixDataViewColumn this[int index]
        {
            get
            {
                if (_Columns == null) return null;
                return _Columns[index];
            }
        }

        /// <summary>
        /// Returned as a short, so Convert.ToInt16 throws OverflowException above 32767 columns.
        /// </summary>
        public short Count
        {
            get
            {
                if (_Columns == null) return 0;
                else return Convert.ToInt16(_Columns.GetLength(0));
            }
        }

        public bool get_Contains(string DataField)
        {
            if (_Columns == null) return false;
            foreach (talvilixDataViewColumn C in _Columns)
                if ((C.DataField ?? string.Empty) == (DataField ?? string.Empty)) return true;
            return false;
        }
        // The name TallyProWin calls it by.
        public bool GetContains(string DataField) { return get_Contains(DataField); }
        #endregion

        #region constructors
        public talvilixDataViewColumnCollection()
        {
        }

        public talvilixDataViewColumnCollection(XmlNode Xml)
        {
            _Xml = Xml;
        }
        #endregion

        #region public methodsp
        /// <summary>
        /// Needs the XML constructor. With _Xml null, the first access throws, and the catch
        /// returns false.
        /// </summary>
        public bool GetData()
        {
            talvilixDataViewColumn column = null;
            int ColIndex = 0;

            try
            {
                if (!_Xml.HasChildNodes) return true;

                foreach (XmlNode ChildNode in _Xml.ChildNodes)
                {
                    // ignore over nodes
                    if (!talvilixUIGeneral.AllowNode(ChildNode)) continue;

                    // ColIndex counts only columns that were added, so the flag is true when that
                    // count equals the index of the last XML child node.
                    column = new talvilixDataViewColumn(ChildNode, Convert.ToBoolean(ColIndex == (_Xml.ChildNodes.Count - 1) ? 1 : 0));

                    // A column whose own load fails stops the whole load with false. Columns added
                    // before it stay in the array.
                    if (!column.GetData()) return false;
                    // Columns that fail these tests are skipped without error and do not advance
                    // ColIndex.
                    if (!talvilixUIGeneral.TestRolesAndAccessLevels(column.Roles, column.AccessLevel)) continue;
                    if (!talvilixUIGeneral.TestConfig(column.Config)) continue;
                    if (!talvilixUIGeneral.TestCompanies(column.Companies)) continue;

                    if (_Columns == null)
                        _Columns = new talvilixDataViewColumn[1] { column };
                    else
                    {
                        Array.Resize<talvilixDataViewColumn>(ref _Columns, _Columns.GetLength(0) + 1);
                        _Columns[_Columns.GetUpperBound(0)] = column;
                    }
                    ColIndex++;
                }
            }
            catch (Exception ex)
            {
                return false;
            }
            return true;
        }

        public void Add(talvilixDataViewColumn column)
        {
            if (_Columns == null)
                _Columns = new talvilixDataViewColumn[1] { column };
            else
            {
                Array.Resize(ref _Columns, _Columns.Length + 1);
                _Columns[_Columns.GetUpperBound(0)] = column;
            }
        }

        /// <summary>
        /// Builds a new array with the two columns exchanged by DataField; for example, [A, B, C]
        /// with Swap(A, C) gives [C, B, A]. Every column whose DataField matches columnA is
        /// replaced by columnB, and the reverse. Both arguments must be non-null.
        /// </summary>
        public void Swap(talvilixDataViewColumn columnA, talvilixDataViewColumn columnB)
        {
            talvilixDataViewColumn[] columns = new talvilixDataViewColumn[Count];
            int index = 0;
            foreach (talvilixDataViewColumn c in Items)
            {
                if ((c.DataField ?? string.Empty) == (columnA.DataField ?? string.Empty))
                    columns[index] = columnB;
                else if ((c.DataField ?? string.Empty) == (columnB.DataField ?? string.Empty))
                    columns[index] = columnA;
                else
                    columns[index] = c;
                index++;
            }
            Items = columns;
        }
        #endregion
    }
}
