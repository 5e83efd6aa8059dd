/*
 * Holds data view columns keyed by DataField and offers three lookups that share one matching
 * rule. The indexer returns the stored column, GetItemCopy returns a clone of it, and GetContains
 * only reports whether a match exists.
 */
using fenmeVex.Abstractions.UI;

namespace fenmeVex.Classes.UI
{
    public class AppStructureDataViewColumnCollection<T> : AppStructureObjectCollection<T>
         where T : cslDataViewColumn, new()
    {
        /// <summary>
        /// Gets a column
        /// </summary>
        public override T this[string dataField]
        {
            get
            {
                foreach (T column in this.Items)
                {
                    // A null key matches a column whose DataField is null or empty. If two columns
                    // share a field, the one earlier in Items is found.
                    if ((column.DataField ?? string.Empty) == (dataField ?? string.Empty))
                    {
                        return column;
                    }
                }
                return null;
            }
        }

        /// <summary>
        /// Gets a copy of a column
        /// </summary>
        public override T GetItemCopy(string dataField)
        {
            
            foreach (T column in this.Items)
            {
                if ((column.DataField ?? string.Empty) == (dataField ?? string.Empty))
                {
                    return column.Clone() as T;
                }
            }
            return null;
        }

        public bool GetContains(string DataField)
        {
            // Only this lookup guards against a null Items list, and it answers false for it.
            if (this.Items == null)
            {
                return false;
            }

            foreach (T column in this.Items)
            {
                if ((column.DataField ?? string.Empty) == (DataField ?? string.Empty))
                {
                    return true;
                }
            }
            return false;
        }
    }
}
