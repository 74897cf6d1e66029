using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using System.Xml;
using VMMSHOW;
using Xunit;

namespace VMMSHOWTests
{
    /// <summary>
    /// The transmitter as frmStart0 starts it, on the UI thread that also runs the display (Mono's
    /// X11 caret is one for the whole process, so a second UI thread can crash it). Every send
    /// goes to 127.0.0.1 on a channel of its own: display.ini says so before the transmitter
    /// reads it.
    /// </summary>
    public sealed class TransmitterFixture : IDisposable
    {
        /// <summary>
        /// Receiver binds this port, and LocalSong matches queued messages by this SID.
        /// </summary>
        public const int Port = 8083;
        public const string SID = "TXTEST";
        public frmTransmitMain Form;
        /// <summary>
        /// A new folder under the temp path for each fixture, named by a GUID without hyphens.
        /// </summary>
        public readonly string Dir = Path.Combine(Path.GetTempPath(), "tx" + Guid.NewGuid().ToString("N"));

        public TransmitterFixture()
        {
            // The tests' UI thread comes first: it starts in a working folder of its own.
            Ui.Run(() => { });
            // the working folder stands for drive C: (and stays, for the logs of the threads
            // that outlive the tests)
            Directory.CreateDirectory(Dir);
            // Relative paths the tests use, such as Module1.PATH_VMMPLAY, now resolve inside Dir.
            Environment.CurrentDirectory = Dir;
            Module1.objQuamenoIni.WriteString("System", "SendAddress", "127.0.0.1");
            Module1.objQuamenoIni.WriteString("System", "SID", SID);
            Module1.objQuamenoIni.WriteInteger("System", "Port", Port);
            Module1.objQuamenoIni.Flush();
            Ui.Run(() =>
            {
                Form = new frmTransmitMain();
                Form.Show();
            });
            Assert.Equal("127.0.0.1", ModuleSend.sUDPSendAddress);
        }

        /// <summary>
        /// Invoke blocks until the action has run on the form's thread.
        /// </summary>
        public void On(Action a) => Form.Invoke(a);
        /// <summary>
        /// The generic form casts Invoke's object result back to T.
        /// </summary>
        public T On<T>(Func<T> f) => (T)Form.Invoke(f);

