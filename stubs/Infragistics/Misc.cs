// Stand-in for the Infragistics.Win.Misc controls that the show (001) and the editor (004) use:
// UltraButton, UltraPanel, UltraExpandableGroupBox with its panel, and UltraSplitter. Each one is
// a Windows Forms control with the few members the callers set.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Infragistics.Win.Misc
{
    // The editor's Designer sets these three only by number (CType(n, ...)); the group box always
    // folds on a header click and draws its indicator before the header text.
    public enum GroupBoxExpansionIndicator { }
    public enum GroupBoxHeaderClickAction { }
    public enum GroupBoxViewStyle { }

    /// <summary>A push button whose Appearance gives its colours and its image (an Image or an ImageList key).</summary>
    public class UltraButton : Button
    {
        private Appearance appearance;
        private UIElementButtonStyle buttonStyle = UIElementButtonStyle.Button3d;

        // A 3D button draws its own face, not the colour of the panel it stands on; a flat
        // borderless one (ButtonStyle) shows that colour.
        public UltraButton() { BackColor = SystemColors.Control; }

        public Appearance Appearance
        {
            get { return appearance; }
            set
            {
                appearance = value;
                if (value == null)
                    return;
                if (value.Image is Image)
                    Image = (Image)value.Image;
                else if (value.Image is string)
                    ImageKey = (string)value.Image;
                if (value.Image != null)
                    ImageAlign = value.ImageAlign;
                if (value.TextHAlignAsString != null || value.TextVAlignAsString != null)
                    TextAlign = value.TextAlign;
                if (!value.BackColor.IsEmpty)
                    BackColor = value.BackColor;
                if (!value.ForeColor.IsEmpty)
                    ForeColor = value.ForeColor;
            }
        }

        public UIElementButtonStyle ButtonStyle
        {
            get { return buttonStyle; }
            set
            {
                buttonStyle = value;
                FlatStyle = value == UIElementButtonStyle.Button3d ? FlatStyle.Standard : FlatStyle.Flat;
                FlatAppearance.BorderSize = value == UIElementButtonStyle.Button3d ? 1 : 0;
                if (value != UIElementButtonStyle.Button3d && (appearance == null || appearance.BackColor.IsEmpty))
                    ResetBackColor();
            }
        }

        public bool AcceptsFocus
        {
            get { return GetStyle(ControlStyles.Selectable); }
            set { SetStyle(ControlStyles.Selectable, value); }
        }

        public Size ImageSize { get; set; }
        public bool ShowFocusRect { get; set; } = true;
        public bool ShowOutline { get; set; } = true;
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }

        protected override bool ShowFocusCues
        {
            get { return ShowFocusRect && base.ShowFocusCues; }
        }
    }

    /// <summary>A panel whose child controls go into ClientArea.</summary>
    public class UltraPanel : Panel
    {
        private readonly Panel clientArea = new Panel();

        public UltraPanel()
        {
            clientArea.Dock = DockStyle.Fill;
            Controls.Add(clientArea);
        }

        public Panel ClientArea
        {
            get { return clientArea; }
        }
    }

    /// <summary>The panel an UltraExpandableGroupBox shows under its header.</summary>
    public class UltraExpandableGroupBoxPanel : Panel
    {
    }

    /// <summary>A group box with a header; a click on the header folds it up to the header or opens it to ExpandedSize.</summary>
    public class UltraExpandableGroupBox : Control, ISupportInitialize
    {
        private const int HeaderHeight = 20;
        private bool expanded = true;
        private Size expandedSize;

        public UltraExpandableGroupBox()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
        }

        // The docked panel fills the box under the header.
        public override Rectangle DisplayRectangle
        {
            get { return new Rectangle(2, HeaderHeight, Math.Max(0, Width - 4), Math.Max(0, Height - HeaderHeight - 2)); }
        }

        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance HeaderAppearance { get; set; } = new Appearance();
        public GroupBoxExpansionIndicator ExpansionIndicator { get; set; }
        public GroupBoxHeaderClickAction HeaderClickAction { get; set; }
        public GroupBoxViewStyle ViewStyle { get; set; }
        public bool ShowFocus { get; set; }
        public bool UseAppStyling { get; set; }

        public Size ExpandedSize
        {
            get { return expandedSize; }
            set
            {
                expandedSize = value;
                if (expanded)
                    Size = value;
            }
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            Invalidate();
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            if (e.Button != MouseButtons.Left || e.Y >= HeaderHeight)
                return;
            if (expanded)
                expandedSize = Size;
            expanded = !expanded;
            foreach (Control child in Controls)
                child.Visible = expanded;
            Height = expanded ? expandedSize.Height : HeaderHeight;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Rectangle header = new Rectangle(0, 0, Width, HeaderHeight);
            Fill(e.Graphics, new Rectangle(0, HeaderHeight, Width, Math.Max(1, Height - HeaderHeight)), Appearance, BackColor);
            Fill(e.Graphics, header, HeaderAppearance, SystemColors.ActiveCaption);

            Color fore = HeaderAppearance != null && !HeaderAppearance.ForeColor.IsEmpty ? HeaderAppearance.ForeColor : SystemColors.ActiveCaptionText;
            string fontName = HeaderAppearance == null ? null : HeaderAppearance.FontData.Name;
            using (Font font = string.IsNullOrEmpty(fontName) ? new Font(Font, FontStyle.Bold) : new Font(fontName, Font.Size, FontStyle.Bold))
                TextRenderer.DrawText(e.Graphics, (expanded ? "\u25BE " : "\u25B8 ") + Text, font, new Rectangle(4, 0, Width - 4, HeaderHeight), fore,
                    TextFormatFlags.Left | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
        }

        // Fills with BackColor, or a vertical gradient from BackColor to BackColor2 when both are given.
        private static void Fill(Graphics g, Rectangle r, Appearance a, Color fallback)
        {
            Color c1 = a != null && !a.BackColor.IsEmpty ? a.BackColor : fallback;
            Color c2 = a != null && !a.BackColor2.IsEmpty ? a.BackColor2 : c1;
            if (r.Width <= 0 || r.Height <= 0)
                return;
            using (Brush b = new LinearGradientBrush(r, c1, c2, LinearGradientMode.Vertical))
                g.FillRectangle(b, r);
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }

    /// <summary>A splitter bar that resizes the control docked beside it.</summary>
    public class UltraSplitter : Splitter
    {
        public int RestoreExtent { get; set; }
    }
}
