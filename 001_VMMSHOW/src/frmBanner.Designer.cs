namespace VMMSHOW;

[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
public partial class frmBanner : global::System.Windows.Forms.Form
{
    // Form overrides dispose to clean up the component list.
    [global::System.Diagnostics.DebuggerNonUserCode()]
    protected override void Dispose(bool disposing)
    {
        if (disposing && components is not null)
        {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    // Required by the Windows Form Designer
    private global::System.ComponentModel.IContainer components;

    // NOTE: The following procedure is required by the Windows Form Designer
    // It can be modified using the Windows Form Designer.  
    // Do not modify it using the code editor.
    [global::System.Diagnostics.DebuggerStepThrough()]
    private void InitializeComponent()
    {
        txtPath = new global::System.Windows.Forms.TextBox();
        lvwFiles = new global::System.Windows.Forms.ListView();
        lvwFiles.SelectedIndexChanged += new global::System.EventHandler(lvwFiles_SelectedIndexChanged);
        picBanner = new Infragistics.Win.UltraWinEditors.UltraPictureBox();
        btnCancel = new FluentButton();
        btnOK = new FluentButton();
        picBox = new global::System.Windows.Forms.PictureBox();
        ((global::System.ComponentModel.ISupportInitialize)picBox).BeginInit();
        SuspendLayout();
        // 
        // txtPath
        // 
        txtPath.Enabled = false;
        txtPath.Location = new global::System.Drawing.Point(12, 12);
        txtPath.Name = "txtPath";
        txtPath.Size = new global::System.Drawing.Size(382, 20);
        txtPath.TabIndex = 0;
        // 
        // lvwFiles
        // 
        lvwFiles.Location = new global::System.Drawing.Point(12, 38);
        lvwFiles.Name = "lvwFiles";
        lvwFiles.Size = new global::System.Drawing.Size(382, 245);
        lvwFiles.TabIndex = 1;
        lvwFiles.UseCompatibleStateImageBehavior = false;
        // 
        // picBanner
        // 
        picBanner.BackColor = global::System.Drawing.Color.Black;
        picBanner.BorderShadowColor = global::System.Drawing.Color.Empty;
        picBanner.Location = new global::System.Drawing.Point(12, 302);
        picBanner.Name = "picBanner";
        picBanner.Size = new global::System.Drawing.Size(382, 70);
        picBanner.TabIndex = 2;
        // 
        // btnCancel
        // 
        btnCancel.DialogResult = global::System.Windows.Forms.DialogResult.Cancel;
        btnCancel.Location = new global::System.Drawing.Point(218, 393);
        btnCancel.Name = "btnCancel";
        btnCancel.Size = new global::System.Drawing.Size(75, 23);
        btnCancel.TabIndex = 3;
        btnCancel.Text = "Cancel";
        btnCancel.UseVisualStyleBackColor = true;
        // 
        // btnOK
        // 
        btnOK.Variant = FluentButtonVariant.Accent;
        btnOK.DialogResult = global::System.Windows.Forms.DialogResult.OK;
        btnOK.Location = new global::System.Drawing.Point(113, 393);
        btnOK.Name = "btnOK";
        btnOK.Size = new global::System.Drawing.Size(75, 23);
        btnOK.TabIndex = 4;
        btnOK.Text = "OK";
        btnOK.UseVisualStyleBackColor = true;
        // 
        // picBox
        // 
        picBox.Location = new global::System.Drawing.Point(299, 378);
        picBox.Name = "picBox";
        picBox.Size = new global::System.Drawing.Size(100, 50);
        picBox.TabIndex = 5;
        picBox.TabStop = false;
        picBox.Visible = false;
        // 
        // frmBanner
        // 
        AutoScaleDimensions = new global::System.Drawing.SizeF(6f, 13f);
        AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Font;
        ClientSize = new global::System.Drawing.Size(402, 445);
        Controls.Add(picBox);
        Controls.Add(btnOK);
        Controls.Add(btnCancel);
        Controls.Add(picBanner);
        Controls.Add(lvwFiles);
        Controls.Add(txtPath);
        FormBorderStyle = global::System.Windows.Forms.FormBorderStyle.FixedToolWindow;
        Name = "frmBanner";
        RightToLeftLayout = true;
        Text = "Select Banner";
        ((global::System.ComponentModel.ISupportInitialize)picBox).EndInit();
        Load += new global::System.EventHandler(frmBanner_Load);
        ResumeLayout(false);
        PerformLayout();
    }

    internal global::System.Windows.Forms.TextBox txtPath;
    internal global::System.Windows.Forms.ListView lvwFiles;
    internal Infragistics.Win.UltraWinEditors.UltraPictureBox picBanner;
    internal FluentButton btnCancel;
    internal FluentButton btnOK;
    internal global::System.Windows.Forms.PictureBox picBox;
}
