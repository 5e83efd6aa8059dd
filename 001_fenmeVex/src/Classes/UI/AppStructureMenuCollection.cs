/*
 * Menu collection keyed by ID that also picks out the main menu. That is the first menu in Items
 * whose IsMainMenu is true, or null when there is none.
 */
using fenmeVex.Abstractions.UI;

namespace fenmeVex.Classes.UI
{
    public class AppStructureMenuCollection<T> : AppStructureIdentObjectCollection<T>
        where T : cslMenu, new()
    {
        public T MainMenu
        {
            get
            {
                foreach (T item in this.Items)
                {
                    if (item.IsMainMenu)
                    {
                        return item;
                    }
                }
                return null;
            }
        }
    }
}
