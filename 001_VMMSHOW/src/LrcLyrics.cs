using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace VMMSHOW
{
    /// <summary>
    /// Timed lyrics in LRC form: lines such as "[01:23.45]text", a line may carry several time
    /// tags, and "[offset:+200]" moves every line 200 ms earlier. Other tags ([ar:], [ti:]...)
    /// and untimed lines are left out. Lines are kept in time order.
    /// </summary>
    public class LrcLyrics
    {
        public class LrcLine
        {
            public long TimeMs;
            public string Text;
        }

        private static readonly Regex regexTime = new Regex(@"^\[(\d{1,3}):(\d{1,2}(?:[.:]\d{1,3})?)\]");
        private static readonly Regex regexOffset = new Regex(@"^\[offset:\s*([+-]?\d+)\s*\]", RegexOptions.IgnoreCase);

        public readonly List<LrcLine> Lines = new List<LrcLine>();

        public bool HasTimedLines
        {
            get { return Lines.Count > 0; }
        }

        /// <summary>
        /// A lyrics text file: Unicode when it has a byte order mark or reads as UTF-8, else the
        /// Hebrew ANSI code page (1255).
        /// </summary>
        public static string ReadTextFile(string sPath)
        {
            byte[] bytes = File.ReadAllBytes(sPath);
            try
            {
                using (StreamReader reader = new StreamReader(new MemoryStream(bytes), new UTF8Encoding(false, true), true))
                    return reader.ReadToEnd();
            }
            catch (DecoderFallbackException)
            {
                return Encoding.GetEncoding(1255).GetString(bytes);
            }
        }

        public static LrcLyrics Parse(string sText)
        {
            LrcLyrics lrc = new LrcLyrics();
            long offsetMs = 0;
            foreach (string sRaw in (sText ?? "").Split('\n'))
            {
                string sLine = sRaw.Trim();
                Match mOffset = regexOffset.Match(sLine);
                if (mOffset.Success)
                {
                    offsetMs = long.Parse(mOffset.Groups[1].Value, CultureInfo.InvariantCulture);
                    continue;
                }
                // All the time tags at the start of the line share the text after them.
                List<long> times = new List<long>();
                Match m;
                while ((m = regexTime.Match(sLine)).Success)
                {
                    double seconds = double.Parse(m.Groups[2].Value.Replace(':', '.'), CultureInfo.InvariantCulture);
                    times.Add(long.Parse(m.Groups[1].Value, CultureInfo.InvariantCulture) * 60000L + (long)Math.Round(seconds * 1000.0));
                    sLine = sLine.Substring(m.Length);
                }
                foreach (long t in times)
                    lrc.Lines.Add(new LrcLine { TimeMs = t, Text = sLine.Trim() });
            }
            foreach (LrcLine line in lrc.Lines)
                line.TimeMs = Math.Max(0, line.TimeMs - offsetMs);
            // OrderBy is stable: lines with the same time keep their file order.
            List<LrcLine> sorted = lrc.Lines.OrderBy(l => l.TimeMs).ToList();
            lrc.Lines.Clear();
            lrc.Lines.AddRange(sorted);
            return lrc;
        }

        /// <summary>
        /// The line sung at posMs: the last one that has started, or -1 before the first.
        /// </summary>
        public int LineAt(long posMs)
        {
            int iAt = -1;
            for (int i = 0; i < Lines.Count && Lines[i].TimeMs <= posMs; i++)
                iAt = i;
            return iAt;
        }
    }
}
