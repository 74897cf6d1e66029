/*
 * Checks clsIni, which reads and writes display.ini, and modTranslation, which loads a translation
 * CSV and answers GetText by form and control name. The ini tests write values, flush them, look
 * at the raw file and load it again through Drive.Ini. The translation tests write a small CSV
 * into the working folder and switch Module1.sDisplayLanguage between HEB and ENG to pick a
 * column.
 */
using System.IO;
using VMMSHOW;
using Xunit;

namespace VMMSHOWTests
{
    /// <summary>display.ini reading and writing (clsIni).</summary>
    public class IniTests
    {
        [Fact]
        public void FlushWritesSortedSectionsThatLoadBackWithHebrewAndEquals()
        {
            Drive.NewDrive();
            clsIni ini = new clsIni(Drive.XML + "display.ini");
            // The value mixes Hebrew with an ' = ', so the round trip shows that neither the
            // encoding nor the key=value split alters it.
            ini.WriteString("Ticker", "TickerMessage", "שלום = hello");
            ini.WriteInteger("System", "Port", 8082);
            ini.WriteBoolean("Banner", "HideBanner", true);
            // Banner is written last yet must be listed before System in the file, and no
            // display.ini.tmp may remain after Flush.
            ini.Flush();
            string[] lines = File.ReadAllLines(Drive.XML + "display.ini");
            Assert.True(System.Array.IndexOf(lines, "[Banner]") < System.Array.IndexOf(lines, "[System]"));
            Assert.False(File.Exists(Drive.XML + "display.ini.tmp"));
            // Drive.Ini reads the flushed file anew, so these values come from disk and not from
            // the writer's memory.
            clsIni back = Drive.Ini();
            Assert.Equal("שלום = hello", back.GetString("Ticker", "TickerMessage", ""));
            Assert.Equal(8082, back.GetInteger("System", "Port", 0));
            Assert.True(back.GetBoolean("Banner", "HideBanner", false));
        }

        [Fact]
        public void MissingFileOrKeyOrBadNumberGivesTheDefault()
        {
            Drive.NewDrive();
            // none.ini doesn't exist; Load must not throw, and getters then return their defaults.
            clsIni ini = new clsIni(Drive.XML + "none.ini");
            ini.Load();
            Assert.Equal("AMPS", ini.GetString("System", "SID", "AMPS"));
            // A Port that isn't a number gives the default 8081 rather than an exception.
            File.WriteAllText(Drive.XML + "display.ini", "[System]\r\nPort=abc\r\n");
            Assert.Equal(8081, Drive.Ini().GetInteger("System", "Port", 8081));
        }
    }

    /// <summary>The translations of heb-txt.csv (modTranslation).</summary>
    public class TranslationTests
    {
        [Fact]
        public void QuotedFieldsParseAndAnEmptyHebrewFallsBackToEnglish()
        {
            Drive.NewDrive();
            // The header comes first, then a row whose English is quoted with a comma inside, a
            // row with doubled quotes and an empty Hebrew field, and a two-field row.
            File.WriteAllText("t.csv", "Form,Control,English,Hebrew\r\nfrmX,FormTitle,\"Setup, main\",ראשי\r\nfrmX,btnGo,\"Say \"\"Go\"\"\",\r\nshort,row\r\n", System.Text.Encoding.UTF8);
            modTranslation.LoadTranslations("t.csv");
            Module1.sDisplayLanguage = "HEB";
            // Asking for Me returns the row keyed FormTitle, so GetText maps Me to that key.
            Assert.Equal("ראשי", modTranslation.GetText("frmX", "Me"));
            // An empty Hebrew field falls back to English, with the doubled quotes read as one.
            Assert.Equal("Say \"Go\"", modTranslation.GetText("frmX", "btnGo"));
            Module1.sDisplayLanguage = "ENG";
            Assert.Equal("Setup, main", modTranslation.GetText("frmX", "FormTitle"));
            // The row with only two fields yields no entry, and GetText returns null.
            Assert.Null(modTranslation.GetText("short", "row"));
        }

        [Fact]
        public void AMissingCsvLeavesNoTranslations()
        {
            Drive.NewDrive();
            // A CSV that isn't there must not throw, and lookups then return null.
            modTranslation.LoadTranslations("nothere.csv");
            Assert.Null(modTranslation.GetText("frmStartup", "FormTitle"));
        }
    }
}
