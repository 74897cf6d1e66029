using System;
using System.IO;
using System.Windows.Forms;
using QUAMENORules;

namespace VMMSHOW
{
    /// <summary>
    /// Advanced › Validate: checks every image and video rule loaded by the setup window for a
    /// picture or clip file that can't be found, and lists the result.
    /// </summary>
    public partial class frmValidate
    {
        public frmValidate() : base()
        {
            InitializeComponent();
            this.Load += (s, e) => Module1.FitToScreenDpi(this);
        }

        private void frmValidate_Load(object sender, EventArgs e)
        {
            int iChecked = 0;
            int iMissing = 0;
            lvwResults.BeginUpdate();
            lvwResults.Items.Clear();
            if (Module1.rulesImages != null)
                CheckRules("Image", Module1.rulesImages.GetAllRules(), ref iChecked, ref iMissing);
            if (Module1.rulesVideos != null)
                CheckRules("Video", Module1.rulesVideos.GetAllRules(), ref iChecked, ref iMissing);
            lvwResults.EndUpdate();
            lblSummary.Text = iChecked + " rules checked, " + iMissing + " with a missing file.";
        }

        // Only rules whose file is missing are listed, each with its condition in words.
        private void CheckRules(string sKind, RuleList rules, ref int iChecked, ref int iMissing)
        {
            for (int i = 0; i < rules.Count; i++)
            {
                Rule r = rules[i];
                iChecked++;
                bool bFound = !string.IsNullOrEmpty(r.File) && File.Exists(r.File);
                if (bFound)
                    continue;
                iMissing++;
                string sRule;
                try { sRule = r.toEnglish(); }
                catch (Exception) { sRule = ""; }
                ListViewItem item = new ListViewItem(new[] { sKind, r.File ?? "", sRule });
                lvwResults.Items.Add(item);
            }
        }
    }
}
