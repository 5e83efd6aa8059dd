/*
 * Holds data view group filters and finds one by its ID string. Lookups walk Items in order and
 * return the first filter whose ID equals the key, either the stored instance or its clone. They
 * return null when none matches.
 */
using fenmeVex.Abstractions.UI;

namespace fenmeVex.Classes.UI
{
    public class AppStructureDataViewGroupFilterCollection<T> : AppStructureObjectCollection<T>
         where T : cslDataViewGroupFilter, new()
    {
        /// <summary>
        /// Gets a group filter
        /// </summary>
        public override T this[string id]
        {
            get
            {
                foreach (T column in this.Items)
                {
                    // Null and empty IDs are compared as the same empty string.
                    if ((column.ID ?? string.Empty) == (id ?? string.Empty))
                    {
                        return column;
                    }
                }
                return null;
            }
        }

        /// <summary>
        /// Gets a copy of a group filter
        /// </summary>
        public override T GetItemCopy(string id)
        {
            
            foreach (T column in this.Items)
            {
                if ((column.ID ?? string.Empty) == (id ?? string.Empty))
                {
                    return column.Clone() as T;
                }
            }
            return null;
        }
    }
}
