/*
 * Holds the data form controls loaded from configuration and finds them by DataField. The indexer
 * returns the stored control itself, while GetItemCopy returns the result of the control's Clone()
 * cast to T.
 */
using fenmeVex.Abstractions.UI;

namespace fenmeVex.Classes.UI
{
    public class AppStructureDataFormControlCollection<T> : AppStructureObjectCollection<T>
         where T : cslDataFormControl, new()
    {
        /// <summary>
        /// Gets a control
        /// </summary>
        public override T this[string dataField]
        {
            get
            {
                foreach (T control in this.Items)
                {
                    // Null and empty field names count as equal, so a null key matches a control
                    // whose DataField is null or empty. With duplicates the first control in Items
                    // wins, and no match gives null.
                    if ((control.DataField ?? string.Empty) == (dataField ?? string.Empty))
                    {
                        return control;
                    }
                }
                return null;
            }
        }

        /// <summary>
        /// Gets a control
        /// </summary>
        public override T GetItemCopy(string dataField)
        {
            
            foreach (T control in this.Items)
            {
                if ((control.DataField ?? string.Empty) == (dataField ?? string.Empty))
                {
                    return control.Clone() as T;
                }
            }
            return null;
        }
    }
}
