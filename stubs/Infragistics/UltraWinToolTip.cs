// Stand-in for Infragistics.Win.UltraWinToolTip.UltraToolTipManager. The editor (004) only
// creates one in its form's component container and names the form; no tool tip is given to
// it, so it shows nothing.
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinToolTip
{
    public class UltraToolTipManager : Component
    {
        public UltraToolTipManager(IContainer container)
        {
            container.Add(this);
        }

        public Control ContainingControl { get; set; }
    }
}
