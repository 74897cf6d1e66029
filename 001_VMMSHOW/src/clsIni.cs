/*
 * Keeps INI-style settings in memory in a sorted dictionary keyed "Section/Key". Load merges the
 * file's entries into the dictionary, the Get methods read values with a caller-supplied default,
 * and the Write methods change memory only. Flush rewrites the whole file from the dictionary, so
 * nothing reaches disk until it is called. Load never removes entries that are already held.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace VMMSHOW
{
    public class clsIni
    {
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

        /// <summary>
        /// Lookups are case-sensitive on the combined key; a missing entry returns Default
        /// unchanged, e.g. GetString("Display","DisplayLanguage","ENG") gives "ENG" when the key is
        /// absent.
        /// </summary>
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
            string sValue = "0";
            if (this.sdSettings.ContainsKey(Section + "/" + Key))
            {
                sValue = this.sdSettings[Section + "/" + Key];
                try
                {
                    // Uses Visual Basic conversion rules; text that cannot be converted, such as
                    // "abc", falls back to Default instead of throwing.
                    result = Conversions.ToInteger(sValue);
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
            string sValue = "";
            if (this.sdSettings.ContainsKey(Section + "/" + Key))
            {
                sValue = this.sdSettings[Section + "/" + Key];
                try
                {
                    // Accepts "True" or "False" in any case and numeric text, where non-zero is
                    // true; anything else yields Default.
                    result = Conversions.ToBoolean(sValue);
                }
                catch (Exception ex)
                {
                    result = Default;
                }
            }
            return result;
        }

        /// <summary>
        /// Adds or overwrites the entry in memory only; the value stays unsaved until Flush.
        /// </summary>
        public void WriteString(string Section, string Key, string Value)
        {
            if (this.sdSettings.ContainsKey(Section + "/" + Key))
            {
                this.sdSettings[Section + "/" + Key] = Value;
                return;
            }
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

        /// <summary>
        /// Stores "True" or "False", which GetBoolean reads back.
        /// </summary>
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
        /// Writes to a temporary file first and then swaps it in, so a failure while writing leaves
        /// the existing file intact; errors are logged, not thrown.
        /// </summary>
        public void Flush()
        {
            string sSection = "";
            string sLastSection = "";
            int iSections = 0;
            string sKey = "";
            string sValue = "";
            string sTmpFile = this.strFilename + ".tmp";
            try
            {
                // Only Flush takes this lock; it serializes Flush calls on the same instance.
                lock (this)
                {
                    using (StreamWriter sw = new StreamWriter(sTmpFile, false, Encoding.UTF8))
                    {
                        foreach (KeyValuePair<string, string> item in this.sdSettings)
                        {
                            // Splits the combined key back into section and key at the '/'.
                            string[] parts = item.Key.Split(new char[]{'/'});
                            sSection = parts[0];
                            sKey = parts[1];
                            sValue = item.Value;
                            // A header is written whenever the section differs from the previous
                            // entry's, so the sorted key order decides the grouping; a blank line
                            // separates each section after the first. Example: Display/A and
                            // Display/B give one [Display] header followed by A= and B= lines.
                            if ((sSection ?? "") != (sLastSection ?? ""))
                            {
                                if (iSections > 0)
                                {
                                    sw.WriteLine();
                                }
                                iSections = checked (iSections + 1);
                                sLastSection = sSection;
                                sw.WriteLine("[" + sSection + "]");
                            }
                            sw.WriteLine(sKey + "=" + sValue);
                        }
                    }
                    // File.Replace swaps the temp file over an existing one; when there is none
                    // yet, a plain move is used, since Replace needs an existing destination.
                    if (System.IO.File.Exists(this.strFilename))
                    {
                        System.IO.File.Replace(sTmpFile, this.strFilename, null);
                    }
                    else
                    {
                        System.IO.File.Move(sTmpFile, this.strFilename);
                    }
                }
            }
            catch (Exception ex)
            {
                Module1.LogQuietly(ex);
            }
        }

        public void Load()
        {
            // A missing file is not an error; the dictionary keeps whatever it already holds.
            if (!Microsoft.VisualBasic.FileIO.FileSystem.FileExists(this.strFilename))
            {
                return;
            }
            try
            {
                using (StreamReader streamReader = Microsoft.VisualBasic.FileIO.FileSystem.OpenTextFileReader(this.strFilename))
                {
                    string sLine = null;
                    int iLineCount = 0;
                    string sectionName = "";
                    string key = "";
                    string value = "";
                    int iEquals = 0;
                    while (streamReader.Peek() != -1)
                    {
                        sLine = streamReader.ReadLine();
                        // A line starting with "[" opens a new section; key lines before any
                        // header go under the empty section name.
                        if (sLine.StartsWith("["))
                        {
                            sectionName = this.DoCleanSectionName(sLine);
                            iLineCount = checked(iLineCount + 1);
                        }
                        else if (!string.IsNullOrEmpty(sLine))
                        {
                            iLineCount = checked(iLineCount + 1);
                            // Splits at the first '=', so "Path=a=b" stores key "Path" with value
                            // "a=b"; whitespace is kept, lines without '=' are skipped, and
                            // repeated keys keep the last value read.
                            iEquals = sLine.IndexOf("=");
                            if (iEquals > -1)
                            {
                                key = sLine.Substring(0, iEquals);
                                value = sLine.Substring(checked(iEquals + 1));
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

        /// <summary>
        /// Drops the first character and one trailing ']', so "[Display]" and "[Display" both give
        /// "Display".
        /// </summary>
        private string DoCleanSectionName(string sInput)
        {
            string result = sInput.Substring(1);
            if (result.EndsWith("]"))
            {
                result = result.Substring(0, checked(result.Length - 1));
            }
            return result;
        }

        /// <summary>
        /// Public, so callers can read or change entries directly; keys take the form
        /// "Section/Key".
        /// </summary>
        public SortedDictionary<string, string> sdSettings = new SortedDictionary<string, string>();
        private string strFilename;
    }
}
