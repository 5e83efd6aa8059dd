/*
 * Defines the child band of a data view: a view of type ChildBand whose filter bar is turned off.
 * It reads a "Mappings" element into a table that maps base field names to child field names. The
 * parent view's standard query uses this table to relate its first and second result tables.
 */
using System;
using System.Collections;
using System.Xml;

namespace fenmeVex
{
    public class talvilixDataViewChildBand : talvilixDataViewBase
    {
        /// <summary>
        /// Keys are base-table column names and values are child-table column names. The table
        /// stays null until a mapping node is read.
        /// </summary>
        private Hashtable _Mappings;

        public Hashtable ColumnMappings
        {
            get { return _Mappings; }
            set { _Mappings = value; }
        }

        public talvilixDataViewChildBand()
        {
            Type = DataViewTypes.ChildBand;
            ShowFilterBar = false;
        }

        internal talvilixDataViewChildBand(XmlNode Xml) : base(Xml)
        {
            Type = DataViewTypes.ChildBand;
            ShowFilterBar = false;
        }

        protected override bool SetOtherValue(XmlNode ChildNode)
        {
            try
            {
                switch (ChildNode.Name)
                {
                    case "Mappings":
                        if (ChildNode.HasChildNodes)
                            SetColumnMappings(ChildNode);
                        break;
                }
            }
            catch (Exception ex)
            {
                return false;
            }

            return true;
        }

        private void SetColumnMappings(XmlNode Xml)
        {
            string BaseField = "";
            string ChildField = "";

            foreach (XmlNode Mapping in Xml.ChildNodes)
            {
                // Each allowed mapping node must have BaseField and ChildField children. If one is
                // missing, reading InnerText throws, and SetOtherValue returns false.
                if (talvilixUIGeneral.AllowNode(Mapping))
                {
                    BaseField = Mapping.SelectSingleNode("BaseField").InnerText;
                    ChildField = Mapping.SelectSingleNode("ChildField").InnerText;
                    if (_Mappings == null) _Mappings = new Hashtable();
                    // A repeated BaseField overwrites the earlier entry, so if two mappings share
                    // BaseField "Id", the later ChildField wins.
                    if (_Mappings.ContainsKey(BaseField))
                        _Mappings[BaseField] = ChildField;
                    else
                        _Mappings.Add(BaseField, ChildField);
                }
            }
        }
    }
}
