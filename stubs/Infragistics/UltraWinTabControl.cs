// Stand-in for Infragistics.Win.UltraWinTabControl as the show (001) uses it: a tab control
// whose tabs (UltraTab) each name a page (UltraTabPageControl). The tab headers are drawn in a
// strip along the top; clicking one, or setting SelectedTab, shows that tab's page and moves the
// other pages out of sight, as the Designers place them.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTabControl
{
    public enum UltraTabControlStyle { Office2013Backstage }

    public class UltraTab
    {
        public string Text { get; set; }
        public UltraTabPageControl TabPage { get; set; }
    }

    public class UltraTabPageControl : Panel
    {
    }

    /// <summary>The page for controls that every tab shares; the callers put none on it, so it stays out of sight.</summary>
    public class UltraTabSharedControlsPage : Panel
    {
    }

    public class UltraTabsCollection : IEnumerable
    {
        private readonly List<UltraTab> tabs = new List<UltraTab>();
        private readonly UltraTabControl owner;

        internal UltraTabsCollection(UltraTabControl owner)
        {
            this.owner = owner;
        }

        public UltraTab this[int index]
        {
            get { return tabs[index]; }
        }

        internal int Count
        {
            get { return tabs.Count; }
        }

        internal int IndexOf(UltraTab tab)
        {
            return tabs.IndexOf(tab);
        }

        public void AddRange(UltraTab[] newTabs)
        {
            tabs.AddRange(newTabs);
            owner.TabsChanged();
        }

        public IEnumerator GetEnumerator()
        {
            return tabs.GetEnumerator();
        }
    }

    public class UltraTabControl : Control, ISupportInitialize
    {
        private const int HeaderHeight = 26;
        private readonly UltraTabsCollection tabs;
        private UltraTab selectedTab;
        private bool initializing;

        public UltraTabControl()
        {
            tabs = new UltraTabsCollection(this);
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
        }

        public UltraTabsCollection Tabs
        {
            get { return tabs; }
        }

        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance ActiveTabAppearance { get; set; } = new Appearance();
        public UltraTabSharedControlsPage SharedControlsPage { get; set; }
        public UltraTabControlStyle Style { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }

        public UltraTab SelectedTab
        {
            get { return selectedTab; }
            set
            {
                selectedTab = value;
                PlacePages();
                Invalidate();
            }
        }

        internal void TabsChanged()
        {
            if (selectedTab == null && tabs.Count > 0)
                selectedTab = tabs[0];
            PlacePages();
            Invalidate();
        }

        // The selected tab's page fills the area under the header strip; every other page (and
        // the shared page) sits far outside the control, where the Designers put them.
        private void PlacePages()
        {
            if (initializing)
                return;
            Rectangle area = new Rectangle(2, HeaderHeight, Math.Max(0, Width - 4), Math.Max(0, Height - HeaderHeight - 2));
            foreach (Control page in Controls)
            {
                bool shown = selectedTab != null && page == selectedTab.TabPage;
                page.Bounds = shown ? area : new Rectangle(new Point(-10000, -10000), area.Size);
                if (shown)
                    page.BringToFront();
            }
        }

        private Rectangle HeaderBounds(int index)
        {
            int width = tabs.Count == 0 ? 0 : Math.Max(1, (Width - 4) / tabs.Count);
            return new Rectangle(2 + index * width, 2, width, HeaderHeight - 2);
        }

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            PlacePages();
        }

        protected override void OnLayout(LayoutEventArgs e)
        {
            base.OnLayout(e);
            PlacePages();
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            for (int i = 0; i < tabs.Count; i++)
                if (HeaderBounds(i).Contains(e.Location))
                    SelectedTab = tabs[i];
        }

        /// <summary>
        /// Style is stored but never read, so every style draws the same strip of equal-width
        /// headers across the top, whereas the Infragistics Office2013Backstage style lists its
        /// tabs down the left side.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Color back = Appearance != null && !Appearance.BackColor.IsEmpty ? Appearance.BackColor : SystemColors.Control;
            Color fore = Appearance != null && !Appearance.ForeColor.IsEmpty ? Appearance.ForeColor : SystemColors.ControlText;
            using (Brush b = new SolidBrush(back))
                e.Graphics.FillRectangle(b, ClientRectangle);
            for (int i = 0; i < tabs.Count; i++)
            {
                Rectangle r = HeaderBounds(i);
                Color tabBack = back, tabFore = fore;
                if (tabs[i] == selectedTab && ActiveTabAppearance != null)
                {
                    if (!ActiveTabAppearance.BackColor.IsEmpty)
                        tabBack = ActiveTabAppearance.BackColor;
                    if (!ActiveTabAppearance.ForeColor.IsEmpty)
                        tabFore = ActiveTabAppearance.ForeColor;
                }
                using (Brush b = new SolidBrush(tabBack))
                    e.Graphics.FillRectangle(b, r);
                e.Graphics.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1);
                TextRenderer.DrawText(e.Graphics, tabs[i].Text, Font, r, tabFore,
                    TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
            }
        }

        public void BeginInit()
        {
            initializing = true;
        }

        public void EndInit()
        {
            initializing = false;
            PlacePages();
        }
    }
}
