/*
 * Looks up search fields by their Field name and returns the first match, or null.
 */
namespace fenmeVex.Classes.UI
{
    public class AppStructureSearchFieldObjectCollection<T> : AppStructureObjectCollection<T> where T : cslSearchField, new()
    {
        public override T this[string field]
        {
            get
            {
                foreach (T item in Items)
                {
                    // Null and empty are treated alike, so a null key finds the first item whose
                    // Field is null or empty. The comparison is case-sensitive.
                    if ((item.Field ?? string.Empty) == (field ?? string.Empty))
                    {
                        return item;
                    }
                }
                return null;
            }
        }

        public override T GetItemCopy(string field)
        {
            foreach (T item in Items)
            {
                if ((item.Field ?? string.Empty) == (field ?? string.Empty))
                {
                    // Returns the result of Clone() cast to T, which is null if that result is not
                    // a T.
                    return item.Clone() as T;
                }
            }
            return null;
        }
    }
}
