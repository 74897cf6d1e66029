/*
 * Reads field definitions from a fixed MetaData.xml and turns them into iGrid drop-down lists.
 * Each /QUAMENO/Field element has a Name and any number of Value children. The document is loaded
 * on first use through Doc and kept for the life of the instance, so later edits to the file are
 * not seen.
 */
using TenTec.Windows.iGridLib;
using System.Xml;

namespace quamenoEdit
{
    public class Fields
    {

        private XmlDocument FieldsDoc;
        private XmlDocument Doc
        {
            get
            {
                if (FieldsDoc == null)
                {
                    FieldsDoc = new XmlDocument();
                    FieldsDoc.Load(@"C:\AMPS\quameno\xml\MetaData.xml");
                }
                return FieldsDoc;
            }
        }

        /// <summary>
        /// True when some Field has a Name whose text equals fieldname exactly.
        /// </summary>
        public bool IsField(string fieldname)
        {
            XmlNode elem = Doc.SelectSingleNode("/QUAMENO/Field/Name[.=\"" + fieldname + "\"]");
            return elem != null;
        }

        private iGDropDownList FieldList;

        public iGDropDownList FieldsDrop
        {
            get
            {
                // Built once and cached, so every call returns the same list object.
                if (FieldList == null)
                {
                    FieldList = new iGDropDownList();
                    foreach (XmlElement e in Doc.SelectNodes("/QUAMENO/Field/Name"))
                    {
                        FieldList.Items.Add(e.InnerText);
                    }
                }
                return FieldList;
            }
        }

        /// <summary>
        /// Unlike FieldsDrop, builds a fresh list on each call from the Value elements beside the
        /// matching Name. An unknown name gives an empty list.
        /// </summary>
        public iGDropDownList get_FieldValues(string FieldName)
        {
            iGDropDownList FieldList = new iGDropDownList();
            XmlElement elem = (XmlElement)Doc.SelectSingleNode("/QUAMENO/Field/Name[.=\"" + FieldName + "\"]");
            if (elem != null)
            {
                foreach (XmlElement e in elem.ParentNode.SelectNodes("Value"))
                {
                    FieldList.Items.Add(e.InnerText);
                }
            }
            return FieldList;
        }
    }
}
