/*
 * Runs one shared display form and feeds it messages over UDP on the loopback address, then checks
 * the form and the Module1 statics that each kind of message changes. DisplayFixture first builds
 * a working folder with generated PNG and MP4 media, display.ini, Rules.xml and a video-rules
 * table. On the tests' UI thread it then loads the configuration and rules, shows the form and
 * starts the receiver. It keeps sending a ticker message until that message has arrived.
 * DisplayJobTests sends Song or operation XML through Send and polls the result with Until, which
 * runs each check on the form's thread. Tests that change shared settings restore them, because
 * every test in the collection sees the same form. DisplayRuleTests checks LRC parsing alone,
 * without a form.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using VMMSHOW;
using Xunit;

namespace VMMSHOWTests
{
    /// <summary>
    /// The display window as the setup window's Open makes it (frmStartup.ActivateDisplay) for a
    /// Network display: one frmDisplay on the tests' UI thread, the rules from Rules.xml and the
    /// database, the receiver on the channel display.ini names. Messages come as the
    /// transmitter sends them, over UDP, here to 127.0.0.1 (the local queue stays the
    /// transmitter tests'). The C:\AMPS\ files are names in a fresh working folder.
    /// </summary>
    public sealed class DisplayFixture : IDisposable
    {
        /// <summary>
        /// Written into display.ini's [System] section and used as the target of every datagram
        /// Send makes, so both uses always share this one value.
        /// </summary>
        public const int Port = 8081;
        public readonly string Media;
        public frmDisplay Form;
        /// <summary>
        /// Used only for sending; it is never bound to a fixed local port.
        /// </summary>
        private readonly UdpClient _udp = new UdpClient();

        public DisplayFixture()
        {
            // The tests' UI thread comes first: it starts in a working folder of its own.
            Ui.Run(() => { });
            // WriteRules prefixes every image rule's File attribute with this folder, so image
            // rules are given bare file names.
            Media = Path.Combine(Drive.NewDrive(), "media");
            Directory.CreateDirectory(Media);
            // Each picture is a single colour, so one pixel from the middle of a slide shows which
            // file is on screen.
            Picture("red.png", Color.Red);
            Picture("blue.png", Color.Blue);
            // The two durations are repeated as video_length in the database rows below, so each
            // row's length agrees with the header of its file.
            File.WriteAllBytes(Path.Combine(Media, "v1.mp4"), Mp4(2000));
            File.WriteAllBytes(Path.Combine(Media, "v2.mp4"), Mp4(60000));
            // The [English] keys give the captions "Artist" and "Year", which
            // SongMessageFillsTitlesAndDataLabels expects in lblA1 and lblA2. Announce=0 keeps the
            // curtain off except in the test that sets bAnnounce itself.
            File.WriteAllText(Module1.PATH_XML + "display.ini", "[English]\r\nv4e1=Artist\r\nv4e2=Year\r\n[Options]\r\nAnnounce=0\r\nSlideDuration=2\r\n"
                + "[System]\r\nSID=AMPS\r\nPort=" + Port + "\r\nStationID=1\r\n");
            // Three rules for the same artist, one of them naming a file that is never created,
            // plus one rule for a second artist. The slide test expects two of the three to
            // survive, and uses the second artist for a song with a single picture.
            WriteRules(Rule("red.png", "abba") + Rule("blue.png", "abba") + Rule("missing.png", "abba") + Rule("red.png", "solo"));
            // The video rules go in through the rules library's own Jet OLE DB, as the editor writes them.
            File.WriteAllBytes(QUAMENORules.QuamenoDatabase.DatabasePath, new byte[0]);
            // The connection type is looked up by name in the rules library's assembly and created
            // with the provider string, then used only through IDbConnection.
            var c = (System.Data.IDbConnection)Activator.CreateInstance(typeof(QUAMENORules.VideoRules).Assembly.GetType("System.Data.OleDb.OleDbConnection"),
                "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + QUAMENORules.QuamenoDatabase.DatabasePath);
            c.Open();
            // The rule column holds the same Rule XML as the image rules, and video_length holds
            // the clip length in milliseconds.
            Sql(c, "CREATE TABLE quamenoMedia ([ID] COUNTER IDENTITY(1,1) PRIMARY KEY, [rule] LONGTEXT, [video_length] DECIMAL(18,0), [video_start] CHAR, [video_duration] CHAR)");
            // Per Sql, the rule string is bound as @p1 (LongVarWChar) and the int length as @p2
            // (BigInt). The video rules use full paths because they do not pass through
            // WriteRules.
            Sql(c, "insert into quamenoMedia (rule, video_length, video_start, video_duration) Values (@p1,@p2,'0','0')", Rule(Path.Combine(Media, "v1.mp4"), "queen"), 2000);
            Sql(c, "insert into quamenoMedia (rule, video_length, video_start, video_duration) Values (@p1,@p2,'0','0')", Rule(Path.Combine(Media, "v2.mp4"), "queen"), 60000);
            c.Close();
            // The ini object, config, language defaults and both rule sets are set before the form
            // is created. The receiver starts last, after the form it feeds has been shown.
            Ui.Run(() =>
            {
                Module1.objQuamenoIni = new clsIni(Module1.PATH_XML + "display.ini");
                Module1.InitializeConfig();
                Module1.ReadLanguageDefaults();
                Module1.rulesImages = new QUAMENORules.Rules(Module1.PATH_XML + "Rules.xml");
                Module1.rulesVideos = new QUAMENORules.VideoRules();
                // TransitionSwipesToTheNextSlide changes this fade through a transition message
                // and sends another afterwards. The other tests assume these starting values.
                Module1.mySlideFade = Module1.PicFadeMode.None;
                Module1.myNetwork = Module1.NetworkMode.LAN;
                // Manual position and fixed bounds place the form at a known spot on the screen,
                // which ScreenColour reads from.
                Form = new frmDisplay { StartPosition = FormStartPosition.Manual, Bounds = new Rectangle(0, 0, 1024, 768) };
                Module1.fDisplayForm = Form;
                Form.Show();
                Form.InitBackgroundImage();
                Form.PublishBanner(Module1.sBannerFile);
                Form.PublishTicker();
                Module1.UDPListen();
            });
            // A ticker message until one is heard: the receiver retries its bind while the port is taken.
            for (int i = 0; i < 150 && Module1.sTickerMessage != "ready"; i++)
            {
                // The body "ready" is what the loop waits to see in sTickerMessage. It allows up
                // to 150 tries 200 ms apart, about 30 seconds, before giving up without failing.
                Send(Op("tmsg", "DisplayID=\"1\"", "ready"));
                Thread.Sleep(200);
            }
        }

        // The display stays (closing it ends the process): blanked, it shows and plays nothing
        // more, and the ini settings of these tests go with it.
        public void Dispose()
        {
            Send(Op("clr"));
            // Waits for both signs of a blank screen: no current song node and a hidden title
            // panel.
            Until(() => Module1.SongNode == null && !Form.pnlTitle1.Visible);
            Module1.objQuamenoIni = new clsIni(Module1.PATH_XML + "display.ini");
        }

        // The parameters are taken in order as @p1, @p2... (the text as LongVarWChar, a number as BigInt).
        private static void Sql(System.Data.IDbConnection c, string sql, params object[] values)
        {
            var cmd = c.CreateCommand();
            cmd.CommandText = sql;
            // Add(string, OleDbType) is not part of the IDbCommand interface, so the Parameters
            // collection and the enum are reached by reflection.
            object prms = cmd.GetType().GetProperty("Parameters").GetValue(cmd);
            Type tType = c.GetType().Assembly.GetType("System.Data.OleDb.OleDbType");
            for (int i = 0; i < values.Length; i++)
            {
                // OLE DB binds parameters by position, so the names only number them. For example,
                // values ("<Rule…>", 2000) become @p1 LongVarWChar and @p2 BigInt. Any value that
                // is not a string is declared BigInt.
                object p = prms.GetType().GetMethod("Add", new[] { typeof(string), tType })
                    .Invoke(prms, new object[] { "@p" + (i + 1), Enum.Parse(tType, values[i] is string ? "LongVarWChar" : "BigInt") });
                p.GetType().GetProperty("Value").SetValue(p, values[i]);
            }
            cmd.ExecuteNonQuery();
        }

        public static string Rule(string sFile, string sArtist)
        {
            // The artist is placed in an anchored regular expression. Rule("red.png", "solo")
            // matches the artist "solo" but not "solos", and characters with regex meaning in the
            // name act as regex syntax.
            return "<Rule File=\"" + sFile + "\"><Field><Name>Artist</Name><RE>^" + sArtist + "$</RE></Field></Rule>";
        }

        public void WriteRules(string sRules)
        {
            // Replaces every occurrence of File=" in the text, so each rule's file name becomes
            // Media\name before the file is written.
            File.WriteAllText(Module1.PATH_XML + "Rules.xml", "<QUAMENO>" + sRules.Replace("File=\"", "File=\"" + Media + Path.DirectorySeparatorChar) + "</QUAMENO>");
        }

        private void Picture(string sName, Color c)
        {
            using (var b = new Bitmap(64, 48))
            {
                using (var g = Graphics.FromImage(b)) g.Clear(c);
                b.Save(Path.Combine(Media, sName), System.Drawing.Imaging.ImageFormat.Png);
            }
        }

        // The smallest MP4 the player reads: ftyp, then moov holding an mvhd of the given length.
        private static byte[] Mp4(int iMs)
        {
            // 132 bytes: a 16-byte ftyp box, the 8-byte moov header and a 108-byte mvhd box inside
            // it.
            var b = new byte[16 + 8 + 108];
            // MP4 box sizes and fields are big-endian, so the most significant byte is written
            // first.
            Action<int, uint> be = (at, v) => { b[at] = (byte)(v >> 24); b[at + 1] = (byte)(v >> 16); b[at + 2] = (byte)(v >> 8); b[at + 3] = (byte)v; };
            Action<int, string> tag = (at, s) => Encoding.ASCII.GetBytes(s).CopyTo(b, at);
            be(0, 16); tag(4, "ftyp"); tag(8, "isom");
            // The moov size of 116 is its own 8-byte header plus the 108-byte mvhd.
            be(16, 116); tag(20, "moov");
            be(24, 108); tag(28, "mvhd");
            // The mvhd content starts at 32, after its 8-byte header. Version/flags, creation time
            // and modification time take 4 bytes each, so the timescale lands at +12 and the
            // duration at +16. A timescale of 1000 makes the duration milliseconds, so 60000 means
            // 60 s.
            be(32 + 12, 1000); be(32 + 16, (uint)iMs);
            return b;
        }

        /// <summary>
        /// Invoke blocks until f has run on the form's thread, so control reads never cross
        /// threads.
        /// </summary>
        public T On<T>(Func<T> f) { return (T)Form.Invoke(f); }
        public void On(Action a) { Form.Invoke(a); }

        // Waits for the display's timers (TimerDisplay ticks once a second) to get there.
        public void Until(Func<bool> done, int iMs = 8000)
        {
            // Checks done on the form's thread every 100 ms and fails the test once iMs has
            // passed. The default of 8000 allows about 80 checks.
            var sw = System.Diagnostics.Stopwatch.StartNew();
            while (!On(done))
            {
                Assert.True(sw.ElapsedMilliseconds < iMs, "the display did not get there in time");
                Thread.Sleep(100);
            }
        }

        public static T Field<T>(object o, string sName)
        {
            // Looks the field up on the object's runtime type. If no field has that name, GetField
            // returns null and the call throws NullReferenceException.
            return (T)o.GetType().GetField(sName, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).GetValue(o);
        }

        public void Send(string sXml)
        {
            byte[] b = Encoding.UTF8.GetBytes(sXml);
            // UDP gives no delivery confirmation, so callers confirm receipt by polling the
            // display's state with Until.
            _udp.Send(b, b.Length, "127.0.0.1", Port);
        }

        public static string Song(string sTitle, int iId, string sArtist, string sMore = "")
        {
            // Type is Pop, which HtmlLyricsFileOfTheSongIsShown uses as the lyrics subfolder name.
            // sMore is placed inside the Song element, for example an Lrc element.
            return "<Song SystemID=\"AMPS\" Operation=\"Song\"><Field Key=\"1\" Name=\"Title\">" + sTitle + "</Field><Field Key=\"21\" Name=\"HTitle\">שיר</Field>"
                + "<Field Key=\"19\" Name=\"ID\">" + iId + "</Field><Field Key=\"6\" Name=\"Length\">200</Field><Field Key=\"8\" Name=\"Type\">Pop</Field>"
                + "<Field Key=\"2\" Name=\"Artist\">" + sArtist + "</Field><Field Key=\"3\" Name=\"Year\">1976</Field>" + sMore + "</Song>";
        }

        public static string Op(string sOperation, string sAttributes = "", string sBody = "")
        {
            // The attributes go in unchanged. Op("pos", "SongID=\"104\"") gives <AMPS
            // SystemID="AMPS" Operation="pos" SongID="104"></AMPS>.
            return "<AMPS SystemID=\"AMPS\" Operation=\"" + sOperation + "\" " + sAttributes + ">" + sBody + "</AMPS>";
        }

        public Color SlideColour()
        {
            // Reads the centre pixel of the slide box's current image, or returns Color.Empty when
            // the image is not a Bitmap.
            return On(() => { var b = Form.picBoxD.Image as Bitmap; return b == null ? Color.Empty : b.GetPixel(b.Width / 2, b.Height / 2); });
        }

        // What the screen shows at the middle of a control (on the display's thread)
        public static Color ScreenColour(Control c)
        {
            using (var b = new Bitmap(1, 1))
            {
                // CopyFromScreen reads real screen pixels, so any window covering the control
                // changes the result. The single-picture test brings the form to the front first.
                using (var g = Graphics.FromImage(b)) g.CopyFromScreen(c.PointToScreen(new Point(c.Width / 2, c.Height / 2)), Point.Empty, new Size(1, 1));
                return b.GetPixel(0, 0);
            }
        }
    }

    /// <summary>
    /// Every class in this collection shares one DisplayFixture instance, and xUnit runs those
    /// tests one at a time, so their messages never overlap.
    /// </summary>
    [CollectionDefinition("VMMSHOW display")]
    public class DisplayCollection : ICollectionFixture<DisplayFixture> { }

    [Collection("VMMSHOW display")]
    public class DisplayJobTests
    {
        private readonly DisplayFixture d;
        public DisplayJobTests(DisplayFixture fixture) { d = fixture; }

        private void ShowSong(string sXml, string sTitle)
        {
            d.Send(sXml);
            // A song counts as shown only when the title text matches and its panel is visible.
            d.Until(() => d.Form.lblTitle1.Text == sTitle && d.Form.pnlTitle1.Visible);
        }

        [Fact]
        public void SongMessageFillsTitlesAndDataLabels()
        {
            // The title is sent with a " - live" suffix, and the label is expected to show it
            // without that suffix.
            ShowSong(DisplayFixture.Song("Dancing Queen - live", 101, "abba"), "Dancing Queen");
            Assert.Equal(new[] { "Artist", "abba", "Year", "1976", "שיר" },
                d.On(() => new[] { d.Form.lblA1.Text, d.Form.lblB1.Text, d.Form.lblA2.Text, d.Form.lblB2.Text, d.Form.lblTitle2.Text }));
            // Only the first two data rows have captions in display.ini, and the third value label
            // is expected to stay hidden.
            Assert.True(d.On(() => d.Form.pnlData1.Visible && d.Form.lblB2.Visible && !d.Form.lblB3.Visible));
        }

        [Fact]
        public void ImageRulesOfTheSongAreShownAndAMissingPictureIsDropped()
        {
            ShowSong(DisplayFixture.Song("Slides", 102, "abba"), "Slides");
            Assert.True(d.On(() => d.Form.picBoxD.Visible));
            d.Until(() => d.SlideColour().ToArgb() == Color.Blue.ToArgb());
            d.Until(() => d.SlideColour().ToArgb() == Color.Red.ToArgb());
            // Of the three rules for this artist, the one with the missing file is expected to be
            // dropped from the list in use.
            d.Until(() => Module1._RuleList.Count == 2);
            // A song with one picture shows it on the screen, from a hidden box too.
            d.Send(DisplayFixture.Op("clr"));
            d.Until(() => !d.Form.picBoxD.Visible);
            ShowSong(DisplayFixture.Song("Alone", 112, "solo"), "Alone");
            // The screen capture below sees the form only if it is on top.
            d.On(() => d.Form.BringToFront());
            d.Until(() => DisplayFixture.ScreenColour(d.Form.picBoxD).ToArgb() == Color.Red.ToArgb());
        }

        [Fact]
        public void VideoRulesOfTheSongArePlayedOneAfterTheOther()
        {
            ShowSong(DisplayFixture.Song("Clips", 103, "queen"), "Clips");
            // Convert.ToString turns a null path into an empty string, so EndsWith returns false
            // instead of throwing while no track is loaded.
            Func<string> playing = () => Convert.ToString(DisplayFixture.Field<MediaTrack>(d.Form, "LiveTrack").FullPath);
            Assert.True(d.On(() => d.Form.pnlVideo.Visible && DisplayFixture.Field<ABX.VideoPlayer.Player>(d.Form, "myPlayer").Playing));
            Assert.EndsWith("v1.mp4", d.On(playing));
            // The 2000 ms first clip is short enough for the switch to the second file to happen
            // within Until's default 8-second wait.
            d.Until(() => playing().EndsWith("v2.mp4"));
        }

        [Fact]
        public void LrcLyricFollowsPosMessages()
        {
            // Timed lines start at 1 s, 20 s and 40.5 s. A position of 21000 falls after the
            // second line (index 1), and 41000 falls after the third (index 2), even with State
            // pause.
            ShowSong(DisplayFixture.Song("Timed", 104, "nobody", "<Lrc Language=\"ENG\">[ti:x]\n[00:01.00]one\n[00:20.00]two\n[00:40.50]three</Lrc>"), "Timed");
            LrcView view = d.On(() => DisplayFixture.Field<LrcView>(d.Form, "lrcView1"));
            Assert.True(d.On(() => view.Visible && !d.Form.lyricsBrowser1.Visible));
            d.Send(DisplayFixture.Op("pos", "SongID=\"104\" Ms=\"21000\" State=\"play\""));
            d.Until(() => DisplayFixture.Field<int>(view, "_current") == 1);
            d.Send(DisplayFixture.Op("pos", "SongID=\"104\" Ms=\"41000\" State=\"pause\""));
            d.Until(() => DisplayFixture.Field<int>(view, "_current") == 2);
        }

        [Fact]
        public void HtmlLyricsFileOfTheSongIsShown()
        {
            Directory.CreateDirectory(@"C:\AMPS\quameno\lyrics\Pop\");
            // The folder combines the song's Type (Pop) and the file is named after its title.
            File.WriteAllText(@"C:\AMPS\quameno\lyrics\Pop\Paged.htm", "<html><body><p>first verse</p><p>second verse</p></body></html>");
            ShowSong(DisplayFixture.Song("Paged", 105, "nobody"), "Paged");
            d.Until(() => d.Form.lyricsBrowser1.Controls[0].Text.Contains("second verse") && d.Form.pnlLyrics1.Visible);
        }

        [Fact]
        public void AnnouncementCurtainComesUpThenGoes()
        {
            // Enabled for this test only, with a one-unit length. The finally block restores false
            // and 10.
            Module1.bAnnounce = true;
            Module1.iAnnounceLength = 1;
            try
            {
                d.Send(DisplayFixture.Song("Curtain Call", 106, "nobody"));
                d.Until(() => Application.OpenForms.OfType<frmAnnounce>().Any(f => f.lblInfo.Text == "Curtain Call") && Module1.bAnnounceHot);
                // Allows 10 s for the curtain to close and the title to appear.
                d.Until(() => !Application.OpenForms.OfType<frmAnnounce>().Any() && !Module1.bAnnounceHot && d.Form.pnlTitle1.Visible, 10000);
            }
            finally { Module1.bAnnounce = false; Module1.iAnnounceLength = 10; }
        }

        [Fact]
        public void ClrBlanksTheScreen()
        {
            ShowSong(DisplayFixture.Song("To Clear", 107, "abba"), "To Clear");
            d.Send(DisplayFixture.Op("clr"));
            d.Until(() => !d.Form.pnlTitle1.Visible && !d.Form.picBoxD.Visible && Module1.SongNode == null);
        }

        [Fact]
        public void TransitionSwipesToTheNextSlide()
        {
            // The test expects the body "3" to select PicFadeMode.Circle. The finally block sends
            // "1" so later tests do not get the circle transition.
            d.Send(DisplayFixture.Op("transition", "", "3"));
            d.Until(() => Module1.mySlideFade == Module1.PicFadeMode.Circle);
            try
            {
                ShowSong(DisplayFixture.Song("Circles", 108, "abba"), "Circles");
                d.Until(() => DisplayFixture.Field<clsPicFade>(d.Form, "_et") != null && d.Form.picBoxD.BackgroundImage != null);
                // The slide counts as swapped in only once picBoxD shows the same object as
                // modPictures.newImage.
                d.Until(() => d.SlideColour().ToArgb() == Color.Blue.ToArgb() && ReferenceEquals(d.Form.picBoxD.Image, modPictures.newImage));
            }
            finally { d.Send(DisplayFixture.Op("transition", "", "1")); }
        }

        [Fact]
        public void ModeZoomTickerAndBannerMessagesApply()
        {
            // The banner message names the file only, so the file must already be in the banners
            // folder.
            File.Copy(Path.Combine(d.Media, "blue.png"), Path.Combine(Module1.PATH_BANNERS, "blue.png"), true);
            object before = d.On(() => d.Form.picBanner.Image);
            d.Send(DisplayFixture.Op("mode", "DisplayID=\"1\"", "12"));
            d.Send(DisplayFixture.Op("zoom", "DisplayID=\"0\"", "110"));
            d.Send(DisplayFixture.Op("tmsg", "DisplayID=\"1\" Scroll=\"1\"", "Hello ticker"));
            d.Send(DisplayFixture.Op("banner", "DisplayID=\"1\"", "blue.png"));
            // One combined wait covers all four messages, because each one changes a different
            // piece of state.
            d.Until(() => Module1.iModeSet == 6 && DisplayFixture.Field<int>(d.Form, "_zoomPercent") == 110 && !Module1.bNewMessage && !ReferenceEquals(before, d.Form.picBanner.Image));
            Assert.Equal("Hello ticker", Module1.sTickerMessage);
            Assert.Equal(1, Module1.iTickerDirection);
            // The zoom is expected to be saved to the ini as well as applied to the form.
            Assert.Equal(110, Module1.objQuamenoIni.GetInteger("Display", "Zoom", 0));
            Assert.Equal(Color.Blue.ToArgb(), d.On(() => ((Bitmap)d.Form.picBanner.Image).GetPixel(1, 1).ToArgb()));
            // Sets mode and zoom back so later tests start from 0 and 100.
            d.Send(DisplayFixture.Op("mode", "DisplayID=\"1\"", "0"));
            d.Send(DisplayFixture.Op("zoom", "DisplayID=\"0\"", "100"));
            d.Until(() => Module1.iModeSet == 0 && DisplayFixture.Field<int>(d.Form, "_zoomPercent") == 100);
        }

        [Fact]
        public void ReloadDumpsTheRulesInUseAndSwapsInTheNewOnes()
        {
            ShowSong(DisplayFixture.Song("Reloaded", 109, "abba"), "Reloaded");
            // Rules.xml now holds a single rule while the old rules with blue.png are still in
            // use, so the dump written on reload should still name blue.png.
            d.WriteRules(DisplayFixture.Rule("red.png", "abba"));
            var sOld = Module1.rulesImages;
            d.Send(DisplayFixture.Op("reload", "Stamp=\"1\""));
            d.Until(() => !ReferenceEquals(sOld, Module1.rulesImages) && Module1._RuleList != null && Module1._RuleList.Count == 1);
            string sPattern = Path.GetFullPath(Module1.PATH_LOG + "quamenoShow-rules-*.txt");
            // Takes the greatest name in ordinal order as the newest dump file.
            string sDump = Directory.GetFiles(Path.GetDirectoryName(sPattern), Path.GetFileName(sPattern)).OrderBy(s => s).Last();
            Assert.Contains("blue.png", File.ReadAllText(sDump));
            // Restores the fixture's four rules and loads them directly, without another reload
            // message.
            d.WriteRules(DisplayFixture.Rule("red.png", "abba") + DisplayFixture.Rule("blue.png", "abba") + DisplayFixture.Rule("missing.png", "abba") + DisplayFixture.Rule("red.png", "solo"));
            Module1.rulesImages = new QUAMENORules.Rules(Module1.PATH_XML + "Rules.xml");
        }

        [Fact]
        public void RightClickMenuSetsModeZoomAndLyricsTiming()
        {
            ShowSong(DisplayFixture.Song("Menu", 110, "nobody", "<Lrc Language=\"ENG\">[00:01.00]one</Lrc>"), "Menu");
            d.On(() =>
            {
                // The clicks run on the form's thread. The assertions that follow read the statics
                // and the ini from the test thread after Invoke has returned.
                d.Form.mnuMode2.PerformClick();
                d.Form.mnuZoom125.PerformClick();
                DisplayFixture.Field<ToolStripMenuItem>(d.Form, "mnuLrcTiming").DropDownItems[0].PerformClick();
            });
            Assert.Equal(2, Module1.iModeSet);
            Assert.Equal(2, Module1.objQuamenoIni.GetInteger("Display", "Mode", -1));
            Assert.Equal(125, Module1.objQuamenoIni.GetInteger("Display", "Zoom", -1));
            // The first item of the LRC timing menu is expected to store a 200 ms offset and pass
            // it to the view's LeadMs.
            Assert.Equal(200, Module1.objQuamenoIni.GetInteger("Lyrics", "LrcOffsetMs", -1));
            Assert.Equal(200, d.On(() => DisplayFixture.Field<LrcView>(d.Form, "lrcView1").LeadMs));
            d.On(() =>
            {
                // Mode 0, zoom 100 and the third timing item put the settings back for the other
                // tests.
                d.Form.mnuMode0.PerformClick();
                d.Form.mnuZoom100.PerformClick();
                DisplayFixture.Field<ToolStripMenuItem>(d.Form, "mnuLrcTiming").DropDownItems[2].PerformClick();
            });
        }

        [Fact]
        public void DebugWindowListsWhatArrives()
        {
            Module1.bDebug = true;
            try
            {
                // The debug window is shown only for this test and hidden again in the finally
                // block.
                d.On(() => Module1.fDebug.Visible = true);
                d.Send(DisplayFixture.Song("Debugged", 111, "nobody"));
                d.Until(() => Module1.fDebug.lstDebug.Items.Cast<object>().Any(o => o.ToString() == "NEW KEY: 111 Debugged"));
            }
            finally
            {
                Module1.bDebug = false;
                d.On(() => Module1.fDebug.Visible = false);
            }
        }

        [Fact]
        public void UdpOnLoopbackIsReceivedButNotAnotherSystemAnEchoOrARepeat()
        {
            // Sets a baseline from origin "tx" with sequence 41, which the repeat further down
            // reuses.
            d.Send(DisplayFixture.Op("mode", "DisplayID=\"1\" Origin=\"tx\" Seq=\"41\"", "3"));
            d.Until(() => Module1.iModeSet == 3);
            // None of these three may zoom: another system, this display's own echo, a repeat.
            d.Send(DisplayFixture.Op("zoom", "DisplayID=\"0\" Origin=\"tx\" Seq=\"42\"", "125").Replace("\"AMPS\"", "\"OTHER\""));
            d.Send(DisplayFixture.Op("zoom", "DisplayID=\"0\" Origin=\"" + Module1.sOrigin + "\" Seq=\"43\"", "125"));
            d.Send(DisplayFixture.Op("zoom", "DisplayID=\"0\" Origin=\"tx\" Seq=\"41\"", "125"));
            // A marker message: once mode reads 0, the three zooms sent before it are taken to
            // have been handled, relying on messages being processed in the order sent.
            d.Send(DisplayFixture.Op("mode", "DisplayID=\"1\" Origin=\"tx\" Seq=\"44\"", "0"));
            d.Until(() => Module1.iModeSet == 0);
            Assert.Equal(100, d.On(() => DisplayFixture.Field<int>(d.Form, "_zoomPercent")));
        }
    }

    public class DisplayRuleTests
    {
        [Fact]
        public void LrcLinesKeepTheirTimesInOrderWithSharedTagsAndOffset()
        {
            // The +500 offset subtracts 500 ms from each time: 2.00 becomes 1500, 12.5 becomes
            // 12000, 01:00.25 becomes 59750, and 0.20 clamps to 0. Lines with two tags appear
            // twice, while the untimed line and the [ar:] tag are dropped.
            LrcLyrics lrc = LrcLyrics.Parse("[ar:someone]\r\n[offset:+500]\r\n[00:12.5]b\r\n[00:02.00][01:00.25]a\r\nno time\r\n[00:00.20]first");
            Assert.Equal(new[] { "0:first", "1500:a", "12000:b", "59750:a" }, lrc.Lines.Select(l => l.TimeMs + ":" + l.Text));
            // LineAt gives the last line at or before the time: -1 before the first line, 0 at 0
            // ms, 1 from 1500 to 11999, and 3 past the end.
            Assert.Equal(new[] { -1, 0, 1, 1, 3 }, new long[] { -1, 0, 1500, 11999, 600000 }.Select(lrc.LineAt));
            // Text with only untagged lines and a [ti:] tag has no timed lines.
            Assert.False(LrcLyrics.Parse("only words\n[ti:title]").HasTimedLines);
        }
    }
}
