/*
 * Hosts HTML in a WinForms WebView2 control for one named pane. ShowHtml writes markup to a file
 * under DataFolder and navigates to it, ShowFile opens an existing file and Clear loads a blank
 * page, all through Navigate. Until Initialize finishes, Navigate only keeps the latest URI in
 * _pendingUri and replays it once the core is ready; after a start-up failure, _failed makes
 * navigation a no-op. All panes await one shared static environment task. A browser process exit
 * replaces the control and initialises it again, and a render failure reloads the last URI; each
 * completed navigation can report the page text through PageText.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Text;
using System.Threading.Tasks;
using System.Windows.Forms;
using Microsoft.Web.WebView2.Core;
using Microsoft.Web.WebView2.WinForms;

namespace VMMSHOW
{
    // Shows local lyrics/info HTML files in a WebView2 control.
    //
    // Any WebView2 start-up failure (runtime missing, corrupt environment folder, no
    // write access) is caught and reported so lyrics pages never crash playback.
    public class LyricsWebPane
    {
        /// <summary>
        /// Native injects no script and leaves the page's scrollbar alone; the other two values
        /// make Initialize register ScrollScript for every document.
        /// </summary>
        public enum ScrollStyles
        {
            Native,
            Indicator,
            Hidden
        }

        /// <summary>
        /// Read only inside Initialize, so set it before calling Initialize; a later change takes
        /// effect only when RestartView runs Initialize again.
        /// </summary>
        public LyricsWebPane.ScrollStyles ScrollStyle { get; set; }

        // Injected into every document for the non-native styles: hides the page's own
        // scrollbar, and for "Indicator" draws a thin marker from the page's scroll
        // position instead; "Hidden" shows nothing.
        private static string ScrollScript(ScrollStyles style)
        {
            // Indicator worked example: innerHeight 600 and scrollHeight 2400 give a bar of
            // max(24, 600*600/2400) = 150px; at scrollTop 900 the fraction is 900/1800 = 0.5, so
            // top = (600-150)*0.5 = 225px. The bar hides when the page fits within 2px, sits on
            // the left for RTL bodies, and setup waits for DOMContentLoaded while the document is
            // still loading.
            return "(function(){" +
                "var css='html,body{scrollbar-width:none !important;}" +
                "html::-webkit-scrollbar,body::-webkit-scrollbar{display:none !important;width:0 !important;height:0 !important;}" +
                "#__ampsScroll{position:fixed;top:0;width:4px;border-radius:2px;background:currentColor;" +
                    "opacity:0.3;pointer-events:none;z-index:2147483647;display:none;" +
                    "transition:top .3s linear;}';" +
                "function setup(){var st=document.createElement('style');" +
                "st.textContent=css;(document.head||document.documentElement).appendChild(st);" +
                (style == ScrollStyles.Indicator
                    ? "if(!document.body)return;" +
                      "var bar=document.createElement('div');bar.id='__ampsScroll';document.body.appendChild(bar);" +
                      "function upd(){var d=document.scrollingElement||document.documentElement;" +
                      "var h=window.innerHeight,sh=d.scrollHeight;" +
                      "if(sh<=h+2){bar.style.display='none';return;}" +
                      "var rtl=getComputedStyle(document.body).direction==='rtl';" +
                      "bar.style.left=rtl?'3px':'';bar.style.right=rtl?'':'3px';" +
                      "var len=Math.max(24,h*h/sh);bar.style.height=len+'px';" +
                      "bar.style.top=((h-len)*Math.min(1,d.scrollTop/(sh-h)))+'px';" +
                      "bar.style.display='block';}" +
                      "window.addEventListener('scroll',upd,{passive:true});" +
                      "window.addEventListener('resize',upd);" +
                      "window.addEventListener('load',upd);" +
                      "upd();"
                    : "") +
                "}" +
                "if(document.readyState==='loading')document.addEventListener('DOMContentLoaded',setup);else setup();" +
            "})();";
        }

        /// <summary>
        /// Receives the body's innerText after a navigation completes, or an empty string when the
        /// navigation or the script fails.
        /// </summary>
        public delegate void PageTextEventHandler(LyricsWebPane sender, string text);
        public event PageTextEventHandler PageText;

        /// <summary>
        /// RestartView replaces this control, so outside code should read View again when
        /// ViewReplaced fires.
        /// </summary>
        private WebView2 _view;
        private readonly string _name;
        /// <summary>
        /// _ready is true only from the end of a successful Initialize until a browser exit or
        /// rebuild; nothing in this class clears _failed once it is set.
        /// </summary>
        private bool _ready, _failed;
        private string _pendingUri;     // navigate after initialisation completes
        /// <summary>
        /// Also reloaded in place after render process failures, and copied into _pendingUri by
        /// RestartView.
        /// </summary>
        private string _lastUri;        // restored after a browser process failure
        private ContextMenuStrip _menu;
        private Color _backColor;
        /// <summary>
        /// Kept here so a fresh control gets the same zoom when Initialize runs again.
        /// </summary>
        private double _zoom = 1.0;

        // A browser process exit tears the view down and rebuilds it. Bounded, so a
        // persistent failure ends in a clear message rather than a loop.
        private readonly Stopwatch _restartClock = new Stopwatch();
        /// <summary>
        /// Counts rebuilds; while it is zero, Initialize makes no retries and fails at once.
        /// </summary>
        private int _restarts;
        private const int MAX_RESTARTS = 5;

        // Html pages are written to one of two alternating file names per pane.
        private int _pageSerial;

        /// <summary>
        /// Only stores the control and name; no WebView2 work happens until Initialize.
        /// </summary>
        public LyricsWebPane(WebView2 view, string name)
        {
            _view = view;
            _name = name;
        }

        public WebView2 View { get { return _view; } }
        public bool Failed { get { return _failed; } }

        /// <summary>
        /// Set it before the first Initialize: the shared environment is created once from this
        /// path, and ShowHtml writes its pages under it.
        /// </summary>
        public static string DataFolder { get; set; } = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "AMPSvmm");
        /// <summary>
        /// May be null; Report calls it and swallows any exception it throws.
        /// </summary>
        public static Action<string> Logger { get; set; }

        private static void Report(string message)
        {
            try { if (Logger != null) Logger(message); } catch { }
        }

        // Run CreateAsync once and let every pane await the same task.
        private static Task<CoreWebView2Environment> _environment;
        /// <summary>
        /// The shared task this pane awaited, so a failing pane clears the static task only if no
        /// other pane has already replaced it.
        /// </summary>
        private Task<CoreWebView2Environment> _myEnvironment;
        private int _initRetries;
        private static bool _failureLogged;

        /// <summary>
        /// async void, so every failure must be caught inside. The background colour is set before
        /// any await so it stays visible if start-up fails; the scroll script is registered and the
        /// zoom applied before _ready is set, so the replayed pending page already gets both.
        /// </summary>
        public async void Initialize(ContextMenuStrip menu, Color backColor)
        {
            _menu = menu;
            _backColor = backColor;
            try
            {
                _view.DefaultBackgroundColor = Color.FromArgb(255, backColor);

                // The first caller starts creation, and later panes await the same task, including
                // a faulted one, until a retry or rebuild sets it back to null.
                if (_environment == null)
                    _environment = CoreWebView2Environment.CreateAsync(null, Path.Combine(DataFolder, "WebView2"));

                _myEnvironment = _environment;
                CoreWebView2Environment env = await _environment;
                await _view.EnsureCoreWebView2Async(env);

                CoreWebView2 cw = _view.CoreWebView2;
                CoreWebView2Settings s = cw.Settings;
                s.AreDefaultContextMenusEnabled = false;     // suppress Edge's right-click menu entirely
                s.AreDevToolsEnabled = false;
                s.AreBrowserAcceleratorKeysEnabled = false;
                s.IsStatusBarEnabled = false;
                s.IsZoomControlEnabled = false;              // keep WebView2's ZoomFactor as single authority
                s.IsSwipeNavigationEnabled = false;

                cw.ContextMenuRequested += (sender, e) =>
                {
                    e.Handled = true;
                    if (menu != null) menu.Show(Cursor.Position);
                };

                // Never allow popups.
                cw.NewWindowRequested += (sender, e) => { e.Handled = true; };

                cw.NavigationCompleted += OnNavigationCompleted;
                cw.ProcessFailed += OnProcessFailed;

                if (ScrollStyle != ScrollStyles.Native)
                    await cw.AddScriptToExecuteOnDocumentCreatedAsync(ScrollScript(ScrollStyle));

                _view.ZoomFactor = _zoom;
                _ready = true;
                _initRetries = 0;

                // Replays only the latest URI requested before the core was ready; earlier
                // requests were overwritten.
                if (_pendingUri != null)
                {
                    var u = _pendingUri; _pendingUri = null;
                    Navigate(u);
                }
            }
            catch (Exception ex)
            {
                // After a restart, retry a few times with a fresh environment.
                if (_restarts > 0 && _initRetries < 3)
                {
                    _initRetries++;
                    Report("Lyrics pane " + _name + ": WebView2 restart failed, trying again (" + ex.Message + ")");
                    // Dropping the cached task makes the retried Initialize create a new
                    // environment. There are three retries, 2s apart, before the pane is marked
                    // failed.
                    if (ReferenceEquals(_environment, _myEnvironment)) _environment = null;
                    Later(2000, delegate ()
                    {
                        Initialize(_menu, _backColor);
                    });
                    return;
                }

                // WebView2 never initialised: leave the DefaultBackgroundColor in place
                // and stop trying - _failed makes Navigate()/ShowHtml() no-ops, and the
                // cause gets logged once.
                _failed = true;
                // Static, so only the first pane to fail logs the cause.
                if (!_failureLogged)
                {
                    _failureLogged = true;
                    Report("Lyrics pages can't be shown: WebView2 didn't start (is the Microsoft Edge WebView2 Runtime installed?) " + ex.ToString());
                }
            }
        }

        /// <summary>
        /// One-shot WinForms timer, so work runs on the UI thread; it stops and disposes itself
        /// before running work. Delays below 1 ms become 1 ms.
        /// </summary>
        private static void Later(int ms, Action work)
        {
            Timer t = new Timer { Interval = Math.Max(1, ms) };
            t.Tick += (s, e) => { t.Stop(); t.Dispose(); work(); };
            t.Start();
        }

        // Fired when RestartView() rebuilds the control; the old control is disposed
        // at that point.
        public event EventHandler ViewReplaced;

        private void OnProcessFailed(object sender, CoreWebView2ProcessFailedEventArgs e)
        {
            // A browser process exit rebuilds the view; a render process failure
            // reloads the last page.
            try
            {
                Report("Lyrics pane " + _name + ": WebView2 " + e.ProcessFailedKind + " (" + e.Reason + ")");
                switch (e.ProcessFailedKind)
                {
                    case CoreWebView2ProcessFailedKind.BrowserProcessExited:
                        _ready = false;     // stop dispatching to a dead process first
                        // The rebuild runs 1.5s later on the UI timer, outside this event handler.
                        Later(1500, RestartView);
                        break;
                    case CoreWebView2ProcessFailedKind.RenderProcessExited:
                    case CoreWebView2ProcessFailedKind.RenderProcessUnresponsive:
                    case CoreWebView2ProcessFailedKind.FrameRenderProcessExited:
                        // Reloads in the same core; no rebuild is counted for render failures.
                        if (_lastUri != null && _view.CoreWebView2 != null) _view.CoreWebView2.Navigate(_lastUri);
                        break;
                }
            }
            catch (Exception ex)
            {
                Report(ex.ToString());
            }
        }

        /// <summary>
        /// Worked example: five browser exits within an hour raise _restarts from 0 to 5, and the
        /// sixth call sets _failed. The counter resets only when at least an hour has passed since
        /// the previous rebuild.
        /// </summary>
        private void RestartView()
        {
            if (_restartClock.IsRunning && _restartClock.Elapsed.TotalHours >= 1) _restarts = 0;
            _restartClock.Restart();
            if (_restarts >= MAX_RESTARTS)
            {
                _failed = true;
                Report("Lyrics pane " + _name + ": WebView2 restarted " + MAX_RESTARTS + " times; lyrics pages are off until the program restarts");
                return;
            }
            _restarts++;

            WebView2 dead = _view;
            Control parent = dead.Parent;
            // Without a parent there is nowhere to put a replacement, so the pane stays not ready.
            if (parent == null || dead.IsDisposed) { _ready = false; return; }

            // Rebuild rather than reuse the control after the browser process exited.
            WebView2 fresh = new WebView2
            {
                Name = dead.Name,
                Dock = dead.Dock,
                Anchor = dead.Anchor,
                Bounds = dead.Bounds,
                MinimumSize = dead.MinimumSize,
                TabIndex = dead.TabIndex,
                Visible = OwnVisible(dead)
            };
            // Adding the new control and moving it to the old child index before removing the old
            // one keeps its place in the docking and z-order.
            int index = parent.Controls.GetChildIndex(dead);
            parent.Controls.Add(fresh);
            parent.Controls.SetChildIndex(fresh, index);
            parent.Controls.Remove(dead);
            try { dead.Dispose(); } catch (Exception) { }

            _view = fresh;
            _ready = false;
            // The page shown before the crash is queued, and Initialize replays it.
            _pendingUri = _lastUri;
            // Forces a new environment for the rebuilt control unless another pane has already
            // replaced the shared task.
            if (ReferenceEquals(_environment, _myEnvironment)) _environment = null;
            // Raised before Initialize, so handlers can rewire to View while it is still starting.
            ViewReplaced?.Invoke(this, EventArgs.Empty);
            Initialize(_menu, _backColor);
        }

        // The control's own visible flag, without the parent chain's visibility that
        // Control.Visible folds in.
        private static bool OwnVisible(Control c)
        {
            try
            {
                // If the reflection lookup or call fails, falls back to Control.Visible.
                MethodInfo m = typeof(Control).GetMethod("GetState", BindingFlags.NonPublic | BindingFlags.Instance, null, new Type[] { typeof(int) }, null);
                if (m != null) return (bool)m.Invoke(c, new object[] { 2 });     // State_Visible bit
            }
            catch (Exception) { }
            return c.Visible;
        }

        /// <summary>
        /// Skips the script round trip when nobody listens; a failed navigation reports an empty
        /// string.
        /// </summary>
        private async void OnNavigationCompleted(object sender, CoreWebView2NavigationCompletedEventArgs e)
        {
            if (PageText == null) return;

            string text = "";
            try
            {
                if (e.IsSuccess)
                {
                    // JavaScript string literal -> .NET
                    string json = await _view.ExecuteScriptAsync("document.body ? document.body.innerText : ''");
                    // ExecuteScriptAsync returns the result JSON-encoded, so a string arrives
                    // quoted and escaped.
                    text = JsonString(json);
                }
            }
            catch (Exception) { text = ""; }
            PageText?.Invoke(this, text);
        }

        private static string JsonString(string sJson)
        {
            if (string.IsNullOrEmpty(sJson) || sJson.Length < 2 || sJson[0] != '"') return "";
            var b = new StringBuilder(sJson.Length);
            for (int i = 1; i < sJson.Length - 1; i++)
            {
                char c = sJson[i];
                // A backslash that is the last character before the closing quote is copied as it
                // is.
                if (c == '\\' && i + 1 < sJson.Length - 1)
                {
                    i++;
                    switch (sJson[i])
                    {
                        case 'n': b.Append('\n'); break;
                        case 'r': b.Append('\r'); break;
                        case 't': b.Append('\t'); break;
                        case 'b': b.Append('\b'); break;
                        case 'f': b.Append('\f'); break;
                        case 'u':
                            if (i + 4 < sJson.Length)
                            {
                                b.Append((char)Convert.ToInt32(sJson.Substring(i + 1, 4), 16));
                                i += 4;
                            }
                            break;
                        default: b.Append(sJson[i]); break;
                    }
                }
                else
                    b.Append(c);
            }
            return b.ToString();
        }

        // Syncs the host background colour.
        public Color BackColor
        {
            set
            {
                _backColor = value;
                // Applied even before Initialize completes; errors from the control are ignored.
                try { _view.DefaultBackgroundColor = Color.FromArgb(255, value); }
                catch (Exception) { }
            }
        }

        public double Zoom
        {
            get { return _zoom; }
            set
            {
                // Clamped to 0.25..5.0, so 10 becomes 5. Before readiness it is only stored, and
                // Initialize applies it.
                _zoom = Math.Max(0.25, Math.Min(5.0, value));
                if (_ready)
                {
                    try { _view.ZoomFactor = _zoom; } catch (Exception) { }
                }
            }
        }

        public void ShowHtml(string sHtml)
        {
            if (sHtml != null) sHtml = sHtml.TrimStart('\uFEFF');   // Notepad's UTF-8 signature breaks HTML parsing
            // A null string, an empty string or a string holding only signatures clears the pane
            // instead of writing a file.
            if (string.IsNullOrEmpty(sHtml)) { Clear(); return; }

            if (_failed) return;     // WebView2 never started; see Initialize()

            try
            {
                string folder = Path.Combine(DataFolder, "LyricsPages");
                Directory.CreateDirectory(folder);
                // Runs once per process and deletes every .html file in the shared folder older
                // than a day, including other panes' pages.
                RemoveOldPages(folder);
                // Alternates 0 and 1, so the first call writes name-1.html and the next writes
                // name-0.html, and the file on screen is never overwritten.
                _pageSerial = 1 - _pageSerial;
                string path = Path.Combine(folder, _name + "-" + _pageSerial + ".html");
                    // Written with a UTF-8 signature, which the browser uses to decode the file as
                    // UTF-8.
                    File.WriteAllText(path, sHtml, new UTF8Encoding(true));

                // A unique query string so a same-file navigation loads the new content.
                Navigate(new Uri(path).AbsoluteUri + "?v=" + Environment.TickCount);
            }
            catch (Exception ex) { Report(ex.ToString()); }
        }

        // Keeps the pages folder from accumulating old files.
        private static bool _oldPagesRemoved;
        /// <summary>
        /// Static flag, so only the first ShowHtml in the process pays for the scan; all errors are
        /// swallowed.
        /// </summary>
        private static void RemoveOldPages(string folder)
        {
            if (_oldPagesRemoved) return;
            _oldPagesRemoved = true;
            try
            {
                foreach (FileInfo f in new DirectoryInfo(folder).GetFiles("*.html"))
                {
                    try
                    {
                        if (f.LastWriteTime < DateTime.Now.AddDays(-1)) f.Delete();
                    }
                    catch { }
                }
            }
            catch { }
        }

        /// <summary>
        /// A relative path makes the Uri constructor throw, and the exception is only reported.
        /// </summary>
        public void ShowFile(string sPath)
        {
            try
            {
                Navigate(new Uri(sPath).AbsoluteUri);
            }
            catch (Exception ex) { Report(ex.ToString()); }
        }

        /// <summary>
        /// Goes through Navigate, so about:blank also becomes _lastUri and is what a crash
        /// restores.
        /// </summary>
        public void Clear()
        {
            Navigate("about:blank");
        }

        /// <summary>
        /// Every navigation path ends here: a failed pane ignores it, and a pane that is not ready
        /// queues it.
        /// </summary>
        private void Navigate(string sUri)
        {
            if (_failed) return;     // WebView2 never started; see Initialize()
            _lastUri = sUri;

            if (!_ready)
            {
                _pendingUri = sUri;
                return;
            }
            try { _view.CoreWebView2.Navigate(sUri); }
            catch (Exception ex) { Report(ex.ToString()); }
        }

        /// <summary>
        /// Clamps the fraction to 0..1 and formats it with the invariant culture so the script
        /// always gets a dot as decimal point. Worked example: 0.5 scrolls to half of (scrollHeight
        /// - innerHeight). The script call is not awaited.
        /// </summary>
        public void ScrollToFraction(double fraction)
        {
            if (!_ready) return;
            string f = Math.Max(0, Math.Min(1, fraction)).ToString("0.####", CultureInfo.InvariantCulture);
            try
            {
                _view.ExecuteScriptAsync(
                    "(function(){var d=document.scrollingElement||document.documentElement;" +
                    "if(d){window.scrollTo(0,Math.max(0,d.scrollHeight-window.innerHeight)*" + f + ");}})();");
            }
            catch (Exception) { }
        }
    }
}
