// Stand-in for Microsoft.Web.WebView2.Core (the browser behind 001's lyrics panes): a plain
// renderer with only the members 001 calls. Navigate reads a local page (file: URI) or
// about:blank, turns its HTML into plain text, hands the text (and whether the page is
// right-to-left) to its WebView2 control to show, and raises NavigationCompleted on the UI
// thread afterwards. Scripts aren't run.
using System;
using System.IO;
using System.Net;
using System.Reflection;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Threading.Tasks;

namespace Microsoft.Web.WebView2.Core
{
    public class CoreWebView2Environment
    {
        private CoreWebView2Environment(string userDataFolder) { UserDataFolder = userDataFolder; }

        public string UserDataFolder { get; private set; }

        public static Task<CoreWebView2Environment> CreateAsync(string browserExecutableFolder = null, string userDataFolder = null)
        {
            if (!string.IsNullOrEmpty(userDataFolder)) Directory.CreateDirectory(userDataFolder);
            return Task.FromResult(new CoreWebView2Environment(userDataFolder));
        }

        // The stand-in's text renderer is always there; it names itself.
        public static string GetAvailableBrowserVersionString(string browserExecutableFolder = null)
        {
            return "plain text renderer (stand-in)";
        }
    }

    public class CoreWebView2Settings
    {
        public bool AreDefaultContextMenusEnabled { get; set; } = true;
        public bool AreDevToolsEnabled { get; set; } = true;
        public bool AreBrowserAcceleratorKeysEnabled { get; set; } = true;
        public bool IsStatusBarEnabled { get; set; } = true;
        public bool IsZoomControlEnabled { get; set; } = true;
        public bool IsSwipeNavigationEnabled { get; set; } = true;
    }

    public class CoreWebView2NavigationCompletedEventArgs : EventArgs
    {
        internal CoreWebView2NavigationCompletedEventArgs(bool ok) { IsSuccess = ok; }
        public bool IsSuccess { get; private set; }
    }

    public class CoreWebView2NewWindowRequestedEventArgs : EventArgs
    {
        public bool Handled { get; set; }
    }

    public class CoreWebView2ContextMenuRequestedEventArgs : EventArgs
    {
        public bool Handled { get; set; }
    }

    public enum CoreWebView2ProcessFailedKind
    {
        BrowserProcessExited,
        RenderProcessExited,
        RenderProcessUnresponsive,
        FrameRenderProcessExited
    }

    public enum CoreWebView2ProcessFailedReason
    {
        Unexpected
    }

    public class CoreWebView2ProcessFailedEventArgs : EventArgs
    {
        public CoreWebView2ProcessFailedKind ProcessFailedKind { get; internal set; }
        public CoreWebView2ProcessFailedReason Reason { get; internal set; }
    }

    public class CoreWebView2
    {
        private readonly Action<string, bool> _show;
        private readonly SynchronizationContext _ui;

        internal CoreWebView2(Action<string, bool> show)
        {
            _show = show;
            _ui = SynchronizationContext.Current ?? new SynchronizationContext();
            Settings = new CoreWebView2Settings();
        }

        public CoreWebView2Settings Settings { get; private set; }
        // The text of the page last navigated to.
        internal string PageText { get; private set; } = "";

        public event EventHandler<CoreWebView2NavigationCompletedEventArgs> NavigationCompleted;
        // Raised on a right click over the page.
        public event EventHandler<CoreWebView2ContextMenuRequestedEventArgs> ContextMenuRequested;
        // The stand-in opens no windows and runs no browser process, so these two are never
        // raised.
        public event EventHandler<CoreWebView2NewWindowRequestedEventArgs> NewWindowRequested { add { } remove { } }
        public event EventHandler<CoreWebView2ProcessFailedEventArgs> ProcessFailed { add { } remove { } }

        internal void OnContextMenuRequested()
        {
            ContextMenuRequested?.Invoke(this, new CoreWebView2ContextMenuRequestedEventArgs());
        }

        // Scripts aren't run; the script's id is returned as the browser does.
        public Task<string> AddScriptToExecuteOnDocumentCreatedAsync(string javaScript)
        {
            return Task.FromResult(Guid.NewGuid().ToString());
        }

        public void Navigate(string uri)
        {
            bool ok = true, rtl = false;
            string text = "";
            try
            {
                if (uri != "about:blank")
                {
                    Uri u = new Uri(uri);
                    if (!u.IsFile) throw new NotSupportedException("Only local pages are shown: " + uri);
                    string html = File.ReadAllText(u.LocalPath);
                    rtl = Regex.IsMatch(html, @"<(html|body)\b[^>]*\bdir\s*=\s*[""']?rtl", RegexOptions.IgnoreCase);
                    text = HtmlToText(html);
                }
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException || ex is UriFormatException || ex is NotSupportedException || ex is ArgumentException)
            {
                ok = false;
                text = "";
            }
            PageText = text;
            _show(text, rtl);
            _ui.Post(_ => NavigationCompleted?.Invoke(this, new CoreWebView2NavigationCompletedEventArgs(ok)), null);
        }

        // The script that reads the page's text (document.body.innerText) gets that text as a
        // JSON string; any other script gets null, as it returns nothing here.
        internal string RunScript(string script)
        {
            if (script != null && script.Contains("document.body") && script.Contains("innerText"))
                return JsonString(PageText);
            return "null";
        }

        private static string JsonString(string s)
        {
            StringBuilder b = new StringBuilder("\"");
            foreach (char c in s)
            {
                switch (c)
                {
                    case '"': b.Append("\\\""); break;
                    case '\\': b.Append("\\\\"); break;
                    case '\n': b.Append("\\n"); break;
                    case '\r': b.Append("\\r"); break;
                    case '\t': b.Append("\\t"); break;
                    default:
                        if (c < ' ') b.Append("\\u").Append(((int)c).ToString("x4"));
                        else b.Append(c);
                        break;
                }
            }
            return b.Append('"').ToString();
        }

        // Drops head, script and style, turns line-breaking tags into new lines, removes the
        // other tags and decodes entities.
        private static string HtmlToText(string html)
        {
            string s = Regex.Replace(html, @"<(head|script|style)\b.*?</\1\s*>", "", RegexOptions.Singleline | RegexOptions.IgnoreCase);
            s = Regex.Replace(s, @"\s+", " ");
            s = Regex.Replace(s, @"<br\s*/?>", "\n", RegexOptions.IgnoreCase);
            s = Regex.Replace(s, @"</?(p|div|li|tr|h[1-6]|table|ul|ol|blockquote)\b[^>]*>", "\n", RegexOptions.IgnoreCase);
            s = Regex.Replace(s, @"<[^>]*>", "");
            s = WebUtility.HtmlDecode(s);
            s = Regex.Replace(s, @" *\n *", "\n");
            s = Regex.Replace(s, @"\n{3,}", "\n\n");
            return s.Trim();
        }
    }
}
