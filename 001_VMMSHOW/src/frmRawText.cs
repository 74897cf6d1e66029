using System;
using System.IO;
using System.Text;
using System.Xml;

namespace VMMSHOW
{
    /// <summary>
    /// Shows the last song XML the transmitter sent (double-click on its status line).
    /// </summary>
    public partial class frmRawText
    {
        public frmRawText() : base()
        {
            InitializeComponent();
            this.Load += (s, e) => Module1.FitToScreenDpi(this);
        }

        /// <summary>
        /// Re-lays the XML in txtRaw one element a line, indented. Text that isn't XML (or is
        /// empty) is left as it is.
        /// </summary>
        public void DoFormatDisplay()
        {
            try
            {
                XmlDocument xmlDoc = new XmlDocument();
                xmlDoc.LoadXml(txtRaw.Text);
                StringBuilder sb = new StringBuilder();
                XmlWriterSettings settings = new XmlWriterSettings { Indent = true, OmitXmlDeclaration = true, NewLineChars = "\r\n" };
                using (XmlWriter w = XmlWriter.Create(new StringWriter(sb), settings))
                {
                    xmlDoc.Save(w);
                }
                txtRaw.Text = sb.ToString();
            }
            catch (XmlException)
            {
            }
            txtRaw.SelectionStart = 0;
            txtRaw.SelectionLength = 0;
        }
    }
}