        // Calls one of the transmitter's own steps (the timer's rebroadcast, Load's purge) on its thread
        public void Call(string sMethod) =>
            On(() => typeof(frmTransmitMain).GetMethod(sMethod, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(Form, null));

        /// <summary>
        /// Reads a private field of the form by reflection; a wrong name makes GetField return null
        /// and GetValue throw.
        /// </summary>
        private T Field<T>(string sName) =>
            (T)typeof(frmTransmitMain).GetField(sName, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(Form);

        public void Dispose()
        {
            // Dispose runs on the form's thread, and any exception is swallowed so the timer and
            // the reader below are still stopped.
            try { Form.Invoke((Action)Form.Dispose); } catch (Exception) { }
            // Nothing of this transmitter sends after the tests (another start may point the
            // sender elsewhere), and the position reader logs its end here.
            Field<System.Threading.Timer>("_resendTimer").Dispose();
            Field<Thread>("_posThread").Abort();
            Field<Thread>("_posThread").Join(5000);
            Thread.Sleep(2000); // the delayed repeats
        }
    }

    public class TransmitterTests : IClassFixture<TransmitterFixture>
    {
        private readonly TransmitterFixture tx;
        public TransmitterTests(TransmitterFixture fixture) { tx = fixture; }

        // The player's part: playing.N.xml, then its .signal renamed into place
        private static string Play(string sXml)
        {
            // UtcNow.Ticks gives every call a new playing.N. prefix, and the prefix is returned so
            // callers can add xml or signal.
            string sName = Module1.PATH_VMMPLAY + "playing." + DateTime.UtcNow.Ticks + ".";
            File.WriteAllText(sName + "xml", sXml);
            // The signal is created as .tmp and then moved to .signal, so it appears complete and
            // only after the xml exists.
            File.WriteAllText(sName + "tmp", "");
            File.Move(sName + "tmp", sName + "signal");
            return sName;
        }

        /// <summary>
        /// Every song carries a Field with Key 19, and sMore appends elements such as Lrc.
        /// </summary>
        private static string Song(string sTitle, string sMore = "") =>
            "<Song><Title>" + sTitle + "</Title><Field Key=\"19\">77</Field>" + sMore + "</Song>";

        private static XmlElement Doc(string s)
        {
            var doc = new XmlDocument();
            doc.LoadXml(s);
            return doc.DocumentElement;
        }

        // The song reached this computer's display: on the local queue, or already taken by a
        // display that runs in this process
        private static bool LocalSong(string sTitle) => SpinWait.SpinUntil(() =>
            (Module1.LocalMessages.TryDequeue(out string m) && Doc(m).GetAttribute("SystemID") == TransmitterFixture.SID
                && Doc(m)["Title"]?.InnerText == sTitle)
            || Module1.LastNode?["Title"]?.InnerText == sTitle, 5000);

        // The first datagram that passes the test, within the time
        private static XmlElement Received(UdpClient rx, Func<XmlElement, bool> test, int iMs = 5000)
        {
            // The loop runs until iMs have passed and sets ReceiveTimeout to the time left before
            // each Receive: with 5000 ms and 1200 elapsed, the timeout is 3800. Datagrams failing
            // the test are skipped.
            var sw = System.Diagnostics.Stopwatch.StartNew();
            while (sw.ElapsedMilliseconds < iMs)
            {
                rx.Client.ReceiveTimeout = Math.Max(1, iMs - (int)sw.ElapsedMilliseconds);
                IPEndPoint from = null;
                try
                {
                    var e = Doc(Encoding.UTF8.GetString(rx.Receive(ref from)));
                    // Only the first datagram that passes the test is returned.
                    if (test(e)) return e;
                }
                catch (SocketException) { break; }
            }
            // A receive timeout raises SocketException, which breaks the loop, so null means
            // nothing matched in time.
            return null;
        }

        private static bool Again(XmlElement e) => e.Name == "Song" && e["Title"].InnerText == "Again";

        /// <summary>
        /// Binds the loopback endpoint at the fixture's port, where the transmitter sends; each
        /// test disposes its receiver before making another.
        /// </summary>
        private static UdpClient Receiver() => new UdpClient(new IPEndPoint(IPAddress.Loopback, TransmitterFixture.Port));

        private static void Write(int iState, long lSong = 4242, long lMs = 61000)
        {
            // One record is written: song 4242 at 61000 ms in the given state, with 100 as the
            // last argument. The channel is disposed at once.
            using (var ch = new QuamenoPositionChannel()) ch.Write(lSong, lMs, iState, 100);
        }

        [Fact]
        public void SignalFileBecomesSongOnTheLocalQueue()
        {
            // Network None sends no datagram, and the song goes to the local queue instead.
            Module1.myNetwork = Module1.NetworkMode.None;
            Play(Song("Local Song"));
            Assert.True(LocalSong("Local Song"));
            // lblKey changes asynchronously, so the test waits up to 5 s before asserting.
            SpinWait.SpinUntil(() => tx.On(() => tx.Form.lblKey.Text) == "Local Song", 5000);
            Assert.Equal("Local Song", tx.On(() => tx.Form.lblKey.Text));
        }

        [Fact]
        public void TickerButtonSendsOverUdpAndSavesTheMessage()
        {
            Module1.myNetwork = Module1.NetworkMode.LAN;
            using (var rx = Receiver())
            {
                bool bProgress = tx.On(() =>
                {
                    tx.Form.Show();
                    tx.Form.txtMsg2.Text = "Doors <close> & open";
                    // Index 2 arrives as DisplayID 3, and the checked box arrives as Scroll 1.
                    tx.Form.cmbMsg2.SelectedIndex = 2;
                    tx.Form.chkMsg2.Checked = true;
                    tx.Form.btnSend2.PerformClick();
                    // Progress bar and Timer1 are read in the same Invoke as the click, before the
                    // bar is hidden again.
                    return tx.Form.ProgressBar1.Visible && tx.Form.Timer1.Enabled;
                });
                Assert.True(bProgress);
                var msg = Received(rx, e => e.GetAttribute("Operation") == "tmsg");
                Assert.NotNull(msg);
                Assert.Equal("3", msg.GetAttribute("DisplayID"));
                Assert.Equal("1", msg.GetAttribute("Scroll"));
                // The text with <, > and & comes back unchanged, so it was escaped in the XML.
                Assert.Equal("Doors <close> & open", msg.InnerText);
            }
            Assert.True(SpinWait.SpinUntil(() => !tx.On(() => tx.Form.ProgressBar1.Visible), 3000));
            // Hide saves the messages
            tx.On(() => tx.Form.btnOK.PerformClick());
            string sIni = File.ReadAllText(Module1.objQuamenoMsg.FileName);
            // The messages file stores Msg2 entity-encoded, with Msg2SD=1 beside it.
            Assert.Contains("Msg2=Doors &lt;close&gt; &amp; open", sIni);
            Assert.Contains("Msg2SD=1", sIni);
            Assert.False(tx.On(() => tx.Form.Visible));
            // the tray's Show brings it back, and the next song is sent once, then repeated
            tx.Call("DoShowQUAMENO");
            Assert.True(tx.On(() => tx.Form.Visible));
            using (var rx = Receiver())
            {
                Play(Song("Once"));
                var sent = new System.Collections.Generic.List<XmlElement>();
                // Collects every 'Once' datagram for up to 3 s; GetAttribute returns an empty
                // string when Resend is absent.
                for (XmlElement e; (e = Received(rx, x => x.Name == "Song" && x["Title"].InnerText == "Once", 3000)) != null;) sent.Add(e);
                // Exactly one first send without Resend, plus at least one repeat carrying
                // Resend=1.
                Assert.Single(sent, e => e.GetAttribute("Resend") == "");
                Assert.Contains(sent, e => e.GetAttribute("Resend") == "1");
            }
            tx.On(() => tx.Form.btnOK.PerformClick());
        }

        [Fact]
        public void HostConfigWritesSystemIdAndPortToTheIni()
        {
            IAsyncResult ar = null;
            tx.On(() =>
            {
                // answers the dialog from inside its modal loop
                var t = new System.Windows.Forms.Timer { Interval = 100 };
                // The WinForms timer ticks on the form's thread while the modal dialog runs, and
                // it fills frmHostConfig once the dialog is visible.
                t.Tick += (s, e) =>
                {
                    var dlg = Application.OpenForms.OfType<frmHostConfig>().FirstOrDefault();
                    if (dlg == null || !dlg.Visible) return;
                    t.Stop();
                    dlg.txtSID.Text = "STAGE2";
                    dlg.op8082.Checked = true;
                    dlg.btnOK.PerformClick();
                };
                t.Start();
                // The click is posted with BeginInvoke because it blocks in the dialog, and ar
                // completes when the click handler returns.
                ar = tx.Form.BeginInvoke((Action)tx.Form.mnuToolsOptions.PerformClick);
            });
            try
            {
                // Up to 10 s for the dialog to be answered and the click handler to end.
                Assert.True(ar.AsyncWaitHandle.WaitOne(10000));
                string sIni = File.ReadAllText(Module1.objQuamenoIni.FileName);
                Assert.Contains("SID=STAGE2", sIni);
                Assert.Contains("Port=8082", sIni);
                Assert.Contains("SendAddress=127.0.0.1", sIni);
                Assert.Equal(8082, ModuleSend.iUDPSendPort);
            }
            finally
            {
                // The fixture's SID and port are put back in memory and in display.ini, so later
                // tests send to the port their receivers bind.
                Module1.sSystemID = TransmitterFixture.SID;
                ModuleSend.iUDPSendPort = TransmitterFixture.Port;
                Module1.objQuamenoIni.WriteString("System", "SID", TransmitterFixture.SID);
                Module1.objQuamenoIni.WriteInteger("System", "Port", TransmitterFixture.Port);
                Module1.objQuamenoIni.Flush();
            }
        }

        [Fact]
        public void PositionRecordBecomesPosMessage()
        {
            Module1.myNetwork = Module1.NetworkMode.LAN;
            XmlElement pos;
            using (var rx = Receiver())
            {
                // A play record for song 4242 at 61000 ms must come out as a pos datagram carrying
                // those values and the state 'play'.
                Write(QuamenoPositionChannel.StatePlay);
                pos = Received(rx, e => e.GetAttribute("Operation") == "pos");
            }
            Assert.NotNull(pos);
            Assert.Equal("4242", pos.GetAttribute("SongID"));
            Assert.Equal("61000", pos.GetAttribute("Ms"));
            Assert.Equal("play", pos.GetAttribute("State"));
        }

        // Rules: datagram size, the repeats of a song, the signal folder

        [Fact]
        public void SongOverOneDatagramLosesItsLrcAndOneStillTooBigIsNotSent()
        {
            Module1.myNetwork = Module1.NetworkMode.LAN;
            using (var rx = Receiver())
            {
                // 61000 x's in Lrc push the song past one datagram; the transmitter drops the Lrc
                // and sends the rest.
                Play(Song("Big", "<Lrc>" + new string('x', 61000) + "</Lrc>"));
                var big = Received(rx, e => e.Name == "Song" && e["Title"].InnerText == "Big");
                Assert.NotNull(big);
                Assert.Null(big["Lrc"]);
                // A 66000-character title can't be shrunk that way, and no datagram with it
                // arrives within 2.5 s.
                Play(Song(new string('y', 66000)));
                Assert.Null(Received(rx, e => e.Name == "Song" && e["Title"].InnerText.StartsWith("y"), 2500));
            }
        }

        [Fact]
        public void SongIsRepeatedAndRebroadcastUntilThePlayerStops()
        {
            Module1.myNetwork = Module1.NetworkMode.LAN;
            using (var rx = Receiver())
            {
                Play(Song("Again"));
                // The first send has no Resend attribute.
                var first = Received(rx, Again);
                Assert.Equal("", first.GetAttribute("Resend"));
                // The repeat carries Resend=1 and a higher Seq.
                var repeat = Received(rx, Again);
                Assert.Equal("1", repeat.GetAttribute("Resend"));
                Assert.True(int.Parse(repeat.GetAttribute("Seq")) > int.Parse(first.GetAttribute("Seq")));
                tx.Call("RebroadcastSong"); // the 20 s timer's work
                Assert.Equal("1", Received(rx, Again).GetAttribute("Resend"));

                // a stop report is sent twice, a second apart, and ends the rebroadcast
                Write(QuamenoPositionChannel.StateStop);
                Assert.NotNull(Received(rx, e => e.GetAttribute("State") == "stop"));
                var sw = System.Diagnostics.Stopwatch.StartNew();
                // The second stop report must come more than 800 ms after the first.
                Assert.NotNull(Received(rx, e => e.GetAttribute("State") == "stop" && sw.ElapsedMilliseconds > 800, 3000));
                tx.Call("RebroadcastSong");
                // After stop, the rebroadcast sends nothing within 1 s.
                Assert.Null(Received(rx, Again, 1000));
            }
        }

        [Fact]
        public void SignalFolderPurgeKeepsTheNewestRecentSignalAndPositionsAreDeleted()
        {
            Module1.myNetwork = Module1.NetworkMode.None;
            // the signals of the other tests are newer than any made old here
            foreach (var s in Directory.GetFiles(".", Module1.PATH_VMMPLAY + "playing.*")) File.Delete(s);
            // Old is made before Newest, and both files of each pair are aged to match.
            string sOld = Play(Song("Old")), sNewest = Play(Song("Newest"));
            string sStray = Module1.PATH_VMMPLAY + "stray.txt", sFresh = Module1.PATH_VMMPLAY + "fresh.txt";
            string sOther = "other-" + DateTime.UtcNow.Ticks + ".txt"; // in the working folder, not the signal folder
            foreach (var s in new[] { sStray, sFresh, sOther }) File.WriteAllText(s, "");
            // Age moves a file's last write time iMinutes into the past.
            void Age(string s, int iMinutes) => File.SetLastWriteTimeUtc(s, DateTime.UtcNow.AddMinutes(-iMinutes));
            foreach (var s in new[] { sOld + "xml", sOld + "signal" }) Age(s, 10);
            foreach (var s in new[] { sNewest + "xml", sNewest + "signal" }) Age(s, 5);
            Age(sStray, 2); Age(sOther, 2);
            Thread.Sleep(500); // the watcher has seen the signals
            tx.Call("PurgeSignalFolder");
            // Old's pair, aged 10 minutes, and stray.txt, aged 2, are deleted. Newest's pair at 5
            // minutes, fresh.txt and the file outside the signal folder remain.
            Assert.Equal(new[] { false, false, false, true, true, true, true },
                new[] { sOld + "signal", sOld + "xml", sStray, sNewest + "signal", sNewest + "xml", sFresh, sOther }.Select(File.Exists).ToArray());

            // A Position document goes through the same signal path, and both its xml and its
            // signal are removed within 5 s.
            string sPos = Play("<Position SongID=\"77\" Ms=\"1000\"/>");
            Assert.True(SpinWait.SpinUntil(() => !File.Exists(sPos + "xml") && !File.Exists(sPos + "signal"), 5000));
        }
    }
}
