/*
 * Defines a translation dictionary form holding pairs of English and Hebrew labels for common
 * interface words in two columns, with a lazily created shared instance reached through the
 * Dictionary property.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace VMMSHOW
{
    [DesignerGenerated()]
    public class frmTranslate : Form
    {
        // Singleton instance
        private static frmTranslate _instance;

        public frmTranslate()
        {
            this.InitializeComponent();
            // fit the form to the screen DPI once it loads
            Load += (s, e) => Module1.FitToScreenDpi(this);
        }

        // Public access to the single instance
        public static frmTranslate Dictionary
        {
            get
            {
                // A new form is built on first use and again after the previous one was closed and
                // disposed, so callers always get a usable instance.
                if (_instance == null || _instance.IsDisposed)
                    _instance = new frmTranslate();
                return _instance;
            }
        }

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private IContainer components;

        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && this.components != null)
                {
                    this.components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.lblEngShemHarikud = new System.Windows.Forms.Label();
            this.lblHebShemHarikud = new System.Windows.Forms.Label();
            this.lblEngLoading = new System.Windows.Forms.Label();
            this.lblHebLoading = new System.Windows.Forms.Label();
            this.lblEngOK = new System.Windows.Forms.Label();
            this.lblHebOK = new System.Windows.Forms.Label();
            this.lblEngCancel = new System.Windows.Forms.Label();
            this.lblHebCancel = new System.Windows.Forms.Label();
            this.lblEngYes = new System.Windows.Forms.Label();
            this.lblHebYes = new System.Windows.Forms.Label();
            this.lblEngNo = new System.Windows.Forms.Label();
            this.lblHebNo = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // lblEngShemHarikud
            // 
            this.lblEngShemHarikud.AutoSize = true;
            this.lblEngShemHarikud.Location = new System.Drawing.Point(17, 17);
            this.lblEngShemHarikud.Name = "lblEngShemHarikud";
            this.lblEngShemHarikud.Size = new System.Drawing.Size(100, 13);
            this.lblEngShemHarikud.TabIndex = 0;
            this.lblEngShemHarikud.Text = "Name of the Dance";
            // 
            // lblHebShemHarikud
            // 
            this.lblHebShemHarikud.AutoSize = true;
            this.lblHebShemHarikud.Location = new System.Drawing.Point(171, 17);
            this.lblHebShemHarikud.Name = "lblHebShemHarikud";
            this.lblHebShemHarikud.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.lblHebShemHarikud.Size = new System.Drawing.Size(63, 13);
            this.lblHebShemHarikud.TabIndex = 1;
            this.lblHebShemHarikud.Text = "שם הריקוד";
            // 
            // lblEngLoading
            // 
            this.lblEngLoading.AutoSize = true;
            this.lblEngLoading.Location = new System.Drawing.Point(17, 43);
            this.lblEngLoading.Name = "lblEngLoading";
            this.lblEngLoading.Size = new System.Drawing.Size(54, 13);
            this.lblEngLoading.TabIndex = 2;
            this.lblEngLoading.Text = "Loading...";
            // 
            // lblHebLoading
            // 
            this.lblHebLoading.AutoSize = true;
            this.lblHebLoading.Location = new System.Drawing.Point(171, 43);
            this.lblHebLoading.Name = "lblHebLoading";
            this.lblHebLoading.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.lblHebLoading.Size = new System.Drawing.Size(40, 13);
            this.lblHebLoading.TabIndex = 3;
            this.lblHebLoading.Text = "טוען...";
            // 
            // lblEngOK
            // 
            this.lblEngOK.AutoSize = true;
            this.lblEngOK.Location = new System.Drawing.Point(17, 69);
            this.lblEngOK.Name = "lblEngOK";
            this.lblEngOK.Size = new System.Drawing.Size(22, 13);
            this.lblEngOK.TabIndex = 4;
            this.lblEngOK.Text = "OK";
            // 
            // lblHebOK
            // 
            this.lblHebOK.AutoSize = true;
            this.lblHebOK.Location = new System.Drawing.Point(171, 69);
            this.lblHebOK.Name = "lblHebOK";
            this.lblHebOK.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.lblHebOK.Size = new System.Drawing.Size(40, 13);
            this.lblHebOK.TabIndex = 5;
            this.lblHebOK.Text = "אישור";
            // 
            // lblEngCancel
            // 
            this.lblEngCancel.AutoSize = true;
            this.lblEngCancel.Location = new System.Drawing.Point(17, 95);
            this.lblEngCancel.Name = "lblEngCancel";
            this.lblEngCancel.Size = new System.Drawing.Size(40, 13);
            this.lblEngCancel.TabIndex = 6;
            this.lblEngCancel.Text = "Cancel";
            // 
            // lblHebCancel
            // 
            this.lblHebCancel.AutoSize = true;
            this.lblHebCancel.Location = new System.Drawing.Point(171, 95);
            this.lblHebCancel.Name = "lblHebCancel";
            this.lblHebCancel.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.lblHebCancel.Size = new System.Drawing.Size(28, 13);
            this.lblHebCancel.TabIndex = 7;
            this.lblHebCancel.Text = "בטל";
            // 
            // lblEngYes
            // 
            this.lblEngYes.AutoSize = true;
            this.lblEngYes.Location = new System.Drawing.Point(17, 121);
            this.lblEngYes.Name = "lblEngYes";
            this.lblEngYes.Size = new System.Drawing.Size(25, 13);
            this.lblEngYes.TabIndex = 8;
            this.lblEngYes.Text = "Yes";
            // 
            // lblHebYes
            // 
            this.lblHebYes.AutoSize = true;
            this.lblHebYes.Location = new System.Drawing.Point(171, 121);
            this.lblHebYes.Name = "lblHebYes";
            this.lblHebYes.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.lblHebYes.Size = new System.Drawing.Size(19, 13);
            this.lblHebYes.TabIndex = 9;
            this.lblHebYes.Text = "כן";
            // 
            // lblEngNo
            // 
            this.lblEngNo.AutoSize = true;
            this.lblEngNo.Location = new System.Drawing.Point(17, 147);
            this.lblEngNo.Name = "lblEngNo";
            this.lblEngNo.Size = new System.Drawing.Size(21, 13);
            this.lblEngNo.TabIndex = 10;
            this.lblEngNo.Text = "No";
            // 
            // lblHebNo
            // 
            this.lblHebNo.AutoSize = true;
            this.lblHebNo.Location = new System.Drawing.Point(171, 147);
            this.lblHebNo.Name = "lblHebNo";
            this.lblHebNo.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.lblHebNo.Size = new System.Drawing.Size(22, 13);
            this.lblHebNo.TabIndex = 11;
            this.lblHebNo.Text = "לא";
            // 
            // frmTranslate
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(329, 226);
            this.Controls.Add(this.lblHebNo);
            this.Controls.Add(this.lblEngNo);
            this.Controls.Add(this.lblHebYes);
            this.Controls.Add(this.lblEngYes);
            this.Controls.Add(this.lblHebCancel);
            this.Controls.Add(this.lblEngCancel);
            this.Controls.Add(this.lblHebOK);
            this.Controls.Add(this.lblEngOK);
            this.Controls.Add(this.lblHebLoading);
            this.Controls.Add(this.lblEngLoading);
            this.Controls.Add(this.lblHebShemHarikud);
            this.Controls.Add(this.lblEngShemHarikud);
            this.Name = "frmTranslate";
            this.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.RightToLeftLayout = true;
            this.Text = "Translation Dictionary";
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        /// <summary>
        /// Internal so other classes in the assembly can read the label texts; each Eng label sits
        /// at the same height as its Heb partner.
        /// </summary>
        internal Label lblEngShemHarikud;
        internal Label lblHebShemHarikud;
        internal Label lblEngLoading;
        internal Label lblHebLoading;
        internal Label lblEngOK;
        internal Label lblHebOK;
        internal Label lblEngCancel;
        internal Label lblHebCancel;
        internal Label lblEngYes;
        internal Label lblHebYes;
        internal Label lblEngNo;
        internal Label lblHebNo;
    }
}
