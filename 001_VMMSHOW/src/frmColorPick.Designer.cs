namespace VMMSHOW;

[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
public partial class frmColorPick : global::System.Windows.Forms.Form
{

    // Form overrides dispose to clean up the component list.
    [global::System.Diagnostics.DebuggerNonUserCode()]
    protected override void Dispose(bool disposing)
    {
        try
        {
            if (disposing && components is not null)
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
    private global::System.ComponentModel.IContainer components;

    // NOTE: The following procedure is required by the Windows Form Designer
    // It can be modified using the Windows Form Designer.  
    // Do not modify it using the code editor.
    [global::System.Diagnostics.DebuggerStepThrough()]
    private void InitializeComponent()
    {
        var resources = new global::System.ComponentModel.ComponentResourceManager(typeof(frmColorPick));
        lblSample = new global::System.Windows.Forms.Label();
        colorF = new Infragistics.Win.UltraWinEditors.UltraColorPicker();
        colorF.ColorChanged += new global::System.EventHandler(colorF_ColorChanged);
        colorB = new Infragistics.Win.UltraWinEditors.UltraColorPicker();
        colorB.ColorChanged += new global::System.EventHandler(ColorB_ColorChanged);
        cmdCancel = new FluentButton();
        cmdCancel.Click += new global::System.EventHandler(cmdCancel_Click);
        chkTransparent = new global::System.Windows.Forms.CheckBox();
        chkShadow = new global::System.Windows.Forms.CheckBox();
        cmdOK = new FluentButton();
        cmdOK.Click += new global::System.EventHandler(cmdOK_Click);
        FontDialog1 = new global::System.Windows.Forms.FontDialog();
        txtFont = new global::System.Windows.Forms.TextBox();
        cmdEditFont = new FluentButton();
        cmdEditFont.Click += new global::System.EventHandler(cmdEditFont_Click);
        lblFont = new global::System.Windows.Forms.Label();
        Label1 = new global::System.Windows.Forms.Label();
        Label2 = new global::System.Windows.Forms.Label();
        Label3 = new global::System.Windows.Forms.Label();
        ((global::System.ComponentModel.ISupportInitialize)colorF).BeginInit();
        ((global::System.ComponentModel.ISupportInitialize)colorB).BeginInit();
        SuspendLayout();
        // 
        // lblSample
        // 
        lblSample.AutoEllipsis = true;
        lblSample.BackColor = global::System.Drawing.Color.Black;
        lblSample.Dock = global::System.Windows.Forms.DockStyle.Top;
        lblSample.Font = new global::System.Drawing.Font("Segoe UI", 24f, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, (byte)177);
        lblSample.ForeColor = global::System.Drawing.Color.Orange;
        lblSample.Location = new global::System.Drawing.Point(0, 0);
        lblSample.Margin = new global::System.Windows.Forms.Padding(4, 0, 4, 0);
        lblSample.Name = "lblSample";
        lblSample.Size = new global::System.Drawing.Size(547, 125);
        lblSample.TabIndex = 36;
        lblSample.Text = "Sample";
        lblSample.TextAlign = global::System.Drawing.ContentAlignment.MiddleCenter;
        lblSample.UseMnemonic = false;
        // 
        // colorF
        // 
        colorF.DefaultColor = global::System.Drawing.Color.White;
        colorF.Location = new global::System.Drawing.Point(219, 155);
        colorF.Margin = new global::System.Windows.Forms.Padding(4);
        colorF.Name = "colorF";
        colorF.Size = new global::System.Drawing.Size(216, 31);
        colorF.TabIndex = 1;
        colorF.Text = "White";
        // 
        // colorB
        // 
        colorB.DefaultColor = global::System.Drawing.Color.Black;
        colorB.Location = new global::System.Drawing.Point(219, 206);
        colorB.Margin = new global::System.Windows.Forms.Padding(4);
        colorB.Name = "colorB";
        colorB.Size = new global::System.Drawing.Size(216, 31);
        colorB.TabIndex = 2;
        colorB.Text = "Black";
        // 
        // cmdCancel
        // 
        cmdCancel.DialogResult = global::System.Windows.Forms.DialogResult.Cancel;
        cmdCancel.FlatStyle = global::System.Windows.Forms.FlatStyle.Flat;
        cmdCancel.Location = new global::System.Drawing.Point(281, 387);
        cmdCancel.Name = "cmdCancel";
        cmdCancel.Size = new global::System.Drawing.Size(85, 38);
        cmdCancel.TabIndex = 5;
        cmdCancel.Text = "Cancel";
        cmdCancel.UseVisualStyleBackColor = true;
        // 
        // chkTransparent
        // 
        chkTransparent.AutoSize = true;
        chkTransparent.Location = new global::System.Drawing.Point(105, 339);
        chkTransparent.Name = "chkTransparent";
        chkTransparent.Size = new global::System.Drawing.Size(161, 25);
        chkTransparent.TabIndex = 50;
        chkTransparent.Text = "Enable Transparent";
        chkTransparent.UseVisualStyleBackColor = true;
        // 
        // chkShadow
        // 
        chkShadow.AutoSize = true;
        chkShadow.Location = new global::System.Drawing.Point(308, 339);
        chkShadow.Name = "chkShadow";
        chkShadow.Size = new global::System.Drawing.Size(157, 25);
        chkShadow.TabIndex = 51;
        chkShadow.Text = "View with Shadow";
        chkShadow.UseVisualStyleBackColor = true;
        // 
        // cmdOK
        // 
        cmdOK.Variant = FluentButtonVariant.Accent;
        cmdOK.DialogResult = global::System.Windows.Forms.DialogResult.OK;
        cmdOK.FlatStyle = global::System.Windows.Forms.FlatStyle.Flat;
        cmdOK.Location = new global::System.Drawing.Point(181, 388);
        cmdOK.Name = "cmdOK";
        cmdOK.Size = new global::System.Drawing.Size(85, 38);
        cmdOK.TabIndex = 4;
        cmdOK.Text = "OK";
        cmdOK.UseVisualStyleBackColor = true;
        // 
        // txtFont
        // 
        txtFont.Location = new global::System.Drawing.Point(219, 263);
        txtFont.Name = "txtFont";
        txtFont.ReadOnly = true;
        txtFont.Size = new global::System.Drawing.Size(216, 29);
        txtFont.TabIndex = 45;
        txtFont.TabStop = false;
        // 
        // cmdEditFont
        // 
        cmdEditFont.DialogResult = global::System.Windows.Forms.DialogResult.None;
        cmdEditFont.FlatStyle = global::System.Windows.Forms.FlatStyle.Flat;
        cmdEditFont.Location = new global::System.Drawing.Point(441, 262);
        cmdEditFont.Name = "cmdEditFont";
        cmdEditFont.Size = new global::System.Drawing.Size(85, 30);
        cmdEditFont.TabIndex = 3;
        cmdEditFont.Text = "Change";
        cmdEditFont.UseVisualStyleBackColor = true;
        // 
        // lblFont
        // 
        lblFont.AutoSize = true;
        lblFont.Location = new global::System.Drawing.Point(219, 297);
        lblFont.Name = "lblFont";
        lblFont.Size = new global::System.Drawing.Size(116, 21);
        lblFont.TabIndex = 47;
        lblFont.Text = "Font Properties";
        // 
        // Label1
        // 
        Label1.AutoSize = true;
        Label1.Location = new global::System.Drawing.Point(84, 265);
        Label1.Margin = new global::System.Windows.Forms.Padding(4, 0, 4, 0);
        Label1.Name = "Label1";
        Label1.Size = new global::System.Drawing.Size(41, 21);
        Label1.TabIndex = 40;
        Label1.Text = "Font";
        // 
        // Label2
        // 
        Label2.AutoSize = true;
        Label2.Location = new global::System.Drawing.Point(84, 161);
        Label2.Margin = new global::System.Windows.Forms.Padding(4, 0, 4, 0);
        Label2.Name = "Label2";
        Label2.Size = new global::System.Drawing.Size(92, 21);
        Label2.TabIndex = 41;
        Label2.Text = "Foreground";
        // 
        // Label3
        // 
        Label3.AutoSize = true;
        Label3.Location = new global::System.Drawing.Point(84, 210);
        Label3.Margin = new global::System.Windows.Forms.Padding(4, 0, 4, 0);
        Label3.Name = "Label3";
        Label3.Size = new global::System.Drawing.Size(93, 21);
        Label3.TabIndex = 42;
        Label3.Text = "Background";
        // 
        // frmColorPick
        // 
        AutoScaleDimensions = new global::System.Drawing.SizeF(9f, 21f);
        AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Font;
        ClientSize = new global::System.Drawing.Size(547, 456);
        Controls.Add(lblFont);
        Controls.Add(cmdEditFont);
        Controls.Add(txtFont);
        Controls.Add(cmdCancel);
        Controls.Add(chkShadow);
        Controls.Add(chkTransparent);
        Controls.Add(cmdOK);
        Controls.Add(Label3);
        Controls.Add(Label2);
        Controls.Add(Label1);
        Controls.Add(colorB);
        Controls.Add(colorF);
        Controls.Add(lblSample);
        Font = new global::System.Drawing.Font("Segoe UI", 12f, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, (byte)0);
        FormBorderStyle = global::System.Windows.Forms.FormBorderStyle.FixedToolWindow;
        Icon = (global::System.Drawing.Icon)resources.GetObject("$this.Icon");
        Margin = new global::System.Windows.Forms.Padding(4);
        Name = "frmColorPick";
        ShowInTaskbar = false;
        StartPosition = global::System.Windows.Forms.FormStartPosition.CenterParent;
        Text = "Select Font and Color";
        ((global::System.ComponentModel.ISupportInitialize)colorF).EndInit();
        ((global::System.ComponentModel.ISupportInitialize)colorB).EndInit();
        Load += new global::System.EventHandler(frmColorPick_Load);
        ResumeLayout(false);
        PerformLayout();
    }

    internal global::System.Windows.Forms.Label lblSample;
    internal Infragistics.Win.UltraWinEditors.UltraColorPicker colorF;
    internal Infragistics.Win.UltraWinEditors.UltraColorPicker colorB;
    internal FluentButton cmdCancel;
    internal global::System.Windows.Forms.CheckBox chkTransparent;
    internal global::System.Windows.Forms.CheckBox chkShadow;
    internal FluentButton cmdOK;
    internal global::System.Windows.Forms.FontDialog FontDialog1;
    internal global::System.Windows.Forms.TextBox txtFont;
    internal FluentButton cmdEditFont;
    internal global::System.Windows.Forms.Label lblFont;
    internal global::System.Windows.Forms.Label Label1;
    internal global::System.Windows.Forms.Label Label2;
    internal global::System.Windows.Forms.Label Label3;
}
