using VMMSHOW;

namespace VMMSHOW
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmTransmitMain : System.Windows.Forms.Form
    {
        // true: Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components is object)
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }

        // Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(frmTransmitMain));
            this.NotifyIcon1 = new System.Windows.Forms.NotifyIcon(this.components);
            this.NotifyIcon1.BalloonTipShown += this.NotifyIcon1_BalloonTipShown;
            this.NotifyIcon1.Click += this.NotifyIcon1_Click;
            this.NotifyIcon1.MouseDown += this.NotifyIcon1_MouseDown;
            this.cmRightClick = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.ToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolStripMenuItem1.Click += this.ToolStripMenuItem1_Click;
            this.ToolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.ShutDownQUAMENOTransmitterToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ShutDownQUAMENOTransmitterToolStripMenuItem.Click += this.ShutDownQUAMENOTransmitterToolStripMenuItem_Click;
            this.MenuStrip1 = new System.Windows.Forms.MenuStrip();
            this.FileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFileExit = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFileExit.Click += this.mnuFileExit_Click;
            this.mnuLanguage = new System.Windows.Forms.ToolStripMenuItem();
            this.EnglishToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.HebrewToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuToolsOptions = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuToolsOptions.Click += this.mnuToolsOptions_Click;
            this.mnuToolsReloadRules = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuToolsReloadRules.Click += this.btnReloadRules_Click;
            this.btnReloadRules = new FluentButton();
            this.btnReloadRules.Click += this.btnReloadRules_Click;
            this.mnuToolsZoom = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuToolsZoom100 = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuToolsZoom100.Click += this.mnuToolsZoom_Click;
            this.mnuToolsZoom110 = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuToolsZoom110.Click += this.mnuToolsZoom_Click;
            this.mnuToolsZoom125 = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuToolsZoom125.Click += this.mnuToolsZoom_Click;
            this.HelpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.AboutToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.AboutToolStripMenuItem.Click += this.AboutToolStripMenuItem_Click;
            this.grpMsgs = new System.Windows.Forms.GroupBox();
            this.chkMsg4 = new System.Windows.Forms.CheckBox();
            this.chkMsg4.CheckedChanged += this.chkMsg4_CheckedChanged;
            this.btnSend4 = new FluentButton();
            this.btnSend4.Click += this.btnSend4_Click;
            this.cmbMsg4 = new System.Windows.Forms.ComboBox();
            this.txtMsg4 = new System.Windows.Forms.TextBox();
            this.txtMsg4.Validated += this.txtMsg4_Validated;
            this.chkMsg3 = new System.Windows.Forms.CheckBox();
            this.chkMsg3.CheckedChanged += this.chkMsg3_CheckedChanged;
            this.btnSend3 = new FluentButton();
            this.btnSend3.Click += this.btnSend3_Click;
            this.cmbMsg3 = new System.Windows.Forms.ComboBox();
            this.txtMsg3 = new System.Windows.Forms.TextBox();
            this.txtMsg3.Validated += this.txtMsg3_Validated;
            this.chkMsg2 = new System.Windows.Forms.CheckBox();
            this.chkMsg2.CheckedChanged += this.chkMsg2_CheckedChanged;
            this.btnSend2 = new FluentButton();
            this.btnSend2.Click += this.btnSend2_Click;
            this.cmbMsg2 = new System.Windows.Forms.ComboBox();
            this.txtMsg2 = new System.Windows.Forms.TextBox();
            this.txtMsg2.Validated += this.txtMsg2_Validated;
            this.chkMsg1 = new System.Windows.Forms.CheckBox();
            this.chkMsg1.CheckedChanged += this.chkMsg1_CheckedChanged;
            this.btnSend1 = new FluentButton();
            this.btnSend1.Click += this.btnSend1_Click;
            this.cmbMsg1 = new System.Windows.Forms.ComboBox();
            this.txtMsg1 = new System.Windows.Forms.TextBox();
            this.txtMsg1.Validated += this.txtMsg1_Validated;
            this.btnOK = new FluentButton();
            this.btnOK.Click += this.btnOK_Click;
            this.cmbBanner1 = new System.Windows.Forms.ComboBox();
            this.btnBanner1 = new FluentButton();
            this.btnBanner1.Click += this.btnBanner1_Click;
            this.grpBanner = new System.Windows.Forms.GroupBox();
            this.txtBanner1 = new System.Windows.Forms.ComboBox();
            this.grpDisplay = new System.Windows.Forms.GroupBox();
            this.lblKey = new System.Windows.Forms.Label();
            this.lblKey.DoubleClick += this.lblKey_DoubleClick;
            this.cmdScroll = new FluentButton();
            this.cmdScroll.Click += this.cmdScroll_Click;
            this.txtSID = new System.Windows.Forms.TextBox();
            this.btnClear = new FluentButton();
            this.btnClear.Click += this.btnClear_Click;
            this.ProgressBar1 = new System.Windows.Forms.ProgressBar();
            this.Timer1 = new System.Windows.Forms.Timer(this.components);
            this.Timer1.Tick += this.Timer1_Tick;
            this.lblError = new System.Windows.Forms.Label();
            this.grpPresentMode = new System.Windows.Forms.GroupBox();
            this.cmbMode = new System.Windows.Forms.ComboBox();
            this.btnMode1 = new FluentButton();
            this.btnMode1.Click += this.btnMode1_Click;
            this.cmbMode1 = new System.Windows.Forms.ComboBox();
            this.grpTransition = new System.Windows.Forms.GroupBox();
            this.cmbTransition = new System.Windows.Forms.ComboBox();
            this.btnTransition = new FluentButton();
            this.btnTransition.Click += this.btnTransition_Click;
            this.cmRightClick.SuspendLayout();
            this.MenuStrip1.SuspendLayout();
            this.grpMsgs.SuspendLayout();
            this.grpBanner.SuspendLayout();
            this.grpDisplay.SuspendLayout();
            this.grpPresentMode.SuspendLayout();
            this.grpTransition.SuspendLayout();
            this.SuspendLayout();
            this.NotifyIcon1.ContextMenuStrip = this.cmRightClick;
            this.NotifyIcon1.Icon = (System.Drawing.Icon)resources.GetObject("NotifyIcon1.Icon");
            this.NotifyIcon1.Text = "AMPSvmm Transmitter";
            this.NotifyIcon1.Visible = true;
            // 
            // cmRightClick
            // 
            this.cmRightClick.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { this.ToolStripMenuItem1, this.ToolStripSeparator1, this.ShutDownQUAMENOTransmitterToolStripMenuItem });
            this.cmRightClick.Name = "cmRightClick";
            this.cmRightClick.Size = new System.Drawing.Size(226, 54);
            // 
            // ToolStripMenuItem1
            // 
            this.ToolStripMenuItem1.Name = "ToolStripMenuItem1";
            this.ToolStripMenuItem1.Size = new System.Drawing.Size(225, 22);
            this.ToolStripMenuItem1.Text = "Show";
            // 
            // ToolStripSeparator1
            // 
            this.ToolStripSeparator1.Name = "ToolStripSeparator1";
            this.ToolStripSeparator1.Size = new System.Drawing.Size(222, 6);
            // 
            // ShutDownQUAMENOTransmitterToolStripMenuItem
            // 
            this.ShutDownQUAMENOTransmitterToolStripMenuItem.Name = "ShutDownQUAMENOTransmitterToolStripMenuItem";
            this.ShutDownQUAMENOTransmitterToolStripMenuItem.Size = new System.Drawing.Size(225, 22);
            this.ShutDownQUAMENOTransmitterToolStripMenuItem.Text = "Shut Down QUAMENO transmitter";
            // 
            // MenuStrip1
            // 
            this.MenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { this.FileToolStripMenuItem, this.mnuLanguage, this.ToolsToolStripMenuItem, this.HelpToolStripMenuItem });
            this.MenuStrip1.Location = new System.Drawing.Point(0, 0);
            this.MenuStrip1.Name = "MenuStrip1";
            this.MenuStrip1.Padding = new System.Windows.Forms.Padding(7, 2, 0, 2);
            this.MenuStrip1.Size = new System.Drawing.Size(706, 24);
            this.MenuStrip1.TabIndex = 8;
            this.MenuStrip1.Text = "MenuStrip1";
            // 
            // FileToolStripMenuItem
            // 
            this.FileToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { this.mnuFileExit });
            this.FileToolStripMenuItem.Name = "FileToolStripMenuItem";
            this.FileToolStripMenuItem.Size = new System.Drawing.Size(37, 20);
            this.FileToolStripMenuItem.Text = "File";
            // 
            // mnuFileExit
            // 
            this.mnuFileExit.Name = "mnuFileExit";
            this.mnuFileExit.Size = new System.Drawing.Size(92, 22);
            this.mnuFileExit.Text = "Exit";
            // 
            // mnuLanguage
            // 
            this.mnuLanguage.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { this.EnglishToolStripMenuItem, this.HebrewToolStripMenuItem });
            this.mnuLanguage.Name = "mnuLanguage";
            this.mnuLanguage.Size = new System.Drawing.Size(71, 20);
            this.mnuLanguage.Text = "Language";
            // 
            // EnglishToolStripMenuItem
            // 
            this.EnglishToolStripMenuItem.Name = "EnglishToolStripMenuItem";
            this.EnglishToolStripMenuItem.Size = new System.Drawing.Size(115, 22);
            this.EnglishToolStripMenuItem.Text = "English";
            // 
            // HebrewToolStripMenuItem
            // 
            this.HebrewToolStripMenuItem.Name = "HebrewToolStripMenuItem";
            this.HebrewToolStripMenuItem.Size = new System.Drawing.Size(115, 22);
            this.HebrewToolStripMenuItem.Text = "Hebrew";
            // 
            // ToolsToolStripMenuItem
            // 
            this.ToolsToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { this.mnuToolsOptions, this.mnuToolsReloadRules, this.mnuToolsZoom });
            this.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem";
            this.ToolsToolStripMenuItem.Size = new System.Drawing.Size(47, 20);
            this.ToolsToolStripMenuItem.Text = "Tools";
            // 
            // mnuToolsOptions
            // 
            this.mnuToolsOptions.Name = "mnuToolsOptions";
            this.mnuToolsOptions.Size = new System.Drawing.Size(179, 22);
            this.mnuToolsOptions.Text = "AMPSvmm Options";
            // 
            // mnuToolsReloadRules
            // 
            this.mnuToolsReloadRules.Name = "mnuToolsReloadRules";
            this.mnuToolsReloadRules.Size = new System.Drawing.Size(179, 22);
            this.mnuToolsReloadRules.Text = "Reload Display Rules";
            // 
            // mnuToolsZoom
            // 
            this.mnuToolsZoom.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { this.mnuToolsZoom100, this.mnuToolsZoom110, this.mnuToolsZoom125 });
            this.mnuToolsZoom.Name = "mnuToolsZoom";
            this.mnuToolsZoom.Size = new System.Drawing.Size(179, 22);
            this.mnuToolsZoom.Text = "Display Zoom";
            // 
            // mnuToolsZoom100
            // 
            this.mnuToolsZoom100.Name = "mnuToolsZoom100";
            this.mnuToolsZoom100.Size = new System.Drawing.Size(179, 22);
            this.mnuToolsZoom100.Tag = "100";
            this.mnuToolsZoom100.Text = "100%";
            // 
            // mnuToolsZoom110
            // 
            this.mnuToolsZoom110.Name = "mnuToolsZoom110";
            this.mnuToolsZoom110.Size = new System.Drawing.Size(179, 22);
            this.mnuToolsZoom110.Tag = "110";
            this.mnuToolsZoom110.Text = "110%";
            // 
            // mnuToolsZoom125
            // 
            this.mnuToolsZoom125.Name = "mnuToolsZoom125";
            this.mnuToolsZoom125.Size = new System.Drawing.Size(179, 22);
            this.mnuToolsZoom125.Tag = "125";
            this.mnuToolsZoom125.Text = "125%";
            // 
            // HelpToolStripMenuItem
            // 
            this.HelpToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { this.AboutToolStripMenuItem });
            this.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem";
            this.HelpToolStripMenuItem.Size = new System.Drawing.Size(44, 20);
            this.HelpToolStripMenuItem.Text = "Help";
            // 
            // AboutToolStripMenuItem
            // 
            this.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem";
            this.AboutToolStripMenuItem.Size = new System.Drawing.Size(107, 22);
            this.AboutToolStripMenuItem.Text = "About";
            // 
            // grpMsgs
            // 
            this.grpMsgs.Controls.Add(this.chkMsg4);
            this.grpMsgs.Controls.Add(this.btnSend4);
            this.grpMsgs.Controls.Add(this.cmbMsg4);
            this.grpMsgs.Controls.Add(this.txtMsg4);
            this.grpMsgs.Controls.Add(this.chkMsg3);
            this.grpMsgs.Controls.Add(this.btnSend3);
            this.grpMsgs.Controls.Add(this.cmbMsg3);
            this.grpMsgs.Controls.Add(this.txtMsg3);
            this.grpMsgs.Controls.Add(this.chkMsg2);
            this.grpMsgs.Controls.Add(this.btnSend2);
            this.grpMsgs.Controls.Add(this.cmbMsg2);
            this.grpMsgs.Controls.Add(this.txtMsg2);
            this.grpMsgs.Controls.Add(this.chkMsg1);
            this.grpMsgs.Controls.Add(this.btnSend1);
            this.grpMsgs.Controls.Add(this.cmbMsg1);
            this.grpMsgs.Controls.Add(this.txtMsg1);
            this.grpMsgs.Location = new System.Drawing.Point(14, 127);
            this.grpMsgs.Name = "grpMsgs";
            this.grpMsgs.Size = new System.Drawing.Size(658, 211);
            this.grpMsgs.TabIndex = 10;
            this.grpMsgs.TabStop = false;
            this.grpMsgs.Text = "Ticker Messages";
            // 
            // chkMsg4
            // 
            this.chkMsg4.AutoSize = true;
            this.chkMsg4.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.chkMsg4.Location = new System.Drawing.Point(563, 165);
            this.chkMsg4.Name = "chkMsg4";
            this.chkMsg4.Size = new System.Drawing.Size(67, 19);
            this.chkMsg4.TabIndex = 15;
            this.chkMsg4.Text = "Hebrew";
            this.chkMsg4.UseVisualStyleBackColor = true;
            // 
            // btnSend4
            // 
            this.btnSend4.Location = new System.Drawing.Point(431, 163);
            this.btnSend4.Name = "btnSend4";
            this.btnSend4.Size = new System.Drawing.Size(75, 23);
            this.btnSend4.TabIndex = 13;
            this.btnSend4.Text = "Send";
            this.btnSend4.UseVisualStyleBackColor = true;
            // 
            // cmbMsg4
            // 
            this.cmbMsg4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbMsg4.FormattingEnabled = true;
            this.cmbMsg4.Items.AddRange(new object[] { "1", "2", "3" });
            this.cmbMsg4.Location = new System.Drawing.Point(513, 163);
            this.cmbMsg4.Name = "cmbMsg4";
            this.cmbMsg4.Size = new System.Drawing.Size(44, 23);
            this.cmbMsg4.TabIndex = 14;
            // 
            // txtMsg4
            // 
            this.txtMsg4.Location = new System.Drawing.Point(19, 163);
            this.txtMsg4.MaxLength = 150;
            this.txtMsg4.Name = "txtMsg4";
            this.txtMsg4.Size = new System.Drawing.Size(406, 23);
            this.txtMsg4.TabIndex = 12;
            // 
            // chkMsg3
            // 
            this.chkMsg3.AutoSize = true;
            this.chkMsg3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.chkMsg3.Location = new System.Drawing.Point(563, 121);
            this.chkMsg3.Name = "chkMsg3";
            this.chkMsg3.Size = new System.Drawing.Size(67, 19);
            this.chkMsg3.TabIndex = 11;
            this.chkMsg3.Text = "Hebrew";
            this.chkMsg3.UseVisualStyleBackColor = true;
            // 
            // btnSend3
            // 
            this.btnSend3.Location = new System.Drawing.Point(431, 119);
            this.btnSend3.Name = "btnSend3";
            this.btnSend3.Size = new System.Drawing.Size(75, 23);
            this.btnSend3.TabIndex = 9;
            this.btnSend3.Text = "Send";
            this.btnSend3.UseVisualStyleBackColor = true;
            // 
            // cmbMsg3
            // 
            this.cmbMsg3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbMsg3.FormattingEnabled = true;
            this.cmbMsg3.Items.AddRange(new object[] { "1", "2", "3" });
            this.cmbMsg3.Location = new System.Drawing.Point(513, 119);
            this.cmbMsg3.Name = "cmbMsg3";
            this.cmbMsg3.Size = new System.Drawing.Size(44, 23);
            this.cmbMsg3.TabIndex = 10;
            // 
            // txtMsg3
            // 
            this.txtMsg3.Location = new System.Drawing.Point(19, 119);
            this.txtMsg3.MaxLength = 150;
            this.txtMsg3.Name = "txtMsg3";
            this.txtMsg3.Size = new System.Drawing.Size(406, 23);
            this.txtMsg3.TabIndex = 8;
            // 
            // chkMsg2
            // 
            this.chkMsg2.AutoSize = true;
            this.chkMsg2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.chkMsg2.Location = new System.Drawing.Point(563, 78);
            this.chkMsg2.Name = "chkMsg2";
            this.chkMsg2.Size = new System.Drawing.Size(67, 19);
            this.chkMsg2.TabIndex = 7;
            this.chkMsg2.Text = "Hebrew";
            this.chkMsg2.UseVisualStyleBackColor = true;
            // 
            // btnSend2
            // 
            this.btnSend2.Location = new System.Drawing.Point(431, 75);
            this.btnSend2.Name = "btnSend2";
            this.btnSend2.Size = new System.Drawing.Size(75, 23);
            this.btnSend2.TabIndex = 5;
            this.btnSend2.Text = "Send";
            this.btnSend2.UseVisualStyleBackColor = true;
            // 
            // cmbMsg2
            // 
            this.cmbMsg2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbMsg2.FormattingEnabled = true;
            this.cmbMsg2.Items.AddRange(new object[] { "1", "2", "3" });
            this.cmbMsg2.Location = new System.Drawing.Point(513, 76);
            this.cmbMsg2.Name = "cmbMsg2";
            this.cmbMsg2.Size = new System.Drawing.Size(44, 23);
            this.cmbMsg2.TabIndex = 6;
            // 
            // txtMsg2
            // 
            this.txtMsg2.Location = new System.Drawing.Point(19, 75);
            this.txtMsg2.MaxLength = 150;
            this.txtMsg2.Name = "txtMsg2";
            this.txtMsg2.Size = new System.Drawing.Size(406, 23);
            this.txtMsg2.TabIndex = 4;
            // 
            // chkMsg1
            // 
            this.chkMsg1.AutoSize = true;
            this.chkMsg1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.chkMsg1.Location = new System.Drawing.Point(563, 33);
            this.chkMsg1.Name = "chkMsg1";
            this.chkMsg1.Size = new System.Drawing.Size(67, 19);
            this.chkMsg1.TabIndex = 3;
            this.chkMsg1.Text = "Hebrew";
            this.chkMsg1.UseVisualStyleBackColor = true;
            // 
            // btnSend1
            // 
            this.btnSend1.Location = new System.Drawing.Point(431, 31);
            this.btnSend1.Name = "btnSend1";
            this.btnSend1.Size = new System.Drawing.Size(75, 23);
            this.btnSend1.TabIndex = 1;
            this.btnSend1.Text = "Send";
            this.btnSend1.UseVisualStyleBackColor = true;
            // 
            // cmbMsg1
            // 
            this.cmbMsg1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbMsg1.FormattingEnabled = true;
            this.cmbMsg1.Items.AddRange(new object[] { "1", "2", "3" });
            this.cmbMsg1.Location = new System.Drawing.Point(513, 31);
            this.cmbMsg1.Name = "cmbMsg1";
            this.cmbMsg1.Size = new System.Drawing.Size(44, 23);
            this.cmbMsg1.TabIndex = 2;
            // 
            // txtMsg1
            // 
            this.txtMsg1.Location = new System.Drawing.Point(19, 31);
            this.txtMsg1.MaxLength = 150;
            this.txtMsg1.Name = "txtMsg1";
            this.txtMsg1.Size = new System.Drawing.Size(406, 23);
            this.txtMsg1.TabIndex = 0;
            // 
            // btnOK
            // 
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnOK.Location = new System.Drawing.Point(595, 610);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 28);
            this.btnOK.TabIndex = 40;
            this.btnOK.Text = "Hide";
            this.btnOK.UseVisualStyleBackColor = true;
            // 
            // cmbBanner1
            // 
            this.cmbBanner1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbBanner1.FormattingEnabled = true;
            this.cmbBanner1.Items.AddRange(new object[] { "1", "2", "3" });
            this.cmbBanner1.Location = new System.Drawing.Point(513, 31);
            this.cmbBanner1.Name = "cmbBanner1";
            this.cmbBanner1.Size = new System.Drawing.Size(44, 23);
            this.cmbBanner1.TabIndex = 23;
            // 
            // btnBanner1
            // 
            this.btnBanner1.Location = new System.Drawing.Point(431, 31);
            this.btnBanner1.Name = "btnBanner1";
            this.btnBanner1.Size = new System.Drawing.Size(75, 23);
            this.btnBanner1.TabIndex = 22;
            this.btnBanner1.Text = "Update";
            this.btnBanner1.UseVisualStyleBackColor = true;
            // 
            // grpBanner
            // 
            this.grpBanner.Controls.Add(this.txtBanner1);
            this.grpBanner.Controls.Add(this.btnBanner1);
            this.grpBanner.Controls.Add(this.cmbBanner1);
            this.grpBanner.Location = new System.Drawing.Point(14, 349);
            this.grpBanner.Name = "grpBanner";
            this.grpBanner.Size = new System.Drawing.Size(658, 79);
            this.grpBanner.TabIndex = 20;
            this.grpBanner.TabStop = false;
            this.grpBanner.Text = "Banner";
            // 
            // txtBanner1
            // 
            this.txtBanner1.FormattingEnabled = true;
            this.txtBanner1.Items.AddRange(new object[] { "1", "2", "3" });
            this.txtBanner1.Location = new System.Drawing.Point(19, 32);
            this.txtBanner1.Name = "txtBanner1";
            this.txtBanner1.Size = new System.Drawing.Size(406, 23);
            this.txtBanner1.TabIndex = 21;
            // 
            // grpDisplay
            // 
            this.grpDisplay.Controls.Add(this.lblKey);
            this.grpDisplay.Controls.Add(this.cmdScroll);
            this.grpDisplay.Controls.Add(this.txtSID);
            this.grpDisplay.Controls.Add(this.btnClear);
            this.grpDisplay.Controls.Add(this.btnReloadRules);
            this.grpDisplay.Location = new System.Drawing.Point(12, 37);
            this.grpDisplay.Name = "grpDisplay";
            this.grpDisplay.Size = new System.Drawing.Size(658, 79);
            this.grpDisplay.TabIndex = 50;
            this.grpDisplay.TabStop = false;
            this.grpDisplay.Text = "Display";
            // 
            // lblKey
            // 
            this.lblKey.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblKey.Location = new System.Drawing.Point(98, 53);
            this.lblKey.Name = "lblKey";
            this.lblKey.Size = new System.Drawing.Size(536, 23);
            this.lblKey.TabIndex = 18;
            this.lblKey.Text = "key";
            this.lblKey.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // cmdScroll
            // 
            this.cmdScroll.Location = new System.Drawing.Point(98, 21);
            this.cmdScroll.Name = "cmdScroll";
            this.cmdScroll.Size = new System.Drawing.Size(136, 23);
            this.cmdScroll.TabIndex = 51;
            this.cmdScroll.Text = "Scroll Lyrics";
            this.cmdScroll.UseVisualStyleBackColor = true;
            // 
            // txtSID
            // 
            this.txtSID.Enabled = false;
            this.txtSID.Location = new System.Drawing.Point(6, 21);
            this.txtSID.Name = "txtSID";
            this.txtSID.Size = new System.Drawing.Size(56, 23);
            this.txtSID.TabIndex = 16;
            this.txtSID.Text = "*";
            // 
            // btnClear
            // 
            this.btnClear.Location = new System.Drawing.Point(240, 20);
            this.btnClear.Name = "btnClear";
            this.btnClear.Size = new System.Drawing.Size(136, 23);
            this.btnClear.TabIndex = 52;
            this.btnClear.Text = "Clear Display";
            this.btnClear.UseVisualStyleBackColor = true;
            // 
            // btnReloadRules
            // 
            this.btnReloadRules.Location = new System.Drawing.Point(382, 20);
            this.btnReloadRules.Name = "btnReloadRules";
            this.btnReloadRules.Size = new System.Drawing.Size(136, 23);
            this.btnReloadRules.TabIndex = 53;
            this.btnReloadRules.Text = "Reload Rules";
            this.btnReloadRules.UseVisualStyleBackColor = true;
            // 
            // ProgressBar1
            // 
            this.ProgressBar1.Location = new System.Drawing.Point(31, 615);
            this.ProgressBar1.Name = "ProgressBar1";
            this.ProgressBar1.Size = new System.Drawing.Size(406, 23);
            this.ProgressBar1.TabIndex = 99;
            // 
            // lblError
            // 
            this.lblError.AutoSize = true;
            this.lblError.Location = new System.Drawing.Point(12, 443);
            this.lblError.Name = "lblError";
            this.lblError.Size = new System.Drawing.Size(0, 15);
            this.lblError.TabIndex = 15;
            // 
            // grpPresentMode
            // 
            this.grpPresentMode.Controls.Add(this.cmbMode);
            this.grpPresentMode.Controls.Add(this.btnMode1);
            this.grpPresentMode.Controls.Add(this.cmbMode1);
            this.grpPresentMode.Location = new System.Drawing.Point(18, 434);
            this.grpPresentMode.Name = "grpPresentMode";
            this.grpPresentMode.Size = new System.Drawing.Size(658, 79);
            this.grpPresentMode.TabIndex = 30;
            this.grpPresentMode.TabStop = false;
            this.grpPresentMode.Text = "Presentation Mode";
            // 
            // cmbMode
            // 
            this.cmbMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbMode.FormattingEnabled = true;
            this.cmbMode.Items.AddRange(new object[] { "1", "2", "3" });
            this.cmbMode.Location = new System.Drawing.Point(15, 31);
            this.cmbMode.Name = "cmbMode";
            this.cmbMode.Size = new System.Drawing.Size(406, 23);
            this.cmbMode.TabIndex = 31;
            // 
            // btnMode1
            // 
            this.btnMode1.Location = new System.Drawing.Point(431, 31);
            this.btnMode1.Name = "btnMode1";
            this.btnMode1.Size = new System.Drawing.Size(75, 23);
            this.btnMode1.TabIndex = 32;
            this.btnMode1.Text = "Update";
            this.btnMode1.UseVisualStyleBackColor = true;
            // 
            // cmbMode1
            // 
            this.cmbMode1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbMode1.FormattingEnabled = true;
            this.cmbMode1.Items.AddRange(new object[] { "1", "2", "3" });
            this.cmbMode1.Location = new System.Drawing.Point(513, 31);
            this.cmbMode1.Name = "cmbMode1";
            this.cmbMode1.Size = new System.Drawing.Size(44, 23);
            this.cmbMode1.TabIndex = 33;
            // 
            // grpTransition
            // 
            this.grpTransition.Controls.Add(this.cmbTransition);
            this.grpTransition.Controls.Add(this.btnTransition);
            this.grpTransition.Location = new System.Drawing.Point(18, 520);
            this.grpTransition.Name = "grpTransition";
            this.grpTransition.Size = new System.Drawing.Size(658, 60);
            this.grpTransition.TabIndex = 31;
            this.grpTransition.TabStop = false;
            this.grpTransition.Text = "Slideshow Transition Style";
            // 
            // cmbTransition
            // 
            this.cmbTransition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbTransition.FormattingEnabled = true;
            this.cmbTransition.Location = new System.Drawing.Point(15, 25);
            this.cmbTransition.Name = "cmbTransition";
            this.cmbTransition.Size = new System.Drawing.Size(406, 23);
            this.cmbTransition.TabIndex = 32;
            // 
            // btnTransition
            // 
            this.btnTransition.Location = new System.Drawing.Point(431, 23);
            this.btnTransition.Name = "btnTransition";
            this.btnTransition.Size = new System.Drawing.Size(75, 27);
            this.btnTransition.TabIndex = 33;
            this.btnTransition.Text = "Send";
            this.btnTransition.UseVisualStyleBackColor = true;
            // 
            // frmTransmitMain
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7f, 15f);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AcceptButton = this.btnOK;
            this.CancelButton = this.btnOK;
            this.ClientSize = new System.Drawing.Size(706, 750);
            this.Controls.Add(this.grpTransition);
            this.Controls.Add(this.grpPresentMode);
            this.Controls.Add(this.lblError);
            this.Controls.Add(this.grpDisplay);
            this.Controls.Add(this.ProgressBar1);
            this.Controls.Add(this.grpBanner);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.grpMsgs);
            this.Controls.Add(this.MenuStrip1);
            this.Cursor = System.Windows.Forms.Cursors.Default;
            this.Font = new System.Drawing.Font("Segoe UI", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)0);
            this.Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            this.MainMenuStrip = this.MenuStrip1;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmTransmitMain";
            this.RightToLeftLayout = true;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "AMPSvmm Transmitter";
            this.TopMost = true;
            this.cmRightClick.ResumeLayout(false);
            this.MenuStrip1.ResumeLayout(false);
            this.MenuStrip1.PerformLayout();
            this.grpMsgs.ResumeLayout(false);
            this.grpMsgs.PerformLayout();
            this.grpBanner.ResumeLayout(false);
            this.grpDisplay.ResumeLayout(false);
            this.grpDisplay.PerformLayout();
            this.grpPresentMode.ResumeLayout(false);
            this.grpTransition.ResumeLayout(false);
            this.FormClosing += this.frmTransmitMain_FormClosing;
            this.Layout += this.frmTransmitMain_Layout;
            this.Load += this.frmTransmitMain_Load;
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        internal System.Windows.Forms.NotifyIcon NotifyIcon1;
        internal System.Windows.Forms.MenuStrip MenuStrip1;
        internal System.Windows.Forms.ToolStripMenuItem FileToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem mnuFileExit;
        internal System.Windows.Forms.ToolStripMenuItem mnuLanguage;
        internal System.Windows.Forms.ToolStripMenuItem EnglishToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem HebrewToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem HelpToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem AboutToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem ToolsToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem mnuToolsOptions;
        internal System.Windows.Forms.ToolStripMenuItem mnuToolsReloadRules;
        internal System.Windows.Forms.ToolStripMenuItem mnuToolsZoom;
        internal System.Windows.Forms.ToolStripMenuItem mnuToolsZoom100;
        internal System.Windows.Forms.ToolStripMenuItem mnuToolsZoom110;
        internal System.Windows.Forms.ToolStripMenuItem mnuToolsZoom125;
        internal FluentButton btnReloadRules;
        internal System.Windows.Forms.GroupBox grpMsgs;
        internal FluentButton btnSend1;
        internal System.Windows.Forms.ComboBox cmbMsg1;
        internal System.Windows.Forms.TextBox txtMsg1;
        internal System.Windows.Forms.CheckBox chkMsg1;
        internal System.Windows.Forms.CheckBox chkMsg4;
        internal FluentButton btnSend4;
        internal System.Windows.Forms.ComboBox cmbMsg4;
        internal System.Windows.Forms.TextBox txtMsg4;
        internal System.Windows.Forms.CheckBox chkMsg3;
        internal FluentButton btnSend3;
        internal System.Windows.Forms.ComboBox cmbMsg3;
        internal System.Windows.Forms.TextBox txtMsg3;
        internal System.Windows.Forms.CheckBox chkMsg2;
        internal FluentButton btnSend2;
        internal System.Windows.Forms.ComboBox cmbMsg2;
        internal System.Windows.Forms.TextBox txtMsg2;
        internal FluentButton btnOK;
        internal System.Windows.Forms.ComboBox cmbBanner1;
        internal FluentButton btnBanner1;
        internal System.Windows.Forms.GroupBox grpBanner;
        internal System.Windows.Forms.GroupBox grpDisplay;
        internal FluentButton btnClear;
        internal System.Windows.Forms.TextBox txtSID;
        internal System.Windows.Forms.ProgressBar ProgressBar1;
        internal System.Windows.Forms.Timer Timer1;
        internal System.Windows.Forms.Label lblError;
        internal FluentButton cmdScroll;
        internal System.Windows.Forms.ContextMenuStrip cmRightClick;
        internal System.Windows.Forms.ToolStripMenuItem ToolStripMenuItem1;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator1;
        internal System.Windows.Forms.ToolStripMenuItem ShutDownQUAMENOTransmitterToolStripMenuItem;
        internal System.Windows.Forms.Label lblKey;
        internal System.Windows.Forms.GroupBox grpPresentMode;
        internal System.Windows.Forms.ComboBox cmbMode;
        internal FluentButton btnMode1;
        internal System.Windows.Forms.ComboBox cmbMode1;
        internal System.Windows.Forms.ComboBox txtBanner1;
        internal System.Windows.Forms.GroupBox grpTransition;
        internal System.Windows.Forms.ComboBox cmbTransition;
        internal FluentButton btnTransition;
    }
}
