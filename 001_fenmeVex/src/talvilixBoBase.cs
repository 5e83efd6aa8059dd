/*
 * Base for business objects that carry a talvilixData connection and a RecordFound flag and
 * serialise themselves to XML through talvilixGeneral; XmlIgnore keeps the connection out of that
 * XML.
 */
using System.Web.UI;
using System.Xml.Serialization;

namespace fenmeVex
{
    public class talvilixBoBase
    {
        private talvilixData _dc;
        private bool _RecordFound;

        [XmlIgnore]
        public talvilixData dc
        {
            get { return _dc; }
            set { _dc = value; }
        }

        public bool RecordFound
        {
            get { return _RecordFound; }
            set { _RecordFound = value; }
        }

        public talvilixBoBase() { }

        public talvilixBoBase(talvilixData dc)
        {
            _dc = dc;
        }

        [System.Diagnostics.DebuggerHidden]
        public string ToXml()
        {
            return talvilixGeneral.SerialiseToXml(this);
        }
    }
}
