/*
 * Base for structure objects that carry a string ID, which the ID-keyed collections use to look
 * items up.
 */
using fenmeVex.Abstractions.UI;
using Tools;

namespace fenmeVex.Classes.UI
{
    public abstract class AppStructureIdentObject : AppStructureObject, IAppStructureIdentObject
    {
        private string id;
        public string ID
        {
            get
            {
                return this.id;
            }
            set
            {
                this.id = value;
            }
        }
    }
}
