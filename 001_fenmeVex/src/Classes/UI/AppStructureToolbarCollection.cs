/*
 * Finds toolbars in an identified collection. MainToolbar returns the first item flagged as main,
 * and GetPresetToolbar returns the first item of the given preset type. Each returns null when
 * nothing matches.
 */
namespace fenmeVex.Classes.UI
{
    public class AppStructureToolbarCollection<T> : AppStructureIdentObjectCollection<T> where T : cslToolbar, new()
    {
        public T MainToolbar
        {
            get
            {
                foreach (T item in Items)
                {
                    if (item.IsMainToolbar)
                    {
                        return item;
                    }
                }
                return null;
            }
        }

        public T GetPresetToolbar(cslToolbar.PresetTypes PresetType)
        {
            foreach (T item in Items)
            {
                if (item.PresetType == PresetType)
                {
                    return item;
                }
            }
            return null;
        }
    }
}
