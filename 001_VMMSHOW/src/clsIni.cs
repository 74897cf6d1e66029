using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace VMMSHOW
{
    /// <summary>
    /// Settings live in memory under "Section/Key" keys; nothing reaches disk until Flush is
    /// called.
    /// </summary>
    public class clsIni
    {
        /// <summary>
        /// The constructor does not read the file; call Load for that.
        /// </summary>
        public clsIni(string Filename)
        {
            this.strFilename = Filename;
        }

        public string FileName
        {
            get
            {
                return this.strFilename;
            }
        }

        public string GetString(string Section, string Key, string Default)
        {
            string result = "";
            result = Default;
            if (this.sdSettings.ContainsKey(Section + "/" + Key))
            {
                result = this.sdSettings[Section + "/" + Key];
            }
            return result;
        }

        public int GetInteger(string Section, string Key, int Default)
        {
            int result = 0;
            result = Default;
            string text = "0";
            if (this.sdSettings.ContainsKey(Section + "/" + Key))
            {
                text = this.sdSettings[Section + "/" + Key];
                try
                {
                    // A value that cannot be converted falls back to Default instead of throwing.
                    result = Conversions.ToInteger(text);
                }
                catch (Exception ex)
                {
                    result = Default;
                }
            }
            return result;
        }

        public bool GetBoolean(string Section, string Key, bool Default)
        {
            bool result = false;
            result = Default;
            string text = "";
            if (this.sdSettings.ContainsKey(Section + "/" + Key))
            {
                text = this.sdSettings[Section + "/" + Key];
                try
                {
                    // This accepts "True"/"False", which WriteBoolean writes, and numeric text,
                    // where any nonzero value is true.
                    result = Conversions.ToBoolean(text);
                }
                catch (Exception ex)
                {
                    result = Default;
                }
            }
            return result;
        }

        public void WriteString(string Section, string Key, string Value)
        {
            if (this.sdSettings.ContainsKey(Section + "/" + Key))
            {
                this.sdSettings[Section + "/" + Key] = Value;
                return;
            }
            // Write methods create the key or overwrite it, in memory only. Load also goes through
            // WriteString, so a later duplicate key in the file wins.
            this.sdSettings.Add(Section + "/" + Key, Value);
        }

        public void WriteInteger(string Section, string Key, int Value)
        {
            if (this.sdSettings.ContainsKey(Section + "/" + Key))
            {
                this.sdSettings[Section + "/" + Key] = Value.ToString();
                return;
            }
            this.sdSettings.Add(Section + "/" + Key, Value.ToString());
        }

        public void WriteBoolean(string Section, string Key, bool Value)
        {
            if (this.sdSettings.ContainsKey(Section + "/" + Key))
            {
                this.sdSettings[Section + "/" + Key] = Value.ToString();
                return;
            }
            this.sdSettings.Add(Section + "/" + Key, Value.ToString());
        }

        /// <summary>
        /// This writes to a ".tmp" file and swaps it into place, so a failed write leaves the
        /// previous file intact. Errors are logged, never thrown.
        /// </summary>
        public void Flush()
        {
            string str = "";
            string str2 = "";
            int num = 0;
            string str3 = "";
            string key = "";
            string name = this.strFilename + ".tmp";
            try
            {
                // Concurrent Flush calls on the same instance are serialized.
                lock (this)
                {
                    using (StreamWriter sw = new StreamWriter(name, false, Encoding.UTF8))
                    {
                        foreach (KeyValuePair<string, string> item in this.sdSettings)
                        {
                            string[] parts = item.Key.Split(new char[]{'/'});
                            str = parts[0];
                            str3 = parts[1];
                            key = item.Value;
                            // A [section] header is written whenever the section part changes from
                            // the previous entry, with a blank line before every header except the
                            // first.
                            if ((str ?? "") != (str2 ?? ""))
                            {
                                if (num > 0)
                                {
                                    sw.WriteLine();
                                }
                                num = checked (num + 1);
                                str2 = str;
                                sw.WriteLine("[" + str + "]");
                            }
                            sw.WriteLine(str3 + "=" + key);
                        }
                    }
                    // File.Replace needs an existing destination, so the first save uses Move
                    // instead.
                    if (System.IO.File.Exists(this.strFilename))
                    {
                        System.IO.File.Replace(name, this.strFilename, null);
                    }
                    else
                    {
                        System.IO.File.Move(name, this.strFilename);
                    }
                }
            }
            catch (Exception ex)
            {
                Module1.LogQuietly(ex);
            }
        }

        /// <summary>
        /// A missing file leaves the settings unchanged. Entries are merged into the current
        /// dictionary rather than replacing it.
        /// </summary>
        public void Load()
        {
            if (!Microsoft.VisualBasic.FileIO.FileSystem.FileExists(this.strFilename))
            {
                return;
            }
            try
            {
                using (StreamReader streamReader = Microsoft.VisualBasic.FileIO.FileSystem.OpenTextFileReader(this.strFilename))
                {
                    string text = null;
                    int num = 0;
                    string sectionName = "";
                    string key = "";
                    string value = "";
                    int num2 = 0;
                    while (streamReader.Peek() != -1)
                    {
                        text = streamReader.ReadLine();
                        // Lines that come before any header are stored under the empty section "".
                        if (text.StartsWith("["))
                        {
                            sectionName = this.DoCleanSectionName(text);
                            num = checked(num + 1);
                        }
                        else if (!string.IsNullOrEmpty(text))
                        {
                            num = checked(num + 1);
                            // The line is split at the first "=", so "Mode=a=b" gives key "Mode"
                            // and value "a=b". A line without "=" is ignored, and nothing is
                            // trimmed.
                            num2 = text.IndexOf("=");
                            if (num2 > -1)
                            {
                                key = text.Substring(0, num2);
                                value = text.Substring(checked(num2 + 1));
                                this.WriteString(sectionName, key, value);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Module1.LogQuietly(ex);
            }
        }

        private string DoCleanSectionName(string sInput)
        {
            // This strips the leading character and one trailing "]" if present, so "[Display]"
            // becomes "Display"; surrounding spaces are kept.
            string result = sInput.Substring(1);
            if (result.EndsWith("]"))
            {
                result = result.Substring(0, checked(result.Length - 1));
            }
            return result;
        }

        public SortedDictionary<string, string> sdSettings = new SortedDictionary<string, string>();
        private string strFilename;
    }
}
