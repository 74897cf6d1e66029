/*
 * Calls AppMain's private startup handler the way the Visual Basic application framework does,
 * with a StartupEventArgs built from the given command-line arguments. Start answers the 'Launch
 * AMPSvmm ?' question with Yes or No as asked, clicks OK on any other box, and records every
 * message in the order shown. The tests then read e.Cancel, the display language and those
 * messages.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Windows.Forms;
using Microsoft.VisualBasic.ApplicationServices;
using VMMSHOW;
using Xunit;

namespace VMMSHOWTests
{
    /// <summary>The start: AppMain's startup handler as the application framework calls it.</summary>
    public class StartTests
    {
        private static StartupEventArgs Start(string[] args, string launchAnswer, List<string> shown)
        {
            StartupEventArgs e = new StartupEventArgs(new ReadOnlyCollection<string>(args));
            Ui.Run(() => Ui.Call(new AppMain(), "AppMain_Startup", null, e), f =>
            {
                frmFancyMsgBox box = (frmFancyMsgBox)f;
                shown.Add(box.lblMessage.Text);
                (box.lblMessage.Text == "Launch AMPSvmm ?" && launchAnswer == "No" ? box.btnNo : box.lblMessage.Text == "Launch AMPSvmm ?" ? box.btnYes : box.btnOK).PerformClick();
                return true;
            });
            return e;
        }

        [Fact]
        public void LangHeAndNoEndAfterTheFoldersAndStartupTxt()
        {
            Drive.NewDrive();
            Module1.sDisplayLanguage = "ENG";
            List<string> shown = new List<string>();
            // /LANG=he switches the language from ENG to HEB, and No cancels the start.
            StartupEventArgs e = Start(new[] { "/LANG=he" }, "No", shown);
            Assert.True(e.Cancel);
            Assert.Equal("HEB", Module1.sDisplayLanguage);
            Assert.True(File.Exists(Drive.XML + "startup.txt"));
            // No means no dependency check either.
            Assert.Equal(new[] { "Launch AMPSvmm ?" }, shown);
        }

        [Fact]
        public void YesReportsMissingFilesAndStartGoesOn()
        {
            Drive.NewDrive();
            // bLanguageOverride is cleared so that the ENG written to display.ini decides the
            // language.
            Module1.bLanguageOverride = false;
            File.WriteAllText(Drive.XML + "display.ini", "[Display]\r\nDisplayLanguage=ENG\r\n");
            List<string> shown = new List<string>();
            StartupEventArgs e = Start(new string[0], "Yes", shown);
            Assert.False(e.Cancel);
            Assert.Equal("ENG", Module1.sDisplayLanguage);
            // With Yes, the second message is the dependency report naming abxvp.dll.
            Assert.Equal(2, shown.Count);
            Assert.Contains("abxvp.dll: missing", shown[1]);
            Assert.Contains("won't work", shown[1]);
        }
    }
}
