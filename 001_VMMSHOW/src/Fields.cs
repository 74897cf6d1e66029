/*
 * Reads field names from C:\AMPS\quameno\xml\MetaData.xml, which is loaded once on first use and
 * cached, and offers a membership test and an autocomplete list, both built from the
 * /QUAMENO/Field/Name elements.
 */
using System;
using System.Xml;

namespace VMMSHOW
{
    public class Fields
    {
        private XmlDocument FieldsDoc;

        private XmlDocument Doc
        {
            get
            {
                // Loaded once per instance; if loading fails, the empty fallback is cached as
                // well, so the file is not retried.
                if (this.FieldsDoc == null)
                {
                    this.FieldsDoc = new XmlDocument();
                    try
                    {
                        this.FieldsDoc.Load("C:\\AMPS\\quameno\\xml\\MetaData.xml");
                    }
                    catch (Exception ex)
                    {
                        Module1.LogQuietly(ex);
                        // No metadata file yet: start with an empty <QUAMENO/> document rather than failing.
                        this.FieldsDoc = new XmlDocument();
                        this.FieldsDoc.LoadXml("<QUAMENO/>");
                    }
                }
                return this.FieldsDoc;
            }
        }

        public bool IsField(string fieldname)
        {
            bool result = false;
            foreach (XmlNode xmlNode in this.Doc.SelectNodes("/QUAMENO/Field/Name"))
            {
                // Exact, case-sensitive match on the element text; a null name is compared as an
                // empty string.
                if (xmlNode.InnerText == (fieldname ?? ""))
                {
                    result = true;
                    break;
                }
            }
            return result;
        }

        public void PopulateDictionary()
        {
            // Cleared first so repeated calls rebuild the list rather than append to it; duplicate
            // names are kept.
            this.ccdFields.Clear();
            foreach (XmlElement xmlElement in this.Doc.SelectNodes("/QUAMENO/Field/Name"))
            {
                this.ccdFields.Add(xmlElement.InnerText);
            }
        }

        public System.Windows.Forms.AutoCompleteStringCollection ccdFields = new System.Windows.Forms.AutoCompleteStringCollection();
    }
}
