/*
 * Shows a dark-themed modal dialog that takes and returns the same style and result values as the
 * Visual Basic MsgBox. ShowMsg creates the form, sets its title, window style, right-to-left
 * layout and captions, shows only the buttons and icon picked from the style bits, and runs it
 * modally. The four click handlers set DialogResult and close the form; ShowMsg then disposes it
 * and maps the DialogResult back to a MsgBoxResult. Before the dialog appears, the Load handler
 * places the visible buttons and resizes the form and the message label, using spacing scaled from
 * the 7x17 design font metrics.
 */
using Microsoft.VisualBasic;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace VMMSHOW
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class frmFancyMsgBox : System.Windows.Forms.Form
    {
        /// <summary>
        /// InitializeComponent does not assign this, so Dispose's null check skips it unless other
        /// code sets it.
        /// </summary>
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// These four buttons serve every layout; ShowMsg changes their visibility and captions
        /// rather than creating new controls.
        /// </summary>
        internal FluentButton btnOK;
        internal FluentButton btnCancel;
        internal FluentButton btnYes;
        internal FluentButton btnNo;
        internal System.Windows.Forms.Label lblMessage;
        /// <summary>
        /// All three start hidden; ShowMsg makes at most one of them visible.
        /// </summary>
        internal System.Windows.Forms.PictureBox picError;
        internal System.Windows.Forms.PictureBox picWarning;
        internal System.Windows.Forms.PictureBox picInfo;

        public frmFancyMsgBox() : base()
        {
            this.InitializeComponent();
            // InitializeComponent has already attached frmFancyMsgBox_Load, so the button layout
            // runs before FitToScreenDpi on each Load.
            this.Load += (s, e) => Module1.FitToScreenDpi(this);
        }

        /// <summary>
        /// Owner decides the window style. With an owner the designer defaults stay: no taskbar
        /// entry, no icon, centred on the parent. Without one the dialog becomes a top-most
        /// standalone window.
        /// </summary>
        public static global::Microsoft.VisualBasic.MsgBoxResult ShowMsg(string Prompt, global::Microsoft.VisualBasic.MsgBoxStyle Buttons = global::Microsoft.VisualBasic.MsgBoxStyle.OkOnly, string Title = "", System.Windows.Forms.IWin32Window Owner = null)
        {
            var fancyMsg = new frmFancyMsgBox();
            System.Drawing.Icon appIcon = null;
            fancyMsg.lblMessage.Text = Prompt;
            if (!string.IsNullOrEmpty(Title))
            {
                fancyMsg.Text = Title;
            }
            else
            {
                // An empty or null Title falls back to the application title.
                fancyMsg.Text = AppInfo.Title;
            }
            if (Owner == null)
            {
                fancyMsg.TopMost = true;
                fancyMsg.ShowInTaskbar = true;
                fancyMsg.ShowIcon = true;
                fancyMsg.FormBorderStyle = global::System.Windows.Forms.FormBorderStyle.FixedSingle;
                // Set the form's icon to the application icon
                try
                {
                    // The extracted icon is kept in appIcon so it can be disposed after the dialog
                    // closes; if extraction throws, the form keeps its default icon.
                    appIcon = Icon.ExtractAssociatedIcon(Application.ExecutablePath);
                    fancyMsg.Icon = appIcon;
                }
                catch (Exception)
                {
                    // Fallback: do nothing, default icon will be used
                }
            }

            // Set RTL mode if Hebrew
            if (Module1.sDisplayLanguage == "HEB")
            {
                fancyMsg.RightToLeft = global::System.Windows.Forms.RightToLeft.Yes;
                fancyMsg.RightToLeftLayout = true;
            }
            else
            {
                fancyMsg.RightToLeft = global::System.Windows.Forms.RightToLeft.No;
                fancyMsg.RightToLeftLayout = false;
            }

            // The designer leaves every button visible, so all four are hidden first and each case
            // below turns on only its own set.
            fancyMsg.btnOK.Visible = false;
            fancyMsg.btnCancel.Visible = false;
            fancyMsg.btnYes.Visible = false;
            fancyMsg.btnNo.Visible = false;

            // The low four bits select the button layout. For example, YesNoCancel (3) combined
            // with Question (32) gives 35, and 35 & 0x0F = 3.
            Microsoft.VisualBasic.MsgBoxStyle buttonLayoutStyle = Buttons & (MsgBoxStyle)0x0F;
            var activeButtons = new List<Button>();
            switch (buttonLayoutStyle)
            {
                case MsgBoxStyle.OkOnly:
                    {
                        fancyMsg.btnOK.Visible = true;
                        activeButtons.Add(fancyMsg.btnOK);
                        fancyMsg.AcceptButton = fancyMsg.btnOK;
                        break;
                    }
                case MsgBoxStyle.OkCancel:
                    {
                        fancyMsg.btnOK.Visible = true;
                        fancyMsg.btnCancel.Visible = true;
                        activeButtons.Add(fancyMsg.btnOK);
                        activeButtons.Add(fancyMsg.btnCancel);
                        fancyMsg.AcceptButton = fancyMsg.btnOK;
                        fancyMsg.CancelButton = fancyMsg.btnCancel;
                        break;
                    }
                // No CancelButton is set for Yes/No, so pressing Esc triggers no button.
                case MsgBoxStyle.YesNo:
                    {
                        fancyMsg.btnYes.Visible = true;
                        fancyMsg.btnNo.Visible = true;
                        activeButtons.Add(fancyMsg.btnYes);
                        activeButtons.Add(fancyMsg.btnNo);
                        fancyMsg.AcceptButton = fancyMsg.btnYes;
                        break;
                    }
                case MsgBoxStyle.YesNoCancel:
                    {
                        fancyMsg.btnYes.Visible = true;
                        fancyMsg.btnNo.Visible = true;
                        fancyMsg.btnCancel.Visible = true;
                        activeButtons.Add(fancyMsg.btnYes);
                        activeButtons.Add(fancyMsg.btnNo);
                        activeButtons.Add(fancyMsg.btnCancel);
                        fancyMsg.AcceptButton = fancyMsg.btnYes;
                        fancyMsg.CancelButton = fancyMsg.btnCancel;
                        break;
                    }
                // Retry is shown on btnOK, so a DialogResult.OK from this layout is mapped to
                // Retry after the dialog closes.
                case MsgBoxStyle.RetryCancel:
                    {
                        fancyMsg.btnOK.Visible = true;
                        fancyMsg.btnCancel.Visible = true;
                        fancyMsg.btnOK.Text = "Retry";
                        fancyMsg.btnCancel.Text = "Cancel";
                        activeButtons.Add(fancyMsg.btnOK);
                        activeButtons.Add(fancyMsg.btnCancel);
                        fancyMsg.AcceptButton = fancyMsg.btnOK;
                        fancyMsg.CancelButton = fancyMsg.btnCancel;
                        break;
                    }
                // Abort, Retry and Ignore reuse the Yes, No and Cancel buttons. No AcceptButton is
                // set, so none of them gets the accent style.
                case MsgBoxStyle.AbortRetryIgnore:
                    {
                        fancyMsg.btnYes.Visible = true;
                        fancyMsg.btnNo.Visible = true;
                        fancyMsg.btnCancel.Visible = true;
                        fancyMsg.btnYes.Text = "Abort";
                        fancyMsg.btnNo.Text = "Retry";
                        fancyMsg.btnCancel.Text = "Ignore";
                        activeButtons.Add(fancyMsg.btnYes);
                        activeButtons.Add(fancyMsg.btnNo);
                        activeButtons.Add(fancyMsg.btnCancel);
                        break;
                    }
            }

            // Highlight the default button
            if (fancyMsg.AcceptButton != null && fancyMsg.AcceptButton is FluentButton)
            {
                ((FluentButton)fancyMsg.AcceptButton).Variant = FluentButtonVariant.Accent;
            }

            System.Windows.Forms.PictureBox iconBox = null;
            // The next four bits select the icon. Question reuses the information picture, and any
            // other value leaves all pictures hidden.
            Microsoft.VisualBasic.MsgBoxStyle icon = Buttons & (MsgBoxStyle)0xF0;
            if (icon == MsgBoxStyle.Critical)
            {
                iconBox = fancyMsg.picError;
            }
            else if (icon == MsgBoxStyle.Exclamation)
            {
                iconBox = fancyMsg.picWarning;
            }
            else if (icon == MsgBoxStyle.Information)
            {
                iconBox = fancyMsg.picInfo;
            }
            else if (icon == MsgBoxStyle.Question)
            {
                iconBox = fancyMsg.picInfo;
            }
            if (iconBox != null)
            {
                // The pictures have different designer positions, so the chosen one is moved to a
                // common top-left spot inside the message label's area.
                iconBox.Location = new System.Drawing.Point(12, 12);
                iconBox.Visible = true;
            }

            // This runs after the switch; the Retry, Abort and Ignore texts set above are kept.
            if (Module1.sDisplayLanguage == "HEB" && buttonLayoutStyle != MsgBoxStyle.RetryCancel && buttonLayoutStyle != MsgBoxStyle.AbortRetryIgnore)
            {
                // These assignments set all four captions, including those of hidden buttons; only
                // the visible ones are seen.
                fancyMsg.btnOK.Text = "אישור";
                fancyMsg.btnCancel.Text = "בטל";
                fancyMsg.btnYes.Text = "כן";
                fancyMsg.btnNo.Text = "לא";
            }

            DialogResult dr;
            if (Owner != null)
                dr = fancyMsg.ShowDialog(Owner);
            else
                dr = fancyMsg.ShowDialog();
            // A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
            // The icon it used is disposed only after that.
            fancyMsg.Dispose();

            // Dispose icon if loaded
            if (appIcon != null)
                appIcon.Dispose();

            // Yes and No carry Abort and Retry here. Any other result, such as Cancel from the
            // Ignore button or from closing the window, becomes Ignore.
            if (buttonLayoutStyle == MsgBoxStyle.AbortRetryIgnore)
            {
                if (dr == DialogResult.Yes)
                    return MsgBoxResult.Abort;
                if (dr == DialogResult.No)
                    return MsgBoxResult.Retry;
                return MsgBoxResult.Ignore;
            }
            else if (buttonLayoutStyle == MsgBoxStyle.RetryCancel)
            {
                // Only OK, which comes from the Retry button, counts as Retry; everything else is
                // Cancel.
                if (dr == DialogResult.OK)
                    return MsgBoxResult.Retry;
                return MsgBoxResult.Cancel;
            }
            switch (dr)
            {
                case DialogResult.OK:
                    return MsgBoxResult.Ok;
                case DialogResult.Cancel:
                    return MsgBoxResult.Cancel;
                case DialogResult.Yes:
                    return MsgBoxResult.Yes;
                case DialogResult.No:
                    return MsgBoxResult.No;
                // Results not listed above are reported as Ok.
                default:
                    return MsgBoxResult.Ok;
            }
        }

        /// <summary>
        /// Each click handler's DialogResult becomes the value ShowDialog returns to ShowMsg.
        /// </summary>
        private void btnOK_Click(object sender, System.EventArgs e)
        {
            this.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.Close();
        }

        private void btnCancel_Click(object sender, System.EventArgs e)
        {
            this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.Close();
        }

        private void btnYes_Click(object sender, System.EventArgs e)
        {
            this.DialogResult = System.Windows.Forms.DialogResult.Yes;
            this.Close();
        }

        private void btnNo_Click(object sender, System.EventArgs e)
        {
            this.DialogResult = System.Windows.Forms.DialogResult.No;
            this.Close();
        }

        private void frmFancyMsgBox_Load(object sender, System.EventArgs e)
        {
            // Determine DPI-aware uniform spacing
            float designButtonSpacing = 6f;
            // The design font metrics are 7x17, so this is the horizontal scale. For example, a
            // current width of 10.5 gives a ratio of 1.5 and a spacing of 9 pixels.
            float dpiRatio = this.CurrentAutoScaleDimensions.Width / 7f;
            int uniformSpacing = (int)Math.Round(designButtonSpacing * dpiRatio);

            // Falls back to the design spacing if the scaled value rounds down to zero.
            if (uniformSpacing == 0)
                uniformSpacing = 6;

            // Gather visible buttons in order: Yes, No, OK, Cancel
            System.Collections.Generic.List<Button> buttons = new System.Collections.Generic.List<Button>();
            // Adding the buttons in this order sets their left-to-right order on screen.
            if (btnYes.Visible) 
                buttons.Add(btnYes);
            if (btnNo.Visible) 
                buttons.Add(btnNo);
            if (btnOK.Visible) 
                buttons.Add(btnOK);
            if (btnCancel.Visible) 
                buttons.Add(btnCancel);

            if (buttons.Count == 1)
            {
                // A lone button is centred. With the design width of 459 and a 100-pixel button,
                // 179.5 rounds to 180.
                buttons[0].Left = (int)Math.Round((ClientSize.Width - buttons[0].Width) / 2.0);
            }
            else if (buttons.Count > 1)
            {
                // Sums the widths plus one gap per button, then removes the extra gap. Three
                // 100-pixel buttons with 6-pixel gaps give 318 - 6 = 312.
                int totalButtonsWidth = 0;
                foreach (Button b in buttons)
                {
                    totalButtonsWidth += b.Width + uniformSpacing;
                }
                totalButtonsWidth -= uniformSpacing;

                float designRightMargin = 15f;
                int rightMarginPx = (int)Math.Round(designRightMargin * dpiRatio);

                if (rightMarginPx == 0)
                    rightMarginPx = 15;
                // The row ends at the right margin. With 459 - 15 - 312 = 132, the buttons land at
                // 132, 238 and 344, which match the designer positions.
                int startX = ClientSize.Width - rightMarginPx - totalButtonsWidth;
                foreach (Button b in buttons)
                {
                    b.Left = startX;
                    startX += b.Width + uniformSpacing;
                }
            }

            // Determine lowest and highest button positions
            float designBottomMargin = 15f;
            // The vertical margin uses the height metric, 17, in the same way the horizontal
            // values use the width.
            int bottomMarginPx = (int)Math.Round(designBottomMargin * (this.CurrentAutoScaleDimensions.Height / 17f));
            if (bottomMarginPx == 0)
                bottomMarginPx = 15;
            // Finds the bottom edge of the button row. With the designer buttons at top 171 and
            // height 32, that is 203.
            int lowestButtonBottom = 0;
            int highestButtonTop = ClientSize.Height;
            foreach (Button b in buttons)
            {
                if (b.Bottom > lowestButtonBottom)
                    lowestButtonBottom = b.Bottom;
                if (b.Top < highestButtonTop)
                    highestButtonTop = b.Top;
            }

            // Resize form height to fit message and buttons
            ClientSize = new System.Drawing.Size(ClientSize.Width, lowestButtonBottom + bottomMarginPx * 2);
            // Recomputed after the resize; the buttons are anchored to the top, so their Top
            // values are unchanged.
            highestButtonTop = 9999;
            foreach (Button b in buttons)
            {
                if (b.Top < highestButtonTop)
                    highestButtonTop = b.Top;
            }

            // Stretch message label to fill space above buttons
            lblMessage.Height = highestButtonTop - lblMessage.Top - bottomMarginPx;
        }

        /// <summary>
        /// Disposes the designer container if one exists, and always calls the base Dispose, even
        /// if that first step throws.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// Builds the controls at their design values. The buttons are anchored top-right and
        /// auto-sized, so the Load handler reads their actual widths. The 7x17 AutoScaleDimensions
        /// is the baseline the Load ratios divide by, and RightToLeftLayout set here is overridden
        /// by ShowMsg.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmFancyMsgBox));
            this.btnOK = new FluentButton();
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            this.btnCancel = new FluentButton();
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            this.btnYes = new FluentButton();
            this.btnYes.Click += new System.EventHandler(this.btnYes_Click);
            this.btnNo = new FluentButton();
            this.btnNo.Click += new System.EventHandler(this.btnNo_Click);
            this.lblMessage = new System.Windows.Forms.Label();
            this.picError = new System.Windows.Forms.PictureBox();
            this.picWarning = new System.Windows.Forms.PictureBox();
            this.picInfo = new System.Windows.Forms.PictureBox();
            ((System.ComponentModel.ISupportInitialize)this.picError).BeginInit();
            ((System.ComponentModel.ISupportInitialize)this.picWarning).BeginInit();
            ((System.ComponentModel.ISupportInitialize)this.picInfo).BeginInit();
            this.SuspendLayout();
            // 
            // btnOK
            // 
            this.btnOK.Theme = FluentButtonTheme.Dark;
            this.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.btnOK.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            this.btnOK.FlatAppearance.BorderSize = 0;
            this.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnOK.ForeColor = System.Drawing.Color.White;
            this.btnOK.Location = new System.Drawing.Point(344, 171);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(100, 32);
            this.btnOK.AutoSize = true;
            this.btnOK.TabIndex = 0;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = false;
            // 
            // btnCancel
            // 
            this.btnCancel.Theme = FluentButtonTheme.Dark;
            this.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.btnCancel.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            this.btnCancel.FlatAppearance.BorderSize = 0;
            this.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnCancel.ForeColor = System.Drawing.Color.White;
            this.btnCancel.Location = new System.Drawing.Point(238, 171);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(100, 32);
            this.btnCancel.AutoSize = true;
            this.btnCancel.TabIndex = 1;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = false;
            // 
            // btnYes
            // 
            this.btnYes.Theme = FluentButtonTheme.Dark;
            this.btnYes.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.btnYes.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            this.btnYes.FlatAppearance.BorderSize = 0;
            this.btnYes.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnYes.ForeColor = System.Drawing.Color.White;
            this.btnYes.Location = new System.Drawing.Point(132, 171);
            this.btnYes.Name = "btnYes";
            this.btnYes.Size = new System.Drawing.Size(100, 32);
            this.btnYes.AutoSize = true;
            this.btnYes.TabIndex = 2;
            this.btnYes.Text = "Yes";
            this.btnYes.UseVisualStyleBackColor = false;
            // 
            // btnNo
            // 
            this.btnNo.Theme = FluentButtonTheme.Dark;
            this.btnNo.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.btnNo.BackColor = System.Drawing.Color.FromArgb(30, 30, 30);
            this.btnNo.FlatAppearance.BorderSize = 0;
            this.btnNo.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnNo.ForeColor = System.Drawing.Color.White;
            this.btnNo.Location = new System.Drawing.Point(26, 171);
            this.btnNo.Name = "btnNo";
            this.btnNo.Size = new System.Drawing.Size(100, 32);
            this.btnNo.AutoSize = true;
            this.btnNo.TabIndex = 3;
            this.btnNo.Text = "No";
            this.btnNo.UseVisualStyleBackColor = false;
            // 
            // lblMessage
            // 
            this.lblMessage.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.lblMessage.Font = new System.Drawing.Font("Segoe UI", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)0);
            this.lblMessage.Location = new System.Drawing.Point(12, 13);
            this.lblMessage.Name = "lblMessage";
            this.lblMessage.Size = new System.Drawing.Size(435, 155);
            this.lblMessage.TabIndex = 4;
            this.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // picError
            // 
            this.picError.BackColor = System.Drawing.Color.Black;
            this.picError.BackgroundImage = (System.Drawing.Image)resources.GetObject("picError.BackgroundImage");
            this.picError.Location = new System.Drawing.Point(78, 12);
            this.picError.Name = "picError";
            this.picError.Size = new System.Drawing.Size(48, 48);
            this.picError.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.picError.TabIndex = 6;
            this.picError.TabStop = false;
            this.picError.Visible = false;
            // 
            // picWarning
            // 
            this.picWarning.BackColor = System.Drawing.Color.Black;
            this.picWarning.BackgroundImage = (System.Drawing.Image)resources.GetObject("picWarning.BackgroundImage");
            this.picWarning.Location = new System.Drawing.Point(132, 13);
            this.picWarning.Name = "picWarning";
            this.picWarning.Size = new System.Drawing.Size(48, 48);
            this.picWarning.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.picWarning.TabIndex = 7;
            this.picWarning.TabStop = false;
            this.picWarning.Visible = false;
            // 
            // picInfo
            // 
            this.picInfo.BackColor = System.Drawing.Color.Black;
            this.picInfo.BackgroundImage = (System.Drawing.Image)resources.GetObject("picInfo.BackgroundImage");
            this.picInfo.Location = new System.Drawing.Point(186, 13);
            this.picInfo.Name = "picInfo";
            this.picInfo.Size = new System.Drawing.Size(48, 48);
            this.picInfo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.picInfo.TabIndex = 8;
            this.picInfo.TabStop = false;
            this.picInfo.Visible = false;
            // 
            // frmFancyMsgBox
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7f, 17f);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.Black;
            this.ClientSize = new System.Drawing.Size(459, 231);
            this.Controls.Add(this.picInfo);
            this.Controls.Add(this.picWarning);
            this.Controls.Add(this.picError);
            this.Controls.Add(this.lblMessage);
            this.Controls.Add(this.btnNo);
            this.Controls.Add(this.btnYes);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.Font = new System.Drawing.Font("Segoe UI", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)0);
            this.ForeColor = System.Drawing.Color.White;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmFancyMsgBox";
            this.RightToLeftLayout = true;
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Message";
            ((System.ComponentModel.ISupportInitialize)this.picError).EndInit();
            ((System.ComponentModel.ISupportInitialize)this.picWarning).EndInit();
            ((System.ComponentModel.ISupportInitialize)this.picInfo).EndInit();
            this.Load += new System.EventHandler(this.frmFancyMsgBox_Load);
            this.ResumeLayout(false);
        }
    }
}
