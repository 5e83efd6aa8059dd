using System;
using System.Xml;

namespace fenmeVex
{
    /// <summary>
    /// Contains base information about each toolbar button.
    /// </summary>
    public class talvilixToolbarItem : talvilixMenuItemBase
    {
        /// <summary>
        /// Stays Button when no ControlType element is present.
        /// </summary>
        private talvilixEnum.ToolbarControlTypes _ControlType = talvilixEnum.ToolbarControlTypes.Button;
        private bool _NewGroup;

        public talvilixEnum.ToolbarControlTypes ControlType
        {
            get { return _ControlType; }
        }
        public bool NewGroup
        {
            get { return _NewGroup; }
            set { _NewGroup = value; }
        }

        /// <summary>
        /// Requires the XmlNode, this is the Xmlnode that defines the toolbar
        /// and is used to initialize all the required data for this object.
        /// </summary>
        /// <param name="Xml">XmlNode</param>
        public talvilixToolbarItem(XmlNode Xml)
            : base(Xml)
        {
        }

        /// <summary>
        /// Handles only ControlType and NewGroup. Any other name is ignored and still returns true,
        /// so false means a value failed to convert.
        /// </summary>
        protected override bool SetOtherValue(XmlNode ChildNode)
        {
            try
            {
                switch (ChildNode.Name)
                {
                    case "ControlType":
                        // The integer is cast without a range check, so undefined numbers are
                        // kept. An empty or non-numeric value throws and yields false.
                        _ControlType = (talvilixEnum.ToolbarControlTypes)Convert.ToInt32(ChildNode.InnerText);
                        break;
                    case "NewGroup":
                        _NewGroup = talvilixGeneral.GetBoolean(ChildNode.InnerText);
                        break;
                }
            }
            catch (Exception) { return false; }

            return true;
        }
    }
}
