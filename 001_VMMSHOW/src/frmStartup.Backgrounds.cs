/*
 * Handles the setup window's background controls for the stage, the blank screen and the curtain.
 * Each mode combo shows only the controls that fit its choice, stores the choice in Module1 and
 * refreshes a picture-box preview, and each colour picker writes its colour to Module1 and to that
 * preview at once. The curtain preview copies the curtain text colours into Module1, opens a black
 * backdrop form on the chosen screen and shows a preview announce form owned by it; the preview's
 * Disposed handler then removes the backdrop. Preview images are loaded through
 * Module1.LoadImageWithoutLocking, and an image being replaced is detached from its box before it
 * is disposed.
 */
using Infragistics.Win;
using Infragistics.Win.UltraWinEditors;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using ModernSlider;
using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace VMMSHOW
{
    public partial class frmStartup
    {
		private void cmdPreviewCurtain_Click(object sender, EventArgs e)
		{
			// Any exception while building the preview ends in a critical message box instead of
			// leaving the click unhandled.
			try
			{
				// Close any existing preview instances
				if (activePreviewCurtain != null && !activePreviewCurtain.IsDisposed)
				{
					// Disposing an earlier preview runs PreviewCurtain_Disposed, which also
					// disposes the current backdrop, so a second click replaces both windows
					// rather than stacking them.
					activePreviewCurtain.Dispose();
				}
				
				if (activePreviewBackdrop != null && !activePreviewBackdrop.IsDisposed)
				{
					activePreviewBackdrop.Dispose();
				}

				// The index is checked against the live screen list, which can be shorter than the
				// combo box if a display was removed.
				if (cboTargetScreen.SelectedIndex > -1 && cboTargetScreen.SelectedIndex < System.Windows.Forms.Screen.AllScreens.Length)
				{
					var toScreen = System.Windows.Forms.Screen.AllScreens[cboTargetScreen.SelectedIndex];

					// Take the curtain text colors and effects from the current font properties
					Module1.colorCurtain = Module1._MyFontProperties.CurtainForecolor;
					// These are shared Module1 values, so running a preview changes them for every
					// other reader too, not only for the preview form.
					Module1.colorCurtainBG = Module1._MyFontProperties.CurtainBackcolor;
					Module1.bCurtainTransparent = Module1._MyFontProperties.CurtainTransparent;
					Module1.bCurtainShadow = Module1._MyFontProperties.CurtainShadow;
					Module1.colorCurtainSubTitle = Module1._MyFontProperties.CurtainSubTitleForecolor;
					Module1.colorCurtainSubTitleBG = Module1._MyFontProperties.CurtainSubtitleBackcolor;
					Module1.bCurtainSubTitleTransparent = Module1._MyFontProperties.CurtainSubTitleTransparent;
					Module1.bCurtainSubTitleShadow = Module1._MyFontProperties.CurtainSubTitleShadow;
					
					// Set up a temporary backdrop form for backdrop transparency to work
					activePreviewBackdrop = new Form();
					activePreviewBackdrop.FormBorderStyle = FormBorderStyle.None;
					activePreviewBackdrop.BackColor = System.Drawing.Color.Black;
					activePreviewBackdrop.StartPosition = FormStartPosition.Manual;
					activePreviewBackdrop.Bounds = toScreen.Bounds;
					activePreviewBackdrop.Show();
					// This lets the backdrop paint before the preview form appears over it.
					System.Windows.Forms.Application.DoEvents();

					// Instantiate the preview frmAnnounce form
					activePreviewCurtain = new frmAnnounce();
					activePreviewCurtain.bIsPreview = true;
					// The form starts fully transparent; Timer1 is enabled only after the fade
					// limits below are set.
					activePreviewCurtain.Opacity = 0;
					
					// Set dimensions from the selected screen
					activePreviewCurtain.Width = toScreen.Bounds.Width;
					activePreviewCurtain.Height = toScreen.Bounds.Height;
					activePreviewCurtain.Left = toScreen.Bounds.Left;
					activePreviewCurtain.Top = toScreen.Bounds.Top;

					// Apply background configuration from GUI rather than active show
					if (cmbCurtainBgMode.SelectedIndex == 1) // Solid Color
					{
						// Index 1 takes the colour from the curtain colour picker, not from the
						// running show.
						activePreviewCurtain.BackColor = uccCurtainBackground.Color;
					}
					else if (cmbCurtainBgMode.SelectedIndex == 2 && System.IO.File.Exists(txtCurtainBackground.Text)) // Stage Image
					{
						// Dispose existing background image to prevent memory leak
						if (activePreviewCurtain.BackgroundImage != null)
						{
							Image oldBgImg = activePreviewCurtain.BackgroundImage;
							activePreviewCurtain.BackgroundImage = Module1.LoadImageWithoutLocking(txtCurtainBackground.Text);
							oldBgImg.Dispose();
						}
						else
						{
							activePreviewCurtain.BackgroundImage = Module1.LoadImageWithoutLocking(txtCurtainBackground.Text);
						}
						// Index 0 centres, 1 stretches, 2 tiles, and any other index, including -1
						// when nothing is selected, zooms.
						switch (cmbCurtainBackground.SelectedIndex)
						{
							case 0:
								activePreviewCurtain.BackgroundImageLayout = ImageLayout.Center;
								break;
							case 1:
								activePreviewCurtain.BackgroundImageLayout = ImageLayout.Stretch;
								break;
							case 2:
								activePreviewCurtain.BackgroundImageLayout = ImageLayout.Tile;
								break;
							default:
								activePreviewCurtain.BackgroundImageLayout = ImageLayout.Zoom;
								break;
						}
					}
					else
					{
						// Mode 0, any unknown mode, and image mode with a missing file all fall
						// back to a black background.
						activePreviewCurtain.BackColor = System.Drawing.Color.Black;
					}

					// Populate the dummy text first
					activePreviewCurtain.lblInfo.Text = "Preview Title";
					activePreviewCurtain.lblInfo2.Text = "Preview Subtitle";

					// Center them manually
					activePreviewCurtain.lblInfo.Top = (int)Math.Round((double)activePreviewCurtain.Height / 2 - activePreviewCurtain.lblInfo.Height);
					activePreviewCurtain.lblInfo.Left = 0;
					activePreviewCurtain.lblInfo.Width = activePreviewCurtain.Width;
					
					// The subtitle sits 20 pixels below the title. For example, with a form height
					// of 1080 and a title height of 100, the title is at Top 440 and the subtitle
					// at Top 560.
					activePreviewCurtain.lblInfo2.Top = activePreviewCurtain.lblInfo.Top + activePreviewCurtain.lblInfo.Height + 20;
					activePreviewCurtain.lblInfo2.Left = 0;
					activePreviewCurtain.lblInfo2.Width = activePreviewCurtain.Width;

					activePreviewCurtain.lblTimer.Visible = true;
					activePreviewCurtain.lblTimer.BringToFront();
					
					// The interval is in milliseconds, so the timer ticks about 20 times a second.
					activePreviewCurtain.Timer1.Interval = 50; 

					// Dispose the backdrop once the preview is closed (it owns the preview, so it stays
					// up for the preview's length)
					activePreviewCurtain.Disposed += PreviewCurtain_Disposed;

					// Passing the backdrop as owner keeps the preview above it for as long as both
					// are open.
					activePreviewCurtain.Show(activePreviewBackdrop);

					// Animate Fade In/Out using GUI slider
					activePreviewCurtain.iFadeThreshold = 250 * sliderAnnounce.Value;
					// The fade limits scale with the slider. For a slider value of 4 the threshold
					// is 1000 and the terminate value 1500; the gap between them is always 500.
					activePreviewCurtain.iFadeTerminate = activePreviewCurtain.iFadeThreshold + 500;
					activePreviewCurtain.Timer1.Enabled = true;
				}
				else
				{
					// Nothing has been created at this point apart from disposing any earlier
					// preview, so no backdrop is left behind.
					frmFancyMsgBox.ShowMsg("Please select a valid Target Screen from the Display rules.", MsgBoxStyle.Exclamation, "", null);
				}
			}
			catch (Exception ex)
			{
				frmFancyMsgBox.ShowMsg("Error showing Curtain Preview: " + ex.Message, MsgBoxStyle.Critical, "", null);
			}
		}

		/// <summary>
		/// Runs whenever the preview form is disposed, including when a new preview click replaces
		/// it, and disposes whichever backdrop the field currently holds.
		/// </summary>
		private void PreviewCurtain_Disposed(object sender, EventArgs e)
		{
			if (activePreviewBackdrop != null && !activePreviewBackdrop.IsDisposed)
			{
				// Clear ownership reference to prevent ObjectDisposedException
				((Form)sender).Owner = null; 
				activePreviewBackdrop.Dispose();
			}
		}


		private void Label3_Click(object sender, EventArgs e)
		{
		}

		/// <summary>
		/// The current path is preselected only if the file exists; only OK changes the text box,
		/// and Cancel keeps the current path.
		/// </summary>
		private void btnBrowseBlankScreen_Click(object sender, EventArgs e)
		{
			var openFileDialog = new OpenFileDialog();
			openFileDialog.Title = "Select Blank Screen Image";
			openFileDialog.Filter = "Image Files (*)|*.bmp;*.gif;*.jpg;*.png|All Files|*.*";
			openFileDialog.FilterIndex = 1;
			if (Microsoft.VisualBasic.FileIO.FileSystem.FileExists(txtBlankScreen.Text))
			{
				openFileDialog.FileName = txtBlankScreen.Text;
			}
			if (openFileDialog.ShowDialog() == DialogResult.OK)
			{
				txtBlankScreen.Text = openFileDialog.FileName;
			}
		}

		/// <summary>
		/// Shows the blank screen image when the file exists and loads. A missing file or a failed
		/// load leaves the box with no image, so its BackColor shows; the size mode is applied in
		/// every case.
		/// </summary>
		private void UpdateBlankScreenPreview(object sender, EventArgs e)
		{
			try
			{
				if (File.Exists(txtBlankScreen.Text))
				{
					// The old image is detached before it is disposed, so the box never paints a
					// disposed image.
					if (picBlankScreenPreview.Image != null)
					{
						Image oldImg = picBlankScreenPreview.Image;
						picBlankScreenPreview.Image = null;
						oldImg.Dispose();
					}
					picBlankScreenPreview.Image = Module1.LoadImageWithoutLocking(txtBlankScreen.Text);
				}
				else if (picBlankScreenPreview.Image != null)
				{
					Image oldImg = picBlankScreenPreview.Image;
					picBlankScreenPreview.Image = null;
					oldImg.Dispose();
				}
			}
			catch (Exception)
			{
				// A load failure clears the preview instead of reporting an error.
				if (picBlankScreenPreview.Image != null)
				{
					Image oldImg = picBlankScreenPreview.Image;
					picBlankScreenPreview.Image = null;
					oldImg.Dispose();
				}
			}
			// Set SizeMode based on cmbBlankScreen.SelectedIndex (Justification)
			switch (cmbBlankScreen.SelectedIndex)
			{
				case 0: // Center
					picBlankScreenPreview.SizeMode = PictureBoxSizeMode.CenterImage;
					break;
				case 1: // Stretch
					picBlankScreenPreview.SizeMode = PictureBoxSizeMode.StretchImage;
					break;
				case 2: // Fit
					picBlankScreenPreview.SizeMode = PictureBoxSizeMode.Normal;
					break;
				default: // Zoom
					picBlankScreenPreview.SizeMode = PictureBoxSizeMode.Zoom;
					break;
			}
		}

		/// <summary>
		/// Builds a small modal form around an UltraColorPicker. Only OK returns the picked colour;
		/// closing or cancelling returns currentColor unchanged. The using block disposes the form
		/// and its controls.
		/// </summary>
		private System.Drawing.Color PickSolidColor(System.Drawing.Color currentColor)
		{
			var returnColor = currentColor;
			using (var colorDialog = new Form())
			{
				colorDialog.Text = "Select Solid Color";
				colorDialog.Size = new Size(260, 140);
				colorDialog.FormBorderStyle = FormBorderStyle.FixedDialog;
				colorDialog.MaximizeBox = false;
				colorDialog.MinimizeBox = false;
				colorDialog.StartPosition = FormStartPosition.CenterParent;

				var ucp = new UltraColorPicker();
				ucp.Location = new Point(20, 20);
				ucp.Size = new Size(200, 25);
				ucp.Color = currentColor;
				colorDialog.Controls.Add(ucp);

				var btnOK = new FluentButton();
				btnOK.Text = "OK";
				btnOK.Variant = FluentButtonVariant.Accent;
				btnOK.Location = new Point(60, 60);
				// Giving the buttons a DialogResult makes a click close the modal form with that
				// result.
				btnOK.DialogResult = DialogResult.OK;
				colorDialog.Controls.Add(btnOK);

				var btnCancel = new FluentButton();
				btnCancel.Text = "Cancel";
				btnCancel.Location = new Point(140, 60);
				btnCancel.DialogResult = DialogResult.Cancel;
				colorDialog.Controls.Add(btnCancel);

				// Enter then acts as OK and Esc as Cancel.
				colorDialog.AcceptButton = btnOK;
				colorDialog.CancelButton = btnCancel;

				// Passing this makes the setup window the owner, so CenterParent places the dialog
				// over it.
				if (colorDialog.ShowDialog(this) == DialogResult.OK)
				{
					returnColor = ucp.Color;
				}
			}
			return returnColor;
		}

		private void uccBackground_ColorChanged(object sender, EventArgs e)
		{
			// The colour is stored the moment it changes, with no separate apply step.
			Module1.colorStageBackground = uccBackground.Color;
			picBgPreview.BackColor = Module1.colorStageBackground;
		}

		private void uccCurtainBackground_ColorChanged(object sender, EventArgs e)
		{
			Module1.colorCurtainBackground = uccCurtainBackground.Color;
			picCurtainPreview.BackColor = Module1.colorCurtainBackground;
		}

		private void uccBlankScreen_ColorChanged(object sender, EventArgs e)
		{
			Module1.colorBlankScreen = uccBlankScreen.Color;
			picBlankScreenPreview.BackColor = Module1.colorBlankScreen;
		}

		/// <summary>
		/// Indexes 0 to 2 are handled; any other index, including -1, leaves the controls and the
		/// stored mode as they were.
		/// </summary>
		private void cmbBgMode_SelectedIndexChanged(object sender, EventArgs e)
		{
			// None
			if (cmbBgMode.SelectedIndex == 0)
			{
				picBgPreview.Visible = false;
				uccBackground.Visible = false;
				cmbBackground.Visible = false;
				txtBackground.Visible = false;
				btnBrowseBackground.Visible = false;
				Module1.myBackImageMode = Module1.BackImageMode.None;
			}
			// Solid Color
			else if (cmbBgMode.SelectedIndex == 1)
			{
				// The image is disposed so the solid colour shows through in colour mode.
				if (picBgPreview.Image != null)
				{
					Image oldImg = picBgPreview.Image;
					picBgPreview.Image = null;
					oldImg.Dispose();
				}
				picBgPreview.BackColor = Module1.colorStageBackground;
				picBgPreview.Visible = true;
				uccBackground.Visible = true;
				cmbBackground.Visible = false;
				txtBackground.Visible = false;
				btnBrowseBackground.Visible = false;
				Module1.myBackImageMode = Module1.BackImageMode.SolidColor;
			}
			// Stage Image
			else if (cmbBgMode.SelectedIndex == 2)
			{
				picBgPreview.Visible = true;
				uccBackground.Visible = false;
				cmbBackground.Visible = true;
				txtBackground.Visible = true;
				btnBrowseBackground.Visible = true;
				// A layout is chosen before the preview is refreshed, so image mode never starts
				// without one.
				if (cmbBackground.SelectedIndex == -1)
				{
					cmbBackground.SelectedIndex = 0;
				}
				// Called directly with a null sender, since the handler uses neither argument.
				UpdateBgPreview(null, EventArgs.Empty);
			}
		}

		private void cmbBlankBgMode_SelectedIndexChanged(object sender, EventArgs e)
		{
			// None
			if (cmbBlankBgMode.SelectedIndex == 0)
			{
				picBlankScreenPreview.Visible = false;
				uccBlankScreen.Visible = false;
				cmbBlankScreen.Visible = false;
				txtBlankScreen.Visible = false;
				btnBrowseBlankScreen.Visible = false;
				Module1.myBlankScreenImageMode = Module1.BackImageMode.None;
			}
			// Solid Color
			else if (cmbBlankBgMode.SelectedIndex == 1)
			{
				// As for the stage preview, the image is removed so the blank screen colour shows.
				if (picBlankScreenPreview.Image != null)
				{
					Image oldImg = picBlankScreenPreview.Image;
					picBlankScreenPreview.Image = null;
					oldImg.Dispose();
				}
				picBlankScreenPreview.BackColor = Module1.colorBlankScreen;
				picBlankScreenPreview.Visible = true;
				uccBlankScreen.Visible = true;
				cmbBlankScreen.Visible = false;
				txtBlankScreen.Visible = false;
				btnBrowseBlankScreen.Visible = false;
				Module1.myBlankScreenImageMode = Module1.BackImageMode.SolidColor;
			}
			// Blank Screen Image
			else if (cmbBlankBgMode.SelectedIndex == 2)
			{
				picBlankScreenPreview.Visible = true;
				uccBlankScreen.Visible = false;
				cmbBlankScreen.Visible = true;
				txtBlankScreen.Visible = true;
				btnBrowseBlankScreen.Visible = true;
				// The first layout is selected so the preview's size mode comes from a real choice
				// rather than the -1 fallback.
				if (cmbBlankScreen.SelectedIndex < 0)
				{
					cmbBlankScreen.SelectedIndex = 0;
				}
				UpdateBlankScreenPreview(null, EventArgs.Empty);
			}
		}
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // components is the designer's container; the is object test skips it when the form
            // created none.
            if (disposing && components is object)
            {
                components.Dispose();
            }
            // The base call runs in every case, disposing the form's own handle and child
            // controls.
            base.Dispose(disposing);
        }
    }
}
