// The further talvilixServerApp member TallyProCommon calls.
using System;
using System.Data;
using System.Xml;

namespace fenmeVex
{
    public partial class talvilixServerApp
    {
        /// <summary>
        /// Server side: lays the company's own UI texts (csl_Overrides: Code, and Code_P / Code_A for its plural and
        /// abbreviated forms) over those UpdateUiStrings loaded.
        /// </summary>
        public void UpdateSpecificUiStrings(talvilixData dc)
        {
            bool errors = false;
            DataTable dt = dc.GetDataTable("SELECT Code, Text, Text_P, Text_A FROM csl_Overrides WHERE csl_Company = " + talvilixData.MakeNum(dc.CompanyNumber), ref errors);
            if (errors || dt == null) return;
            XmlDocument doc = new XmlDocument();
            XmlElement strings = doc.CreateElement("UiStrings");
            foreach (DataRow row in dt.Rows)
            {
                string code = Convert.ToString(row["Code"]);
                AddUiString(strings, code, row["Text"]);
                AddUiString(strings, code + "_P", row["Text_P"]);
                AddUiString(strings, code + "_A", row["Text_A"]);
            }
            SetUiStrings(strings);
        }

        private static void AddUiString(XmlElement strings, string code, object text)
        {
            if (string.IsNullOrEmpty(Convert.ToString(text))) return;
            XmlElement item = strings.OwnerDocument.CreateElement("String");
            item.SetAttribute("code", code);
            item.InnerText = Convert.ToString(text);
            strings.AppendChild(item);
        }
    }
}
