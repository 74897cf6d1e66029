// Stand-in for SautinSoft.RtfToHtml, the converter 001's modLyrics uses to turn RTF and DOCX
// lyrics into HTML. RTF is converted by the RtfPipe package; a DOCX (a zip holding
// word/document.xml) gives the text of its paragraphs, one <p> each. The output is a whole HTML
// document, UTF-8, with a bare <body> tag.
using System;
using System.IO;
using System.IO.Compression;
using System.Text;
using System.Xml;
using RtfPipe;

namespace SautinSoft
{
    public class RtfToHtml
    {
        public class HtmlFlowingSaveOptions
        {
            // True puts pictures into the page as data: URIs; false leaves them out.
            public bool EmbedImages { get; set; }
        }

        // The key is taken as the caller passes it; the conversion works the same either way.
        public static void SetLicense(string key)
        {
        }

        public void Convert(Stream input, Stream output, HtmlFlowingSaveOptions options)
        {
            if (input == null) throw new ArgumentNullException("input");
            if (output == null) throw new ArgumentNullException("output");
            bool embed = options != null && options.EmbedImages;

            byte[] data;
            using (MemoryStream ms = new MemoryStream())
            {
                input.CopyTo(ms);
                data = ms.ToArray();
            }

            string body;
            if (data.Length >= 4 && data[0] == (byte)'P' && data[1] == (byte)'K' && data[2] == 3 && data[3] == 4)
                body = DocxToHtml(data);
            else
                body = RtfBodyToHtml(data, embed);

            string html = "<!DOCTYPE html>\r\n<html>\r\n<head>\r\n<meta charset=\"utf-8\">\r\n</head>\r\n<body>\r\n" + body + "\r\n</body>\r\n</html>\r\n";
            byte[] bytes = new UTF8Encoding(false).GetBytes(html);
            output.Write(bytes, 0, bytes.Length);
        }

        private static string RtfBodyToHtml(byte[] data, bool embed)
        {
            // RTF keeps non-ASCII text in escapes, so reading the bytes as UTF-8 loses nothing.
            string rtf = new UTF8Encoding(false).GetString(data);
            RtfHtmlSettings settings = new RtfHtmlSettings();
            if (embed)
                settings.ImageUriGetter = p => "data:" + p.MimeType() + ";base64," + System.Convert.ToBase64String(p.Bytes);
            else
                settings.ImageUriGetter = p => null;
            return Rtf.ToHtml(rtf, settings);
        }

        private const string W = "http://schemas.openxmlformats.org/wordprocessingml/2006/main";

        private static string DocxToHtml(byte[] data)
        {
            XmlDocument doc = new XmlDocument();
            using (ZipArchive zip = new ZipArchive(new MemoryStream(data, false), ZipArchiveMode.Read))
            {
                ZipArchiveEntry entry = zip.GetEntry("word/document.xml");
                if (entry == null) throw new InvalidDataException("Not a Word document: word/document.xml is missing.");
                using (Stream s = entry.Open())
                    doc.Load(s);
            }

            XmlNamespaceManager ns = new XmlNamespaceManager(doc.NameTable);
            ns.AddNamespace("w", W);
            StringBuilder html = new StringBuilder();
            foreach (XmlElement p in doc.SelectNodes("//w:body//w:p", ns))
            {
                StringBuilder text = new StringBuilder();
                foreach (XmlNode n in p.SelectNodes("w:r/w:t|w:r/w:tab|w:r/w:br|w:r/w:cr|w:hyperlink/w:r/w:t", ns))
                {
                    if (n.LocalName == "t") text.Append(Encode(n.InnerText));
                    else if (n.LocalName == "tab") text.Append("&#9;");
                    else text.Append("<br>");
                }
                bool rtl = p.SelectSingleNode("w:pPr/w:bidi", ns) != null;
                html.Append(rtl ? "<p dir=\"rtl\">" : "<p>").Append(text.Length == 0 ? "&nbsp;" : text.ToString()).Append("</p>\r\n");
            }
            return html.ToString();
        }

        private static string Encode(string s)
        {
            return s.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("\"", "&quot;");
        }
    }
}
