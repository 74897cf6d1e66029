// Stand-in for Microsoft.Web.WebView2.WinForms.WebView2, the control of 001's lyrics panes: it
// shows the navigated page's text in a read-only text box, in the host's background colour and
// at ZoomFactor times its font size.
using System;
using System.Drawing;
using System.Threading.Tasks;
using System.Windows.Forms;
using Microsoft.Web.WebView2.Core;

namespace Microsoft.Web.WebView2.WinForms
{
    public class WebView2 : Control
    {
        private readonly TextBox _text;
        private readonly float _fontSize;
        private double _zoom = 1.0;

        public WebView2()
        {
            _text = new TextBox
            {
                Multiline = true,
                ReadOnly = true,
                BorderStyle = BorderStyle.None,
                ScrollBars = ScrollBars.Vertical,
                Dock = DockStyle.Fill,
                TabStop = false
            };
            _fontSize = _text.Font.Size;
            // The page's own menu is the caller's (ContextMenuRequested), not the text box's.
            _text.ContextMenuStrip = new ContextMenuStrip();
            _text.MouseUp += (s, e) =>
            {
                if (e.Button == MouseButtons.Right && CoreWebView2 != null) CoreWebView2.OnContextMenuRequested();
            };
            Controls.Add(_text);
        }

        // Null until EnsureCoreWebView2Async has run.
        public CoreWebView2 CoreWebView2 { get; private set; }

        public Color DefaultBackgroundColor
        {
            get { return _text.BackColor; }
            set
            {
                _text.BackColor = value;
                // Dark backgrounds get light text.
                _text.ForeColor = value.GetBrightness() < 0.5f ? Color.White : Color.Black;
            }
        }

        public double ZoomFactor
        {
            get { return _zoom; }
            set
            {
                if (value <= 0) throw new ArgumentOutOfRangeException("value");
                _zoom = value;
                _text.Font = new Font(_text.Font.FontFamily, (float)(_fontSize * value));
                // Mono sizes the text box to one line of the new font; docking fills it again.
                PerformLayout();
            }
        }

        public Task EnsureCoreWebView2Async(CoreWebView2Environment environment = null)
        {
            if (CoreWebView2 == null) CoreWebView2 = new CoreWebView2(Show);
            return Task.FromResult(0);
        }

        public Task<string> ExecuteScriptAsync(string script)
        {
            if (CoreWebView2 == null) throw new InvalidOperationException("CoreWebView2 is not initialised yet.");
            return Task.FromResult(CoreWebView2.RunScript(script));
        }

        private void Show(string text, bool rtl)
        {
            _text.RightToLeft = rtl ? RightToLeft.Yes : RightToLeft.No;
            _text.Text = text.Replace("\n", Environment.NewLine);
        }
    }
}
