/*
 * Holds advanced search columns and looks one up by DisplayName rather than by an ID or data
 * field. The indexer hands back the stored column, while GetItemCopy returns its Clone() result
 * cast to T. Both give null when no column matches, and GetItemCopy also gives null when the clone
 * is not a T.
 */
using fenmeVex.Abstractions.UI;

namespace fenmeVex.Classes.UI
{
    public class AppStructureDataViewAdvancedSearchColumnObjectCollection<T> : AppStructureObjectCollection<T>
        where T : cslDataViewAdvancedSearchColumn, new()
    {
        /// <summary>
        /// Gets a search column
        /// </summary>
        public override T this[string displayName]
        {
            get
            {
                foreach (T column in this.Items)
                {
                    // Both sides fall back to an empty string, so null and "" match each other.
                    // The first matching column in list order is returned.
                    if ((column.DisplayName ?? string.Empty) == (displayName ?? string.Empty))
                    {
                        return column;
                    }
                }
                return null;
            }
        }

        /// <summary>
        /// Gets a copy of a search column
        /// </summary>
        public override T GetItemCopy(string displayName)
        {

            foreach (T column in this.Items)
            {
                if ((column.DisplayName ?? string.Empty) == (displayName ?? string.Empty))
                {
                    return column.Clone() as T;
                }
            }
            return null;
        }


    }
}
