/*
 * Drives the launcher frmStart0 through its local, network and cancel buttons on the tests' UI
 * thread. Each test then checks the global state that its choice leaves in Module1 and ModuleSend.
 * Every test starts from Drive.NewDrive. The two tests that start a transmitter end with
 * StopTransmitter, which reaches the transmitter's private timer and position-reader thread by
 * reflection.
 */
using System.Windows.Forms;
using VMMSHOW;
using Xunit;

namespace VMMSHOWTests
{
    /// <summary>The launcher frmStart0: its three display modes and Close.</summary>
    public class LauncherTests
    {
        // The setup window's load reports the missing video database; that box gets OK.
        private static bool Ok(Form f)
        {
            // Clicks OK on a frmFancyMsgBox and returns true, and returns false for any other
            // form, so only that kind of box is answered.
            if (f is frmFancyMsgBox box) { box.btnOK.PerformClick(); return true; }
            return false;
        }

        // The transmitter the launcher started stops, so its position reader doesn't take the
        // position records of the transmitter tests.
        private static void StopTransmitter()
        {
            // The transmitter is read from ModuleSend.fTransmitMain, where the launcher put it, so
            // this runs only after a click has started one.
            frmTransmitMain tx = ModuleSend.fTransmitMain;
            // Both fields are private instance fields of frmTransmitMain. If a name doesn't match,
            // GetField returns null and the GetValue call throws.
            System.Reflection.BindingFlags any = System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic;
            ((System.Threading.Timer)typeof(frmTransmitMain).GetField("_resendTimer", any).GetValue(tx))?.Dispose();
            // The reader thread is kept in a local so the same Thread object is aborted and then
            // joined.
            System.Threading.Thread reader = (System.Threading.Thread)typeof(frmTransmitMain).GetField("_posThread", any).GetValue(tx);
            // The null-conditional calls let a transmitter without a reader thread pass through.
            reader?.Abort();
            // The join waits at most five seconds for the aborted reader to end.
            reader?.Join(5000);
            // The form is disposed through Ui.Run, on the UI thread that created it.
            Ui.Run(() => tx.Dispose());
        }

        [Fact]
        public void LocalStartsTheTransmitterInTheTrayAndTheSetupWindow()
        {
            Drive.NewDrive();
            Module1.sDisplayLanguage = "ENG";
            frmStart0 start = null;
            // The Ok handler answers the setup window's message box, and pumping 300 ms lets the
            // click's work finish inside this call.
            Ui.Run(() =>
            {
                start = new frmStart0();
                start.Show();
                start.cmdLocal.PerformClick();
                Ui.Pump(300);
            }, Ok);
            // Local mode leaves network None, the launcher hidden, the transmitter created but not
            // visible, and the setup window shown.
            Assert.Equal(Module1.NetworkMode.None, Module1.myNetwork);
            Assert.False(start.Visible);
            Assert.NotNull(ModuleSend.fTransmitMain);
            Assert.False(ModuleSend.fTransmitMain.Visible);
            Assert.True(Module1.fStartupForm.Visible);
            // The rules status text expects the fresh drive to hold two image rules.
            Assert.Equal("2 image rules", Module1.fStartupForm.lblRulesStatus.Text);
            Ui.Run(() => { Module1.fStartupForm.Hide(); start.Dispose(); });
            StopTransmitter();
        }

        [Fact]
        public void NetworkShowsOnlyTheTransmitter()
        {
            Drive.NewDrive();
            // fStartupForm is cleared first, because an earlier local test may have left it set;
            // only then does the null check show that no setup window opened.
            Module1.fStartupForm = null;
            frmStart0 start = null;
            Ui.Run(() =>
            {
                start = new frmStart0();
                start.Show();
                start.cmdNetwork.PerformClick();
                Ui.Pump(300);
            });
            Assert.Equal(Module1.NetworkMode.LAN, Module1.myNetwork);
            Assert.True(ModuleSend.fTransmitMain.Visible);
            Assert.Null(Module1.fStartupForm);
            Ui.Run(() => { ModuleSend.fTransmitMain.Hide(); start.Dispose(); });
            StopTransmitter();
        }

        [Fact]
        public void TextsFollowTheDisplayLanguageAndCloseCloses()
        {
            Drive.NewDrive();
            // Hebrew is set before the launcher is built, and it is set back to ENG before the
            // asserts run.
            Module1.sDisplayLanguage = "HEB";
            frmStart0 start = null;
            string sLocal = null;
            Ui.Run(() =>
            {
                start = new frmStart0();
                start.Show();
                // The button text is read on the UI thread before cancel disposes the form.
                sLocal = start.cmdLocal.Text;
                start.btnCancel.PerformClick();
            });
            Module1.sDisplayLanguage = "ENG";
            // Under HEB the local button keeps this English text with its leading spaces, while
            // the form turns right-to-left.
            Assert.Equal("   local display", sLocal);
            Assert.Equal(RightToLeft.Yes, start.RightToLeft);
            Assert.True(start.IsDisposed);
        }
    }
}
