/*
 * Loads a CSV of per-form control texts into a case-insensitive two-level table keyed by form name
 * and then control name, and applies it to Windows Forms. ApplyTranslation walks a form's
 * controls, tool strips and drop-down menus recursively and sets each named item's Text. The
 * Hebrew text is used when the display language is "HEB" and is not empty; otherwise the English
 * text is used. Until a load succeeds, every lookup returns null and ApplyTranslation does
 * nothing.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace VMMSHOW
{
    /// <summary>
    /// Form/control translation loaded from a CSV file (Form | Control | English | Hebrew).
    /// GetText returns the translation for the current display language (Module1.sDisplayLanguage) or null.
    /// </summary>
    internal static class modTranslation
    {
        public struct TranslationEntry
        {
            public string EnglishText;
            public string HebrewText;
        }

        private static Dictionary<string, Dictionary<string, TranslationEntry>> TranslationTable =
            new Dictionary<string, Dictionary<string, TranslationEntry>>(StringComparer.OrdinalIgnoreCase);

        private static bool bTranslationsLoaded = false;

        public static void LoadTranslations(string csvPath)
        {
            // The table is cleared and marked unloaded first, so a missing file or a failed read
            // leaves translations off, not stale.
            TranslationTable.Clear();
            bTranslationsLoaded = false;

            if (!File.Exists(csvPath))
            {
                Module1.LogQuietly($"Translation CSV not found: {csvPath}", Module1.LogLevels.Warning);
                return;
            }

            try
            {
                var sLines = File.ReadAllLines(csvPath, Encoding.UTF8);
                // Starts at index 1 because the first line is a header row.
                for (int i = 1; i < sLines.Length; i++)
                {
                    string sLine = sLines[i];
                    if (string.IsNullOrEmpty(sLine.Trim())) continue;

                    var parts = ParseCsvLine(sLine);
                    // Rows with fewer than four fields are skipped; any fields after the fourth
                    // are ignored.
                    if (parts.Length < 4) continue;

                    string control = parts[1].Trim();
                    // Column 0 is the form and column 1 the control.
                    string form = parts[0].Trim();
                    string english = parts[2].Trim();
                    string hebrew = parts[3].Trim();

                    if (string.IsNullOrEmpty(control) || string.IsNullOrEmpty(form)) continue;

                    if (!TranslationTable.ContainsKey(form))
                        TranslationTable[form] = new Dictionary<string, TranslationEntry>(StringComparer.OrdinalIgnoreCase);

                    var entry = new TranslationEntry { EnglishText = english, HebrewText = hebrew };
                    // A later row with the same form and control, compared without case, replaces
                    // the earlier one.
                    TranslationTable[form][control] = entry;

                    // A FormTitle row is also stored under "Me" unless "Me" exists already. An
                    // explicit "Me" row that comes later still overwrites it.
                    if (control.Equals("FormTitle", StringComparison.OrdinalIgnoreCase) &&
                        !TranslationTable[form].ContainsKey("Me"))
                    {
                        TranslationTable[form]["Me"] = entry;
                    }
                }

                bTranslationsLoaded = true;
                Module1.LogQuietly($"Translations loaded: {TranslationTable.Count} forms", Module1.LogLevels.Information);
            }
            catch (Exception ex)
            {
                Module1.LogQuietly($"Error loading translations: {ex.Message}", Module1.LogLevels.Severe);
            }
        }

        /// <summary>
        /// Splits one line on commas outside double quotes. Inside quotes, a doubled quote gives
        /// one literal quote. For example, a,"b,c","""" gives a, b,c and a single quote character.
        /// A quoted field cannot span lines, because each line is parsed alone.
        /// </summary>
        private static string[] ParseCsvLine(string line)
        {
            var fields = new List<string>();
            var current = new StringBuilder();
            bool inQuotes = false;

            for (int i = 0; i < line.Length; i++)
            {
                char c = line[i];
                if (inQuotes)
                {
                    if (c == '"')
                    {
                        if (i + 1 < line.Length && line[i + 1] == '"')
                        {
                            current.Append('"');
                            i++;
                        }
                        else
                        {
                            inQuotes = false;
                        }
                    }
                    else
                    {
                        current.Append(c);
                    }
                }
                else
                {
                    if (c == '"')
                    {
                        inQuotes = true;
                    }
                    else if (c == ',')
                    {
                        fields.Add(current.ToString());
                        current.Clear();
                    }
                    else
                    {
                        current.Append(c);
                    }
                }
            }
            // The last field is added after the loop, so a line ending in a comma yields a
            // trailing empty field.
            fields.Add(current.ToString());
            return fields.ToArray();
        }

        public static string GetText(string formName, string controlName)
        {
            // null when not loaded or not found
            if (!bTranslationsLoaded)
                return null;

            Dictionary<string, TranslationEntry> formDict = null;
            if (!TranslationTable.TryGetValue(formName, out formDict))
                return null;

            TranslationEntry entry = default(TranslationEntry);
            if (!formDict.TryGetValue(controlName, out entry))
                return null;

            // The comparison is exact and case-sensitive; any other language value returns the
            // English text, even if it is empty.
            if (Module1.sDisplayLanguage == "HEB")
                return !string.IsNullOrEmpty(entry.HebrewText) ? entry.HebrewText : entry.EnglishText;
            return entry.EnglishText;
        }

        public static void ApplyTranslation(Form frm)
        {
            if (!bTranslationsLoaded)
                return;

            string formName = frm.Name;
            Dictionary<string, TranslationEntry> formDict = null;
            if (!TranslationTable.TryGetValue(formName, out formDict))
                return;

            TranslationEntry titleEntry = default(TranslationEntry);
            // FormTitle is tried before Me. An entry whose chosen text is empty leaves the form's
            // current title as it is.
            if (formDict.TryGetValue("FormTitle", out titleEntry) ||
                formDict.TryGetValue("Me", out titleEntry))
            {
                string title = GetTextFromEntry(titleEntry);
                if (!string.IsNullOrEmpty(title))
                    frm.Text = title;
            }

            ApplyToControls(frm.Controls, formDict);

            foreach (Control c in frm.Controls)
            {
                if (c is MenuStrip menu)
                {
                    foreach (ToolStripItem item in menu.Items)
                        ApplyToToolStripItem(item, formDict);
                }
            }
        }

        private static void ApplyToControls(Control.ControlCollection controls, Dictionary<string, TranslationEntry> formDict)
        {
            foreach (Control c in controls)
            {
                TranslationEntry entry = default(TranslationEntry);
                if (!string.IsNullOrEmpty(c.Name) && formDict.TryGetValue(c.Name, out entry))
                {
                    string text = GetTextFromEntry(entry);
                    if (!string.IsNullOrEmpty(text))
                    {
                        // Setting Text can throw for some controls; such a control keeps its text
                        // and the walk goes on.
                        try { c.Text = text; }
                        catch { }
                    }
                }

                if (c is ToolStrip ts)
                {
                    foreach (ToolStripItem item in ts.Items)
                        ApplyToToolStripItem(item, formDict);
                }

                if (c is StatusStrip ss)
                {
                    foreach (ToolStripItem item in ss.Items)
                        ApplyToToolStripItem(item, formDict);
                }

                // Recursion reaches controls nested in panels and group boxes at any depth.
                if (c.Controls.Count > 0)
                    ApplyToControls(c.Controls, formDict);
            }
        }

        private static void ApplyToToolStripItem(ToolStripItem item, Dictionary<string, TranslationEntry> formDict)
        {
            TranslationEntry entry = default(TranslationEntry);
            // Items without a name, or with an empty translation, keep their current text.
            if (!string.IsNullOrEmpty(item.Name) && formDict.TryGetValue(item.Name, out entry))
            {
                string text = GetTextFromEntry(entry);
                if (!string.IsNullOrEmpty(text))
                    item.Text = text;
            }

            // Drop-down items are walked recursively, so submenus at any depth are translated.
            if (item is ToolStripDropDownItem dd)
            {
                foreach (ToolStripItem subItem in dd.DropDownItems)
                    ApplyToToolStripItem(subItem, formDict);
            }
        }

        /// <summary>
        /// Applies the same language and fallback rule as GetText to an entry that has already been
        /// found.
        /// </summary>
        private static string GetTextFromEntry(TranslationEntry entry)
        {
            if (Module1.sDisplayLanguage == "HEB")
                return !string.IsNullOrEmpty(entry.HebrewText) ? entry.HebrewText : entry.EnglishText;
            return entry.EnglishText;
        }
    }
}
