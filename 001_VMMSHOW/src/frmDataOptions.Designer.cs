namespace VMMSHOW
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmDataOptions : System.Windows.Forms.Form
    {

        // Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components is object)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            var UltraTab1 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            var UltraTab2 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            UltraTabPageControl1 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            Label8 = new System.Windows.Forms.Label();
            Label7 = new System.Windows.Forms.Label();
            txtE5alias = new System.Windows.Forms.TextBox();
            txtE4alias = new System.Windows.Forms.TextBox();
            txtE3alias = new System.Windows.Forms.TextBox();
            txtE2alias = new System.Windows.Forms.TextBox();
            txtE1alias = new System.Windows.Forms.TextBox();
            lblTitle = new System.Windows.Forms.Label();
            txtCurtainTitleE = new System.Windows.Forms.TextBox();
            txtCurtainSubE = new System.Windows.Forms.TextBox();
            lblCurtainTitleE = new System.Windows.Forms.Label();
            lblCurtainSubE = new System.Windows.Forms.Label();
            txtSub1 = new System.Windows.Forms.TextBox();
            txtE5 = new System.Windows.Forms.TextBox();
            txtE4 = new System.Windows.Forms.TextBox();
            txtE3 = new System.Windows.Forms.TextBox();
            txtE2 = new System.Windows.Forms.TextBox();
            txtE1 = new System.Windows.Forms.TextBox();
            Label6 = new System.Windows.Forms.Label();
            Label5 = new System.Windows.Forms.Label();
            Label4 = new System.Windows.Forms.Label();
            UltraTabPageControl2 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            txtH5alias = new System.Windows.Forms.TextBox();
            txtH4alias = new System.Windows.Forms.TextBox();
            txtH3alias = new System.Windows.Forms.TextBox();
            txtH2alias = new System.Windows.Forms.TextBox();
            txtH1alias = new System.Windows.Forms.TextBox();
            Label9 = new System.Windows.Forms.Label();
            Label10 = new System.Windows.Forms.Label();
            lblTitle2 = new System.Windows.Forms.Label();
            txtCurtainTitleH = new System.Windows.Forms.TextBox();
            txtCurtainSubH = new System.Windows.Forms.TextBox();
            lblCurtainTitleH = new System.Windows.Forms.Label();
            lblCurtainSubH = new System.Windows.Forms.Label();
            txtSub2 = new System.Windows.Forms.TextBox();
            txtH5 = new System.Windows.Forms.TextBox();
            txtH4 = new System.Windows.Forms.TextBox();
            txtH3 = new System.Windows.Forms.TextBox();
            txtH2 = new System.Windows.Forms.TextBox();
            txtH1 = new System.Windows.Forms.TextBox();
            Label3 = new System.Windows.Forms.Label();
            Label2 = new System.Windows.Forms.Label();
            Label1 = new System.Windows.Forms.Label();
            pnlFooter = new Infragistics.Win.Misc.UltraPanel();
            cmdCancel = new FluentButton();
            cmdOK = new FluentButton();
            dataTabs = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            UltraTabSharedControlsPage1 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            UltraTabPageControl1.SuspendLayout();
            UltraTabPageControl2.SuspendLayout();
            pnlFooter.ClientArea.SuspendLayout();
            pnlFooter.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)dataTabs).BeginInit();
            dataTabs.SuspendLayout();
            SuspendLayout();
            // 
            // UltraTabPageControl1
            // 
            UltraTabPageControl1.Controls.Add(Label8);
            UltraTabPageControl1.Controls.Add(Label7);
            UltraTabPageControl1.Controls.Add(txtE5alias);
            UltraTabPageControl1.Controls.Add(txtE4alias);
            UltraTabPageControl1.Controls.Add(txtE3alias);
            UltraTabPageControl1.Controls.Add(txtE2alias);
            UltraTabPageControl1.Controls.Add(txtE1alias);
            UltraTabPageControl1.Controls.Add(lblTitle);
            UltraTabPageControl1.Controls.Add(txtCurtainTitleE);
            UltraTabPageControl1.Controls.Add(txtCurtainSubE);
            UltraTabPageControl1.Controls.Add(lblCurtainTitleE);
            UltraTabPageControl1.Controls.Add(lblCurtainSubE);
            UltraTabPageControl1.Controls.Add(txtSub1);
            UltraTabPageControl1.Controls.Add(txtE5);
            UltraTabPageControl1.Controls.Add(txtE4);
            UltraTabPageControl1.Controls.Add(txtE3);
            UltraTabPageControl1.Controls.Add(txtE2);
            UltraTabPageControl1.Controls.Add(txtE1);
            UltraTabPageControl1.Controls.Add(Label6);
            UltraTabPageControl1.Controls.Add(Label5);
            UltraTabPageControl1.Controls.Add(Label4);
            UltraTabPageControl1.Location = new System.Drawing.Point(1, 25);
            UltraTabPageControl1.Name = "UltraTabPageControl1";
            UltraTabPageControl1.Size = new System.Drawing.Size(815, 508);
            // 
            // Label8
            // 
            Label8.BackColor = System.Drawing.Color.Transparent;
            Label8.Location = new System.Drawing.Point(619, 207);
            Label8.Name = "Label8";
            Label8.Size = new System.Drawing.Size(116, 19);
            Label8.TabIndex = 32;
            Label8.Text = "Alias";
            Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Label7
            // 
            Label7.BackColor = System.Drawing.Color.Transparent;
            Label7.Location = new System.Drawing.Point(454, 207);
            Label7.Name = "Label7";
            Label7.Size = new System.Drawing.Size(116, 19);
            Label7.TabIndex = 31;
            Label7.Text = "Source";
            Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txtE5alias
            // 
            txtE5alias.Location = new System.Drawing.Point(619, 397);
            txtE5alias.Name = "txtE5alias";
            txtE5alias.Size = new System.Drawing.Size(116, 23);
            txtE5alias.TabIndex = 31;
            // 
            // txtE4alias
            // 
            txtE4alias.Location = new System.Drawing.Point(619, 357);
            txtE4alias.Name = "txtE4alias";
            txtE4alias.Size = new System.Drawing.Size(116, 23);
            txtE4alias.TabIndex = 29;
            // 
            // txtE3alias
            // 
            txtE3alias.Location = new System.Drawing.Point(619, 317);
            txtE3alias.Name = "txtE3alias";
            txtE3alias.Size = new System.Drawing.Size(116, 23);
            txtE3alias.TabIndex = 27;
            // 
            // txtE2alias
            // 
            txtE2alias.Location = new System.Drawing.Point(619, 277);
            txtE2alias.Name = "txtE2alias";
            txtE2alias.Size = new System.Drawing.Size(116, 23);
            txtE2alias.TabIndex = 25;
            // 
            // txtE1alias
            // 
            txtE1alias.Location = new System.Drawing.Point(619, 237);
            txtE1alias.Name = "txtE1alias";
            txtE1alias.Size = new System.Drawing.Size(116, 23);
            txtE1alias.TabIndex = 23;
            // 
            // lblTitle
            // 
            lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            lblTitle.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            lblTitle.Location = new System.Drawing.Point(454, 104);
            lblTitle.Name = "lblTitle";
            lblTitle.Size = new System.Drawing.Size(116, 25);
            lblTitle.TabIndex = 25;
            lblTitle.Text = "Title";
            lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txtCurtainTitleE
            // 
            txtCurtainTitleE.Location = new System.Drawing.Point(164, 104);
            txtCurtainTitleE.Name = "txtCurtainTitleE";
            txtCurtainTitleE.Size = new System.Drawing.Size(116, 23);
            txtCurtainTitleE.TabIndex = 33;
            // 
            // txtCurtainSubE
            // 
            txtCurtainSubE.Location = new System.Drawing.Point(164, 144);
            txtCurtainSubE.Name = "txtCurtainSubE";
            txtCurtainSubE.Size = new System.Drawing.Size(116, 23);
            txtCurtainSubE.TabIndex = 34;
            // 
            // lblCurtainTitleE
            // 
            lblCurtainTitleE.BackColor = System.Drawing.Color.Transparent;
            lblCurtainTitleE.Location = new System.Drawing.Point(13, 107);
            lblCurtainTitleE.Name = "lblCurtainTitleE";
            lblCurtainTitleE.Size = new System.Drawing.Size(145, 22);
            lblCurtainTitleE.TabIndex = 35;
            lblCurtainTitleE.Text = "Announcement Title";
            // 
            // lblCurtainSubE
            // 
            lblCurtainSubE.BackColor = System.Drawing.Color.Transparent;
            lblCurtainSubE.Location = new System.Drawing.Point(13, 144);
            lblCurtainSubE.Name = "lblCurtainSubE";
            lblCurtainSubE.Size = new System.Drawing.Size(145, 23);
            lblCurtainSubE.TabIndex = 36;
            lblCurtainSubE.Text = "Announcement Subtitle";
            // 
            // txtSub1
            // 
            txtSub1.Location = new System.Drawing.Point(454, 144);
            txtSub1.Name = "txtSub1";
            txtSub1.Size = new System.Drawing.Size(116, 23);
            txtSub1.TabIndex = 21;
            // 
            // txtE5
            // 
            txtE5.Location = new System.Drawing.Point(454, 397);
            txtE5.Name = "txtE5";
            txtE5.Size = new System.Drawing.Size(116, 23);
            txtE5.TabIndex = 30;
            // 
            // txtE4
            // 
            txtE4.Location = new System.Drawing.Point(454, 357);
            txtE4.Name = "txtE4";
            txtE4.Size = new System.Drawing.Size(116, 23);
            txtE4.TabIndex = 28;
            // 
            // txtE3
            // 
            txtE3.Location = new System.Drawing.Point(454, 317);
            txtE3.Name = "txtE3";
            txtE3.Size = new System.Drawing.Size(116, 23);
            txtE3.TabIndex = 26;
            // 
            // txtE2
            // 
            txtE2.Location = new System.Drawing.Point(454, 277);
            txtE2.Name = "txtE2";
            txtE2.Size = new System.Drawing.Size(116, 23);
            txtE2.TabIndex = 24;
            // 
            // txtE1
            // 
            txtE1.Location = new System.Drawing.Point(454, 237);
            txtE1.Name = "txtE1";
            txtE1.Size = new System.Drawing.Size(116, 23);
            txtE1.TabIndex = 22;
            // 
            // Label6
            // 
            Label6.AutoSize = true;
            Label6.BackColor = System.Drawing.Color.Transparent;
            Label6.Font = new System.Drawing.Font("Segoe UI", 9.0f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            Label6.Location = new System.Drawing.Point(339, 207);
            Label6.Name = "Label6";
            Label6.Size = new System.Drawing.Size(67, 15);
            Label6.TabIndex = 7;
            Label6.Text = "Data Fields";
            // 
            // Label5
            // 
            Label5.AutoSize = true;
            Label5.BackColor = System.Drawing.Color.Transparent;
            Label5.Font = new System.Drawing.Font("Segoe UI", 9.0f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            Label5.Location = new System.Drawing.Point(339, 147);
            Label5.Name = "Label5";
            Label5.Size = new System.Drawing.Size(95, 15);
            Label5.TabIndex = 6;
            Label5.Text = "Display SubTitle";
            // 
            // Label4
            // 
            Label4.AutoSize = true;
            Label4.BackColor = System.Drawing.Color.Transparent;
            Label4.Font = new System.Drawing.Font("Segoe UI", 9.0f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            Label4.Location = new System.Drawing.Point(339, 107);
            Label4.Name = "Label4";
            Label4.Size = new System.Drawing.Size(74, 15);
            Label4.TabIndex = 5;
            Label4.Text = "Display Title";
            // 
            // UltraTabPageControl2
            // 
            UltraTabPageControl2.Controls.Add(txtH5alias);
            UltraTabPageControl2.Controls.Add(txtH4alias);
            UltraTabPageControl2.Controls.Add(txtH3alias);
            UltraTabPageControl2.Controls.Add(txtH2alias);
            UltraTabPageControl2.Controls.Add(txtH1alias);
            UltraTabPageControl2.Controls.Add(Label9);
            UltraTabPageControl2.Controls.Add(Label10);
            UltraTabPageControl2.Controls.Add(lblTitle2);
            UltraTabPageControl2.Controls.Add(txtCurtainTitleH);
            UltraTabPageControl2.Controls.Add(txtCurtainSubH);
            UltraTabPageControl2.Controls.Add(lblCurtainTitleH);
            UltraTabPageControl2.Controls.Add(lblCurtainSubH);
            UltraTabPageControl2.Controls.Add(txtSub2);
            UltraTabPageControl2.Controls.Add(txtH5);
            UltraTabPageControl2.Controls.Add(txtH4);
            UltraTabPageControl2.Controls.Add(txtH3);
            UltraTabPageControl2.Controls.Add(txtH2);
            UltraTabPageControl2.Controls.Add(txtH1);
            UltraTabPageControl2.Controls.Add(Label3);
            UltraTabPageControl2.Controls.Add(Label2);
            UltraTabPageControl2.Controls.Add(Label1);
            UltraTabPageControl2.Location = new System.Drawing.Point(-10000, -10000);
            UltraTabPageControl2.Name = "UltraTabPageControl2";
            UltraTabPageControl2.Size = new System.Drawing.Size(815, 508);
            // 
            // txtH5alias
            // 
            txtH5alias.Location = new System.Drawing.Point(63, 408);
            txtH5alias.Name = "txtH5alias";
            txtH5alias.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            txtH5alias.Size = new System.Drawing.Size(116, 23);
            txtH5alias.TabIndex = 61;
            // 
            // txtH4alias
            // 
            txtH4alias.Location = new System.Drawing.Point(63, 368);
            txtH4alias.Name = "txtH4alias";
            txtH4alias.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            txtH4alias.Size = new System.Drawing.Size(116, 23);
            txtH4alias.TabIndex = 59;
            // 
            // txtH3alias
            // 
            txtH3alias.Location = new System.Drawing.Point(63, 328);
            txtH3alias.Name = "txtH3alias";
            txtH3alias.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            txtH3alias.Size = new System.Drawing.Size(116, 23);
            txtH3alias.TabIndex = 57;
            // 
            // txtH2alias
            // 
            txtH2alias.Location = new System.Drawing.Point(63, 288);
            txtH2alias.Name = "txtH2alias";
            txtH2alias.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            txtH2alias.Size = new System.Drawing.Size(116, 23);
            txtH2alias.TabIndex = 55;
            // 
            // txtH1alias
            // 
            txtH1alias.Location = new System.Drawing.Point(63, 248);
            txtH1alias.Name = "txtH1alias";
            txtH1alias.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            txtH1alias.Size = new System.Drawing.Size(116, 23);
            txtH1alias.TabIndex = 53;
            // 
            // Label9
            // 
            Label9.BackColor = System.Drawing.Color.Transparent;
            Label9.Location = new System.Drawing.Point(228, 218);
            Label9.Name = "Label9";
            Label9.Size = new System.Drawing.Size(116, 19);
            Label9.TabIndex = 38;
            Label9.Text = "Source";
            Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Label10
            // 
            Label10.BackColor = System.Drawing.Color.Transparent;
            Label10.Location = new System.Drawing.Point(63, 218);
            Label10.Name = "Label10";
            Label10.Size = new System.Drawing.Size(116, 19);
            Label10.TabIndex = 37;
            Label10.Text = "Alias";
            Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblTitle2
            // 
            lblTitle2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            lblTitle2.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            lblTitle2.Location = new System.Drawing.Point(228, 115);
            lblTitle2.Name = "lblTitle2";
            lblTitle2.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            lblTitle2.Size = new System.Drawing.Size(116, 25);
            lblTitle2.TabIndex = 36;
            lblTitle2.Text = "שם הריקוד";
            lblTitle2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txtCurtainTitleH
            // 
            txtCurtainTitleH.Location = new System.Drawing.Point(503, 117);
            txtCurtainTitleH.Name = "txtCurtainTitleH";
            txtCurtainTitleH.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            txtCurtainTitleH.Size = new System.Drawing.Size(116, 23);
            txtCurtainTitleH.TabIndex = 62;
            // 
            // txtCurtainSubH
            // 
            txtCurtainSubH.Location = new System.Drawing.Point(503, 157);
            txtCurtainSubH.Name = "txtCurtainSubH";
            txtCurtainSubH.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            txtCurtainSubH.Size = new System.Drawing.Size(116, 23);
            txtCurtainSubH.TabIndex = 63;
            // 
            // lblCurtainTitleH
            // 
            lblCurtainTitleH.BackColor = System.Drawing.Color.Transparent;
            lblCurtainTitleH.Location = new System.Drawing.Point(634, 120);
            lblCurtainTitleH.Name = "lblCurtainTitleH";
            lblCurtainTitleH.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            lblCurtainTitleH.Size = new System.Drawing.Size(162, 20);
            lblCurtainTitleH.TabIndex = 64;
            lblCurtainTitleH.Text = "Announcement Title";
            // 
            // lblCurtainSubH
            // 
            lblCurtainSubH.BackColor = System.Drawing.Color.Transparent;
            lblCurtainSubH.Location = new System.Drawing.Point(634, 160);
            lblCurtainSubH.Name = "lblCurtainSubH";
            lblCurtainSubH.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            lblCurtainSubH.Size = new System.Drawing.Size(159, 20);
            lblCurtainSubH.TabIndex = 65;
            lblCurtainSubH.Text = "Announcement Subtitle";
            // 
            // txtSub2
            // 
            txtSub2.Location = new System.Drawing.Point(228, 155);
            txtSub2.Name = "txtSub2";
            txtSub2.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            txtSub2.Size = new System.Drawing.Size(116, 23);
            txtSub2.TabIndex = 51;
            // 
            // txtH5
            // 
            txtH5.Location = new System.Drawing.Point(228, 408);
            txtH5.Name = "txtH5";
            txtH5.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            txtH5.Size = new System.Drawing.Size(116, 23);
            txtH5.TabIndex = 60;
            // 
            // txtH4
            // 
            txtH4.Location = new System.Drawing.Point(228, 368);
            txtH4.Name = "txtH4";
            txtH4.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            txtH4.Size = new System.Drawing.Size(116, 23);
            txtH4.TabIndex = 58;
            // 
            // txtH3
            // 
            txtH3.Location = new System.Drawing.Point(228, 328);
            txtH3.Name = "txtH3";
            txtH3.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            txtH3.Size = new System.Drawing.Size(116, 23);
            txtH3.TabIndex = 56;
            // 
            // txtH2
            // 
            txtH2.Location = new System.Drawing.Point(228, 288);
            txtH2.Name = "txtH2";
            txtH2.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            txtH2.Size = new System.Drawing.Size(116, 23);
            txtH2.TabIndex = 54;
            // 
            // txtH1
            // 
            txtH1.Location = new System.Drawing.Point(228, 248);
            txtH1.Name = "txtH1";
            txtH1.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            txtH1.Size = new System.Drawing.Size(116, 23);
            txtH1.TabIndex = 52;
            // 
            // Label3
            // 
            Label3.AutoSize = true;
            Label3.BackColor = System.Drawing.Color.Transparent;
            Label3.Font = new System.Drawing.Font("Segoe UI", 9.0f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            Label3.Location = new System.Drawing.Point(359, 218);
            Label3.Name = "Label3";
            Label3.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            Label3.Size = new System.Drawing.Size(33, 15);
            Label3.TabIndex = 29;
            Label3.Text = "Data";
            // 
            // Label2
            // 
            Label2.AutoSize = true;
            Label2.BackColor = System.Drawing.Color.Transparent;
            Label2.Font = new System.Drawing.Font("Segoe UI", 9.0f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            Label2.Location = new System.Drawing.Point(359, 158);
            Label2.Name = "Label2";
            Label2.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            Label2.Size = new System.Drawing.Size(95, 15);
            Label2.TabIndex = 27;
            Label2.Text = "Display SubTitle";
            // 
            // Label1
            // 
            Label1.AutoSize = true;
            Label1.BackColor = System.Drawing.Color.Transparent;
            Label1.Font = new System.Drawing.Font("Segoe UI", 9.0f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            Label1.Location = new System.Drawing.Point(359, 118);
            Label1.Name = "Label1";
            Label1.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            Label1.Size = new System.Drawing.Size(74, 15);
            Label1.TabIndex = 26;
            Label1.Text = "Display Title";
            // 
            // pnlFooter
            // 
            // 
            // pnlFooter.ClientArea
            // 
            pnlFooter.ClientArea.Controls.Add(cmdCancel);
            pnlFooter.ClientArea.Controls.Add(cmdOK);
            pnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom;
            pnlFooter.Location = new System.Drawing.Point(0, 536);
            pnlFooter.Name = "pnlFooter";
            pnlFooter.Size = new System.Drawing.Size(819, 75);
            pnlFooter.TabIndex = 89;
            // 
            // cmdCancel
            // 
            cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            cmdCancel.Location = new System.Drawing.Point(420, 15);
            cmdCancel.Name = "cmdCancel";
            cmdCancel.Size = new System.Drawing.Size(87, 33);
            cmdCancel.TabIndex = 91;
            cmdCancel.Text = "Cancel";
            cmdCancel.UseVisualStyleBackColor = true;
            // 
            // cmdOK
            // 
            cmdOK.Variant = FluentButtonVariant.Accent;
            cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            cmdOK.Location = new System.Drawing.Point(312, 16);
            cmdOK.Name = "cmdOK";
            cmdOK.Size = new System.Drawing.Size(87, 33);
            cmdOK.TabIndex = 90;
            cmdOK.Text = "OK";
            cmdOK.UseVisualStyleBackColor = true;
            // 
            // dataTabs
            // 
            dataTabs.Controls.Add(UltraTabSharedControlsPage1);
            dataTabs.Controls.Add(UltraTabPageControl1);
            dataTabs.Controls.Add(UltraTabPageControl2);
            dataTabs.Dock = System.Windows.Forms.DockStyle.Fill;
            dataTabs.Location = new System.Drawing.Point(0, 0);
            dataTabs.Name = "dataTabs";
            dataTabs.SharedControlsPage = UltraTabSharedControlsPage1;
            dataTabs.Size = new System.Drawing.Size(819, 536);
            dataTabs.TabIndex = 50;
            UltraTab1.TabPage = UltraTabPageControl1;
            UltraTab1.Text = "English";
            UltraTab2.TabPage = UltraTabPageControl2;
            UltraTab2.Text = "Hebrew";
            dataTabs.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] { UltraTab1, UltraTab2 });
            // 
            // UltraTabSharedControlsPage1
            // 
            UltraTabSharedControlsPage1.Location = new System.Drawing.Point(-10000, -10000);
            UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1";
            UltraTabSharedControlsPage1.Size = new System.Drawing.Size(815, 508);
            // 
            // frmDataOptions
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(7.0f, 15.0f);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(819, 611);
            Controls.Add(dataTabs);
            Controls.Add(pnlFooter);
            Font = new System.Drawing.Font("Segoe UI", 9.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            Name = "frmDataOptions";
            RightToLeftLayout = true;
            Text = "Data display settings";
            UltraTabPageControl1.ResumeLayout(false);
            UltraTabPageControl1.PerformLayout();
            UltraTabPageControl2.ResumeLayout(false);
            UltraTabPageControl2.PerformLayout();
            pnlFooter.ClientArea.ResumeLayout(false);
            pnlFooter.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)dataTabs).EndInit();
            dataTabs.ResumeLayout(false);
            Load += new System.EventHandler(frmDataOptions_Load);
            ResumeLayout(false);
        }

        internal Infragistics.Win.Misc.UltraPanel pnlFooter;
        internal FluentButton cmdCancel;
        internal FluentButton cmdOK;
        internal Infragistics.Win.UltraWinTabControl.UltraTabControl dataTabs;
        internal Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage UltraTabSharedControlsPage1;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl1;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl2;
        internal System.Windows.Forms.Label lblTitle;
        internal System.Windows.Forms.TextBox txtSub1;
        internal System.Windows.Forms.TextBox txtE5;
        internal System.Windows.Forms.TextBox txtE4;
        internal System.Windows.Forms.TextBox txtE3;
        internal System.Windows.Forms.TextBox txtE2;
        internal System.Windows.Forms.TextBox txtE1;
        internal System.Windows.Forms.Label Label6;
        internal System.Windows.Forms.Label Label5;
        internal System.Windows.Forms.Label Label4;
        internal System.Windows.Forms.Label lblTitle2;
        internal System.Windows.Forms.TextBox txtCurtainTitleE;
        internal System.Windows.Forms.TextBox txtCurtainSubE;
        internal System.Windows.Forms.Label lblCurtainTitleE;
        internal System.Windows.Forms.Label lblCurtainSubE;
        internal System.Windows.Forms.TextBox txtCurtainTitleH;
        internal System.Windows.Forms.TextBox txtCurtainSubH;
        internal System.Windows.Forms.Label lblCurtainTitleH;
        internal System.Windows.Forms.Label lblCurtainSubH;
        internal System.Windows.Forms.TextBox txtSub2;
        internal System.Windows.Forms.TextBox txtH5;
        internal System.Windows.Forms.TextBox txtH4;
        internal System.Windows.Forms.TextBox txtH3;
        internal System.Windows.Forms.TextBox txtH2;
        internal System.Windows.Forms.TextBox txtH1;
        internal System.Windows.Forms.Label Label3;
        internal System.Windows.Forms.Label Label2;
        internal System.Windows.Forms.Label Label1;
        internal System.Windows.Forms.TextBox txtE5alias;
        internal System.Windows.Forms.TextBox txtE4alias;
        internal System.Windows.Forms.TextBox txtE3alias;
        internal System.Windows.Forms.TextBox txtE2alias;
        internal System.Windows.Forms.TextBox txtE1alias;
        internal System.Windows.Forms.Label Label8;
        internal System.Windows.Forms.Label Label7;
        internal System.Windows.Forms.TextBox txtH5alias;
        internal System.Windows.Forms.TextBox txtH4alias;
        internal System.Windows.Forms.TextBox txtH3alias;
        internal System.Windows.Forms.TextBox txtH2alias;
        internal System.Windows.Forms.TextBox txtH1alias;
        internal System.Windows.Forms.Label Label9;
        internal System.Windows.Forms.Label Label10;
    }
}
