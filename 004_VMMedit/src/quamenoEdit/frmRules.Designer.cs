namespace quamenoEdit;

[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
public partial class frmRules : System.Windows.Forms.Form
{

    /// <summary>
    /// Required designer variable.
    /// </summary>
    private System.ComponentModel.IContainer components;

    internal System.Windows.Forms.Button cmdOK;
    internal System.Windows.Forms.Button cmdCancel;
    internal System.Windows.Forms.Panel pnlPreview;
    internal System.Windows.Forms.PictureBox picPreview;
    internal System.Windows.Forms.Label lblFIleName;
    internal System.Windows.Forms.ListBox lstFiles;
    internal System.Windows.Forms.Label lblRulePreview;
    internal System.Windows.Forms.Panel pnlTools;
    internal System.Windows.Forms.ToolStrip ToolStrip1;
    internal System.Windows.Forms.ToolStripButton btDelete;
    internal System.Windows.Forms.Panel pnlGrid;
    internal TenTec.Windows.iGridLib.iGrid iGridRules;
    internal TenTec.Windows.iGridLib.iGCellStyle IGrid1DefaultCellStyle;
    internal TenTec.Windows.iGridLib.iGColHdrStyle IGrid1DefaultColHdrStyle;
    internal TenTec.Windows.iGridLib.iGCellStyle IGrid1RowTextColCellStyle;
    internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator1;
    internal System.Windows.Forms.ToolStripButton btClear;
    internal System.Windows.Forms.CheckBox chkAdvanced;
    //Form overrides dispose to clean up the component list.
    [System.Diagnostics.DebuggerNonUserCode()]
    protected override void Dispose(bool disposing)
    {
        try
        {
            if (disposing && components is not null)
                components.Dispose();
        }
        finally
        {
            base.Dispose(disposing);
        }
    }

    //Required by the Windows Form Designer

    //NOTE: The following procedure is required by the Windows Form Designer
    //It can be modified using the Windows Form Designer.  
    //Do not modify it using the code editor.
    [System.Diagnostics.DebuggerStepThrough()]
    private void InitializeComponent()
    {
        var resources = new System.ComponentModel.ComponentResourceManager(typeof(frmRules));
        this.cmdOK = new System.Windows.Forms.Button();
        this.cmdOK.Click += new System.EventHandler(cmdOK_Click);
        this.cmdCancel = new System.Windows.Forms.Button();
        this.cmdCancel.Click += new System.EventHandler(cmdCancel_Click);
        this.pnlPreview = new System.Windows.Forms.Panel();
        this.picPreview = new System.Windows.Forms.PictureBox();
        this.lstFiles = new System.Windows.Forms.ListBox();
        this.lblFIleName = new System.Windows.Forms.Label();
        this.lblRulePreview = new System.Windows.Forms.Label();
        this.pnlTools = new System.Windows.Forms.Panel();
        this.ToolStrip1 = new System.Windows.Forms.ToolStrip();
        this.btDelete = new System.Windows.Forms.ToolStripButton();
        this.btDelete.Click += new System.EventHandler(btDelete_Click);
        this.ToolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
        this.btClear = new System.Windows.Forms.ToolStripButton();
        this.btClear.Click += new System.EventHandler(btClear_Click);
        this.pnlGrid = new System.Windows.Forms.Panel();
        this.iGridRules = new TenTec.Windows.iGridLib.iGrid();
        this.iGridRules.BeforeCommitEdit += new TenTec.Windows.iGridLib.iGBeforeCommitEditEventHandler(this.iGridRules_BeforeCommitEdit);
        this.iGridRules.AfterCommitEdit += new TenTec.Windows.iGridLib.iGAfterCommitEditEventHandler(this.iGridRules_AfterCommitEdit);
        this.IGrid1DefaultCellStyle = new TenTec.Windows.iGridLib.iGCellStyle(true);
        this.IGrid1DefaultColHdrStyle = new TenTec.Windows.iGridLib.iGColHdrStyle(true);
        this.IGrid1RowTextColCellStyle = new TenTec.Windows.iGridLib.iGCellStyle(true);
        this.chkAdvanced = new System.Windows.Forms.CheckBox();
        this.chkAdvanced.Click += new System.EventHandler(this.chkAdvanced_Click);
        this.chkAdvanced.Validating += new System.ComponentModel.CancelEventHandler(this.chkAdvanced_Validating);
        this.pnlPreview.SuspendLayout();
        ((System.ComponentModel.ISupportInitialize)this.picPreview).BeginInit();
        this.pnlTools.SuspendLayout();
        this.ToolStrip1.SuspendLayout();
        this.pnlGrid.SuspendLayout();
        ((System.ComponentModel.ISupportInitialize)this.iGridRules).BeginInit();
        this.SuspendLayout();
        // 
        // cmdOK
        // 
        this.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK;
        this.cmdOK.Location = new System.Drawing.Point(546, 374);
        this.cmdOK.Name = "cmdOK";
        this.cmdOK.Size = new System.Drawing.Size(85, 34);
        this.cmdOK.TabIndex = 0;
        this.cmdOK.Text = "OK";
        this.cmdOK.UseVisualStyleBackColor = true;
        // 
        // cmdCancel
        // 
        this.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
        this.cmdCancel.Location = new System.Drawing.Point(637, 374);
        this.cmdCancel.Name = "cmdCancel";
        this.cmdCancel.Size = new System.Drawing.Size(85, 34);
        this.cmdCancel.TabIndex = 1;
        this.cmdCancel.Text = "Cancel";
        this.cmdCancel.UseVisualStyleBackColor = true;
        // 
        // pnlPreview
        // 
        this.pnlPreview.BackColor = System.Drawing.Color.Black;
        this.pnlPreview.Controls.Add(this.picPreview);
        this.pnlPreview.Location = new System.Drawing.Point(509, 52);
        this.pnlPreview.Name = "pnlPreview";
        this.pnlPreview.Size = new System.Drawing.Size(246, 178);
        this.pnlPreview.TabIndex = 3;
        // 
        // picPreview
        // 
        this.picPreview.Location = new System.Drawing.Point(34, 3);
        this.picPreview.Name = "picPreview";
        this.picPreview.Size = new System.Drawing.Size(179, 170);
        this.picPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
        this.picPreview.TabIndex = 3;
        this.picPreview.TabStop = false;
        // 
        // lstFiles
        // 
        this.lstFiles.FormattingEnabled = true;
        this.lstFiles.ItemHeight = 15;
        this.lstFiles.Location = new System.Drawing.Point(509, 228);
        this.lstFiles.Name = "lstFiles";
        this.lstFiles.SelectionMode = System.Windows.Forms.SelectionMode.None;
        this.lstFiles.Size = new System.Drawing.Size(243, 124);
        this.lstFiles.TabIndex = 5;
        // 
        // lblFIleName
        // 
        this.lblFIleName.AutoSize = true;
        this.lblFIleName.Location = new System.Drawing.Point(506, 21);
        this.lblFIleName.Name = "lblFIleName";
        this.lblFIleName.Size = new System.Drawing.Size(55, 15);
        this.lblFIleName.TabIndex = 4;
        this.lblFIleName.Text = "Filename";
        // 
        // lblRulePreview
        // 
        this.lblRulePreview.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
        this.lblRulePreview.Location = new System.Drawing.Point(12, 239);
        this.lblRulePreview.Name = "lblRulePreview";
        this.lblRulePreview.Size = new System.Drawing.Size(462, 81);
        this.lblRulePreview.TabIndex = 10;
        // 
        // pnlTools
        // 
        this.pnlTools.Controls.Add(this.ToolStrip1);
        this.pnlTools.Location = new System.Drawing.Point(12, 13);
        this.pnlTools.Name = "pnlTools";
        this.pnlTools.Size = new System.Drawing.Size(462, 31);
        this.pnlTools.TabIndex = 12;
        // 
        // ToolStrip1
        // 
        this.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
        this.ToolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { this.btDelete, this.ToolStripSeparator1, this.btClear });
        this.ToolStrip1.Location = new System.Drawing.Point(0, 0);
        this.ToolStrip1.Name = "ToolStrip1";
        this.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
        this.ToolStrip1.RightToLeft = System.Windows.Forms.RightToLeft.No;
        this.ToolStrip1.Size = new System.Drawing.Size(462, 25);
        this.ToolStrip1.TabIndex = 0;
        this.ToolStrip1.Text = "ToolStrip1";
        // 
        // btDelete
        // 
        this.btDelete.Image = (System.Drawing.Image)resources.GetObject("btDelete.Image");
        this.btDelete.ImageTransparentColor = System.Drawing.Color.Magenta;
        this.btDelete.Name = "btDelete";
        this.btDelete.Size = new System.Drawing.Size(86, 22);
        this.btDelete.Text = "Delete Rule";
        // 
        // ToolStripSeparator1
        // 
        this.ToolStripSeparator1.Name = "ToolStripSeparator1";
        this.ToolStripSeparator1.Size = new System.Drawing.Size(6, 25);
        // 
        // btClear
        // 
        this.btClear.Image = (System.Drawing.Image)resources.GetObject("btClear.Image");
        this.btClear.ImageTransparentColor = System.Drawing.Color.Magenta;
        this.btClear.Name = "btClear";
        this.btClear.Size = new System.Drawing.Size(85, 22);
        this.btClear.Text = "Clear Rules";
        // 
        // pnlGrid
        // 
        this.pnlGrid.Controls.Add(this.iGridRules);
        this.pnlGrid.Location = new System.Drawing.Point(12, 52);
        this.pnlGrid.Name = "pnlGrid";
        this.pnlGrid.Size = new System.Drawing.Size(462, 174);
        this.pnlGrid.TabIndex = 13;
        // 
        // iGridRules
        // 
        this.iGridRules.DefaultCol.CellStyle = this.IGrid1DefaultCellStyle;
        this.iGridRules.DefaultCol.ColHdrStyle = this.IGrid1DefaultColHdrStyle;
        this.iGridRules.Dock = System.Windows.Forms.DockStyle.Fill;
        this.iGridRules.Location = new System.Drawing.Point(0, 0);
        this.iGridRules.Name = "iGridRules";
        this.iGridRules.RowHeader.Width = 18;
        this.iGridRules.Size = new System.Drawing.Size(462, 174);
        this.iGridRules.TabIndex = 0;
        // 
        // chkAdvanced
        // 
        this.chkAdvanced.AutoSize = true;
        this.chkAdvanced.Location = new System.Drawing.Point(12, 337);
        this.chkAdvanced.Name = "chkAdvanced";
        this.chkAdvanced.Size = new System.Drawing.Size(181, 19);
        this.chkAdvanced.TabIndex = 14;
        this.chkAdvanced.Text = "Use advanced rule definitions";
        this.chkAdvanced.UseVisualStyleBackColor = true;
        // 
        // frmRules
        // 
        this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
        this.ClientSize = new System.Drawing.Size(774, 421);
        this.Controls.Add(this.chkAdvanced);
        this.Controls.Add(this.pnlGrid);
        this.Controls.Add(this.pnlTools);
        this.Controls.Add(this.lblRulePreview);
        this.Controls.Add(this.pnlPreview);
        this.Controls.Add(this.lstFiles);
        this.Controls.Add(this.lblFIleName);
        this.Controls.Add(this.cmdCancel);
        this.Controls.Add(this.cmdOK);
        this.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
        this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
        this.Name = "frmRules";
        this.RightToLeftLayout = true;
        this.Text = "Display Rules";
        this.pnlPreview.ResumeLayout(false);
        ((System.ComponentModel.ISupportInitialize)this.picPreview).EndInit();
        this.pnlTools.ResumeLayout(false);
        this.pnlTools.PerformLayout();
        this.ToolStrip1.ResumeLayout(false);
        this.ToolStrip1.PerformLayout();
        this.pnlGrid.ResumeLayout(false);
        ((System.ComponentModel.ISupportInitialize)this.iGridRules).EndInit();
        this.Load += new System.EventHandler(frmRules_Load);
        this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(frmRules_FormClosed);
        this.ResumeLayout(false);
        this.PerformLayout();
    }
}
